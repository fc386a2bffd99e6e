using System.Collections.ObjectModel;

namespace SteganoList
{
    /// <summary>
    /// The attributes of an HtmlTag, in the order they stand in the tag.
    /// </summary>
    public class HtmlAttributeCollection : Collection<HtmlTag.HtmlAttribute>
    {
    }
}

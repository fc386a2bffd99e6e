/*
 * Checks how HtmlTag splits text that starts at '<' and lacks the closing '>' into a tag name and
 * attributes, with Parse flattening each attribute to name=value.
 */
using System.Linq;
using NUnit.Framework;

namespace SteganoList.Tests
{
    public class HtmlTagTests
    {
        static string[] Parse(string text, out string name)
        {
            HtmlTag tag = new HtmlTag(text, 0, text.Length);
            name = tag.Name;
            return tag.Attributes.Select(a => a.Name + "=" + a.Value).ToArray();
        }

        [Test]
        public void NameAndQuotedValues()
        {
            string[] attributes = Parse("<A HREF=\"x.htm\" Alt='it\"s' title=\"it's\"", out string name);
            Assert.That(name, Is.EqualTo("A"));
            // Attribute names come out lower-cased while the tag name keeps its case, and quoted
            // values keep their quotes, including the other quote kind inside.
            Assert.That(attributes, Is.EqualTo(new[] { "href=\"x.htm\"", "alt='it\"s'", "title=\"it's\"" }));
        }

        [Test]
        public void UnquotedValues()
        {
            string[] attributes = Parse("<td width=50% class=x nowrap", out string name);
            Assert.That(name, Is.EqualTo("td"));
            // An attribute with no '=' gets an empty value.
            Assert.That(attributes, Is.EqualTo(new[] { "width=50%", "class=x", "nowrap=" }));
        }

        [Test]
        public void NameWithoutAttributes()
        {
            Assert.That(Parse("<br", out string name), Is.Empty);
            Assert.That(name, Is.EqualTo("br"));
        }

        [Test]
        public void BareAttributeAtEndAndUnnamedQuotedPartPassedOver()
        {
            // The quoted part without a name yields no attribute.
            string[] attributes = Parse("<input \"lost\" type='checkbox' checked", out string name);
            Assert.That(name, Is.EqualTo("input"));
            Assert.That(attributes, Is.EqualTo(new[] { "type='checkbox'", "checked=" }));
        }
    }
}

using System;
using SteganoList;

namespace SteganoListExample
{
    // Parses each tag given on the command line, e.g. '<a href="x.htm">', and prints its name and attributes.
    static class Program
    {
        static void Main(string[] args)
        {
            foreach (string arg in args)
            {
                // HtmlTag reads the text between '<' and '>': it drops the first character itself.
                string text = arg.TrimEnd('>');
                HtmlTag tag = new HtmlTag(text, 0, text.Length);
                Console.WriteLine("tag " + tag.Name);
                foreach (HtmlTag.HtmlAttribute attribute in tag.Attributes)
                {
                    Console.WriteLine("  " + attribute.Name + " = " + attribute.Value);
                }
            }
        }
    }
}

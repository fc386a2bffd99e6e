using System;

namespace SteganoList
{
    /// <summary>
    /// Parses the text of one tag into a lower-cased-attribute list and a name, and keeps the begin
    /// and end positions it is given without using them itself.
    /// </summary>
    public class HtmlTag
    {
        /// <summary>
        /// Public fields that also back the BeginPosition and EndPosition properties, so both
        /// routes read and write the same value.
        /// </summary>
        public int beginPosition;
        public int endPosition;

        private string name;
        private HtmlAttributeCollection attributes;

        /// <summary>
        /// States of the attribute scanner: Space between parts, AttributeName while a name is
        /// read, and AttributeValue inside a quoted value, where spaces do not end the value.
        /// </summary>
        private enum PostionInTag
        {
            AttributeName,
            AttributeValue,
            Space
        }

        public int BeginPosition
        {
            get { return this.beginPosition; }
            set { this.beginPosition = value; }
        }

        public int EndPosition
        {
            get { return this.endPosition; }
            set { this.endPosition = value; }
        }

        public string Name
        {
            get { return this.name; }
        }

        public HtmlAttributeCollection Attributes
        {
            get { return attributes; }
        }

        public HtmlTag(string text, int beginPosition, int endPosition)
        {
            this.beginPosition = beginPosition;
            this.endPosition = endPosition;

            this.attributes = new HtmlAttributeCollection();

            // The first character of text is always skipped, so for "<br" the name is "br"; when
            // there is a space, the name runs from the second character up to the first space.
            int firstSpacePosition = text.IndexOf(' ');

            if (firstSpacePosition < 0)
            {
                this.name = text.Substring(1, text.Length - 1);
            }
            else
            {
                this.name = text.Substring(1, firstSpacePosition - 1);
            }

            // Only the text after the first space is scanned, so a tag with no space gets no
            // attributes.
            if (firstSpacePosition > 0)
            {
                // The kept substring starts with that space, which is why the loop below begins at
                // index 1.
                text = text.Substring(firstSpacePosition);

                HtmlTag.PostionInTag stage = HtmlTag.PostionInTag.Space;

                int partBeginPosition = 0;
                // Placeholder; the real quote character is set when a value opens.
                char c = '\'';
                // The attribute most recently named and still waiting for a value; it is cleared
                // once a value is stored, so a later value is not attached to it.
                HtmlAttribute attribute = null;

                for (int i = 1; i < text.Length; i++)
                {
                    // A quote seen between parts opens a value even without '=': for " a 'x'" the
                    // value 'x' goes to attribute a. A quote with no pending attribute is skipped
                    // up to its match, and an unclosed quote leaves the value empty.
                    if ((stage == HtmlTag.PostionInTag.Space) &&
                        (text[i] == '\'' || text[i] == '"'))
                    {
                        partBeginPosition = i;
                        c = text[i];
                        stage = HtmlTag.PostionInTag.AttributeValue;
                    }
                    else if ((stage == HtmlTag.PostionInTag.AttributeValue) && 
                             (text[i] == c))
                    {
                        if (attribute != null)
                        {
                            // The stored value keeps both quote characters. For name='ab',
                            // partBeginPosition is 5 and i is 8, so the value is 'ab' with its quotes, 4
                            // characters.
                            attribute.Value = text.Substring(partBeginPosition, i + 1 - partBeginPosition);
                            attribute = null;
                        }
                        stage = HtmlTag.PostionInTag.Space;
                    }
                    else if ((stage == HtmlTag.PostionInTag.Space) &&
                             (text[i] != ' '))
                    {
                        // Right after "name=" an unquoted value runs to the next white space or the
                        // end and is stored as it stands: for target=_blank the value is _blank.
                        if ((attribute != null) && (text[i - 1] == '='))
                        {
                            partBeginPosition = i;
                            // Stops on the value's last character, before the next white space or
                            // at the end of text, so the for loop's increment then moves past it.
                            while (i < text.Length - 1 && !char.IsWhiteSpace(text[i + 1]))
                            {
                                i++;
                            }
                            attribute.Value = text.Substring(partBeginPosition, i + 1 - partBeginPosition);
                            attribute = null;
                        }
                        else
                        {
                            // Any other character between parts starts a new name, and a pending
                            // attribute keeps its empty value: " id hidden" adds id and hidden,
                            // both with no value.
                            stage = HtmlTag.PostionInTag.AttributeName;
                            partBeginPosition = i;
                        }
                    }
                    else if ((stage == HtmlTag.PostionInTag.AttributeName) &&
                                 (text[i] == '=' || char.IsWhiteSpace(text[i]) || i == text.Length - 1))
                    {
                        if (i == text.Length - 1)
                        {
                            i++;
                        }

                        string attributeName = text.Substring(partBeginPosition, i - partBeginPosition);
                        attribute = new HtmlAttribute(attributeName);
                        attributes.Add(attribute);
                        
                        // After '=' the stage returns to Space, so the next character either opens
                        // a quoted value or, directly after '=', is read as an unquoted one.
                        stage = HtmlTag.PostionInTag.Space;
                    }
                    else if ((stage != HtmlTag.PostionInTag.AttributeValue) &&
                             (text[i] == ' '))
                    {
                        stage = HtmlTag.PostionInTag.Space;
                    }
                }
            }
        }

        /// <summary>
        /// One name and value pair; Handled starts false and is only stored for callers, since
        /// nothing in this class reads it or sets it after construction.
        /// </summary>
        public class HtmlAttribute
        {
            private string name;
            private string value;
            private bool handled;

            public string Name
            {
                get { return this.name; }
            }

            public string Value
            {
                get { return this.value; }
                set { this.value = value; }
            }

            public bool Handled
            {
                get { return this.handled; }
                set { this.handled = value; }
            }

            public HtmlAttribute(string name)
            {
                // The name is stored in lower case. Value stays empty until a closing quote or
                // an unquoted value is found.
                this.name = name.ToLower();
                this.value = string.Empty;
                this.handled = false;
            }
        }
    }
    
}

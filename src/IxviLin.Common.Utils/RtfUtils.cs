using System;

namespace IxviLin.Common.Utils
{
    public static class RtfUtils
    {
        /// <summary>
        /// Converts HTML to very basic RTF.
        /// The only tags that work are &lt;B&gt;,&lt;I&gt;, and &lt;U&gt;
        /// </summary>
        /// <param name="html">any common html string</param>
        /// <returns>an RTF string excluding \pict commands, but handling the three common html tags</returns>
        public static string Html2Rtf(string html)
        {
            string rtf = "{\\rtf1\\pard ";
            int pos = 0;
            // Only <b>, <i> and <u>, in either case, become RTF. Any other "<" is copied through
            // and the rest of that tag stays as text.
            while (pos < html.Length)
            {
                int tagStart;
                int next= pos;
                // find next tag
                for(;pos < html.Length && html[pos] != '<'; pos++)
                {
                }
                if (pos == html.Length)
                {
                    // RTF control characters such as "\", "{" and "}" are escaped.
                    rtf += EscapeRtf(html.Substring(next));
                }
                else
                {
                    int tagLength = 0;
                    rtf += EscapeRtf(html.Substring(next, pos - next));
                    
                   
                    if (html.Length - pos > 2) //open tags require at least 3 chars
                    {
                        tagStart = pos;
                        switch(html.Substring(pos,3).ToLowerInvariant())
                        {
                            case "<u>": rtf += "\\ul ";tagLength=3;break;
                            case "<b>": rtf += "\\b ";tagLength =3;break;
                            case "<i>": rtf += "\\i ";tagLength =3;break;
                        }
                    }
                    // The close-tag test also runs after an open tag has matched, but no
                    // four-character close tag can start with an open tag.
                    if (html.Length - pos > 3) //close tags require at least 4 chars
                    {
                        tagStart = pos;
                        switch(html.Substring(pos,4).ToLowerInvariant())
                        {
                            case "</u>": rtf += "\\ul0 ";tagLength=4;break;
                            case "</b>": rtf += "\\b0 ";tagLength =4;break;
                            case "</i>": rtf += "\\i0 ";tagLength =4;break;
                        }
                    }
                    // An unrecognised "<" is emitted literally and only one character is consumed.
                    if (tagLength == 0)
                    {
                        rtf += "<";
                        tagLength = 1;
                    }
                    pos += tagLength;
                }
            }
            rtf += "\\par}";
            return rtf;
        }

        private static string EscapeRtf(string text)
        {
            var sb = new System.Text.StringBuilder();
            foreach (char c in text)
            {
                if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                else if (c > 127) sb.Append("\\u").Append((int)unchecked((short)c)).Append('?');
                else sb.Append(c);
            }
            return sb.ToString();
        }

        
    }
}

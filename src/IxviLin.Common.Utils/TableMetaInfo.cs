/*
 * A serializable record of table copy/paste details (name, action, content, program version,
 * header flag). It also builds tab-separated text. Append adds a cell followed by a tab, NewLine
 * removes the trailing tab and ends the row, and ToString returns the text built so far.
 */
using System.Text;

namespace IxviLin.Common.Utils
{
    [System.Serializable]
    public class TableMetaInfo
    {
        private readonly StringBuilder _builder;
        private string _name;
        private CopyPasteAction _action;
        private CopyPasteContent _content;
        private System.Version _progVer;
        private bool _withHeaders;

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public CopyPasteAction Action
        {
            get { return _action; }
            set { _action = value; }
        }

        public CopyPasteContent Content
        {
            get { return _content; }
            set { _content = value; }
        }

        public System.Version Version
        {
            get { return _progVer; }
            set { _progVer = value; }
        }

        public bool WithHeaders
        {
            get { return _withHeaders; }
            set { _withHeaders = value; }
        }

        public TableMetaInfo(string name, CopyPasteAction action, System.Version version)
        {
            _name = name;
            _action = action;
            // Content starts as None and WithHeaders as false until a caller sets them.
            _content = CopyPasteContent.None;
            _progVer = version;
            _withHeaders = false;
            _builder = new StringBuilder();
        }

        /// <summary>
        /// e.g. Append("a"), Append("b"), then NewLine gives "a\tb" followed by a line break.
        /// </summary>
        public void Append(string text)
        {
            _builder.Append(text);
            _builder.Append("\t");
        }

        public void NewLine()
        {
            Trim();
            _builder.AppendLine();
        }

        /// <summary>
        /// Removes just one trailing whitespace character. On an empty builder the index is -1 and
        /// the read throws.
        /// </summary>
        public void Trim()
        {
            char last = _builder[_builder.Length - 1];
            if (char.IsWhiteSpace(last))
            {
                _builder.Length = _builder.Length - 1;
            }
        }

        public override string ToString()
        {
            return _builder.ToString();
        }
    }
}

using System.IO;
using System.Text;

using IxviLin.Common.Core.Extensions;

namespace IxviLin.Utils.PCF
{
    class PcfStreamReader : StreamReader
    {
        private string _lastReadLine;

        internal PcfStreamReader(string fileName) : base(fileName, Encoding.ASCII)
        {
            _lastReadLine = null;
        }

        public override string ReadLine()
        {
            // Lines are upper-cased so that keyword checks are not case-sensitive.
            _lastReadLine = base.ReadLine().ToUpperInvariantRobust();
            return _lastReadLine;
        }

        /// <summary>
        /// Reads lines, skipping empty lines and the end of file, until the first non-whitespace line found.
        /// </summary>
        /// <returns>If successful, a line that is not empty, otherwise whatever's at the end of file.</returns>
        internal string ReadNonWhitespaceLine()
        {
            string result = ReadLine();
            while (string.IsNullOrWhiteSpace(result))
            {
                result = ReadLine();
                if (EndOfStream)
                    break;
            }
            return result;
        }

        internal string LastReadLine()
        {
            return _lastReadLine;
        }
    }
}

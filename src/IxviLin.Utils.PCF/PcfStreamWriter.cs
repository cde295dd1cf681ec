/*
 * ASCII text writer that overwrites its file; WriteLine trims input and writes a blank line for
 * whitespace-only text, and WriteIndentedLine does the same after four spaces.
 */
using System;
using System.IO;
using System.Text;

namespace IxviLin.Utils.PCF
{
    class PcfStreamWriter : StreamWriter
    {
        internal PcfStreamWriter(string fileName) : base(fileName, false, Encoding.ASCII)
        {
        }

        public override void WriteLine(string value)
        {
            if (string.IsNullOrWhiteSpace(value))
                base.WriteLine();
            else
                base.WriteLine(value.Trim());

        }

        public void WriteIndentedLine(string value)
        {
            if (string.IsNullOrWhiteSpace(value))
                base.WriteLine();
            else
                base.WriteLine($"    {value.Trim()}");
        }
    }
}

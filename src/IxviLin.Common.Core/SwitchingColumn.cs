/*
 * Header entry for a column that can be shown as relative or absolute, each in short and long
 * form. Position links it to a header row, and GetApplicableName chooses one of the four names.
 * RelativeShortName stays settable so callers can rewrite it after construction.
 */
namespace IxviLin.Common.Core
{
    public class SwitchingColumn
    {
        public int Position { get; private set; }

        public string RelativeShortName { get; set; }

        public string RelativeLongName { get; private set; }

        public string AbsoluteShortName { get; private set; }

        public string AbsoluteLongName { get; private set; }

        public SwitchingColumn(int position, string relativeShortName, string relativeLongName, string absoluteShortName,
            string absoluteLongName)
        {
            Position = position;
            RelativeShortName = relativeShortName;
            RelativeLongName = relativeLongName;
            AbsoluteShortName = absoluteShortName;
            AbsoluteLongName = absoluteLongName;
        }

        public string GetApplicableName(bool isRelative, bool isShort)
        {
            if (!isRelative)
            {
                if (isShort)
                {
                    return AbsoluteShortName;
                }

                return AbsoluteLongName;
            }

            if (isShort)
            {
                return RelativeShortName;
            }

            return RelativeLongName;
        }
    }
}

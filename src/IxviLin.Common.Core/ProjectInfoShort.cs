/*
 * Holds summary settings for a project and an optional secondary project; the secondary project
 * counts as available whenever its name is non-empty.
 */
namespace IxviLin.Common.Core
{
    public class ProjectInfoShort
    {
        public string ProjectName { get; set; }

        public string SecondaryProjectName { get; set; }
        public string ProjectFullPath { get; set; }
        public string SecondaryProjectFullPath { get; set; }

        public string LengthUnits { get; set; }

        public bool IsExportEnabled { get; set; }

        public bool IsSiSEnabled { get; set; }

        public bool IsProfessional { get; set; }

        public bool IsSecondaryAvailable
        {
            get { return !string.IsNullOrEmpty(SecondaryProjectName); }
        }
    }
}

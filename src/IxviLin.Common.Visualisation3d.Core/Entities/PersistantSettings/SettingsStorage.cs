/*
 * Groups the three saved parts, features, camera and coloring, into one object that is stored
 * together.
 */
namespace IxviLin.Common.Visualisation3d.Core.Entities.PersistantSettings
{
    public class SettingsStorage
    {
        public CommonFeaturesSettings CommonFeatures { get; set; }
        public CameraPositionSettings CameraPosition { get; set; }
        public ColoringSettings ColoringSettings { get; set; }
    }
}

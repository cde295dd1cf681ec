/*
 * Keeps named visualisation settings as XML text in project repositories. Saves and updates always
 * go to the primary repository, while reads can use either one. The secondary repository exists
 * only when the project info reports it as available. One XmlSerializer for SettingsStorage is
 * built in the constructor and reused for both directions.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using IxviLin.Common.Core;
using IxviLin.Common.DAL;
using IxviLin.Common.SharedEntities;
using IxviLin.Common.Visualisation3d.Core.Entities.PersistantSettings;

namespace IxviLin.Common.Visualisation3d.Core.Services
{
    public class VisualisationSettingsService : ISettingsService<SettingsStorage>
    {
        private readonly XmlSerializer _serializer;
        private readonly VisualisationSettingsRepository _primaryRepository;
        private readonly VisualisationSettingsRepository _secondaryRepository;

        public VisualisationSettingsService(ProjectInfoShort path)
        {
            _serializer = new XmlSerializer(typeof(SettingsStorage));
            _primaryRepository = new VisualisationSettingsRepository(path.ProjectFullPath);

            if (path.IsSecondaryAvailable)
            {
                // Otherwise _secondaryRepository stays null, so callers must pass usePrimary as
                // true to both Get overloads on such projects.
                _secondaryRepository = new VisualisationSettingsRepository(path.SecondaryProjectFullPath);
            }
        }

        public List<String> Get(bool usePrimary)
        {
            return !usePrimary ? _secondaryRepository.GetStoredSettings().ToList() : _primaryRepository.GetStoredSettings().ToList();
        }

        public void Save(SettingsStorage settings, String name)
        {
            _primaryRepository.Save(new SerializedSettings
                {
                    Name = name,
                    XmlContent = GetSerialized(settings)
                });
        }

        public void Update(SettingsStorage settings, String name)
        {
            _primaryRepository.Update(new SerializedSettings
            {
                Name = name,
                XmlContent = GetSerialized(settings)
            });
        }

        public SettingsStorage Get(string name, bool usePrimary)
        {
            var serializedSettings = usePrimary ? _primaryRepository.Load(name) : _secondaryRepository.Load(name);

            if (serializedSettings == null)
            {
                // A missing name raises ArgumentException naming it, rather than returning null.
                throw new ArgumentException("Visualisation setting does not exist - " + name);
            }
            var reader = new StringReader(serializedSettings.XmlContent);

            return (SettingsStorage)_serializer.Deserialize(reader);
        }

        private string GetSerialized(SettingsStorage settings)
        {
            // Serializing into a StringWriter writes an XML declaration stating utf-16, the
            // writer's encoding, and Get reads the text back through a StringReader.
            var writer = new StringWriter();
            
            _serializer.Serialize(writer, settings);

            return writer.ToString();
        }
    }
}

/*
 * Saves the current view through a modal save dialog. It gathers the viewport camera, the display
 * options and, when present, the color graph boundaries into a SettingsStorage. LoadData must run
 * before Execute, because the view model, project info and viewport stay null until it does. After
 * a confirmed save, the configuration view model is notified.
 */
using System;
using System.Linq;
using System.Windows.Input;
using IxviLin.Common.Core;
using IxviLin.Common.UI;
using IxviLin.Common.Visualisation3d.Core.Entities.PersistantSettings;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;
using Eyeshot = devDept.Eyeshot;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.Commands
{
    internal class SaveSettingsCommand : ICommand
    {
        private ConfigurationVm _settingsVm;
        private ProjectInfoShort _info;

        public void LoadData(ConfigurationVm settingsVm, Eyeshot.Model viewport, ProjectInfoShort info)
        {
            _settingsVm = settingsVm;
            _info = info;
            Viewport = viewport;
        }

        /// <summary>
        /// This is settable on its own, so the camera that Execute reads can be swapped after
        /// LoadData.
        /// </summary>
        public Eyeshot.Model Viewport { get; set; }

        public void Execute(object parameter)
        {
            var settings = Viewport.Camera;
            var dialog = new SaveOpenFeatureDialog<SettingsStorage>();

            // The dialog gets Save mode, the project info, the view model's settings service and a
            // snapshot taken before it opens.
            dialog.LoadData(DialogType.Save, _info, _settingsVm.SettingsService, GetCurrentSettings(settings));
            dialog.ShowDialog();
            // ShowDialog blocks until the dialog closes; only an OK result calls
            // OnSaveToDbPerformed.
            if (dialog.DialogResult == System.Windows.Forms.DialogResult.OK)
            {
                _settingsVm.OnSaveToDbPerformed();
            }
        }

        private SettingsStorage GetCurrentSettings(Eyeshot.Camera viewSettings)
        {
            // Camera orientation is stored as the X, Y, Z and W components of Rotation, next to
            // distance, target and zoom. Each supplementary option becomes a key/value pair keyed
            // by its Type name, and a null displacement factor is saved as 0.
            var storage = new SettingsStorage
            {
                CameraPosition = new CameraPositionSettings
                {
                    Distance = viewSettings.Distance,
                    Target = viewSettings.Target.ToPoint(),
                    ZoomFactor = viewSettings.ZoomFactor,
                    RotationX = viewSettings.Rotation.X,
                    RotationY = viewSettings.Rotation.Y,
                    RotationZ = viewSettings.Rotation.Z,
                    RotationW = viewSettings.Rotation.W
                },
                CommonFeatures = new CommonFeaturesSettings()
                {
                    IsNodesOn = _settingsVm.IsNodesOn,
                    AvailableFeatures = _settingsVm.SupplementaryOptionsList.Select(o => new KeyValue()
                    {
                        Key = o.Type.ToString(),
                        Value = o.IsOn
                    }).ToList(),
                    IsDisplacementsEnabled = _settingsVm.IsDisplacementEnabled,
                    DisplacementValue = _settingsVm.DisplacementFactor.GetValueOrDefault(),
                    IsSisOn = _settingsVm.IsSisOn,
                    IsCentreline = _settingsVm.IsCenterline,
                    IsOrthographicProjectionOn = _settingsVm.IsOrthographic
                }
            };
            // Without a color graph, ColoringSettings keeps whatever SettingsStorage gives it, so
            // no coloring bounds are saved.
            if (_settingsVm.ColorGraph != null)
            {
                // IsMinimalValueUsed is filled from IsStartFrom0, and the minimum, maximum and
                // reference values are copied as they are, nulls included.
                storage.ColoringSettings = new ColoringSettings()
                {
                    IsExtraLightingOn = _settingsVm.ColorGraph.IsExtraLight,
                    IsMinimalValueUsed = _settingsVm.ColorGraph.GraphBoundaries.IsStartFrom0,
                    MinValue = _settingsVm.ColorGraph.GraphBoundaries.MinValue,
                    MaxValue = _settingsVm.ColorGraph.GraphBoundaries.MaxValue,
                    RefValue = _settingsVm.ColorGraph.GraphBoundaries.ReferenceValue,
                };
            }
            return storage;
        }

        public bool CanExecute(object parameter)
        {
            return true;
        }

        public event EventHandler CanExecuteChanged;

        protected virtual void RaiseCanExecuteChange()
        {
            if (CanExecuteChanged != null)
                CanExecuteChanged(this, new EventArgs());
        }
    }
}

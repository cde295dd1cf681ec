/*
 * A generic form lets the user pick a settings entry by name and either loads it into SettingsData
 * or writes SettingsData under that name, all through an ISettingsService<T>. LoadData must run
 * before the form is shown: it stores the mode, project info and service, fills the project combo
 * and list bar, then fills the name combo and file list from the service. Picking a list bar item
 * switches between primary and secondary storage and reloads both lists. The OK button, Enter in
 * the name combo and a double-click on a file all go through OpenSave. Service errors are caught
 * and shown as messages instead of being thrown.
 */
using Infragistics.Win;
using Infragistics.Win.UltraWinListBar;
using Infragistics.Win.UltraWinListView;
using Appearance = Infragistics.Win.Appearance;
using IxviLin.Common.Core;
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace IxviLin.Common.UI
{
    /// <summary>
    /// The member name is also used as the window title, label text and button caption in LoadData.
    /// </summary>
    public enum DialogType : int
    {
        Save,
        Open
    }
    public partial class SaveOpenFeatureDialog<T> : Form
    {
        DialogType _dialogType;

        ProjectInfoShort _projectInfo;

        ISettingsService<T> _service;

        /// <summary>
        /// True means the primary store; this flag is passed to every service call and is set from
        /// the list bar index.
        /// </summary>
        bool _isPrimarySelected;

        public T SettingsData { get; set; }

        public SaveOpenFeatureDialog() => InitializeComponent();

        public void LoadData(DialogType dialogType, ProjectInfoShort projectInfo, ISettingsService<T> service)
        {
            LoadData(dialogType, projectInfo, service, null);
        }

        public void LoadData(DialogType dialogType, ProjectInfoShort projectInfo, ISettingsService<T> service, object dataToStore)
        {
            _isPrimarySelected = true;
            _dialogType = dialogType;
            _projectInfo = projectInfo;
            _service = service;
            // The three-argument overload passes null here; in Open mode SettingsData is later
            // replaced by the loaded value.
            SettingsData = (T) dataToStore;
            // InitProjectsCmb reads _dialogType and _projectInfo, so both must be assigned before
            // this call.
            InitProjectsCmb();
            Text = dialogType.ToString();
            lblName.Text = dialogType.ToString() + ":";
            btnOK.Text = dialogType.ToString();
            // Needs _service and _isPrimarySelected from above; the mode resets to primary on
            // every LoadData.
            ReloadSettingsList();
            if (dialogType == DialogType.Save)
            {
                cmbSettingName.Select();
            }
        }

        private void ReloadSettingsList()
        {
            cmbSettingName.Items.Clear();
            listFiles.Items.Clear();
            try
            {
                // Both lists are built from this one result in the same order, so a file row index
                // equals its combo index.
                var items = _service.Get(_isPrimarySelected);

                cmbSettingName.Items.AddRange(items.Select(i =>
                {
                    return new ValueListItem(i);
                }).ToArray());

                listFiles.Items.AddRange(items.Select(i =>
                {
                    return new UltraListViewItem(i)
                    {
                        Value = i,
                        Appearance = new Appearance() { Image = Properties.Resources.Feature_Primary_16 }
                    };
                }).ToArray());
            }
            catch (Exception)
            {
                Messages.ErrorMsg("Unable to reload the settings. Please contact the program manufacturer or reseller.");
            }
        }


        private void InitProjectsCmb()
        {
            cmbProjects.Clear();
            cmbProjects.Items.Add(new ValueListItem(_projectInfo.ProjectName) { Appearance = { Image = global::IxviLin.Common.UI.Properties.Resources.Feature_Primary_32 } });

            // The secondary project is offered only when opening.
            if (_projectInfo.IsSecondaryAvailable && _dialogType == DialogType.Open)
            {
                cmbProjects.Items.Add(new ValueListItem(_projectInfo.SecondaryProjectName) { Appearance = { Image = global::IxviLin.Common.UI.Properties.Resources.Feature_Secondary_32 } });
                lstProjects.Groups[0].Items.Add(new Item
                {
                    Appearance = { Image = global::IxviLin.Common.UI.Properties.Resources.Feature_Secondary_32 },
                    Text = "Secondary database",
                });
            }
            // Selecting index 0 shows the primary project by default, matching _isPrimarySelected
            // being true.
            cmbProjects.SelectedIndex = 0;
        }

        // Buttons Callback FUnctions
        private void BtnOkClick(object sender, EventArgs e) => OpenSave();
        private void OpenSave()
        {
            try
            {
                if (_dialogType == DialogType.Save)
                {
                    if (!Save()) return;
                }
                else
                {
                    // Loads whatever name is in the combo text, typed or selected; if the service
                    // throws, the catch below shows the error.
                    SettingsData = _service.Get(cmbSettingName.Text, _isPrimarySelected);
                }
                // Reached only when no exception was thrown and the save was not declined; on
                // failure the error message shows and the dialog stays open.
                DialogResult = DialogResult.OK;
            }
            catch (Exception)
            {
                Messages.ErrorMsg("Unable to " + _dialogType.ToString() + " settings. Please contact the program manufacturer or reseller.");
            }
        }

        /// <returns>False when the user declines to overwrite the existing settings, so nothing is saved.</returns>
        private bool Save()
        {
            // Reads a fresh name list from the current store. An existing name needs confirmation
            // before Update; a new name goes to Save.
            if (_service.Get(_isPrimarySelected).Contains(cmbSettingName.Text))
            {
                if (Messages.ConfirmMsg("The settings will be overriden."))
                {
                    _service.Update(SettingsData, cmbSettingName.Text);
                }
                else
                {
                    return false;
                }
            }
            else
            {
                _service.Save(SettingsData, cmbSettingName.Text);
            }
            return true;
        }
        private void CancelButtonClick(object sender, EventArgs e)
        {
            // The designer already sets DialogResult.Cancel on this button; setting it here and
            // calling Close also ends the dialog when the handler is called directly.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void LstProjectsItemSelected(object sender, Infragistics.Win.UltraWinListBar.ItemEventArgs e)
        {
            // List bar index 0 is primary and 1 is secondary, the same order InitProjectsCmb adds
            // them to the combo.
            cmbProjects.SelectedIndex = e.Item.Index;
            _isPrimarySelected = e.Item.Index == 0;
            ReloadSettingsList();
        }

        private void ListFilesItemDoubleClick(object sender, ItemDoubleClickEventArgs e)
        {
            OpenSave();
        }

        private void ListFilesItemActivated(object sender, ItemActivatedEventArgs e)
        {
            if (e.Item != null)
            {
                // Works only because both lists hold the same items at the same indices, so the
                // activated file becomes the chosen name.
                cmbSettingName.SelectedIndex = e.Item.Index;
            }
        }

        private void cmbSettingName_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter triggers the same open or save path as the OK button.
            if (e.KeyCode == Keys.Return)
            {
                OpenSave();
            }
        }
    }
}

/*
 * Shows a dialog with one checkbox per pipeline name, so the user can choose which pipelines to
 * import and whether repeated components should be removed. The constructor fills the two designer
 * checkboxes and creates one more for each extra name, and every one is named "ChkPipeline" plus
 * its 1-based position. SelectedIDs finds the checkboxes again by those names and returns the
 * texts of the checked ones. A shared CheckedChanged handler keeps OK and the remove-repeated box
 * in step with how many boxes are checked. Every control takes its styling flags from
 * GlobalSettings.
 */
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using IxviLin.Common.UserSettings;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace IxviLin.Utils.PCF
{
    /// <summary>
    /// Select form.
    /// </summary>
    internal class FormSelect : Form
    {
        /// <summary>
        /// Number of names passed in, which is also how many "ChkPipeline" boxes SelectedIDs reads;
        /// with zero, SelectedIDs returns an empty list even though ChkPipeline1 stays visible and
        /// checked.
        /// </summary>
        private int _nrChoices = 0;
        private IContainer components = null;

        /// <summary>
        /// Constructor.
        /// </summary>
        internal FormSelect() : this(new List<string>(), false)
        { }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="choices">List of choices.</param>
        /// <param name="multiFile">True if multiple files are used.</param>
        internal FormSelect(List<string> choices, bool multiFile)
        {
            InitializeComponent();
            SetGuiParameters();

            // With zero names the default branch does nothing, because the inner test needs more
            // than two.
            _nrChoices = choices.Count;
            switch (_nrChoices)
            {
                case 1:
                    ChkPipeline1.Text = choices[0];
                    // With one name there is nothing to combine, so the second box and the
                    // remove-repeated option are switched off and cleared.
                    ChkPipeline2.Enabled = false;
                    ChkPipeline2.Checked = false;
                    ChkRemoveRepeated.Checked = false;
                    ChkRemoveRepeated.Enabled = false;
                    break;
                case 2:
                    ChkPipeline1.Text = choices[0];
                    ChkPipeline2.Text = choices[1];
                    ChkPipeline2.Checked = multiFile;
                    break;
                default:
                    if (_nrChoices > 2)
                    {
                        ChkPipeline1.Text = choices[0];
                        ChkPipeline2.Text = choices[1];
                        ChkPipeline2.Checked = multiFile;
                        // Extra boxes are placed 26 pixels apart below ChkPipeline1 at Y 42; for
                        // example, index 2 lands at Y 94 and index 3 at Y 120.
                        for (int i = 2; i < choices.Count; i++)
                        {
                            UltraCheckEditor chk = new UltraCheckEditor()
                            {
                                Name = "ChkPipeline" + (i + 1).ToString(),
                                Text = choices[i],
                                Location = new Point(ChkPipeline1.Location.X, ChkPipeline1.Location.Y + i * 26),
                                Size = ChkPipeline1.Size,
                                Anchor = ChkPipeline1.Anchor,
                                Checked = multiFile,
                            };
                            // Extra boxes get the same handler, so they count toward OK and
                            // remove-repeated just like the designer boxes.
                            chk.CheckedChanged += ChkPipeline_CheckedChanged;
                            SetGuiParametersCheckbox(chk);
                            Controls.Add(chk);
                        }
                        // The form grows 26 pixels per extra box (4 names add 52), and the
                        // bottom-anchored option and buttons move down with it.
                        Size = new Size(Size.Width, Size.Height + (_nrChoices - 2) * 26);
                    }
                    break;
            }
            // Gives OK the initial focus.
            BtnOK.Select();
        }

        /// <summary>
        /// True if repeated components should be removed.
        /// </summary>
        internal bool RemoveRepeated => ChkRemoveRepeated.Checked;

        /// <summary>
        /// List of selected pipeline IDs.
        /// </summary>
        internal List<string> SelectedIDs
        {
            get
            {
                List<string> list = new List<string>();
                for (int i = 0; i < _nrChoices; i++)
                {
                    // The lookup depends on the "ChkPipeline" + position naming used in the
                    // constructor and designer; a renamed box would make the cast return null.
                    if ((Controls["ChkPipeline" + (i + 1).ToString()] as UltraCheckEditor).Checked)
                    {
                        list.Add(Controls["ChkPipeline" + (i + 1).ToString()].Text);
                    }
                }
                return list;
            }
        }

        /// <summary>
        /// Executed when choice is made.
        /// </summary>
        /// <param name="sender">Originating object.</param>
        /// <param name="e">Event parameters.</param>
        private void ChkPipeline_CheckedChanged(object sender, EventArgs e)
        {
            int count = 0;
            // Counts every control whose name starts with "ChkPipeline", whether it was made by
            // the designer or at run time.
            foreach (Control ctrl in Controls)
            {
                if (ctrl.Name.StartsWith("ChkPipeline") && (ctrl as UltraCheckEditor).Checked)
                {
                    count++;
                }
            }
            // OK is disabled while no pipeline is checked.
            BtnOK.Enabled = count > 0;
            // Any change to a pipeline box overwrites the user's own remove-repeated choice: it is
            // checked only when two or more pipelines are checked.
            ChkRemoveRepeated.Checked = count > 1;
        }

        /// <summary>
        /// Sets GUI parameters.
        /// </summary>
        private void SetGuiParameters()
        {
            SetGuiParametersLabel(LblSelect);
            SetGuiParametersCheckbox(ChkPipeline1);
            SetGuiParametersCheckbox(ChkPipeline2);
            SetGuiParametersCheckbox(ChkRemoveRepeated);
            SetGuiParametersButton(BtnOK);
            SetGuiParametersButton(BtnCancel);
        }

        /// <summary>
        /// Sets GUI parameters for the button.
        /// </summary>
        /// <param name="btn">Button to set.</param>
        private void SetGuiParametersButton(UltraButton btn)
        {
            // Buttons, checkboxes and the label all copy the same three flags, so every control
            // follows the global styling settings.
            btn.UseAppStyling = GlobalSettings.Instance.UseAppStyling;
            btn.UseFlatMode = GlobalSettings.Instance.UseFlatMode;
            btn.UseOsThemes = GlobalSettings.Instance.UseOsThemes;
        }

        /// <summary>
        /// Sets GUI parameters for the checkbox.
        /// </summary>
        /// <param name="chk">Checkbox to set.</param>
        private void SetGuiParametersCheckbox(UltraCheckEditor chk)
        {
            chk.UseAppStyling = GlobalSettings.Instance.UseAppStyling;
            chk.UseFlatMode = GlobalSettings.Instance.UseFlatMode;
            chk.UseOsThemes = GlobalSettings.Instance.UseOsThemes;
        }

        private void SetGuiParametersLabel(Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel lbl)
        {
            lbl.UseAppStyling = GlobalSettings.Instance.UseAppStyling;
            lbl.UseFlatMode = GlobalSettings.Instance.UseFlatMode;
            lbl.UseOsThemes = GlobalSettings.Instance.UseOsThemes;
        }

        /// <summary>
        /// Clean-up.
        /// </summary>
        /// <param name="disposing">True if managed resources should be disposed.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Initialization.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormSelect));
            this.ChkPipeline1 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ChkPipeline2 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.ChkRemoveRepeated = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.BtnOK = new Infragistics.Win.Misc.UltraButton();
            this.BtnCancel = new Infragistics.Win.Misc.UltraButton();
            this.LblSelect = new Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel();
            ((System.ComponentModel.ISupportInitialize)(this.ChkPipeline1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ChkPipeline2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ChkRemoveRepeated)).BeginInit();
            this.SuspendLayout();
            // 
            // ChkPipeline1
            // 
            this.ChkPipeline1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ChkPipeline1.Checked = true;
            this.ChkPipeline1.CheckState = System.Windows.Forms.CheckState.Checked;
            this.ChkPipeline1.Location = new System.Drawing.Point(12, 42);
            this.ChkPipeline1.Name = "ChkPipeline1";
            this.ChkPipeline1.Size = new System.Drawing.Size(359, 20);
            this.ChkPipeline1.TabIndex = 0;
            this.ChkPipeline1.Text = "Pipeline 1";
            this.ChkPipeline1.CheckedChanged += new System.EventHandler(this.ChkPipeline_CheckedChanged);
            // 
            // ChkPipeline2
            // 
            this.ChkPipeline2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ChkPipeline2.Location = new System.Drawing.Point(12, 68);
            this.ChkPipeline2.Name = "ChkPipeline2";
            this.ChkPipeline2.Size = new System.Drawing.Size(359, 20);
            this.ChkPipeline2.TabIndex = 1;
            this.ChkPipeline2.Text = "Pipeline 2";
            this.ChkPipeline2.CheckedChanged += new System.EventHandler(this.ChkPipeline_CheckedChanged);
            // 
            // ChkRemoveRepeated
            // 
            this.ChkRemoveRepeated.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.ChkRemoveRepeated.Location = new System.Drawing.Point(191, 88);
            this.ChkRemoveRepeated.Name = "ChkRemoveRepeated";
            this.ChkRemoveRepeated.Size = new System.Drawing.Size(181, 20);
            this.ChkRemoveRepeated.TabIndex = 3;
            this.ChkRemoveRepeated.Text = "Remove repeated components";
            // 
            // BtnOK
            // 
            this.BtnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOK.Location = new System.Drawing.Point(216, 114);
            this.BtnOK.Name = "BtnOK";
            this.BtnOK.Size = new System.Drawing.Size(75, 23);
            this.BtnOK.TabIndex = 4;
            this.BtnOK.Text = "OK";
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(297, 114);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 5;
            this.BtnCancel.Text = "Cancel";
            // 
            // LblSelect
            // 
            this.LblSelect.Location = new System.Drawing.Point(13, 13);
            this.LblSelect.Name = "LblSelect";
            this.LblSelect.Size = new System.Drawing.Size(359, 23);
            this.LblSelect.TabIndex = 7;
            this.LblSelect.TabStop = true;
            this.LblSelect.Value = "<b>Multiple pipelines defined  in file</b>. Please select which to import:";
            // 
            // FormSelect
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(384, 149);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOK);
            this.Controls.Add(this.ChkRemoveRepeated);
            this.Controls.Add(this.ChkPipeline2);
            this.Controls.Add(this.ChkPipeline1);
            this.Controls.Add(this.LblSelect);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FormSelect";
            this.Text = "IxviLin - PCF import";
            ((System.ComponentModel.ISupportInitialize)(this.ChkPipeline1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ChkPipeline2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ChkRemoveRepeated)).EndInit();
            this.ResumeLayout(false);

        }
        private UltraCheckEditor ChkPipeline1;
        private UltraCheckEditor ChkPipeline2;
        private UltraCheckEditor ChkRemoveRepeated;
        private UltraButton BtnOK;
        private UltraButton BtnCancel;
        /// <summary>
        /// The constructor, SelectedIDs and the handler reach these controls through their names.
        /// </summary>
        private Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel LblSelect;
    }
}

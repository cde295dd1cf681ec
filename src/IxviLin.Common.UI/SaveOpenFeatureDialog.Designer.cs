namespace IxviLin.Common.UI
{
    partial class SaveOpenFeatureDialog<T>
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinListBar.Group group1 = new Infragistics.Win.UltraWinListBar.Group(true);
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinListBar.Item item1 = new Infragistics.Win.UltraWinListBar.Item();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SaveOpenFeatureDialog<T>));
            this.TableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.lblName = new Infragistics.Win.Misc.UltraLabel();
            this.UltraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.listFiles = new Infragistics.Win.UltraWinListView.UltraListView();
            this.lstProjects = new Infragistics.Win.UltraWinListBar.UltraListBar();
            this.cmbSettingName = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.cmbProjects = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.btnOK = new System.Windows.Forms.Button();
            this.Cancel_Button = new System.Windows.Forms.Button();
            this.TableLayoutPanel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.listFiles)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.lstProjects)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmbSettingName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmbProjects)).BeginInit();
            this.SuspendLayout();
            // 
            // TableLayoutPanel2
            // 
            this.TableLayoutPanel2.ColumnCount = 4;
            this.TableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87F));
            this.TableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45F));
            this.TableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.TableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 79F));
            this.TableLayoutPanel2.Controls.Add(this.lblName, 1, 2);
            this.TableLayoutPanel2.Controls.Add(this.UltraLabel1, 0, 0);
            this.TableLayoutPanel2.Controls.Add(this.listFiles, 1, 1);
            this.TableLayoutPanel2.Controls.Add(this.lstProjects, 0, 1);
            this.TableLayoutPanel2.Controls.Add(this.cmbSettingName, 2, 2);
            this.TableLayoutPanel2.Controls.Add(this.cmbProjects, 1, 0);
            this.TableLayoutPanel2.Controls.Add(this.btnOK, 2, 3);
            this.TableLayoutPanel2.Controls.Add(this.Cancel_Button, 3, 3);
            this.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TableLayoutPanel2.Location = new System.Drawing.Point(0, 0);
            this.TableLayoutPanel2.Name = "TableLayoutPanel2";
            this.TableLayoutPanel2.RowCount = 4;
            this.TableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29F));
            this.TableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.TableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41F));
            this.TableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34F));
            this.TableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.TableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.TableLayoutPanel2.Size = new System.Drawing.Size(520, 289);
            this.TableLayoutPanel2.TabIndex = 7;
            // 
            // lblName
            // 
            this.lblName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblName.Location = new System.Drawing.Point(90, 220);
            this.lblName.Margin = new System.Windows.Forms.Padding(3, 6, 3, 3);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(39, 32);
            this.lblName.TabIndex = 5;
            this.lblName.Text = "Definition name:";
            // 
            // UltraLabel1
            // 
            appearance2.TextHAlignAsString = "Right";
            this.UltraLabel1.Appearance = appearance2;
            this.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.UltraLabel1.Location = new System.Drawing.Point(3, 6);
            this.UltraLabel1.Margin = new System.Windows.Forms.Padding(3, 6, 3, 3);
            this.UltraLabel1.Name = "UltraLabel1";
            this.UltraLabel1.Size = new System.Drawing.Size(81, 20);
            this.UltraLabel1.TabIndex = 3;
            this.UltraLabel1.Text = "Look in:";
            // 
            // listFiles
            // 
            this.TableLayoutPanel2.SetColumnSpan(this.listFiles, 3);
            this.listFiles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listFiles.Location = new System.Drawing.Point(90, 32);
            this.listFiles.Margin = new System.Windows.Forms.Padding(3, 3, 3, 8);
            this.listFiles.Name = "listFiles";
            this.listFiles.Size = new System.Drawing.Size(427, 174);
            this.listFiles.TabIndex = 10;
            this.listFiles.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this.listFiles.ItemActivated += new Infragistics.Win.UltraWinListView.ItemActivatedEventHandler(this.ListFilesItemActivated);
            this.listFiles.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.ListFilesItemDoubleClick);
            // 
            // lstProjects
            // 
            appearance6.BackColor = System.Drawing.SystemColors.ControlLight;
            this.lstProjects.Appearance = appearance6;
            this.lstProjects.BorderStyle = Infragistics.Win.UIElementBorderStyle.None;
            this.lstProjects.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lstProjects.GroupHeadersVisible = false;
            appearance7.Image = global::IxviLin.Common.UI.Properties.Resources.Feature_Primary_32;
            group1.Appearance = appearance7;
            appearance8.Image = global::IxviLin.Common.UI.Properties.Resources.Feature_Primary_32;
            item1.Appearance = appearance8;
            item1.Text = "Primary Database";
            group1.Items.Add(item1);
            group1.Key = "Item";
            group1.Text = "Primary Database";
            this.lstProjects.Groups.Add(group1);
            this.lstProjects.Location = new System.Drawing.Point(3, 32);
            this.lstProjects.Name = "lstProjects";
            this.TableLayoutPanel2.SetRowSpan(this.lstProjects, 3);
            this.lstProjects.Size = new System.Drawing.Size(81, 254);
            this.lstProjects.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.lstProjects.ItemSelected += new Infragistics.Win.UltraWinListBar.ItemEventHandler(this.LstProjectsItemSelected);
            // 
            // cmbSettingName
            // 
            this.TableLayoutPanel2.SetColumnSpan(this.cmbSettingName, 2);
            this.cmbSettingName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cmbSettingName.Location = new System.Drawing.Point(135, 217);
            this.cmbSettingName.Name = "cmbSettingName";
            this.cmbSettingName.Size = new System.Drawing.Size(382, 21);
            this.cmbSettingName.TabIndex = 12;
            this.cmbSettingName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbSettingName_KeyDown);
            // 
            // cmbProjects
            // 
            this.TableLayoutPanel2.SetColumnSpan(this.cmbProjects, 2);
            this.cmbProjects.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cmbProjects.Location = new System.Drawing.Point(90, 3);
            this.cmbProjects.Name = "cmbProjects";
            this.cmbProjects.Size = new System.Drawing.Size(348, 21);
            this.cmbProjects.TabIndex = 14;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(371, 258);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(67, 23);
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "Open";
            this.btnOK.Click += new System.EventHandler(this.BtnOkClick);
            // 
            // Cancel_Button
            // 
            this.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Cancel_Button.Location = new System.Drawing.Point(444, 258);
            this.Cancel_Button.Name = "Cancel_Button";
            this.Cancel_Button.Size = new System.Drawing.Size(67, 23);
            this.Cancel_Button.TabIndex = 1;
            this.Cancel_Button.Text = "Cancel";
            this.Cancel_Button.Click += new System.EventHandler(this.CancelButtonClick);
            // 
            // SaveOpenFeatureDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(520, 289);
            this.Controls.Add(this.TableLayoutPanel2);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "SaveOpenFeatureDialog";
            this.Text = "Open/Save Features";
            this.TableLayoutPanel2.ResumeLayout(false);
            this.TableLayoutPanel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.listFiles)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.lstProjects)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmbSettingName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmbProjects)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
        internal  System.Windows.Forms.TableLayoutPanel TableLayoutPanel2;
        internal  System.Windows.Forms.Button Cancel_Button;
        internal  System.Windows.Forms.Button btnOK;
        internal Infragistics.Win.Misc.UltraLabel lblName;
        internal Infragistics.Win.Misc.UltraLabel UltraLabel1;
        internal Infragistics.Win.UltraWinListView.UltraListView listFiles;
        internal Infragistics.Win.UltraWinListBar.UltraListBar lstProjects;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor cmbSettingName;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor cmbProjects;
    }
}

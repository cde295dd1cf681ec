Imports System.ComponentModel
Imports IxviLin.Common.Core
Imports DataTable = System.Data.DataTable
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Eyeshot
Imports IxviLin.Wizards.SoilModel.DataLayer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FormLocationsEditor
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Holds the bottom row: the information label in a first column that takes all the width left
    ''' over, then Help, OK and Cancel in three fixed 90-pixel columns.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    ''' <summary>
    ''' As the form's AcceptButton, pressing Enter clicks this button.
    ''' </summary>
    Friend WithEvents OK_Button As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' As the form's CancelButton, pressing Escape clicks this button.
    ''' </summary>
    Friend WithEvents Cancel_Button As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' Fills the "Available soil profiles" box, the one box on the left that is docked Fill, so it
    ''' takes whatever height the three Bottom-docked boxes leave.
    ''' </summary>
    Friend WithEvents trv_AvailableProfiles As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    ''' <summary>
    ''' Horizontal orientation stacks the panels: the pipeline box sits on top and the detail tab
    ''' strip below it.
    ''' </summary>
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents tab_DetailViewStrip As Infragistics.Win.UltraWinTabControl.UltraTabStripControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents Panel1 As Panel
    ''' <summary>
    ''' The left panel's boxes are added with the Fill box first. WinForms docks controls from the
    ''' back of the z-order, so the Bottom boxes are placed first and the profile tree fills the
    ''' space left over.
    ''' </summary>
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents UltraGroupBox4 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    ''' <summary>
    ''' Together with the previous and next section buttons, this fills the "Sections above or below
    ''' water" box.
    ''' </summary>
    Friend WithEvents UltraComboEditor1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lbl_ControlInformation As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_PercentageDefinedSectionElemens As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnl_PipeConfig As System.Windows.Forms.Panel
    ''' <summary>
    ''' All four dock areas point to tlb_PipeConfig. They are added to pnl_PipeConfig after
    ''' ctr_PipeConfig, so they dock first and the viewport fills the space left between them.
    ''' </summary>
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    ''' <summary>
    ''' Created with Me.components, so disposing the form's component container also disposes it.
    ''' </summary>
    Friend WithEvents tlb_PipeConfig As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraGroupBox5 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents UltraButton4 As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' Together with the previous and next ident buttons, this fills the "Idents at a node" box.
    ''' </summary>
    Friend WithEvents cmb_IdentList As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraButton3 As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' Created with Me.components and given the form as its ContainingControl.
    ''' </summary>
    Friend WithEvents ToolTips As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    ''' <summary>
    ''' WithEvents on the viewports means assigning a different instance moves the Handles
    ''' subscriptions to it. Controls created outside InitializeComponent still need adding to the
    ''' form to be disposed with it.
    ''' </summary>
    Friend WithEvents ctr_PipeConfig As Eyeshot.ViewPortLocations
    ''' <summary>
    ''' Sits on Panel1 inside the tab strip's shared-controls page, so one view instance appears
    ''' under every tab. AllowDrop is set on it, as on ctr_PipeConfig.
    ''' </summary>
    Friend WithEvents ctr_DetailView As Eyeshot.ViewportBasic

    Private _isLoading As Boolean
    ''' <summary>
    ''' Also ReadOnly: the data manager is fixed for the dialog's lifetime and cannot be replaced
    ''' later.
    ''' </summary>
    Private ReadOnly _dataManager As DataManagerSoilModel
    Private _wizardForm As WizardForm
    Private _inputTables As Dictionary(Of String, DataTable)
    Private _pipeline As PlePipeline
    Private _pipelineProfileDriver As PipelineProfileDriver
    Private _profileCollection As Collection
    Private _isEdited As Boolean
    Private _lastMouseDownPoint As Point
    Private _sourceObject As Control

    Private _contextMenuListDictionary As Dictionary(Of ContextMenuSection, ToolStripItemCollection)

    Private _currentProfileRows As DataRow()
    Private _clipboardProfileRows As DataRow()

    Private _currentIdentName As String
    Private _soilSections As List(Of SoilSection)
    Private _currentSection As SoilSection

    Private _totalNumberOfElements As Integer
    Private _definedNumberOfElements As Integer

    Private _unitOfLength As UnitStructure

    ''' <summary>
    ''' Being ReadOnly, this can only be set in a constructor, so the read-only mode cannot change
    ''' after the dialog is created.
    ''' </summary>
    Private ReadOnly _isReadOnly As Boolean

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form release its handle and controls even if disposing
        ' the component list throws.
        Try
            ' components is Nothing when the designer added no components that need disposal. When
            ' disposing is False the call comes from the finalizer, so managed objects are left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposes the components created with the container, which here are
                ' tlb_PipeConfig and ToolTips.
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SplitContainer3 = New SplitContainer()
        Me.SplitContainer2 = New SplitContainer()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.TableLayoutPanel2 = New TableLayoutPanel()
        Me.TableLayoutPanel3 = New TableLayoutPanel()
        Me.TableLayoutPanel4 = New TableLayoutPanel()
        Me.OK_Button = New Infragistics.Win.Misc.UltraButton()
        Me.Cancel_Button = New Infragistics.Win.Misc.UltraButton()
        Me.btnHelp = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton2 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton3 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraButton4 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGroupBox5 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.trv_AvailableProfiles = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.UltraComboEditor1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmb_IdentList = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lbl_ControlInformation = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_PercentageDefinedSectionElemens = New Infragistics.Win.Misc.UltraLabel()
        Me.tab_DetailViewStrip = New Infragistics.Win.UltraWinTabControl.UltraTabStripControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.Panel1 = New Panel()
        Me.pnl_PipeConfig = New Panel()
        Me.tlb_PipeConfig = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.ToolTips = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.ctr_PipeConfig = New Eyeshot.ViewPortLocations()
        Me.ctr_DetailView = New Eyeshot.ViewportBasic()
        Me.SuspendLayout()
        'Buttons and labels
        Me.OK_Button.Text = "OK"
        Me.Cancel_Button.Text = "Cancel"
        Me.btnHelp.Text = "Help"
        Me.UltraButton1.Text = "Previous section"
        Me.UltraButton2.Text = "Next section"
        Me.UltraButton3.Text = "Previous ident"
        Me.UltraButton4.Text = "Next ident"
        Me.lbl_ControlInformation.Text = "Drag a soil profile onto an Ident of the pipeline, or right click an Ident to assign profiles."
        Me.lbl_ControlInformation.Dock = DockStyle.Fill
        Me.UltraLabel2.Text = "Defined elements:"
        For Each ctl As Control In New Control() {Me.OK_Button, Me.Cancel_Button, Me.btnHelp, Me.UltraButton1, Me.UltraButton2, Me.UltraButton3, Me.UltraButton4, Me.UltraComboEditor1, Me.cmb_IdentList, Me.UltraLabel2, Me.lbl_PercentageDefinedSectionElemens}
            ctl.Dock = DockStyle.Fill
        Next
        'TableLayoutPanel1: information, help, OK and Cancel at the bottom
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For i As Integer = 1 To 3
            Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 90))
        Next
        Me.TableLayoutPanel1.Controls.Add(Me.lbl_ControlInformation, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnHelp, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 3, 0)
        Me.TableLayoutPanel1.Dock = DockStyle.Bottom
        Me.TableLayoutPanel1.Height = 32
        'Left side: profiles, sections, idents, defined elements
        Me.trv_AvailableProfiles.Dock = DockStyle.Fill
        Me.UltraGroupBox1.Text = "Available soil profiles"
        Me.UltraGroupBox1.Dock = DockStyle.Fill
        Me.UltraGroupBox1.Controls.Add(Me.trv_AvailableProfiles)
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.Controls.Add(Me.UltraComboEditor1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraButton1, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraButton2, 0, 2)
        Me.TableLayoutPanel3.Dock = DockStyle.Fill
        Me.UltraGroupBox4.Text = "Sections above or below water"
        Me.UltraGroupBox4.Dock = DockStyle.Bottom
        Me.UltraGroupBox4.Height = 120
        Me.UltraGroupBox4.Controls.Add(Me.TableLayoutPanel3)
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.Controls.Add(Me.cmb_IdentList, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.UltraButton3, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.UltraButton4, 0, 2)
        Me.TableLayoutPanel4.Dock = DockStyle.Fill
        Me.UltraGroupBox5.Text = "Idents at a node"
        Me.UltraGroupBox5.Dock = DockStyle.Bottom
        Me.UltraGroupBox5.Height = 120
        Me.UltraGroupBox5.Controls.Add(Me.TableLayoutPanel4)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_PercentageDefinedSectionElemens, 1, 0)
        Me.TableLayoutPanel2.Dock = DockStyle.Fill
        Me.UltraGroupBox3.Text = "Progress"
        Me.UltraGroupBox3.Dock = DockStyle.Bottom
        Me.UltraGroupBox3.Height = 50
        Me.UltraGroupBox3.Controls.Add(Me.TableLayoutPanel2)
        Me.SplitContainer3.Dock = DockStyle.Fill
        Me.SplitContainer3.Panel1.Controls.AddRange(New Control() {Me.UltraGroupBox1, Me.UltraGroupBox4, Me.UltraGroupBox5, Me.UltraGroupBox3})
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer2)
        'Right side: the pipeline with its layer toolbar above the detail view and its tabs
        Me.ctr_PipeConfig.Dock = DockStyle.Fill
        Me.ctr_PipeConfig.AllowDrop = True
        Me.tlb_PipeConfig.DockWithinContainer = Me.pnl_PipeConfig
        For Each area As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea In New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea() {Me._pnl_PipeConfig_Toolbars_Dock_Area_Left, Me._pnl_PipeConfig_Toolbars_Dock_Area_Right, Me._pnl_PipeConfig_Toolbars_Dock_Area_Top, Me._pnl_PipeConfig_Toolbars_Dock_Area_Bottom}
            area.ToolbarsManager = Me.tlb_PipeConfig
        Next
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Left.Dock = DockStyle.Left
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Right.Dock = DockStyle.Right
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Top.Dock = DockStyle.Top
        Me._pnl_PipeConfig_Toolbars_Dock_Area_Bottom.Dock = DockStyle.Bottom
        Me.pnl_PipeConfig.Dock = DockStyle.Fill
        Me.pnl_PipeConfig.Controls.AddRange(New Control() {Me.ctr_PipeConfig, Me._pnl_PipeConfig_Toolbars_Dock_Area_Left, Me._pnl_PipeConfig_Toolbars_Dock_Area_Right, Me._pnl_PipeConfig_Toolbars_Dock_Area_Top, Me._pnl_PipeConfig_Toolbars_Dock_Area_Bottom})
        Me.UltraGroupBox2.Text = "Pipeline"
        Me.UltraGroupBox2.Dock = DockStyle.Fill
        Me.UltraGroupBox2.Controls.Add(Me.pnl_PipeConfig)
        Me.ctr_DetailView.Dock = DockStyle.Fill
        Me.ctr_DetailView.AllowDrop = True
        Me.Panel1.Dock = DockStyle.Fill
        Me.Panel1.Controls.Add(Me.ctr_DetailView)
        Me.UltraTabSharedControlsPage1.Dock = DockStyle.Fill
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.Panel1)
        Me.tab_DetailViewStrip.Dock = DockStyle.Fill
        Me.tab_DetailViewStrip.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.SplitContainer2.Dock = DockStyle.Fill
        Me.SplitContainer2.Orientation = Orientation.Horizontal
        Me.SplitContainer2.Panel1.Controls.Add(Me.UltraGroupBox2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tab_DetailViewStrip)
        Me.ToolTips.ContainingControl = Me
        'FormLocationsEditor
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(1200, 800)
        Me.Controls.Add(Me.SplitContainer3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.KeyPreview = True
        Me.Name = "FormLocationsEditor"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Location Editor"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only while it is attached with AddHandler.
    ''' </summary>
    Private Sub ctr_DetailView_LostFocus(sender As Object, e As EventArgs)
        ' A rotating detail view stops when the user works elsewhere.
        ctr_DetailView.StopRotation()
    End Sub

End Class

Imports System.ComponentModel
Imports IxviLin.Common.Core
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Eyeshot
Imports IxviLin.Wizards.SoilModel.DataLayer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FormLocationsEditor
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Cancel_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents trv_AvailableProfiles As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents tab_DetailViewStrip As Infragistics.Win.UltraWinTabControl.UltraTabStripControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents UltraGroupBox4 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents UltraComboEditor1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraButton2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lbl_ControlInformation As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_PercentageDefinedSectionElemens As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnl_PipeConfig As System.Windows.Forms.Panel
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tlb_PipeConfig As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _pnl_PipeConfig_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraGroupBox5 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents UltraButton4 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmb_IdentList As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraButton3 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTips As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    ''' <summary>
    ''' WithEvents on the viewports means assigning a different instance moves the Handles
    ''' subscriptions to it. Controls created outside InitializeComponent still need adding to the
    ''' form to be disposed with it.
    ''' </summary>
    Friend WithEvents ctr_PipeConfig As Eyeshot.ViewPortLocations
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
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuMain = New System.Windows.Forms.MenuStrip()
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImportPcf = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImportPcfRoute = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExportPcf = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuToolsRunPcl = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuToolsBatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrintSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrintSelectionPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrintSelectionExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrintSelectionImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrintSelectionGenerate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuHelpCheckVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuMain
        '
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuImport, Me.MenuExport, Me.MenuTools, Me.MenuPrintSelection, Me.MenuHelp})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(800, 24)
        Me.MenuMain.TabIndex = 0
        '
        'MenuFile
        '
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFileNew, Me.MenuFileOpen, Me.MenuFileSave, Me.MenuFileClose, Me.MenuFileExit})
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Text = "&File"
        '
        'MenuFileNew
        '
        Me.MenuFileNew.Name = "MenuFileNew"
        Me.MenuFileNew.Text = "&New project..."
        '
        'MenuFileOpen
        '
        Me.MenuFileOpen.Name = "MenuFileOpen"
        Me.MenuFileOpen.Text = "&Open project..."
        '
        'MenuFileSave
        '
        Me.MenuFileSave.Name = "MenuFileSave"
        Me.MenuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MenuFileSave.Text = "&Save"
        '
        'MenuFileClose
        '
        Me.MenuFileClose.Name = "MenuFileClose"
        Me.MenuFileClose.Text = "&Close project"
        '
        'MenuFileExit
        '
        Me.MenuFileExit.Name = "MenuFileExit"
        Me.MenuFileExit.Text = "E&xit"
        '
        'MenuImport
        '
        Me.MenuImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuImportPcf, Me.MenuImportPcfRoute})
        Me.MenuImport.Name = "MenuImport"
        Me.MenuImport.Text = "&Import"
        '
        'MenuImportPcf
        '
        Me.MenuImportPcf.Name = "MenuImportPcf"
        Me.MenuImportPcf.Text = "&PCF file..."
        '
        'MenuImportPcfRoute
        '
        Me.MenuImportPcfRoute.Name = "MenuImportPcfRoute"
        Me.MenuImportPcfRoute.Text = "PCF &route to CSV/PLT..."
        '
        'MenuExport
        '
        Me.MenuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuExportPcf})
        Me.MenuExport.Name = "MenuExport"
        Me.MenuExport.Text = "&Export"
        '
        'MenuExportPcf
        '
        Me.MenuExportPcf.Name = "MenuExportPcf"
        Me.MenuExportPcf.Text = "&PCF file..."
        'MenuTools
        Me.MenuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolsRunPcl, Me.MenuToolsBatch})
        Me.MenuTools.Name = "MenuTools"
        Me.MenuTools.Text = "&Tools"
        Me.MenuToolsRunPcl.Name = "MenuToolsRunPcl"
        Me.MenuToolsRunPcl.Text = "Run &PCL file..."
        Me.MenuToolsBatch.Name = "MenuToolsBatch"
        Me.MenuToolsBatch.Text = "&Batch process..."
        '
        'MenuPrintSelection
        '
        Me.MenuPrintSelection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPrintSelectionPrint, Me.MenuPrintSelectionExport, Me.MenuPrintSelectionImport, Me.MenuPrintSelectionGenerate})
        Me.MenuPrintSelection.Name = "MenuPrintSelection"
        Me.MenuPrintSelection.Text = "&Print selection"
        '
        'MenuPrintSelectionPrint
        '
        Me.MenuPrintSelectionPrint.Name = "MenuPrintSelectionPrint"
        Me.MenuPrintSelectionPrint.Text = "&Print..."
        '
        'MenuPrintSelectionExport
        '
        Me.MenuPrintSelectionExport.Name = "MenuPrintSelectionExport"
        Me.MenuPrintSelectionExport.Text = "&Export..."
        '
        'MenuPrintSelectionImport
        '
        Me.MenuPrintSelectionImport.Name = "MenuPrintSelectionImport"
        Me.MenuPrintSelectionImport.Text = "&Import..."
        '
        'MenuPrintSelectionGenerate
        '
        Me.MenuPrintSelectionGenerate.Name = "MenuPrintSelectionGenerate"
        Me.MenuPrintSelectionGenerate.Text = "&Generate..."
        '
        'MenuHelp
        '
        Me.MenuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuHelpCheckVersion})
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.Text = "&Help"
        '
        'MenuHelpCheckVersion
        '
        Me.MenuHelpCheckVersion.Name = "MenuHelpCheckVersion"
        Me.MenuHelpCheckVersion.Text = "Check for new &version"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.MenuMain)
        Me.MainMenuStrip = Me.MenuMain
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IxviLin"
        Me.MenuMain.ResumeLayout(False)
        Me.MenuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents MenuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuImportPcf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuImportPcfRoute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuExportPcf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuToolsRunPcl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuToolsBatch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintSelectionPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintSelectionExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintSelectionImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintSelectionGenerate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuHelpCheckVersion As System.Windows.Forms.ToolStripMenuItem
End Class

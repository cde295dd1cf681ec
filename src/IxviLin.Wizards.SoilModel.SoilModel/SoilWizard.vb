' Hosts the five-page soil model wizard and turns Finish into a validated, staged write of the
' calculation results. Finish reloads the soil points, checks that at least one exists, and in
' interactive mode that none still carry a -1 profile placeholder. It then lists the tables that
' will be overwritten and asks for confirmation. Next it runs DefDefin in a fixed order: load
' input, put results, write wizard data, uncertainty and accuracy, and finally the table of
' tables. Warnings raised by DefDefin during the run are gathered in _warnings and reported
' through DialogResult. With CalculateDirectly set, Load calls Finish at once and every prompt is
' skipped.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports IxviLin.Common.UI


Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Wizards.SoilModel.DataLayer

''' <summary>
''' Five-step soil model wizard. Finish runs the calculation and writes the result and wizard tables
''' back to IxviLin.
''' </summary>
Public Class SoilWizard
    Inherits WizardForm

    Private _hasWarnings As Boolean = False

    ''' <summary>
    ''' Each entry holds the id, loc and ref arguments of one DefDefin Warning event, in the order
    ''' they were raised.
    ''' </summary>
    Private _warnings As New List(Of Tuple(Of String, String, String))

    ''' <summary>
    ''' Must be set before the form loads, because the Load handler reads it to decide whether to
    ''' run Finish immediately.
    ''' </summary>
    Private _CalculateDirectly As Boolean = False
    Public Property CalculateDirectly() As Boolean
        Get
            Return _CalculateDirectly
        End Get
        Set(value As Boolean)
            _CalculateDirectly = value
        End Set
    End Property


    Public ReadOnly Property HasWarnings() As Boolean
        Get
            Return _hasWarnings
        End Get
    End Property


    Public ReadOnly Property Warnings() As List(Of Tuple(Of String, String, String))
        Get
            Return _warnings
        End Get
    End Property


    ''' <summary>
    ''' Pages are registered with numbered titles; each entry pairs a title with the page type to
    ''' create.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WizardPageTypes.Add(New KeyValuePair(Of String, Type)("1. Soil Types", GetType(SoilLayersPage)))
        WizardPageTypes.Add(New KeyValuePair(Of String, Type)("2. Soil Profiles", GetType(SoilProfilesPage)))
        WizardPageTypes.Add(New KeyValuePair(Of String, Type)("3. Locations", GetType(SoilPointsPage)))
        WizardPageTypes.Add(New KeyValuePair(Of String, Type)("4. Settings", GetType(SoilDefaultsPage)))
        WizardPageTypes.Add(New KeyValuePair(Of String, Type)("5. Advanced Calculation Options", GetType(SoilAdvancedNENOptions2)))

    End Sub

    ''' <summary>
    ''' Read-only adjustments are reapplied on every page activation, before the base class shows
    ''' the page.
    ''' </summary>
    Protected Overrides Sub ActivatePage(ByVal pageIndex As Integer)
        If IsReadOnly Then
            btnFinish.Text = "Exit"
            ToolTips.GetUltraToolTip(btnFinish).ToolTipTextFormatted = "Exit Soil Model Wizard. No changes can be made/saved due to Read Only mode."
            btnCancel.Visible = False
            Text = "IxviLin Wizard - Soil Model (Read Only)"
        End If

        MyBase.ActivatePage(pageIndex)
    End Sub


    Protected Overrides Sub Finish()
        ' In read-only mode Finish only closes the form and saves nothing.
        If IsReadOnly Then
            Close()
            Return
        End If
        ' Reloaded before counting so the check sees the current soil points rather than an
        ' earlier copy.
        DataManager.LoadMeData("x0_SoilPoints")
        If DataManager.GetMeData("x0_SoilPoints").Rows.Count < 1 Then
            ' With no soil points, direct mode closes quietly; interactive mode warns and leaves
            ' the wizard open.
            If CalculateDirectly Then
                Close()
                Return
            Else
                Messages.WarnMsg("At least one soil profile needs to be specified at an Ident of the pipeline in order to fill the IxviLin soil tables.", "Not enough information to fill the soil tables")
                Return
            End If
        Else
            If Not CalculateDirectly Then
                ' Controleren of er geen ID's staan met profile_id = -1 (meerdere profielen per huidje) 
                DataManager.LoadMeData("x0_PleInput")
                Dim RowsProfilePlaceholder() As DataRow
                ' The filter becomes "profile_id1=-1 OR profile_id2=-1", which selects points
                ' where either profile is still the placeholder.
                RowsProfilePlaceholder = DataManager.GetMeData("x0_SoilPoints").Select("profile_id1=" & -1 & " OR profile_id2=" & -1)
                If Not IsNothing(RowsProfilePlaceholder) Then
                    If RowsProfilePlaceholder.GetUpperBound(0) >= 0 Then
                        Dim strIDsWithoutSoilProfile As String = Nothing
                        For Each RowPP As DataRow In RowsProfilePlaceholder
                            ' Concatenating onto Nothing acts like an empty string, so each ident
                            ' ends up on its own line after a leading line break.
                            strIDsWithoutSoilProfile &= vbCrLf & RowPP.GetParentRow("x0_PleInput_x0_SoilPoints")("ID_string")
                        Next
                        Messages.WarnMsg("Some idents currently without a soil profile assignment do need one, such as those with a pipe parameter step change or end points of the inner pipe of a SIS section." & vbCrLf &
                                         "This concerns the following idents:" & strIDsWithoutSoilProfile, "ProfilePlaceholderID's detected in x0_SoilPoints")
                        Return
                    End If
                End If
            End If
        End If

        ' bepalen wat er allemaal wordt overschreven
        Dim dictOverwrittenTables As Dictionary(Of String, Generic.List(Of Integer)) = CType(WizardCommunicator, SoilModelWizard).WhatDataWillBeOverwritten()
        If dictOverwrittenTables.Count > 0 Then
            Dim strMsg As String = "The following tables will be overwritten by the Wizard: "
            For Each kvpTableName_ModRows As KeyValuePair(Of String, Generic.List(Of Integer)) In dictOverwrittenTables
                ' Only tables whose list contains the value 1 are named in the message.
                If kvpTableName_ModRows.Value.Contains(1) Then
                    strMsg &= kvpTableName_ModRows.Key & ", "
                End If
            Next
            ' Drops the trailing ", ", so "...Wizard: A, B, " becomes "...Wizard: A, B".
            strMsg = Strings.Left(strMsg, Len(strMsg) - 2)
            strMsg &= "." & vbCrLf & "Are you sure you want to proceed?"
            ' In direct mode the short-circuit skips the confirmation dialog entirely.
            If Not CalculateDirectly AndAlso Not Messages.ConfirmMsg(strMsg, Nothing, "Tables will be overwritten by the Soil Model Wizard.") Then
                Return
            End If
        End If

        Cursor = Cursors.WaitCursor
        LockedPageNavigation = True
        ' Warnings are reset so that HasWarnings and Warnings describe this run only.
        _hasWarnings = False
        _warnings.Clear()


        Dim definDefin As DefDefin
        Dim soilDataManager As DataManagerSoilModel
        ' Each stage has its own Try; on failure it shows the message, restores navigation and
        ' cursor, and exits with the wizard still open.
        Try
            soilDataManager = CType(WizardCommunicator, SoilModelWizard).DataManagerSoilModel
            definDefin = New DefDefin(soilDataManager, CType(WizardCommunicator, SoilModelWizard).UnitsLength, CType(WizardCommunicator, SoilModelWizard).UnitsForce)
            ' Attached before LoadPleInput so that warnings from every later DefDefin call are
            ' collected.
            AddHandler definDefin.Warning, AddressOf DefDefin_Warning
            definDefin.LoadPleInput()
        Catch ex As Exception
            Messages.BugMsg("Unable to obtain data model for calculation process.", ex.Message, True)
            LockedPageNavigation = False
            Cursor = Cursors.Default
            Exit Sub
        End Try
        Try
            ' Alle benodigde IxviLin-tables zijn beschikbaar in de wizard
            ' Deze tables worden uitgelezen met de bijbehorende units
            ' De defin wordt vervolgens uitgevoerd
            definDefin.PutResults(CType(WizardCommunicator, SoilModelWizard).Tables(SoilModelWizard.TableCategories.ResultTables))
        Catch ex As Exception
            Messages.BugMsg("Unable to start calculation process.", ex.Message, True)
            LockedPageNavigation = False
            Cursor = Cursors.Default
            Exit Sub
        End Try
        Try
            ' Write the results back to Ple
            definDefin.PutWizardData(CType(WizardCommunicator, SoilModelWizard).Tables(SoilModelWizard.TableCategories.WizardTables))
            ' Runs after the wizard tables are written; the table-of-tables update comes last and
            ' receives both result and wizard tables.
            definDefin.PutUncertaintyAndAccuracy(CType(WizardCommunicator, SoilModelWizard).Tables(SoilModelWizard.TableCategories.ResultTables))
            definDefin.UpdateTableOfTables(CType(WizardCommunicator, SoilModelWizard).Tables(SoilModelWizard.TableCategories.ResultTables), CType(WizardCommunicator, SoilModelWizard).Tables(SoilModelWizard.TableCategories.WizardTables), CType(WizardCommunicator, SoilModelWizard).TableOfTables)

        Catch ex As Exception
            Messages.BugMsg("Unable to write the results back to IxviLin.", ex.Message, True)
            LockedPageNavigation = False
            Cursor = Cursors.Default
            Exit Sub
        End Try


        LockedPageNavigation = False
        Cursor = Cursors.Default

        ' Yes tells the caller that the run finished with warnings, which it can read from
        ' Warnings; OK means it finished without any.
        If _hasWarnings Then
            DialogResult = DialogResult.Yes
        Else
            DialogResult = DialogResult.OK
        End If

        Me.Close()
    End Sub

    Private Sub DefDefin_Warning(id As String, loc As String, ref As String)
        _hasWarnings = True
        _warnings.Add(New Tuple(Of String, String, String)(id, loc, ref))
    End Sub

    Private Sub SoilWizard_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

    End Sub

    ''' <summary>
    ''' Lets a caller run the calculation without user interaction: Finish executes while the form
    ''' is still loading.
    ''' </summary>
    Private Sub SoilWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If CalculateDirectly Then
            Finish()
        End If
    End Sub
End Class

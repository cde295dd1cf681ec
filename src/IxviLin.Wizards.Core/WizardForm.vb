Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports IxviLin.Common.UI
Imports IxviLin.Common.Utils
Imports IxviLin.Wizards.DataLayer
Imports Infragistics.Win.UltraWinTabControl
Imports IxviLin.Wizards.StatusBarManager

Public Class WizardForm

#Region "Member Variables"

    Private _wizardPages As List(Of WizardPage)
    Private _wizardPageTypes As List(Of KeyValuePair(Of String, Type))
    Private _helpFile As String
    Private _dataManager As DataLayer.DataLayer

    Private _wizardCommunicator As Wizard
    Private _statusbarManager As StatusBarManager.StatusBarManager

    Private _lockedPageNavigation As Boolean
    Private _boolLoading As Boolean

#End Region

#Region "Properties"


    ''' <summary>
    ''' Returns or sets the list with the WizardPages to be used in the Wizard.
    ''' </summary>
    <DefaultValue(GetType(WizardPage), Nothing)>
    <Description("A list of WizardPages.")>
    <Category("Wizard")>
    Public Property WizardPages() As List(Of WizardPage)
        Get
            Return _wizardPages
        End Get
        Set(ByVal Value As List(Of WizardPage))
            _wizardPages = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the list with the WizardPageTypes to be used in the Wizard.
    ''' </summary>
    <DefaultValue(GetType(KeyValuePair(Of String, Type)), Nothing)>
    <Description("A list of WizardPages.")>
    <Category("Wizard")>
    Public Property WizardPageTypes() As List(Of KeyValuePair(Of String, Type))
        Get
            Return _wizardPageTypes
        End Get
        Set(ByVal Value As List(Of KeyValuePair(Of String, Type)))
            _wizardPageTypes = Value
        End Set
    End Property

    ''' <summary>
    ''' Get or set the name of the help file to user for this wizard.
    ''' </summary>
    <DefaultValue(CStr(Nothing))>
    <Description("Name of HelpFile for this Wizard.")>
    <Category("Wizard")>
    Public Property HelpFile() As String
        Get
            Return _helpFile
        End Get
        Set(ByVal Value As String)
            _helpFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Get the data layer from or to the wizard.
    ''' </summary>
    Public ReadOnly Property DataManager() As DataLayer.DataLayer
        Get
            Return _dataManager
        End Get
    End Property

    ''' <summary>
    ''' Get or set the property which locks tab navigation.
    ''' </summary>
    Public Overridable Property LockedPageNavigation() As Boolean
        Get
            Return _lockedPageNavigation
        End Get
        Set(ByVal Value As Boolean)

            ' Sets made while a tab change is in progress are dropped, not stored.
            If Not _boolLoading Then
                _lockedPageNavigation = Value

                ' Locking leaves only the active tab enabled and disables all four buttons, Cancel
                ' included.
                If _lockedPageNavigation Then

                    Dim tabEnum As UltraTabsCollection.TabEnumerator = WizardItemTabControl.Tabs.GetEnumerator()
                    Dim uttCurrent As UltraTab

                    While tabEnum.MoveNext()

                        uttCurrent = tabEnum.Current

                        If Not uttCurrent.Active Then
                            uttCurrent.Enabled = False
                        End If

                    End While

                    btnBack.Enabled = False
                    btnNext.Enabled = False
                    btnFinish.Enabled = False
                    btnCancel.Enabled = False

                Else
                    Dim tabEnum As UltraTabsCollection.TabEnumerator = WizardItemTabControl.Tabs.GetEnumerator()
                    Dim uttCurrent As UltraTab

                    While tabEnum.MoveNext()
                        uttCurrent = tabEnum.Current
                        uttCurrent.Enabled = True
                    End While

                    ' Needs an active tab. Back and Next are only enabled here, never disabled.
                    ' With three tabs and the third active, Back is enabled and Next keeps its
                    ' state.
                    With WizardItemTabControl
                        Dim pageIndex As Integer = .ActiveTab.Index

                        If pageIndex > 0 Then
                            btnBack.Enabled = True
                        End If

                        If pageIndex < .Tabs.Count - 1 Then
                            btnNext.Enabled = True
                        End If

                        btnFinish.Enabled = True
                        btnCancel.Enabled = True

                    End With

                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Get the status bar manager from or to the wizard.
    ''' </summary>
    Public ReadOnly Property StatusbarManager() As StatusBarManager.StatusBarManager
        Get
            Return _statusbarManager
        End Get
    End Property

    ''' <summary>
    ''' Get the wizard communicator.
    ''' </summary>
    Public ReadOnly Property WizardCommunicator() As Wizard
        Get
            Return _wizardCommunicator
        End Get
    End Property


    ''' <summary>
    ''' Query if the wizard user is allowed to make changes.
    ''' </summary>
    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            ' False until StartTheWizard has supplied the wizard.
            If IsNothing(_wizardCommunicator) Then
                Return False
            Else
                Return _wizardCommunicator.IsReadOnly
            End If
        End Get
    End Property

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Instantiate the wizard page list.
        _wizardPages = New List(Of WizardPage)

        'Instantiate the wizard page types list.
        _wizardPageTypes = New List(Of KeyValuePair(Of String, Type))

        _boolLoading = False

        'GUI parameters.
        ModAppearance.SetGuiParameters(btnBack)
        ModAppearance.SetGuiParameters(btnCancel)
        ModAppearance.SetGuiParameters(btnFinish)
        ModAppearance.SetGuiParameters(btnNext)
        ModAppearance.SetGuiParameters(WizardItemTabControl)
        ModAppearance.SetGuiParameters(UltraStatusBar1)

    End Sub

    ''' <summary>
    ''' Set WizardPages or WizardPageTypes before calling. The status bar manager must exist before
    ''' InitializeWizardTabs, which writes status messages through it. It uses the "Msgs" and
    ''' "Prgrs" panels (0 and 1).
    ''' </summary>
    Public Overridable Sub StartTheWizard(ByRef whichWizard As Wizard)

        'Create new Statusbar Handler.
        _statusbarManager = New StatusBarManager.StatusBarManager(UltraStatusBar1.Panels.Item(0),
                                         UltraStatusBar1.Panels.Item(1))

        'Get the wizard communicator
        _wizardCommunicator = whichWizard

        'Retrieve the data manager from the wizard communicator
        _dataManager = _wizardCommunicator.DataLayer

        'Initialize tabs (i.e. Wizard Page names).
        InitializeWizardTabs()

    End Sub


    ''' <summary>
    ''' Does nothing if either list is Nothing or both are empty.
    ''' </summary>
    Protected Overridable Sub InitializeWizardTabs()

        If Not IsNothing(_wizardPages) AndAlso Not IsNothing(_wizardPageTypes) Then
            ' Ready-made pages take precedence. When WizardPages has entries, WizardPageTypes is
            ' not used for tabs, and no entry is Nothing, so no type is ever instantiated.
            If _wizardPages.Count > 0 Then

                For pageNum As Integer = 0 To _wizardPages.Count - 1
                    ' Tab keys are the zero-based index as text, and captions are numbered from
                    ' one. Page 0 named "Input" gets key "0" and caption "1. Input".
                    WizardItemTabControl.Tabs.Add(CStr(pageNum), CStr(pageNum + 1) & ". " & _wizardPages(pageNum).PageName)
                Next pageNum

            ElseIf _wizardPageTypes.Count > 0 Then

                For pageNum As Integer = 0 To _wizardPageTypes.Count - 1
                    ' The caption is the pair's key string as given, without a step number.
                    WizardItemTabControl.Tabs.Add(CStr(pageNum), _wizardPageTypes(pageNum).Key)
                    ' A Nothing placeholder per tab keeps _wizardPages aligned with the tab
                    ' indexes; ActivatePage builds the page on its first visit.
                    _wizardPages.Add(Nothing)
                Next pageNum

            End If

            'Initialize the first tab/page.
            If _wizardPages.Count > 0 Then

                'Set wait cursor
                StatusbarManager().SetStatusMessage("Busy...")
                Cursor = Cursors.WaitCursor

                'Activate first page.
                ActivatePage(0)

                ' Only Back is set here; Next keeps its designer state.
                btnBack.Enabled = False

                'Reset wait cursor
                Cursor = Cursors.Default
                StatusbarManager().SetStatusMessage("Ready")

            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns False without touching any page when pageIndex is not the active tab.
    ''' </summary>
    Protected Overridable Function DeactivatePage(pageIndex As Integer) As Boolean

        'Only allow deactivation if the specified index corresponds with the current tab.

        If WizardItemTabControl.ActiveTab.Index = pageIndex Then
            Return _wizardPages(pageIndex).DeactivatePage()
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Out-of-range indexes are ignored. A page is created at most once and then reused. Its
    ''' ActivatePage runs on every visit, with this form and the data layer.
    ''' </summary>
    Protected Overridable Sub ActivatePage(pageIndex As Integer)

        'Activate selected page.

        Dim wItc As UltraTabControl = WizardItemTabControl
        If (pageIndex >= 0) AndAlso (pageIndex < wItc.Tabs.Count) Then

            Dim activatedPage As WizardPage = Nothing

            If IsNothing(_wizardPages(pageIndex)) Then
                'Only create the page if it was not created yet.
                If _wizardPageTypes.Count > pageIndex Then
                    ' Needs a public parameterless constructor; GetConstructor returns Nothing
                    ' otherwise.
                    Dim wizConstructor As Reflection.ConstructorInfo = _wizardPageTypes(pageIndex).Value.GetConstructor(Type.EmptyTypes)

                    ' IsSubclassOf is false for WizardPage itself, so only derived types are
                    ' built. If the check fails, the slot stays Nothing and creation is tried
                    ' again on the next visit.
                    If _wizardPageTypes(pageIndex).Value.IsSubclassOf(GetType(WizardPage)) AndAlso Not IsNothing(wizConstructor) Then
                        ' Instantiate an object of my class type.

                        activatedPage = CType(wizConstructor.Invoke(Nothing), WizardPage)
                        activatedPage.Dock = System.Windows.Forms.DockStyle.Fill

                        'Add the activated tab page to the current tab item control.
                        WizardItemTabControl.Tabs(pageIndex).TabPage.Controls.Add(activatedPage)

                        'Cache the activated page in order not to have to activate it next time again (same session).
                        _wizardPages(pageIndex) = activatedPage

                    End If
                End If
            Else
                activatedPage = _wizardPages(pageIndex)
            End If

            If Not (IsNothing(activatedPage)) Then
                activatedPage.ActivatePage(Me, _dataManager)
            End If

            'Set the information label.
            lbl_ControlInformation.Text = activatedPage?.PageInformation

        End If
        wItc = Nothing

    End Sub

    ''' <summary>
    ''' Empty here; derived wizards supply the finish behaviour.
    ''' </summary>
    Protected Overridable Sub Finish()
    End Sub

    Protected Overridable Sub Cancel()
        Close()
    End Sub

    ''' <summary>
    ''' With KeyPreview on, the form sees keys before the focused control. Help keys act only after
    ''' StartTheWizard and with a non-empty HelpFile, since "" also equals Nothing.
    ''' </summary>
    Protected Overridable Sub WizardForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Added to get a hotkey for getting help and other system bar actions.

        If Not IsNothing(_wizardCommunicator) Then
            'Suppose there is no such thing as a help file for this Wizard
            If _helpFile = Nothing Then
                e.Handled = False
            Else

                ' And binds tighter than Or. This is true for Ctrl or Alt with any key code from
                ' 32 (Space) up, or for any F1 to F24 key (112 to 135) with or without modifiers.
                ' Ctrl+S and F1 pass, plain S does not.
                If (e.Control Or e.Alt) And (CInt(e.KeyCode) >= 32) _
                        Or ((CInt(e.KeyCode) >= 112) And (CInt(e.KeyCode) <= 135)) Then

                    Dim kmMeaning As Settings.ShortcutMeaning

                    kmMeaning = Settings.GetShortcutMeaning(_wizardCommunicator.KeyMappings, e.KeyData)

                    ' Only the help meanings act; any other mapped shortcut falls through with
                    ' nothing done.
                    Select Case kmMeaning
                        Case Settings.ShortcutMeaning.HelpItem, Settings.ShortcutMeaning.HelpFind, Settings.ShortcutMeaning.HelpToc

                            'First just try to get help on specific topic. If this does not work, try
                            'to get hold of the table of contents. 
                            Dim topic As String = _wizardPages(WizardItemTabControl.ActiveTab.Index).HelpTopic
                            ' In VB an empty string equals Nothing, so an empty HelpTopic also
                            ' falls back to the table of contents. Example: HelpTopic "Inputs"
                            ' opens topic "Inputs.htm" of the help file in the application folder.
                            If topic <> Nothing Then
                                topic = topic & ".htm"
                                System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _helpFile, System.Windows.Forms.HelpNavigator.Topic, topic)
                            Else
                                System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _helpFile, System.Windows.Forms.HelpNavigator.TableOfContents)
                            End If

                    End Select

                Else
                    e.Handled = False
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the keyboard path. Does nothing before StartTheWizard or with an empty
    ''' HelpFile.
    ''' </summary>
    Protected Overridable Sub GetHelp()

        If Not IsNothing(_wizardCommunicator) Then
            'Suppose there is no such thing as a help file for this Wizard
            If _helpFile = Nothing Then
            Else
                'First just try to get help on specific topic. If this does not work, try
                'to get hold of the table of contents. 
                Dim topic As String = _wizardPages(WizardItemTabControl.ActiveTab.Index).HelpTopic
                If topic <> Nothing Then
                    topic = topic & ".htm"
                    System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _helpFile, System.Windows.Forms.HelpNavigator.Topic, topic)
                Else
                    System.Windows.Forms.Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _helpFile, System.Windows.Forms.HelpNavigator.TableOfContents)
                End If
            End If
        End If
    End Sub

    Public Sub SelectPage(pageIndex As Integer)

        If Not IsNothing(_wizardPages) Then
            Dim wItc As UltraTabControl = WizardItemTabControl
            ' Out-of-range indexes are ignored.
            If (pageIndex >= 0) AndAlso (pageIndex < wItc.Tabs.Count) Then
                wItc.Tabs(pageIndex).Selected = True
            End If
            wItc = Nothing
        End If

    End Sub

    Private Sub PreviousPage()
        If Not IsNothing(_wizardPages) Then
            Dim wItc As UltraTabControl = WizardItemTabControl
            Dim pageIndex As Integer = wItc.ActiveTab.Index
            ' Does nothing on the first page.
            If wItc.ActiveTab.Index > 0 Then
                wItc.Tabs(pageIndex - 1).Selected = True
            End If
            wItc = Nothing
        End If
    End Sub


    Private Sub NextPage()
        If Not IsNothing(_wizardPages) Then
            Dim wItc As UltraTabControl = WizardItemTabControl
            Dim pageIndex As Integer = wItc.ActiveTab.Index
            ' Does nothing on the last page.
            If wItc.ActiveTab.Index < wItc.Tabs.Count - 1 Then
                wItc.Tabs(pageIndex + 1).Selected = True
            End If
            wItc = Nothing
        End If
    End Sub


    Private Sub btnNext_Click(eventSender As System.Object, eventargs As System.EventArgs) Handles btnNext.Click

        NextPage()

    End Sub

    Private Sub btnBack_Click(eventSender As System.Object, eventargs As System.EventArgs) Handles btnBack.Click

        PreviousPage()

    End Sub

    Private Sub btnFinish_Click(eventSender As System.Object, eventargs As System.EventArgs) Handles btnFinish.Click
        Finish()
    End Sub

    Private Sub WizardItemTabControl_ActiveTabChanging(sender As Object, e As ActiveTabChangingEventArgs) Handles WizardItemTabControl.ActiveTabChanging

        ' The flag lets this handler run once at a time. A tab change raised while a page is being
        ' deactivated or activated is skipped, and LockedPageNavigation ignores sets until the
        ' flag is cleared at the end.
        If Not _boolLoading Then

            _boolLoading = True

            'Set wait cursor and status message.
            StatusbarManager().SetStatusMessage("Busy...")
            Cursor = Cursors.WaitCursor

            Dim tabEnum As UltraTabsCollection.TabEnumerator = WizardItemTabControl.Tabs.GetEnumerator()
            Dim uttCurrent As UltraTab

            While tabEnum.MoveNext()

                uttCurrent = tabEnum.Current

                If Not uttCurrent.Active Then
                    uttCurrent.Enabled = False
                End If

            End While

            btnBack.Enabled = False
            btnNext.Enabled = False
            btnFinish.Enabled = False

            ' ActiveTab is still the tab being left at this point, so this deactivates the
            ' outgoing page. The tab change goes ahead whatever it returns.
            DeactivatePage(WizardItemTabControl.ActiveTab.Index)

            tabEnum = WizardItemTabControl.Tabs.GetEnumerator()
            While tabEnum.MoveNext()
                uttCurrent = tabEnum.Current
                ' Only the target tab stays enabled while its page is built, so no other tab can
                ' be chosen meanwhile.
                uttCurrent.Enabled = (uttCurrent.Index = e.Tab.Index)
            End While

            ActivatePage(e.Tab.Index)

            ' All tabs and the Back, Next and Finish buttons are restored after every change,
            ' whatever LockedPageNavigation held before. Cancel is not disabled during a change.
            tabEnum = WizardItemTabControl.Tabs.GetEnumerator()
            While tabEnum.MoveNext()
                uttCurrent = tabEnum.Current
                uttCurrent.Enabled = True
            End While

            With WizardItemTabControl

                Dim pageIndex As Integer = e.Tab.Index

                If pageIndex > 0 Then
                    btnBack.Enabled = True
                End If

                If pageIndex < .Tabs.Count - 1 Then
                    btnNext.Enabled = True
                End If

                btnFinish.Enabled = True

            End With

            Cursor = Cursors.Default
            StatusbarManager().SetStatusMessage("Ready")
            _boolLoading = False
        End If
    End Sub

    Private Sub btnCancel_Click(eventSender As System.Object, eventargs As System.EventArgs) Handles btnCancel.Click
        Cancel()
    End Sub

    Private Sub btnHelp_Click(eventSender As System.Object, eventargs As System.EventArgs) Handles btnHelp.Click
        GetHelp()
    End Sub
End Class

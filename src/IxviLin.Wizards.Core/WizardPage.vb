' Serves as the base user control for one page of a wizard. ActivatePage hands the page its
' hosting WizardForm and a shared data layer object. Setting PageMode runs two overridable hooks
' in order: first the page's own hook, then the form hook, which locks tab navigation in the two
' edit modes. The new mode is stored only when both hooks return True.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Design.UITypeEditor

Partial Public Class WizardPage
    Inherits UserControl

#Region " Attributes "

    Protected _wizardForm As WizardForm

    Protected _isLoading As Boolean


#Region " DataAttributes "
    Protected _dataManager As DataLayer.DataLayer
    Protected _tableName As String
    Protected _newRow As DataRow
    Protected _sortString As String = Nothing
    Protected _filterString As String = Nothing
#End Region


    Protected _currentPageMode As WizardPageMode

    Private _pageName As String
    Private _pageInformation As String
    Private _helpTopic As String

#End Region

#Region " Construction "
    Public Sub New()

        InitializeComponent()

    End Sub
#End Region

#Region " Properties "

#Region " Browseable Properties "
    <DefaultValue(""), _
    Description("The PageName defines the name of this page."), _
    Category("Wizard")> _
    Public Property PageName() As String
        Get
            Return _pageName
        End Get
        Set(ByVal info As String)
            _pageName = info
        End Set
    End Property
    <DefaultValue(""), _
    Description("The PageInformation describes what this page is about."), _
    Category("Wizard")> _
    Public Property PageInformation() As String
        Get
            Return _pageInformation
        End Get
        Set(ByVal sValue As String)
            _pageInformation = sValue
        End Set
    End Property
    <DefaultValue(CType(Nothing, String)), _
    Description("Help Topic identification for this Wizard Page."), _
    Category("Wizard")> _
    Public Property HelpTopic() As String
        Get
            Return _helpTopic
        End Get
        Set(ByVal sValue As String)
            _helpTopic = sValue
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Reads the hosting form's flag, so ActivatePage must have run first; before that _wizardForm
    ''' is Nothing and reading it throws.
    ''' </summary>
    Protected Overridable ReadOnly Property IsReadOnly() As Boolean
        Get
            Return _wizardForm.IsReadOnly
        End Get
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' The data manager keeps its data over activations, so going back to a page keeps what the
    ''' pages did so far.
    ''' </summary>
    Protected Friend Overridable Sub ActivatePage(ByRef wizardForm As WizardForm, ByRef dataManager As DataLayer.DataLayer)
        _wizardForm = wizardForm
        _dataManager = dataManager
    End Sub
    ''' <summary>
    ''' The base version always returns True; subclasses override this to report whether leaving the
    ''' page may go ahead.
    ''' </summary>
    Friend Overridable Function DeactivatePage() As Boolean
        Return True
    End Function
    Protected Overridable Property PageMode() As WizardPageMode
        Get
            Return _currentPageMode
        End Get
        Set(ByVal mode As WizardPageMode)

            ' AndAlso skips the form hook when the page hook returns False, and the stored mode
            ' stays unchanged if either hook fails. For example, a page hook returning False for
            ' EditItem leaves navigation unlocked and keeps the old mode.
            If DoActionsForPage(mode) AndAlso DoActionsForWizardForm(mode) Then
                _currentPageMode = mode
            End If
        End Set
    End Property
    Protected Overridable Function DoActionsForWizardForm(ByVal mode As WizardPageMode) As Boolean
        ' Before activation no form is set, so the lock is skipped, yet True is still returned and
        ' the mode change goes through.
        If Not IsNothing(_wizardForm) Then
            Select Case mode
                Case WizardPageMode.EditItem, WizardPageMode.EditTree
                    '   will cause the form to lock the tabs
                    _wizardForm.LockedPageNavigation = True
                ' Every other mode unlocks navigation, so leaving an edit mode releases the lock.
                Case Else
                    _wizardForm.LockedPageNavigation = False
            End Select
        End If
        Return True
    End Function
    ''' <summary>
    ''' The base page has no mode-specific work and never blocks a change.
    ''' </summary>
    Protected Overridable Function DoActionsForPage(ByVal mode As WizardPageMode) As Boolean
        Return True
    End Function
#End Region


End Class

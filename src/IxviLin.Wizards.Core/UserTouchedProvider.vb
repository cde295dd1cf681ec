' Tracks whether the user has edited any opted-in text control on a wizard page, and mirrors that
' as the page's FieldTouched property. The designer sets WatchForUserTouch on each control, which
' subscribes OnValueChanged to that control's change event. When WatchForChanges is on, a change
' sets HasBeenTouched, and the PropertyChanged event drives the binding created in Initialize to
' update the page. Initialize must run for the page to see the flag, and WatchForChanges must be
' True for edits to count.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' The designer pairs this attribute with GetWatchForUserTouch and SetWatchForUserTouch by name,
''' and offers the property only on controls that CanExtend accepts.
''' </summary>
<ProvideProperty("WatchForUserTouch", GetType(Control))> _
Public Class UserTouchedProvider
    Inherits Component
    Implements IExtenderProvider
    Implements INotifyPropertyChanged

#Region "Properties"

    ''' <summary>
    ''' Maps each Control to its WatchForUserTouch flag; a control that was never set has no entry.
    ''' </summary>
    Private _watchForUserTouch As Hashtable
    Private _hasBeenTouched As Boolean
    Private _watchForChanges As Boolean

    Public Property HasBeenTouched() As Boolean
        Get
            Return _hasBeenTouched
        End Get
        Set(ByVal value As Boolean)
            ' The flag only goes one way: assigning False does nothing, so once True it stays
            ' True. Each assignment of True raises the notification again.
            If value Then
                _hasBeenTouched = value
                NotifyPropertyChanged("HasBeenTouched")
            End If
        End Set
    End Property

    Public Property WatchForChanges() As Boolean
        Get
            Return _watchForChanges
        End Get
        Set(ByVal value As Boolean)
            ' Raises no notification; it only gates OnValueChanged, so content changes made while
            ' this is False leave HasBeenTouched alone.
            _watchForChanges = value
        End Set
    End Property

    '
    'required member variables
    '
    Private _activeControl As Control

    '
    'the wizard page for this component
    '
    Private _boundWizardPage As WizardPageTree

    Protected _nodeInformations As Dictionary(Of UltraTree, Dictionary(Of UltraTreeNode, String))
    Protected _lastNode As UltraTreeNode
#End Region

#Region "Initialization"

    Public Sub New()
        MyBase.New()

        _watchForUserTouch = New Hashtable
        _nodeInformations = New Dictionary(Of UltraTree, Dictionary(Of UltraTreeNode, String))

    End Sub

    Friend Sub Initialize(ByRef page As WizardPageTree)
        ' The page is stored after binding so that Dispose can find this provider's binding and
        ' remove it.
        BindWithWizard(Me, page)
        _boundWizardPage = page
    End Sub

    Protected Shared Sub BindWithWizard(ByRef prov As UserTouchedProvider, ByRef page As WizardPageTree)

        ' Binds the page's FieldTouched to HasBeenTouched. Never stops page changes from flowing
        ' back; OnPropertyChanged refreshes the page whenever PropertyChanged names
        ' "HasBeenTouched".
        Dim b As New Binding("FieldTouched", prov, "HasBeenTouched")
        b.DataSourceUpdateMode = DataSourceUpdateMode.Never
        b.ControlUpdateMode = ControlUpdateMode.OnPropertyChanged

        page.DataBindings.Add(b)
    End Sub

    '
    'Releases control
    '
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            _watchForUserTouch.Clear()
            _watchForUserTouch = Nothing
            ' A page is stored only by Initialize; if it never ran there is no binding to remove.
            ' Only the first binding whose source is this provider is removed.
            If Not IsNothing(_boundWizardPage) Then
                For Each existingBinding As Binding In _boundWizardPage.DataBindings
                    If existingBinding.DataSource.Equals(Me) Then
                        _boundWizardPage.DataBindings.Remove(existingBinding)
                        Exit For
                    End If
                Next
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "IExtenderProvider Members"
    '
    'CanExtend determines whether a component can be extended
    '
    Public Function CanExtend(ByVal target As Object) As Boolean Implements IExtenderProvider.CanExtend
        ' Only these two editor families can be extended, and they match the two event wirings in
        ' SetWatchForUserTouch.
        If (TypeOf target Is UltraWinEditors.TextEditorControlBase OrElse TypeOf target Is TextBoxBase) Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Extender properties"
    '
    'ProvideProperty is a component-level attribute that provides the designer 
    ' with information about what extender properties the component provides.
    ' 
    'This component provides one extender property "WatchForUserTouch" for the Control which is extended.
    '
    <DefaultValue(False), Category("Wizard"), _
    Description("WatchForUserTouch indicates whether changing the content of this control will cause the WizardPage to enter Edit mode.")> _
    Public Function GetWatchForUserTouch(ByVal ctrl As Control) As Boolean
        ' For an unregistered control the Hashtable yields Nothing, which converts to False,
        ' matching DefaultValue(False).
        Return _watchForUserTouch(ctrl)
    End Function
    Public Sub SetWatchForUserTouch(ByVal ctrl As Control, ByVal value As Boolean)
        _watchForUserTouch(ctrl) = value
        ' Detaching first keeps at most one subscription when True is set repeatedly; removing a
        ' handler that was never added has no effect.
        If TypeOf ctrl Is TextBoxBase Then
            RemoveHandler CType(ctrl, TextBoxBase).TextChanged, AddressOf OnValueChanged
        ElseIf TypeOf ctrl Is UltraWinEditors.TextEditorControlBase Then
            RemoveHandler CType(ctrl, UltraWinEditors.TextEditorControlBase).ValueChanged, AddressOf OnValueChanged
        End If
        If (value = True) Then
            If TypeOf ctrl Is TextBoxBase Then
                AddHandler CType(ctrl, TextBoxBase).TextChanged, AddressOf OnValueChanged

            ElseIf TypeOf ctrl Is UltraWinEditors.TextEditorControlBase Then
                AddHandler CType(ctrl, UltraWinEditors.TextEditorControlBase).ValueChanged, AddressOf OnValueChanged
            End If
        End If
    End Sub

    Private Sub OnValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _watchForChanges Then
            ' For an UltraTextEditor in edit mode, the caret is saved before Focus and restored
            ' after it. For example, start 5 and length 0 are put back, whatever Focus did to the
            ' selection.
            Dim selectionStart As Integer
            Dim selectionLength As Integer

            If TypeOf sender Is UltraWinEditors.UltraTextEditor Then
                If CType(sender, UltraWinEditors.UltraTextEditor).IsInEditMode Then
                    selectionStart = CType(sender, UltraWinEditors.UltraTextEditor).SelectionStart
                    selectionLength = CType(sender, UltraWinEditors.UltraTextEditor).SelectionLength
                End If
            End If

            HasBeenTouched = True
            ' Every other sender is focused without any selection restore.
            CType(sender, Control).Focus()

            If TypeOf sender Is UltraWinEditors.UltraTextEditor Then
                If CType(sender, UltraWinEditors.UltraTextEditor).IsInEditMode Then
                    CType(sender, UltraWinEditors.UltraTextEditor).SelectionStart = selectionStart
                    CType(sender, UltraWinEditors.UltraTextEditor).SelectionLength = selectionLength
                End If
            End If
        End If
    End Sub
#End Region


#Region "INotifyPropertyChanged Members"
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' The name passed must match the property exactly, or the page's binding will not refresh.
    ''' </summary>
    Private Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
#End Region

End Class

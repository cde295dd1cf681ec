' Tears down the locations editor. On disposal it disposes the pipeline. When an editable form is
' closing, it finds soil points whose first or second profile id is -1, lists the parent idents,
' and lets the user cancel the close to assign profiles first.
#Region " Using directives "

Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.Eyeshot

#End Region

Partial Friend Class FormLocationsEditor
    Inherits System.Windows.Forms.Form

#Region "controls"

    Protected WithEvents btnHelp As Infragistics.Win.Misc.UltraButton

#End Region

#Region "fields"

    Private WithEvents _locationContextMenuStrip As System.Windows.Forms.ContextMenuStrip
#End Region

#Region "events"

    Private Sub FormLocationsEditor_Disposed(sender As Object, 
                                             e As EventArgs) _
        Handles Me.Disposed
        _pipeline.Dispose()
    End Sub

    Private Sub FormLocationsEditor_FormClosing(sender As Object, 
                                                e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing
        If _isReadOnly = False Then
            ' Loaded before the scan so each matching soil point's parent row can supply its
            ' ID_string.
            _dataManager.LoadMeData("x0_PleInput")
            'find locations for which a dummy profile is assigned. Those could easily be forgotten...
            Dim dummyProfileAssignedSection =
                    _dataManager.GetMeData("x0_SoilPoints").
                                         Select("profile_id1=" & -1 & " OR profile_id2=" & -1)
            ' Select returns an array whose upper bound is -1 when nothing matches, so ">= 0"
            ' means at least one row.
            If IsNothing(dummyProfileAssignedSection) = False _
                  AndAlso (dummyProfileAssignedSection.GetUpperBound(0) >= 0) Then
                ' Starts as Nothing, which &= treats as empty; each ident gets a leading line
                ' break, so the list begins below the message text.
                Dim sectionIdentsString As String = Nothing
                For Each sectionRow In dummyProfileAssignedSection
                    sectionIdentsString &= vbCrLf & CStr(sectionRow.
                            GetParentRow("x0_PleInput_x0_SoilPoints")("ID_string"))
                Next
                ' Answering yes cancels the close and keeps the form open; otherwise closing
                ' proceeds.
                If Common.UI.Messages.ConfirmMsg(
                    "Some idents currently without a soil profile assignment do need one, such as those with a pipe parameter step change or end points of the inner pipe of a SIS section." & vbCrLf &
                    "This concerns the following idents:" & sectionIdentsString,
                    "ProfilePlaceholderID's detected in x0_SoilPoints",
                    "Do you want to assign them now?", False) Then e.Cancel = True
            End If
        End If
    End Sub

#End Region

End Class

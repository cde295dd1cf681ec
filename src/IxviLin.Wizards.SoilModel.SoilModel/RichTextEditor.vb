Namespace Global.IxviLin.Wizards.SoilModel.RichTextEditor

    ''' <summary>
    ''' The cell editor of the settings page's unit column: its value is RTF text, whose plain text
    ''' is what can be selected.
    ''' </summary>
    Public Class RichTextEditor
        Inherits Infragistics.Win.EmbeddableEditorBase

        Public Overrides ReadOnly Property SupportsSelectableText As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

End Namespace

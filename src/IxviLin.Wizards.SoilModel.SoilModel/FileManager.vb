' Handles the file side of a soil-model project. SetProject asks the user for an XML file and
' takes the folder and project name from its path. It then calls CheckWorkDB, which makes sure a
' working database named after the project exists in that same folder. ConnectionStringWorkDB
' builds a Jet connection string from the path that CheckWorkDB stores, so SetProject must run
' first.
Imports System
Imports System.IO
Imports System.Windows.Forms


Friend Class FileManager

#Region " Properties "

    Private _workPath As String
    Friend ReadOnly Property WorkPath() As String
        Get
            Return _workPath
        End Get
    End Property

    Private _projectName As String
    Friend ReadOnly Property ProjectName() As String
        Get
            Return _projectName
        End Get
    End Property

    Private _workDBPath As String
    Friend ReadOnly Property ConnectionStringWorkDB() As String
        Get
            ' Until CheckWorkDB has stored a path, this falls back to the standard model database
            ' in the data directory.
            If Not _workDBPath = Nothing Then
                Return (GetConnectionString(_workDBPath))
            Else
                Return ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DataDirectory|\SoilModel.mdb")
            End If
        End Get
    End Property

    Private _xmlFile As String
    Friend Property XmlFile() As String
        Get
            Return _xmlFile
        End Get
        Set(ByVal value As String)
            _xmlFile = value
        End Set
    End Property

    Friend Function GetSoilAccessDB(ByVal projectName As String) As String
        Return Nothing
    End Function

    Friend Function GetSoilXml() As String
        Return Nothing
    End Function

#End Region

#Region " Methods "

    Friend Function SetProject() As Boolean

        Dim dlg As New OpenFileDialog()
        dlg.Filter = "XML files (*.xml)|*.xml"
        dlg.Title = "Import data from IxviLin XML file"

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim xmlPath As String = dlg.FileName
            Dim position As Integer = InStrRev(xmlPath, "\")
            _workPath = Left(xmlPath, position)
            ' Takes the file name without its 4-character ".xml" extension: for "C:\data\site.xml"
            ' the last "\" is at 8, so the name is Mid(path, 9, 16-8-4) = "site".
            _projectName = Mid(xmlPath, position + 1, Len(xmlPath) - position - 4)
            _xmlFile = xmlPath
            ' The dialog succeeds only if the work database exists or can be created.
            Return CheckWorkDB()
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The work database is "&lt;folder&gt;&lt;project&gt;.smd". An existing one is kept unchanged,
    ''' so earlier work is never overwritten.
    ''' </summary>
    Private Function CheckWorkDB() As Boolean
        'verifyes if work db exists and if not copy the empty standard model db from the application folder

        _workDBPath = _workPath & _projectName & ".smd"

        If Not File.Exists(_workDBPath) Then
            Try
                ' A failed copy, for example because the template is missing or the folder is
                ' read-only, turns into False instead of an exception.
                File.Copy((My.Application.Info.DirectoryPath & "\SoilModel.mdb"), _workDBPath)
            Catch ex As Exception
                Return False
            End Try
        End If

        Return True

    End Function

    Private Function GetConnectionString(ByVal workDBPath As String, Optional ByVal password As String = Nothing) As String
        Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & workDBPath & ";"

        ' The password clause is added only when a password is given; ConnectionStringWorkDB never
        ' passes one.
        If Not password = Nothing Then
            connString = connString & "Jet OLEDB:Database Password=" & password & ";"
        End If

        Return connString
    End Function


#End Region

End Class

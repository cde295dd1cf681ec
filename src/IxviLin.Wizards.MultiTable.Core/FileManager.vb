Imports System.IO
Imports System.Data.OleDb
Imports IxviLin.Common.Utils.Utils
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinStatusBar


''' <summary>
''' Holds the work folder, project name and work database path taken from a chosen XML file.
''' </summary>
Class FileManager
    ' ReadOnly Properties exposed to the outside world:
    Private _workPath As String
    Private _projectName As String
    Friend ReadOnly Property WorkPath As String
        Get
            Return _workPath
        End Get
    End Property
    Friend ReadOnly Property ProjectName As String
        Get
            Return _projectName
        End Get
    End Property

    Private _workDBPath As String
    Friend ReadOnly Property ConnectionStringWorkDB As String
        Get
            Dim retVal As String
            ' Comparing a string with Nothing treats Nothing and "" alike, so until SetProject
            ' has run the sample connection string is returned.
            If _workDBPath <> Nothing Then
                retVal = GetConnectionString(_workDBPath)
            Else
                ' Return sample connection string
                retVal = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DataDirectory|\SoilModel.mdb"
            End If

            Return retVal
        End Get
    End Property

    Private _xmlFile As String
    Friend Property XmlFile As String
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

    Friend Function SetProject() As Boolean
        ' Let user select an XML file to be opened
        Dim fileOpen As New OpenFileDialog

        ' Configure the FileOpen dialog
        With fileOpen
            ' Set filters
            .Filter = "XML files (*.xml)|*.xml"

            ' Set the Title for Opening file
            .Title = "Import data from IxviLin XML file"
        End With

        ' Show the dialog and retrieve the chosen file
        If fileOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fileName As String = fileOpen.FileName

            ' Determine work directory
            '   and Project Name
            Dim pos As Integer
            ' pos is the 1-based index of the last backslash, so _workPath keeps the trailing
            ' "\" that CheckWorkDB relies on when it appends the project name.
            pos = InStrRev(fileName, "\")
            _workPath = Left(fileName, pos)
            ' Drops the folder and the last four characters, ".xml": "C:\w\soil.xml" has pos 5
            ' and length 13, giving Mid(..., 6, 4) = "soil".
            _projectName = Mid(fileName, pos + 1, Len(fileName) - pos - 4)

            ' Store file name to be opened
            _xmlFile = fileName

            ' Check Work DB is present. Copy if absent.
            Return CheckWorkDB()
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True when the .smd file already exists or the copy succeeds; any copy failure
    ''' returns False.
    ''' </summary>
    Private Function CheckWorkDB() As Boolean
        ' Stores the path to the work database
        '   and copies it to the work path if it
        '   is currently not present in that folder.

        _workDBPath = _workPath & _projectName & ".smd"

        ' Check if it is present at workPath:
        If Not File.Exists(_workDBPath) Then
            ' Not present, copy it from the distribution path:
            Try
                ' Copies without overwrite; the Exists check above keeps an existing work
                ' database from being replaced.
                File.Copy(My.Application.Info.DirectoryPath & "\" & "SoilModel.mdb", _workDBPath)

            Catch ex As Exception
                Return (False)

            End Try
        End If
        Return (True)
    End Function
    Private Function GetConnectionString(ByVal workDBPath As String, Optional ByVal password As String = Nothing) As String
        Dim connectionString As String

        connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" _
            & "Data Source=" & workDBPath & ";"
        ' An empty or Nothing password adds no password clause.
        If password <> Nothing Then _
        connectionString = connectionString & "Jet OLEDB:Database Password=" & password & ";"

        Return connectionString
    End Function

End Class

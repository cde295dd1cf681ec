''' <summary>
''' Identifies this library to its host by a fixed name and number, and by version parts read from
''' the file version of the executing assembly. Constructing an instance also marks Global as
''' running and writes an info log entry.
''' </summary>
Public Class IdDll
	Private Shared Sub InitRunning()
		[Global].DoActuallyRun()
	End Sub
	''' <summary>
	''' InitRunning runs first, so the running flag is already set even if the version lookup below
	''' throws.
	''' </summary>
	Public Sub New()
		InitRunning()
       Common.Utils.EventLogger.LogInfo("idDll.New()", "G" )
		Dim id As System.Diagnostics.FileVersionInfo
		id = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
		_nameDll = "Graphs"
		_nrDll = 24
		_major = id.FileMajorPart
		_minor = id.FileMinorPart
		_build = id.FileBuildPart
		' The file's private part is what Revision reports.
		_revision = id.FilePrivatePart
	End Sub

	Private ReadOnly _nameDll As String
	Public ReadOnly Property NameDll() As String
		Get
			Return _nameDll
		End Get
	End Property
	Private ReadOnly _nrDll As Integer
	Public ReadOnly Property NrDll() As Integer
		Get
			Return _nrDll
		End Get
	End Property

	Private ReadOnly _major,_minor,_build,_revision As Integer
	Public ReadOnly Property Major() As Integer
		Get
			Return _major
		End Get
	End Property
	Public ReadOnly Property Minor() As Integer
		Get
			Return _minor
		End Get
	End Property
	Public ReadOnly Property Build() As Integer
		Get
			Return _build
		End Get
	End Property
	Public ReadOnly Property Revision() As Integer
		Get
			Return _revision
		End Get
	End Property
End Class

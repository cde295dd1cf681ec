''' <summary>
''' Holds process-wide shared drawing state: line width, a no-data flag, a one-way running flag,
''' four arrays of entities to draw, display toggles in Options and the pens in Pens. Init must run
''' before Pens is read, because every pen property returns Nothing until Pens.Init creates the
''' pens. Callers fill the Draw* arrays and test them through the NoDraw* functions. IdDll's
''' constructor calls DoActuallyRun, which sets the running flag.
''' </summary>
Class [Global]
	''' <summary>
	''' Starts at 1 and changes only through the LineWidth setter.
	''' </summary>
	Private Shared _lineWidth As Single = 1
	''' <summary>
	''' Starts True, so HasNoData reports no data until a caller sets it to False.
	''' </summary>
	Private Shared _noData As Boolean = True
	''' <summary>
	''' Only DoActuallyRun writes this, and only ever to True, so once set it stays True for the
	''' rest of the process.
	''' </summary>
	Private Shared _running As Boolean = False

	Friend Const Eps_ As Double = 1.0E-17
	Friend Shared ReadOnly Property ActuallyRunning() As Boolean
		Get
			Return _running
		End Get
	End Property
	Friend Shared Property HasNoData() As Boolean
		Get
			Return _noData
		End Get
		Set(ByVal value As Boolean)
			_noData = value
		End Set
	End Property
	''' <summary>
	''' These four arrays stay Nothing until a caller assigns them, and the matching NoDraw*
	''' function reports exactly that state.
	''' </summary>
	Friend Shared DrawBend() As Entities.BendData
	Friend Shared DrawGround() As Entities.PointData
	Friend Shared DrawPolygon() As Entities.PointData
	Friend Shared DrawWater() As Entities.PointData
	Friend Shared Property LineWidth() As Single
		Get
Return _lineWidth
		End Get
		Set(ByVal value As Single)
_lineWidth = value
		End Set
	End Property
	''' <summary>
	''' Options.Init runs before Pens.Init, and neither reads the other. Each further call creates a
	''' fresh set of pen objects and again resets the four option flags that Options.Init covers.
	''' </summary>
	Friend Shared Sub Init()
		[Global].Options.Init()
		[Global].Pens.Init()
	End Sub
	Friend Shared Sub DoActuallyRun()
		_running = True
	End Sub
	''' <summary>
	''' Only Nothing counts as absent, so an assigned array of length 0 still makes this return
	''' False. The three functions below follow the same rule.
	''' </summary>
	Friend Shared Function NoDrawBends() As Boolean
		Return (DrawBend Is Nothing)
	End Function
	Friend Shared Function NoDrawGround() As Boolean
		Return (DrawGround Is Nothing)
	End Function
	Friend Shared Function NoDrawPolygon() As Boolean
		Return (DrawPolygon Is Nothing)
	End Function
	Friend Shared Function NoDrawWater() As Boolean
		Return (DrawWater Is Nothing)
	End Function

	''' <summary>
	''' Each display toggle is a shared Boolean that defaults to False until something sets it.
	''' </summary>
	Protected Friend Class Options
		Private Shared _axes As Boolean
		Private Shared _bend As Boolean
		Private Shared _connect As Boolean
		Private Shared _displaced As Boolean
		Private Shared _elastic As Boolean
		Private Shared _element As Boolean
		Private Shared _endPoint As Boolean
		Private Shared _ground As Boolean
		Private Shared _joint As Boolean
		Private Shared _node As Boolean
		Private Shared _pipe As Boolean
		Private Shared _polygon As Boolean
		Private Shared _sis As Boolean
		Private Shared _support As Boolean
		Private Shared _tee As Boolean
		Private Shared _water As Boolean
		Private Shared _weak As Boolean
		Friend Shared Property Axes() As Boolean
			Get
Return _axes
			End Get
			Set(ByVal value As Boolean)
_axes = value
			End Set
		End Property
		Friend Shared Property Bend() As Boolean
			Get
Return _bend
			End Get
			Set(ByVal value As Boolean)
_bend = value
			End Set
		End Property
		Friend Shared Property Connect() As Boolean
			Get
Return _connect
			End Get
			Set(ByVal value As Boolean)
_connect = value
			End Set
		End Property
		Friend Shared Property DisplPipe() As Boolean
			Get
Return _displaced
			End Get
			Set(ByVal value As Boolean)
_displaced = value
			End Set
		End Property
		Friend Shared Property Elas() As Boolean
			Get
Return _elastic
			End Get
			Set(ByVal value As Boolean)
_elastic = value
			End Set
		End Property
		Friend Shared Property Element() As Boolean
			Get
Return _element
			End Get
			Set(ByVal value As Boolean)
_element = value
			End Set
		End Property
		Friend Shared Property EndPoint() As Boolean
			Get
Return _endPoint
			End Get
			Set(ByVal value As Boolean)
_endPoint = value
			End Set
		End Property
		Friend Shared Property Ground() As Boolean
			Get
Return _ground
			End Get
			Set(ByVal value As Boolean)
_ground = value
			End Set
		End Property
		Friend Shared Property Joint() As Boolean
			Get
Return _joint
			End Get
			Set(ByVal value As Boolean)
_joint = value
			End Set
		End Property
		Friend Shared Property Node() As Boolean
			Get
Return _node
			End Get
			Set(ByVal value As Boolean)
_node = value
			End Set
		End Property
		Friend Shared Property Pipe() As Boolean
			Get
Return _pipe
			End Get
			Set(ByVal value As Boolean)
_pipe = value
			End Set
		End Property
		Friend Shared Property Polygon() As Boolean
			Get
Return _polygon
			End Get
			Set(ByVal value As Boolean)
_polygon = value
			End Set
		End Property
		Friend Shared Property SIS() As Boolean
			Get
Return _sis
			End Get
			Set(ByVal value As Boolean)
_sis = value
			End Set
		End Property
		Friend Shared Property Support() As Boolean
			Get
Return _support
			End Get
			Set(ByVal value As Boolean)
_support = value
			End Set
		End Property
		Friend Shared Property Tee() As Boolean
			Get
Return _tee
			End Get
			Set(ByVal value As Boolean)
_tee = value
			End Set
		End Property
		Friend Shared Property Water() As Boolean
			Get
Return _water
			End Get
			Set(ByVal value As Boolean)
_water = value
			End Set
		End Property
		Friend Shared Property Weak() As Boolean
			Get
Return _weak
			End Get
			Set(ByVal value As Boolean)
_weak = value
			End Set
		End Property
		''' <summary>
		''' Only four toggles are reset here: Pipe is switched on, and DisplPipe, Polygon and Bend
		''' are switched off. The other thirteen keep their current values, so an Axes that was
		''' switched on stays on after Init.
		''' </summary>
		Friend Shared Sub Init()
_pipe = True
_displaced = False
_polygon = False
_bend = False
		End Sub
	End Class

	''' <summary>
	''' Each pen field stays Nothing until Init runs, and the read-only properties hand out the same
	''' shared instances to every caller.
	''' </summary>
	Protected Friend Class Pens
		Private Shared _axes,_displaced,_elastic,_ground,_pipe,_polygon,_water,_weak As System.Drawing.Pen

		Friend Shared ReadOnly Property Axes() As System.Drawing.Pen
			Get
				Return _axes
			End Get
		End Property
		Friend Shared ReadOnly Property Displaced() As System.Drawing.Pen
			Get
				Return _displaced
			End Get
		End Property
		Friend Shared ReadOnly Property Elas() As System.Drawing.Pen
			Get
				Return _elastic
			End Get
		End Property
		Friend Shared ReadOnly Property Ground() As System.Drawing.Pen
			Get
				Return _ground
			End Get
		End Property
		Friend Shared ReadOnly Property Pipe() As System.Drawing.Pen
			Get
				Return _pipe
			End Get
		End Property
		Friend Shared ReadOnly Property Poly() As System.Drawing.Pen
			Get
Return _polygon
			End Get
		End Property
		Friend Shared ReadOnly Property Water() As System.Drawing.Pen
			Get
				Return _water
			End Get
		End Property
		Friend Shared ReadOnly Property Weak() As System.Drawing.Pen
			Get
				Return _weak
			End Get
		End Property

		Friend Shared Sub Init()
_axes = New System.Drawing.Pen(System.Drawing.Color.Black,1)
' The pipe pen and the displaced pen share width 4 and round joins and differ only in colour.
' Round joins keep corners smooth where thick segments meet.
_pipe = New System.Drawing.Pen(System.Drawing.Color.Black,4)
_displaced = New System.Drawing.Pen(System.Drawing.Color.Gold,4)
_pipe.LineJoin = System.Drawing.Drawing2D.LineJoin.Round
_displaced.LineJoin = System.Drawing.Drawing2D.LineJoin.Round
_elastic = New System.Drawing.Pen(System.Drawing.Color.Red,4)
_weak = New System.Drawing.Pen(System.Drawing.Color.Cyan,2)
_polygon = New System.Drawing.Pen(System.Drawing.Color.LightGray,1)
' GDI+ scales dash lengths by the pen width. At width 1 this gives dashes of 5 units with gaps of
' 5 units.
_polygon.DashPattern = New Single(){5,5}
_polygon.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
' The ground and water pens share width 2 and round joins and differ only in colour.
_ground = New System.Drawing.Pen(System.Drawing.Color.Green,2)
_water = New System.Drawing.Pen(System.Drawing.Color.Blue,2)
_ground.LineJoin = System.Drawing.Drawing2D.LineJoin.Round
_water.LineJoin = System.Drawing.Drawing2D.LineJoin.Round
		End Sub
	End Class
End Class

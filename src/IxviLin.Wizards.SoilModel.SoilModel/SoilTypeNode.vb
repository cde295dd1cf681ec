' Shows one soil type row as an Infragistics tree node whose check state is bound to the row's
' "useInProject" column. The constructor reads the lock flag and whether the layer has
' profile-layer child rows once, then Initialize builds the checkbox and icons from those stored
' values. UpdateImages clears the node's images and reruns Initialize, so icons can be rebuilt
' without creating a new node. GetLayerIcon is shared: it picks a bitmap by soil type and repaints
' its white pixels in the layer's stored colour.
Imports Infragistics.Win.UltraWinTree
Imports System.Drawing
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.SoilModel.Core

Friend Class SoilTypeNode
    Inherits UltraTreeNode

    ''' <summary>
    ''' Fixed at construction; later changes to the row do not update these three flags.
    ''' </summary>
    Private ReadOnly _isCheckable As Boolean
    Private ReadOnly _isLocked As Boolean
    Private ReadOnly _isUsed As Boolean

    Private _row As DataRow


    Friend ReadOnly Property IsLocked() As Boolean
        Get
            Return _isLocked
        End Get
    End Property

    Friend ReadOnly Property IsUsed() As Boolean
        Get
            Return _isUsed
        End Get
    End Property


    ''' <summary>
    ''' Reads and writes the row directly, so unlike IsLocked and IsUsed it always reflects the
    ''' current row value.
    ''' </summary>
    Friend Property IsChecked() As Boolean
        Get
            Return CBool(_row("useInProject"))
        End Get
        Set(value As Boolean)
            _row("useInProject") = value
        End Set
    End Property

    Friend Sub New(ByRef oRow As DataRow, description As String, Optional isCheckable As Boolean = True)
        MyBase.New(Wizards.DataLayer.DataLayer.GetKey(oRow), description)

        _row = oRow
        _isCheckable = isCheckable

        _isLocked = LayerIsLocked()
        _isUsed = LayerIsUsed()

        Call Initialize()
    End Sub

    Private Function LayerIsLocked() As Boolean
        Return CBool(_row("layerIsLocked"))
    End Function

    Private Function LayerIsUsed() As Boolean
        ' An empty child-row array has upper bound -1, so this is True when at least one profile
        ' layer uses this soil type.
        Return _row.GetChildRows("x0_Layer_x0_ProfileLayers").GetUpperBound(0) >= 0
    End Function

    Private Function LayerIsChecked() As Boolean
        Return CBool(_row("useInProject"))
    End Function

    Friend Sub UpdateImages()
        LeftImages.Clear()
        Override.NodeAppearance.Image = Nothing
        Call Initialize()
    End Sub

    Private Sub Initialize()
        Dim imageOffset = 0
        If _isCheckable Then
            Me.Override.NodeStyle = NodeStyle.CheckBox
            If IsChecked Then
                Me.CheckedState = CheckState.Checked
            Else
                Me.CheckedState = CheckState.Unchecked
            End If

            ' A used layer gets a plain node with a disabled-checkbox bitmap instead of a real
            ' checkbox, so its check state cannot be toggled from the tree.
            If _isUsed Then
                Me.Override.NodeStyle = NodeStyle.Standard
                Me.Override.ReserveCheckBoxSpace = Infragistics.Win.DefaultableBoolean.False
                LeftImages.Add(New Bitmap(My.Resources.DisabledCheckBox))
            Else
                ' Example: a 16x16 icon padded by 3 columns becomes 19x16, matching the image size
                ' set below.
                imageOffset = 3 ' Width of checkbox + some white space
                Me.Override.ImageSize = New Size(19, 16)
            End If
        End If

        Dim img = GetLayerIcon(_row)
        ' Used or non-checkable nodes add the icon as a left image; otherwise it becomes the node
        ' image, shifted right by the offset.
        If _isUsed OrElse (Not _isCheckable) Then
            LeftImages.Add(img)
        Else
            Override.NodeAppearance.Image = GetPictureWithWhiteOffset(img, imageOffset)
        End If
    End Sub

    Private Function GetPictureWithWhiteOffset(ByRef image As Bitmap, offset As Integer) As Bitmap
        If offset = 0 Then
            Return image
        Else
            ' Pixel (I, J) of the source lands at (I + offset, J); the first offset columns keep
            ' the new bitmap's initial pixels.
            Dim p As New Bitmap(image.Width + offset, image.Height, image.PixelFormat)

            For I = 0 To image.Width - 1
                For J = 0 To image.Height - 1
                    p.SetPixel(I + offset, J, image.GetPixel(I, J))
                Next
            Next

            Return p
        End If
    End Function

    Friend Shared Function GetLayerIcon(ByRef oRow As DataRow) As Bitmap
        ' -1 is the fallback passed to Field2Lng; as ARGB, -1 is opaque white, so white pixels
        ' would stay white.
        Dim col = Color.FromArgb(CInt(HelperClass.Field2Lng(oRow("layer_color"), -1)))

        Dim p As Bitmap
        Dim t As EnumSoilType = CInt(oRow("layer_type"))
        Select Case t
            Case EnumSoilType.Clay : p = New Bitmap(My.Resources.Klei16)
            Case EnumSoilType.Peat : p = New Bitmap(My.Resources.Veen16)
            Case EnumSoilType.Sand : p = New Bitmap(My.Resources.Zand16)
            Case EnumSoilType.Gravel : p = New Bitmap(My.Resources.Grind16)
            Case EnumSoilType.Loam : p = New Bitmap(My.Resources.Leem16)
            ' Any other layer_type value gets the blank image.
            Case Else
                p = New Bitmap(My.Resources.blank)
        End Select

        For x = 0 To p.Width - 1
            For y = 0 To p.Height - 1
                ' Comparing ToArgb values means only exact opaque white pixels are replaced.
                If p.GetPixel(x, y).ToArgb = Color.White.ToArgb Then p.SetPixel(x, y, col)
            Next
        Next
        Return p
    End Function


End Class

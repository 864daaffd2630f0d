''' <summary>
''' A linear dimension that measures only the horizontal or only the vertical distance between two
''' endpoints, Point(0) and Point(1). Point(2) places the dimension line. QuartoPunto and
''' QuintoPunto project each endpoint onto a line through Point(2), either vertical or horizontal
''' depending on Vertical. Changing Vertical, and each SnapPointOnMove call, move Point(2) to the
''' midpoint of those two projections. The orientation is saved under the "VER" key after the base
''' class data.
''' </summary>
Public Class dcHorVertDimention
    Inherits dcLinearDimension

    Private mVert As Boolean = False
    Public Property Vertical() As Boolean
        Get
            Return mVert
        End Get
        Set(ByVal value As Boolean)
            If mVert <> value Then
                ' mVert is set before recentring so that both projections use the new orientation;
                ' an unchanged value leaves Point(2) where it is.
                mVert = value
                mPoint(2).Point = Geometry.GetPointsCenter(QuintoPunto, QuartoPunto)
            End If

        End Set
    End Property

    Friend Sub New(ByVal lay As dcLayer)
        MyBase.New(lay)
    End Sub
    Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal lay As dcLayer)
        MyBase.New(p1, p2, lay)
    End Sub


    Public Overrides Function Deserialize(ser As dcSerializer) As Boolean
        Dim b As Boolean = MyBase.Deserialize(ser)
        If (b) Then
            ' The current orientation is the fallback when "VER" is not found, and it is read only
            ' if the base data loaded.
            mVert = ser.readBool("VER", Vertical)
        End If
        Return b
    End Function
    Public Overrides Function Serialize(parent As dcSerializer) As dcSerializer
        Dim s = MyBase.Serialize(parent)

        s.write("VER", Vertical)

        Return s
    End Function
    ''' <summary>
    ''' The string must hold at least six separated numbers in the order x1, y1, x2, y2, x3, y3; any
    ''' extra fields are ignored. A field that fails to parse leaves that coordinate at zero.
    ''' </summary>
    Public Shared Function DeserializeFromStringHorVert(lay As dcLayer, str As String, sep As String, ByVal hor As Boolean) As dcHorVertDimention
        Dim str2 As String() = str.Split(CChar(sep))
        If str2.Length < 6 Then
            Return Nothing
        End If
        Dim p1 = New PointF()
        Dim p2 = New PointF()
        Dim p3 = New PointF()
        Single.TryParse(str2(0), Globalization.NumberStyles.Any, sEnUs, p1.X)
        Single.TryParse(str2(1), Globalization.NumberStyles.Any, sEnUs, p1.Y)
        Single.TryParse(str2(2), Globalization.NumberStyles.Any, sEnUs, p2.X)
        Single.TryParse(str2(3), Globalization.NumberStyles.Any, sEnUs, p2.Y)
        Single.TryParse(str2(4), Globalization.NumberStyles.Any, sEnUs, p3.X)
        Single.TryParse(str2(5), Globalization.NumberStyles.Any, sEnUs, p3.Y)
        Return New dcHorVertDimention(p1, p2, p3, lay, hor)
    End Function


    Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal lay As dcLayer, ByVal hor As Boolean)
        MyBase.New(p1, p2, p3, lay)

        ' mVert starts as False, so a vertical dimension (hor False) runs the setter and recentres
        ' Point(2); a horizontal one does not.
        Vertical = Not hor

    End Sub
    Public Overrides ReadOnly Property QuartoPunto() As System.Drawing.PointF
        Get
            Dim cx = Point(2)
            Dim l As Line
            If (Me.Vertical) Then
                ' A line at π/2 through Point(2) is vertical, so the projection keeps Point(0)'s Y
                ' and takes Point(2)'s X.
                l = New Line(cx, Math.PI / 2.0F)
            Else
                l = New Line(cx, 0.0F)
            End If
            Return l.GetProjection(Point(0))
        End Get
    End Property
    Public Overrides Function SnapPointOnMove(chk As CheckContext, p As PointF) As Boolean
        ' While the element is not yet added, endpoints that share an X coordinate make the
        ' dimension vertical; any other pair makes it horizontal.
        If (Not IsAdded) Then
            If (mPoint(1).Point.X = mPoint(0).Point.X) Then
                Vertical = True
            Else
                Vertical = False
            End If
        End If
        ' Dragging the dimension line outside the endpoints' X range turns it vertical. For
        ' example, with endpoints (0,0) and (10,5), dragging to (15,2) gives vertical, and
        ' dragging to (4,9) gives horizontal.
        If chk.moveContext.Index1 = 2 Then
            Dim pmin = mPoint(0).Point
            Dim pmax = mPoint(0).Point
            pmin.X = Math.Min(pmin.X, mPoint(1).Point.X)
            pmin.Y = Math.Min(pmin.Y, mPoint(1).Point.Y)
            pmax.X = Math.Max(pmax.X, mPoint(1).Point.X)
            pmax.Y = Math.Max(pmax.Y, mPoint(1).Point.Y)
            If p.X < pmin.X OrElse p.X > pmax.X Then
                Vertical = True
            Else
                Vertical = False
            End If
        End If


        If Vertical Then
            Dim p2 = mPoint(0).Point

            If Math.Abs(mPoint(0).Point.X - p.X) > Math.Abs(mPoint(1).Point.X - p.X) Then
                p2 = mPoint(1).Point
            End If
            ' If Point(2) lies strictly between the endpoints along the measuring axis, it is
            ' snapped to the coordinate of the endpoint nearest p. This keeps the dimension line
            ' clear of the span.
            If (mPoint(2).Point.X > mPoint(0).Point.X AndAlso mPoint(2).Point.X < mPoint(1).Point.X) Then
                mPoint(2).Point.X = p2.X
            ElseIf (mPoint(2).Point.X > mPoint(1).Point.X AndAlso mPoint(2).Point.X < mPoint(0).Point.X) Then
                mPoint(2).Point.X = p2.X
            End If

        Else
            Dim p2 = mPoint(0).Point
            If Math.Abs(mPoint(0).Point.Y - p.Y) > Math.Abs(mPoint(1).Point.Y - p.Y) Then
                p2 = mPoint(1).Point
            End If
            If (mPoint(2).Point.Y > mPoint(0).Point.Y AndAlso mPoint(2).Point.Y < mPoint(1).Point.Y) Then
                mPoint(2).Point.Y = p2.Y
            ElseIf (mPoint(2).Point.Y > mPoint(1).Point.Y AndAlso mPoint(2).Point.Y < mPoint(0).Point.Y) Then
                mPoint(2).Point.Y = p2.Y
            End If
        End If


        mPoint(2).Point = Geometry.GetPointsCenter(QuintoPunto, QuartoPunto)


        Return True

    End Function

    Public Overrides Function Copy(doc As dcDocument, lay As dcLayer) As IdcElement
        Dim d As New dcHorVertDimention(lay)
        For i = 0 To PointsCount - 1
            d.mPoint(i) = Me.mPoint(i)
        Next
        d.Locked = Locked
        ' Setting Vertical after the points are copied recentres the copy's Point(2) when the
        ' orientation is vertical.
        d.Vertical = Vertical
        d.IsAdded = IsAdded
        Return d
    End Function

    Public Overrides ReadOnly Property QuintoPunto As PointF
        Get
            Dim cx = Point(2)
            Dim l As Line
            If (Me.Vertical) Then
                l = New Line(cx, Math.PI / 2.0F)
            Else
                l = New Line(cx, 0.0F)
            End If
            Return l.GetProjection(Point(1))
        End Get
    End Property

End Class

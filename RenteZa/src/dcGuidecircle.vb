' Models a guide circle stored as two points: index 0 is the centre and index 1 a point on the
' rim, so the radius is always their distance and no separate radius is kept. Every edit (move,
' rotate, mirror, set point, setting Radius) acts on these two points, and Center, Radius,
' GetCircle and GetBounds read them back. Serialize writes the pair under "PTS" and the lock flag
' under "LCK", and Deserialize accepts the pair only when it has exactly two points.
Imports System.Drawing.Drawing2D
Public Class dcGuidecircle
    Implements IdcElement
    Dim mPoint() As dcPointF
    Dim mLayer As dcLayer
    Dim _IsAdded As Boolean = False
    Dim _Locked As Boolean = False
    Dim mHilight As SelectionContext
    Dim mSelected As SelectionContext
    Property IsAdded As Boolean Implements IdcElement.IsAdded
        Get
            Return _IsAdded
        End Get
        Set(ByVal value As Boolean)
            _IsAdded = value
        End Set
    End Property

    Property Locked As Boolean Implements IdcElement.Locked
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
        End Set
    End Property
    Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim _pt() As dcPointF = ser.readPoints("PTS")
        ' A missing or wrong-sized list is logged and rejected, and the current points are left
        ' unchanged.
        If _pt Is Nothing OrElse _pt.Length <> 2 Then
            ser.log(Me.GetType.Name, "PTS<>2")
            Return False
        End If

        mPoint = _pt
        ' A successfully loaded element is treated as already added to the document.
        Me.IsAdded = True

        ' The current Locked value is passed in as the fallback used by readBool.
        Me.Locked = ser.readBool("LCK", Me.Locked)

        Return True
    End Function
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        ' Only the centre (or a negative index) counts as a snap point, and the rim point never
        ' does.
        If index <= 0 Then Return True
        Return False
    End Function
    Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.create(parent)
        ser.write("PTS", mPoint)

        ser.write("LCK", Me.Locked)
        Return ser
    End Function

    Public Property Radius As Single
        Get
            Return Geometry.GetPointsDistance(mPoint(0).Point, mPoint(1).Point)
        End Get
        Set(ByVal value As Single)
            ' The rim point is moved to the right of the centre, so its previous direction is
            ' lost: for centre (5,5) and value 3 it becomes (8,5).
            mPoint(1).Point = mPoint(0).Point
            mPoint(1).Point.X = mPoint(1).Point.X + value
        End Set
    End Property



    Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function
    Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function

    Public Sub New(ByVal p1 As System.Drawing.PointF, ByVal radius As Single, ByVal lay As dcLayer)
        ReDim mPoint(1)
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p1
        mPoint(1).Point.X = mPoint(1).Point.X + radius
    End Sub

    ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    Public Function GetPointNear(ByVal p As System.Drawing.PointF) As System.Drawing.PointF _
                                        Implements IdcElement.GetPointNear

        ' The -1 sentinel makes the first point always win, and later points replace it only when
        ' strictly closer. Squared distances are enough for comparing. If there are no points, p
        ' itself is returned.
        Dim ris As System.Drawing.PointF = p
        Dim min As Single = -1, mind As Single
        For i As Integer = 0 To mPoint.Length - 1
            mind = Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            If min < 0 OrElse min > mind Then
                min = mind
                ris = mPoint(i).Point
            End If
        Next
        Return ris

    End Function

    Public Function Mirror(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) As Boolean Implements IdcElement.Mirror
        Dim l As New Line(p1, p2)
        Dim axisX As New Line(0, 0, 100, 0)
        Dim axisY As New Line(0, 0, 0, 100)
        Dim pt As System.Drawing.PointF
        Dim axis As System.Drawing.PointF
        ' The mirror line is first moved through the origin. Its crossing with the X axis is used
        ' when there is one, otherwise its crossing with the Y axis.
        If l.Intersect(axisX, pt) Then
            axis.X = pt.X
        ElseIf l.Intersect(axisY, pt) Then
            axis.Y = pt.Y
        End If
        ' A crossing coordinate above 10^8 is dropped and 0 is used on that coordinate.
        If axis.X > 10 ^ 8 Then axis.X = 0
        If axis.Y > 10 ^ 8 Then axis.Y = 0

        Dim mt As New Matrix
        Dim sng As Single = Geometry.GetAngleOfSegment(p1, p2)
        ' GetAngleOfSegment is used as radians here, while Matrix.Rotate takes degrees, hence the
        ' conversion.
        mt.Rotate(-sng / Math.PI * 180)

        Dim mt2 As New Matrix
        mt2.Rotate(sng / Math.PI * 180)

        Dim pts(0) As System.Drawing.PointF
        Dim pt2 As System.Drawing.PointF
        Dim pt00(mPoint.Length - 1) As dcPointF

        ' Each point is shifted by the axis offset, rotated so the mirror line lies on the X axis,
        ' flipped in Y, rotated back and shifted back.
        For i As Integer = 0 To mPoint.Length - 1
            pt2 = mPoint(i).Point
            pt2.X = pt2.X - axis.X
            pt2.Y = pt2.Y - axis.Y
            pts(0) = pt2
            mt.TransformPoints(pts)
            pts(0).Y = -pts(0).Y
            mt2.TransformPoints(pts)
            pt2 = pts(0)
            pt2.X = pt2.X + axis.X
            pt2.Y = pt2.Y + axis.Y
            mPoint(i).Point = pt2

            pt00(i) = mPoint(i)
        Next
        mt.Dispose()
        mt2.Dispose()
        mPoint = pt00
        Return True
    End Function

    Function GetCircle() As Circle
        Return New Circle(Me.Center, Me.Radius)
    End Function
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter

        hasCenter = True
        Return Me.Center

    End Function

    ''' <summary>
    ''' Leaves both points at their default values. Copy and Deserialize fill them in afterwards.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        ReDim mPoint(1)
        mLayer = lay
    End Sub

    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy

        Dim obj As New dcGuidecircle(lay)
        For i As Integer = 0 To mPoint.Length - 1
            obj.mPoint(i) = mPoint(i)
        Next
        obj.Locked = Me.Locked
        obj.IsAdded = Me.IsAdded
        Return obj
    End Function

    Public Overrides Function ToString() As String
        Return "Cerchio Guida"
    End Function
    Function Contains(ByVal p As System.Drawing.PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim d As Single
        Dim res As New ContainsResult
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False
        ' Handle points are checked first against the squared tolerance, and the nearest one
        ' inside it wins. Example: centre (0,0), rim (10,0), PowTollerance 4, p=(11,0) gives 121
        ' for the centre and 1 for the rim, so Index1=1.
        For i As Integer = 0 To mPoint.Length - 1
            d = (p.X - mPoint(i).Point.X) ^ 2 + (p.Y - mPoint(i).Point.Y) ^ 2
            If d < cc.PowTollerance Then
                res.Result = True
                If res.Index1 < 0 Then
                    res.Index1 = i
                    res.Distance = d
                Else
                    If res.Distance > d Then
                        res.Distance = d
                        res.Index1 = i
                    End If
                End If
            End If
        Next
        ' Otherwise the outline is tested: p is close enough when its distance from the centre is
        ' within the square root of the tolerance of the radius. Example: p=(0,9) gives d=9 and
        ' |9-10|=1<2, so the whole circle is selected with Distance 9²·2=162.
        If res.Result = False Then
            d = Math.Sqrt((p.X - mPoint(0).Point.X) ^ 2 + (p.Y - mPoint(0).Point.Y) ^ 2)
            If Math.Abs(d - Me.Radius) < Math.Sqrt(cc.PowTollerance) Then
                d = d ^ 2 * 2
                res.Distance = d
                res.sType = ContainsResult.SelType.All
                res.Index1 = -1
                res.Index2 = -1
                res.Result = True
            End If
        End If

        Return res
    End Function
    ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property


    Function Move(ByVal mc As MoveContext, ByVal offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move

        ' Moving the whole element moves both points, which keeps the radius.
        If mc.isAll Then
            For i As Integer = 0 To mPoint.Length - 1
                mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
            Next
        Else
            If mc.Index1 >= 0 AndAlso mc.Index1 < mPoint.Length Then
                mPoint(mc.Index1).Point = mc.RoundPoint(mPoint(mc.Index1).Point, offset)
                ' Dragging the centre also moves the rim point, so the circle keeps its radius.
                ' Dragging only the rim point changes the radius.
                If mc.Index1 = 0 Then
                    mPoint(1).Point = mc.RoundPoint(mPoint(1).Point, offset)
                End If
            End If
            If mc.Index2 >= 0 AndAlso mc.Index2 < mPoint.Length Then
                mPoint(mc.Index2).Point = mc.RoundPoint(mPoint(mc.Index2).Point, offset)
            End If
        End If
        Return True
    End Function
    ReadOnly Property Point(ByVal index As Integer) As System.Drawing.PointF Implements IdcElement.Point
        Get
            Return mPoint(index).Point
        End Get
    End Property
    ReadOnly Property PointsCount() As Integer Implements IdcElement.PointsCount
        Get
            Return mPoint.Length
        End Get
    End Property

    Function Rotate(ByVal refpoint As System.Drawing.PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim mt As New Matrix
        ' The angle arrives in radians and is converted for RotateAt. For example, π/2 turns both
        ' points 90 degrees about refpoint.
        mt.RotateAt(angle / Math.PI * 180, refpoint)
        Dim pts(0) As System.Drawing.PointF
        For i As Integer = 0 To mPoint.Length - 1
            pts(0) = mPoint(i).Point
            mt.TransformPoints(pts)
            mPoint(i).Point = pts(0)
        Next
        mt.Dispose()
        Return True
    End Function
    Function SetPoint(ByVal mc As SetPointContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SetPoint
        ' An index outside 0..1 leaves the points unchanged and reports False.
        If mc.Index >= 0 AndAlso mc.Index < mPoint.Length Then
            mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        End If
        Return False
    End Function
    Property Hilight As SelectionContext Implements IdcElement.Hilight
        Get
            Return mHilight
        End Get
        Set(ByVal value As SelectionContext)
            mHilight = value
        End Set
    End Property

    Property Selected As SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(ByVal value As SelectionContext)
            mSelected = value
        End Set
    End Property
    Property BrColor(ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mPoint(index).BrColor = value
        End Set
    End Property
    Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(ByVal value As String)
            mPoint(index).BrColorLabel = value
        End Set
    End Property
    ReadOnly Property Center As System.Drawing.PointF
        Get
            Return mPoint(0).Point
        End Get
    End Property

    ''' <summary>
    ''' The square circumscribing the circle: centre (5,5) and radius 3 give x=2, y=2, width 6,
    ''' height 6.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
        Dim p As System.Drawing.PointF = Me.Center
        Dim r As Single = Me.Radius
        Return New System.Drawing.RectangleF(p.X - r, p.Y - r, r * 2, r * 2)
    End Function

End Class

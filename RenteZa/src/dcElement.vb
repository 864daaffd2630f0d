''' <summary>
''' Defines a guideline element: a line through two stored points that can be serialized,
''' hit-tested, snapped to, mirrored, rotated and dragged. It also defines the small value types the
''' element code relies on. dcPointF carries one point with its type, color and label, and converts
''' to and from a comma-separated text form. ContainsResult reports hit tests, and MoveContext and
''' SetPointContext carry the target index and grid rounding for edits. SelectionContext records
''' which part of an element is selected. The guideline behaves differently once IsAdded is set:
''' before that, dragging point 0 shifts the whole line; after it, endpoints only slide along the
''' line.
''' </summary>
Public Class dcGuideline
    Implements IdcElement
    ''' <summary>
    ''' Always two entries, endpoint 0 and endpoint 1; the constructor taking only a layer leaves
    ''' both at their default value.
    ''' </summary>
    Private mPoint(1) As dcPointF
    Private mLayer As dcLayer
    Public Property IsAdded As Boolean = False Implements IdcElement.IsAdded
    Public Property Locked As Boolean = False Implements IdcElement.Locked

    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function
    Public Function Deserialize(ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        ' Exactly two points are required; on any other count the element keeps its current
        ' points, logs the problem and reports failure.
        Dim pts As dcPointF() = ser.readPoints("PTS")
        If pts Is Nothing OrElse pts.Length <> 2 Then
            ser.log(Me.GetType.Name, "PTS<>2")
            Return False
        End If
        mPoint = pts
        ' A deserialized guideline counts as already placed, so later drags slide endpoints along
        ' the line instead of moving it.
        IsAdded = True
        ' The current Locked value is passed as the fallback for when the key is absent.
        Me.Locked = ser.readBool("LCK", Locked)
        Return True
    End Function
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        ' Writes into a child serializer under the same "PTS" and "LCK" keys that Deserialize
        ' reads back.
        Dim thisser As dcSerializer = dcSerializer.create(parent)
        thisser.write("PTS", mPoint)
        thisser.write("LCK", Locked)
        Return thisser
    End Function

    Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal lay As dcLayer)
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p2
    End Sub
    Friend Sub New(ByVal lay As dcLayer)
        mLayer = lay
    End Sub

    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim el As New dcGuideline(lay)
        ' dcPointF is a structure, so each assignment copies the point, color and label fields
        ' into the new element.
        For i = 0 To mPoint.Length - 1
            el.mPoint(i) = mPoint(i)
        Next
        el.Locked = Locked
        el.IsAdded = IsAdded
        Return el
    End Function
    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function
    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function

    Public ReadOnly Property PointType(index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property
    Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As RenteZa.ContainsResult Implements IdcElement.Contains
        ' Result starts False, so the line test below always runs; Index1 and Index2 stay -1
        ' because a hit selects the whole guideline.
        Dim res As New ContainsResult
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False

        If Not res.Result Then
            Dim mLine As New Line(Point(0), Point(1))
            Dim dist As Single = mLine.GetDistance(p)
            ' The hit test uses half the distance, so a hit needs dist < 2·sqrt(PowTollerance).
            ' For example, PowTollerance 25 accepts dist < 10. The reported Distance is (2·dist)²,
            ' so dist 3 gives 36.
            If Math.Pow(dist / 2, 2) < cc.PowTollerance Then
                res.sType = ContainsResult.SelType.All
                res.Index1 = -1
                res.Index2 = -1
                res.Distance = Math.Pow(dist * 2, 2)
                res.Result = True
            End If
        End If

        Return res
    End Function

    Public ReadOnly Property Layer As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property
    Public Function Mirror(ByVal p1 As PointF, p2 As PointF) As Boolean Implements IdcElement.Mirror
        Dim pt As PointF
        Dim mLine As New Line(p1, p2)
        Dim tmpLineX As New Line(0, 0, 100, 0)
        Dim tmpLineY As New Line(0, 0, 0, 100)
        Dim tmpCtr As PointF
        ' Finds a point on the mirror line: where it meets the x axis (Y left at 0), or failing
        ' that where it meets the y axis (X left at 0).
        If mLine.Intersect(tmpLineX, pt) Then
            tmpCtr.X = pt.X
        ElseIf mLine.Intersect(tmpLineY, pt) Then
            tmpCtr.Y = pt.Y
        End If
        ' Very large intersection coordinates are treated as no usable crossing, and the origin is
        ' used instead.
        If tmpCtr.X > 100000000 Then
            tmpCtr.X = 0
        End If
        If tmpCtr.Y > 100000000 Then
            tmpCtr.Y = 0
        End If
        Dim mtr As New Drawing2D.Matrix
        ' The segment angle is in radians, while Matrix.Rotate takes degrees, hence the ·180/π
        ' conversion.
        Dim rfl As Single = GetAngleOfSegment(p1, p2)
        mtr.Rotate(-rfl / Math.PI * 180)
        Dim mtr1 As New Drawing2D.Matrix
        mtr1.Rotate(rfl / Math.PI * 180)
        Dim ptms(0) As PointF
        Dim tmp(mPoint.Length - 1) As dcPointF
        ' For each endpoint, the code shifts it so the mirror line passes through the origin, then
        ' rotates the mirror line onto the x axis. It then negates Y, rotates back, and shifts
        ' back. The result is stored in reverse order, so the endpoints swap indices.
        For i = 0 To mPoint.Length - 1
            pt = mPoint(i).Point
            pt.X = pt.X - tmpCtr.X
            pt.Y = pt.Y - tmpCtr.Y
            ptms(0) = pt
            mtr.TransformPoints(ptms)
            ptms(0).Y = -ptms(0).Y
            mtr1.TransformPoints(ptms)
            pt = ptms(0)
            pt.X = pt.X + tmpCtr.X
            pt.Y = pt.Y + tmpCtr.Y
            mPoint(i).Point = pt
            tmp(mPoint.Length - 1 - i) = mPoint(i)
        Next
        mtr.Dispose()
        mtr1.Dispose()
        mPoint = tmp
        Return True
    End Function
    Public Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean Implements IdcElement.Move

        ' An "all" move translates both endpoints by offset, snapped to the grid; the drag-point
        ' branches below apply only to index 0 or 1.
        If mc.isAll Then
            For i = 0 To mPoint.Length - 1
                mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
            Next
        ElseIf mc.Index1 = 0 Then
            ' Once placed, a dragged endpoint is projected back onto the current line, so the
            ' guideline keeps its direction. The move is refused if it would bring the endpoint
            ' within 1 unit (squared distance 1) of the other one.
            If IsAdded Then
                Dim moved As New Line(mPoint(0).Point, mPoint(1).Point)
                Dim pt As PointF = moved.GetProjection(mc.RoundPoint(mPoint(mc.Index1).Point, offset))
                If GetPointsDistancePow(pt, mPoint(1).Point) > 1 Then
                    mPoint(mc.Index1).Point = pt
                End If
            Else
                ' While the guideline is still being drawn, dragging endpoint 0 carries the whole
                ' line along.
                For i = 0 To mPoint.Length - 1
                    mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
                Next
            End If
        ElseIf mc.Index1 = 1 Then
            If IsAdded Then
                Dim moved As New Line(mPoint(0).Point, mPoint(1).Point)
                Dim pt As PointF = moved.GetProjection(mc.RoundPoint(mPoint(mc.Index1).Point, offset))
                If GetPointsDistancePow(pt, mPoint(0).Point) > 1 Then
                    mPoint(mc.Index1).Point = pt
                End If
            Else
                ' While drawing, endpoint 1 follows the offset freely, which sets the line's
                ' direction.
                mPoint(mc.Index1).Point = mc.RoundPoint(mPoint(mc.Index1).Point, offset)
            End If

        End If
        Return True
    End Function
    Public ReadOnly Property Point(ByVal index As Integer) As PointF Implements IdcElement.Point
        Get
            Return mPoint(index).Point
        End Get
    End Property
    Public ReadOnly Property PointsCount As Integer Implements IdcElement.PointsCount
        Get
            Return mPoint.Length
        End Get
    End Property
    Public Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim mtr As New Drawing2D.Matrix
        ' Rotates both endpoints about refpoint; as in Mirror, the angle arrives in radians and is
        ' converted to degrees.
        mtr.RotateAt(angle / Math.PI * 180, refpoint)
        Dim ptms(0) As PointF
        For i = 0 To mPoint.Length - 1
            ptms(0) = mPoint(i).Point
            mtr.TransformPoints(ptms)
            mPoint(i).Point = ptms(0)
        Next
        mtr.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Shifts the guideline sideways so it passes through p, by projecting both endpoints onto a
    ''' parallel line through p. Points within 0.001 of the line leave it unchanged.
    ''' </summary>
    Public Function moveTo(ByVal p As PointF) As Boolean
        Dim base As New Line(mPoint(0).Point, mPoint(1).Point)
        If base.GetDistance(p) > 0.001 Then
            base = base.CreaParallela(p)

            mPoint(0).Point = base.GetProjection(mPoint(0).Point)
            mPoint(1).Point = base.GetProjection(mPoint(1).Point)
        End If
        Return True
    End Function
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint
        ' Out-of-range indices change nothing and return False; otherwise the point is snapped to
        ' the context's grid.
        If mc.Index >= 0 AndAlso mc.Index < mPoint.Length Then
            mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        End If
        Return False
    End Function
    Public Property Hilight As RenteZa.SelectionContext Implements IdcElement.Hilight
    Public Property Selected As RenteZa.SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(value As SelectionContext)
            mSelected = value
        End Set
    End Property

    Private mSelected As RenteZa.SelectionContext
    ''' <summary>
    ''' Color and label are stored per endpoint; an index other than 0 or 1 throws like any array
    ''' access.
    ''' </summary>
    Public Property BrColor(index As Integer) As Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(value As Color)
            mPoint(index).BrColor = value
        End Set
    End Property
    Public Property BrColorLabel(index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(value As String)
            mPoint(index).BrColorLabel = value
        End Set
    End Property
    Public Function GetBounds() As RectangleF Implements IdcElement.GetBounds
        ' The box spans both endpoints, so a horizontal or vertical guideline gives zero height or
        ' width.
        Dim r As New RectangleF
        If mPoint.Length > 0 Then
            Dim pt1, pt2 As PointF
            pt1.X = Math.Min(mPoint(0).Point.X, mPoint(1).Point.X)
            pt1.Y = Math.Min(mPoint(0).Point.Y, mPoint(1).Point.Y)
            pt2.X = Math.Max(mPoint(0).Point.X, mPoint(1).Point.X)
            pt2.Y = Math.Max(mPoint(0).Point.Y, mPoint(1).Point.Y)
            r.Location = pt1
            r.Width = pt2.X - pt1.X
            r.Height = pt2.Y - pt1.Y
        End If
        Return r
    End Function
    Public Overrides Function ToString() As String
        Return "Linea Guida"
    End Function
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        ' A guideline has no center: hasCenter is always False, and the first point is returned
        ' only as a value to fill the result.
        hasCenter = False
        Return mPoint(0).Point
    End Function
    Public Function GetPointNear(ByVal p As System.Drawing.PointF) As System.Drawing.PointF Implements IdcElement.GetPointNear
        ' Snaps to endpoint 0, then endpoint 1, if p lies within 10 units (compared as squared
        ' distance 100); otherwise it returns p's projection onto the line. When both endpoints
        ' are within range, endpoint 0 wins.
        If GetPointsDistancePow(p, Point(0)) < 10 * 10 Then
            GetPointNear = Point(0)
        ElseIf GetPointsDistancePow(p, Point(1)) < 10 * 10 Then
            GetPointNear = Point(1)
        Else
            Dim ln As New Line(Point(0), Point(1))
            GetPointNear = ln.GetProjection(p)
        End If
    End Function

End Class

''' <summary>
''' Stores one point with its type, color and label; the text form is "type,x,y,argb,,,label".
''' </summary>
Public Structure dcPointF
    Public PointType As PointTypes
    Public Point As PointF
    Public BrColor As System.Drawing.Color
    Public BrColorLabel As String
    ''' <summary>
    ''' Numbers are written and parsed with en-US culture, so the decimal separator is always "."
    ''' whatever the system culture.
    ''' </summary>
    Private Shared sEnUs As New System.Globalization.CultureInfo("en-US")

    Public Sub move(ByVal dx As Single, ByVal dy As Single)
        Point.X += dx
        Point.Y += dy
    End Sub

    Public Sub New(ByVal x As Single, ByVal y As Single)
        Point.X = x
        Point.Y = y
        PointType = PointTypes.Point
        BrColorLabel = String.Empty
        BrColor = Color.Black
    End Sub
    Public Sub New(ByVal x As Single, ByVal y As Single, ByVal tp As PointTypes)
        Point.X = x
        Point.Y = y
        PointType = tp
        BrColorLabel = String.Empty
        BrColor = Color.Black
    End Sub
    ''' <summary>
    ''' Each field is parsed only if present, and failed parses leave the field at its default. With
    ''' fewer than seven fields the label stays Nothing; with fewer than four the color stays
    ''' Color.Empty rather than black.
    ''' </summary>
    Public Sub New(ByVal str As String)
        Dim ds As String() = str.Split(","c)
        If ds.Length >= 1 Then
            Integer.TryParse(ds(0), PointType)
        End If
        If ds.Length >= 2 Then
            Single.TryParse(ds(1), Globalization.NumberStyles.Any, sEnUs, Point.X)
        End If
        If ds.Length >= 3 Then
            Single.TryParse(ds(2), Globalization.NumberStyles.Any, sEnUs, Point.Y)
        End If
        Dim tmp As Integer
        If ds.Length >= 4 AndAlso Integer.TryParse(ds(3), tmp) Then
            BrColor = Color.FromArgb(tmp)
        End If
        If ds.Length >= 7 Then
            ' The label starts at field 6 and rejoins every later field, so commas inside it
            ' survive: "0,1,2,-16777216,,,a,b" gives label "a,b".
            BrColorLabel = String.Join(",", ds, 6, ds.Length - 6)
        End If
    End Sub
    Public Overrides Function ToString() As String
        Dim Sb As New Text.StringBuilder
        Sb.Append(CInt(PointType))
        Sb.Append(","c)
        Sb.Append(Point.X.ToString(dcPolyline.POLY_FORMAT_HI, sEnUs))
        Sb.Append(","c)
        Sb.Append(Point.Y.ToString(dcPolyline.POLY_FORMAT_HI, sEnUs))
        Sb.Append(","c)
        ' Three separators follow the color, leaving fields 4 and 5 empty, so the label lands at
        ' field 6 where the parser expects it.
        Sb.Append(BrColor.ToArgb())
        Sb.Append(","c)
        Sb.Append(","c)
        Sb.Append(","c)
        Sb.Append(BrColorLabel)
        Return Sb.ToString
    End Function

End Structure

Public Structure ContainsResult
    Public Index1 As Integer
    Public Index2 As Integer
    Public Distance As Single
    Public Result As Boolean
    Public sType As SelType
    Public isBorder As Boolean
    Public Function isAll() As Boolean
        Return sType = SelType.All
    End Function
    Public Enum SelType
        Point = 0
        Line = 1
        All = 2
        Origin = 4
    End Enum
End Structure

''' <summary>
''' The constructor chosen sets the move kind: one index means Point, two mean Line, none means All,
''' with unused indices set to -1.
''' </summary>
Public Structure MoveContext
    Public Index1 As Integer
    Public Index2 As Integer
    Public moveType As ContainsResult.SelType
    Public Round As Integer
    Public raccord As RaccordTypes

    Public Function isAll() As Boolean
        Return moveType = ContainsResult.SelType.All
    End Function
    Public Enum RaccordTypes
        none
        enabled
    End Enum
    Public Sub New(ByVal idx As Integer, ByVal round As Integer, ByVal rac As RaccordTypes)
        Me.Index1 = idx
        Me.Round = round
        moveType = ContainsResult.SelType.Point
        Index2 = -1
        raccord = rac
    End Sub
    Public Sub New(ByVal idx1 As Integer, ByVal idx2 As Integer, ByVal round As Integer, ByVal rac As RaccordTypes)
        Me.Index1 = idx1
        Me.Round = round
        moveType = ContainsResult.SelType.Line
        Me.Index2 = idx2
        raccord = rac
    End Sub
    Public Sub New(ByVal round As Integer, ByVal rac As RaccordTypes)
        Index1 = -1
        raccord = rac
        Me.Round = round
        moveType = ContainsResult.SelType.All
        Index2 = -1
    End Sub
    ''' <summary>
    ''' Adds diff, then snaps to a 1/Round grid when Round &gt; 0. For example, Round 10 turns x =
    ''' 1.234 into 1.2. CInt rounds halves to the nearest even integer.
    ''' </summary>
    Public Function RoundPoint(ByVal p As PointF, ByVal diff As PointF) As PointF
        p.X += diff.X
        p.Y += diff.Y
        If Round > 0 Then
            p.X = CInt(p.X * Round) / Round
            p.Y = CInt(p.Y * Round) / Round
            Return p
        End If
        Return p
    End Function
End Structure

Public Structure SetPointContext

    Public Index As Integer

    Public Round As Integer
    Public Sub New(ByVal idx As Integer, ByVal round As Integer)
        Me.Index = idx
        Me.Round = round
    End Sub

    ''' <summary>
    ''' Same grid snap as MoveContext.RoundPoint but without an offset; Round 0 or below returns p
    ''' unchanged.
    ''' </summary>
    Public Function RoundPoint(ByVal p As PointF) As PointF
        If Round > 0 Then
            p.X = CInt(p.X * Round) / Round
            p.Y = CInt(p.Y * Round) / Round
            Return p
        End If
        Return p
    End Function
End Structure

Public Structure SelectionContext
    Public Index1 As Integer
    Public Index2 As Integer
    Public sType As ContainsResult.SelType
    Public ReadOnly Property all As Boolean
        Get
            Return sType = ContainsResult.SelType.All
        End Get
    End Property
    ''' <summary>
    ''' The parameter only sets Enabled; sType is always All, and both indices are -1.
    ''' </summary>
    Public Sub New(ByVal all As Boolean)
        sType = ContainsResult.SelType.All
        Index1 = -1
        Index2 = -1
        Enabled = all
    End Sub
    Public Enabled As Boolean
    Public isBorder As Boolean
    ''' <summary>
    ''' A default instance: sType is Point (0), the indices are 0 and Enabled is False.
    ''' </summary>
    Public Shared Empty As SelectionContext
    Public Function isAll() As Boolean
        Return sType = ContainsResult.SelType.All
    End Function
End Structure

' Defines two dimension elements for a drawing document and a string editor for the property grid.
' dcLinearDimension keeps three handle points: two measured ends and an offset point, from which
' QuartoPunto and QuintoPunto derive the ends of the drawn dimension line. dcReferenceDimension
' keeps two points, a text and a radius flag. Both answer hit tests through Contains by reporting
' a handle index or a whole-element hit, which match the index and isAll fields that Move acts on;
' Mirror and Rotate rewrite the stored points in place. Persistence goes either through
' dcSerializer keys or through a flat separator-joined string that only the matching
' DeserializeFromString reads back.
Imports System.ComponentModel

''' <summary>
''' Points 0 and 1 are the measured ends and point 2 sets how far the drawn line sits from them.
''' mPoint always has three elements, because every constructor ReDims it to three and Deserialize
''' rejects any other count, and many members index 0 to 2 directly.
''' </summary>
Public Class dcLinearDimension
    Implements IdcElement

    Protected mPoint() As dcPointF ' dcPointF
    Private mLayer As dcLayer
    Public Property IsAdded As Boolean Implements IdcElement.IsAdded
    Public Property Locked As Boolean Implements IdcElement.Locked
    Private mHilight As SelectionContext
    Private mSelected As SelectionContext
    ''' <summary>
    ''' A fixed en-US culture makes the string form always use '.' as the decimal separator,
    ''' whatever the machine locale, so text written on one system parses the same on another.
    ''' </summary>
    Protected Shared sEnUs As New System.Globalization.CultureInfo("en-Us")

    ''' <summary>
    ''' Every handle, including the offset point, is offered as a snap target.
    ''' </summary>
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function

#Region "Serialize"
    ''' <summary>
    ''' Exactly three points must be stored under "PTS". A missing key or any other count is logged
    ''' with the type name and returns False, leaving the element unchanged. On success the element
    ''' counts as already added, so SetPoint stops dragging point 2 along, and "LCK" falls back to
    ''' the current Locked value when absent.
    ''' </summary>
    Public Overridable Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim pts() As dcPointF = ser.readPoints("PTS")
        If pts Is Nothing OrElse pts.Length <> 3 Then
            ser.log(Me.GetType.Name, "PTS<>3")
            Return False
        End If
        Me.mPoint = pts
        Me.IsAdded = True
        Locked = ser.readBool("LCK", Me.Locked)
        Return True
    End Function
    ''' <summary>
    ''' Writes the points and the lock flag into a child of parent under the same keys that
    ''' Deserialize reads, and returns that child.
    ''' </summary>
    Public Overridable Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.Create(parent)
        ser.write("PTS", mPoint)
        ser.write("LCK", Locked)
        Return ser
    End Function
    ''' <summary>
    ''' Output is x0 sep y0 sep x1 sep y1 sep x2 sep y2 with two decimals and no trailing separator.
    ''' For example, (1.5,2), (10,2), (5,7.25) with ";" gives "1.50;2.00;10.00;2.00;5.00;7.25".
    ''' Rounding to hundredths means a round trip can move a point by up to 0.005.
    ''' </summary>
    Public Function SerializeToString(ByVal sep As String) As String
        Dim bui As New System.Text.StringBuilder()
        Dim i As Integer = 0
        Dim p As PointF
        For i = 0 To mPoint.Length - 1
            p = mPoint(i).Point
            bui.Append(p.X.ToString("0.00", sEnUs))
            bui.Append(sep)
            bui.Append(p.Y.ToString("0.00", sEnUs))
            If i < mPoint.Length - 1 Then bui.Append(sep)
        Next
        Return bui.ToString()
    End Function
    Public Shared Function DeserializeFromString(ByVal lay As dcLayer, _
                                                        ByVal str As String, ByVal sep As String) _
                                                        As dcLinearDimension


        Dim arr() As String = str.Split(sep)
        ' At least six fields are needed, read as x/y pairs in SerializeToString order. Extra
        ' fields are ignored, and fewer fields return Nothing.
        If arr.Length >= 6 Then
            Dim p0, p1, p2 As New PointF
            ' A field that fails to parse leaves its coordinate at 0 instead of rejecting the
            ' string.
            Single.TryParse(arr(0), Globalization.NumberStyles.Any, sEnUs, p0.X)
            Single.TryParse(arr(1), Globalization.NumberStyles.Any, sEnUs, p0.Y)
            Single.TryParse(arr(2), Globalization.NumberStyles.Any, sEnUs, p1.X)
            Single.TryParse(arr(3), Globalization.NumberStyles.Any, sEnUs, p1.Y)
            Single.TryParse(arr(4), Globalization.NumberStyles.Any, sEnUs, p2.X)
            Single.TryParse(arr(5), Globalization.NumberStyles.Any, sEnUs, p2.Y)
            ' The new element starts with IsAdded and Locked False, because the lock state is not
            ' part of the string form.
            Return New dcLinearDimension(p0, p1, p2, lay)
        Else
            Return Nothing
        End If
    End Function


#End Region


    ''' <summary>
    ''' Only the layer reference changes; the points stay as they are.
    ''' </summary>
    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function
    ''' <summary>
    ''' The offset point starts on p1, so the dimension has no offset until point 2 is moved or
    ''' SnapPointOnMove recentres it.
    ''' </summary>
    Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal lay As dcLayer)
        ReDim mPoint(2)
        IsAdded = False
        Locked = False
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p2
        mPoint(2).Point = p1
    End Sub
    Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal lay As dcLayer)
        ReDim mPoint(2)
        IsAdded = False
        Locked = False
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p2
        mPoint(2).Point = p3
    End Sub

    ''' <summary>
    ''' Each handle carries its own type. An index outside 0 to 2 throws IndexOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property [PointType](ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    ''' <summary>
    ''' Returns the nearest handle by squared distance. The -1 in dist means no candidate yet, and
    ''' on a tie the lower index wins. p itself comes back only when there are no points.
    ''' </summary>
    Public Function GetPointNear(ByVal p As System.Drawing.PointF) As System.Drawing.PointF Implements IdcElement.GetPointNear
        Dim dist As Single = -1
        Dim dt As Single
        Dim bp As PointF = p
        For i As Integer = 0 To mPoint.Length - 1
            dt = Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            If dist < 0 OrElse dist > dt Then
                dist = dt
                bp = mPoint(i).Point
            End If
        Next
        Return bp
    End Function

    ''' <summary>
    ''' Reflects across the line p1-p2. A reference point on the mirror line is chosen: its crossing
    ''' with the X axis, or with the Y axis if Intersect reports none. The points are shifted so
    ''' that reference is the origin, rotated so the mirror line lies horizontal, Y is negated, and
    ''' then they are rotated and shifted back. Example: the mirror line (0,5)-(10,5) crosses the Y
    ''' axis at (0,5) and has angle 0, so (3,8) becomes (3,3), then (3,-3), then (3,2).
    ''' </summary>
    Public Function Mirror(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) As Boolean Implements IdcElement.Mirror
        Dim cross As System.Drawing.PointF
        Dim l As New Line(p1, p2)
        Dim lx As New Line(0, 0, 100, 0)
        Dim ly As New Line(0, 0, 0, 100)
        Dim refpt As PointF
        If l.Intersect(lx, cross) Then
            refpt.X = cross.X
        ElseIf l.Intersect(ly, cross) Then
            refpt.Y = cross.Y
        End If
        ' A crossing this far out comes from a nearly parallel line; resetting it to 0 keeps the
        ' shift within Single precision.
        If refpt.X > 100000000.0F Then refpt.X = 0.0F
        If refpt.Y > 100000000.0F Then refpt.Y = 0.0F
        Dim mrx As New System.Drawing.Drawing2D.Matrix
        ' GetAngleOfSegment gives radians while Matrix.Rotate takes degrees, hence the /π*180. mrx
        ' removes the line's angle and mr2 restores it.
        Dim angle As Single = Geometry.GetAngleOfSegment(p1, p2)
        mrx.Rotate(-angle / Math.PI * 180)
        Dim mr2 As New System.Drawing.Drawing2D.Matrix
        mr2.Rotate(angle / Math.PI * 180)

        ' TransformPoints works on arrays, so each point passes through this one-slot array.
        Dim use() As PointF = {New PointF}
        Dim arr(mPoint.Length - 1) As dcPointF
        For i As Integer = 0 To mPoint.Length - 1
            Dim p As PointF = mPoint(i).Point
            p.X = p.X - refpt.X
            p.Y = p.Y - refpt.Y
            use(0) = p
            mrx.TransformPoints(use)
            ' Negating Y in the rotated frame is the reflection itself, across the now-horizontal
            ' mirror line through the origin.
            use(0).Y = -use(0).Y
            mr2.TransformPoints(use)
            p = use(0)
            p.X = p.X + refpt.X
            p.Y = p.Y + refpt.Y
            mPoint(i).Point = p
            arr(i) = mPoint(i)
        Next
        ' Each Matrix wraps a GDI+ object, so both are disposed as soon as the loop ends.
        mr2.Dispose()
        mrx.Dispose()
        mPoint = arr
        Return True
    End Function

    ''' <summary>
    ''' A linear dimension has no center. hasCenter is False, point 0 is only a placeholder, and the
    ''' indices are ignored.
    ''' </summary>
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        hasCenter = False
        Return mPoint(0).Point
    End Function

    ''' <summary>
    ''' Creates three empty slots for Copy to fill; the points stay at their default values until
    ''' written.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        ReDim mPoint(2)
        IsAdded = False
        Locked = False
        mLayer = lay
    End Sub
    ''' <summary>
    ''' Copies the three points, Locked and IsAdded into a new element on lay. doc is not used, and
    ''' Hilight and Selected are not copied.
    ''' </summary>
    Public Overridable Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim el As New dcLinearDimension(lay)
        For i As Integer = 0 To mPoint.Length - 1
            el.mPoint(i) = mPoint(i)
        Next
        el.Locked = Me.Locked
        el.IsAdded = Me.IsAdded
        Return el
    End Function
    ''' <summary>
    ''' Returns a fixed display label, independent of the geometry.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Quota libera"
    End Function

    ''' <summary>
    ''' Builds the line through points 0 and 1 and a parallel to it at point 2's distance via
    ''' CreaParallelaDistante, then projects point 0 onto that parallel. With 0=(0,0), 1=(10,0) and
    ''' 2=(4,6) this gives (0,6), and QuintoPunto gives (10,6). Both are recomputed on every read.
    ''' </summary>
    Public Overridable ReadOnly Property QuartoPunto() As PointF
        Get
            Dim l As New Line(mPoint(0).Point, mPoint(1).Point)
            Dim dist As Single = l.GetDistance(mPoint(2).Point)
            l = l.CreaParallelaDistante(dist, mPoint(2).Point, True)
            Return l.GetProjection(mPoint(0).Point)
        End Get
    End Property

    Public Overridable ReadOnly Property QuintoPunto() As PointF
        Get
            Dim l As New Line(mPoint(0).Point, mPoint(1).Point)
            Dim dist As Single = l.GetDistance(mPoint(2).Point)
            l = l.CreaParallelaDistante(dist, mPoint(2).Point, True)
            Return l.GetProjection(mPoint(1).Point)
        End Get
    End Property

#Region "IDrawableElements"

    ''' <summary>
    ''' Hit testing has two stages. First each handle is checked by squared distance against
    ''' PowTollerance, which is therefore a squared tolerance, and the nearest one within it wins.
    ''' Only if no handle is hit does the drawn line between QuintoPunto and QuartoPunto get tested.
    ''' </summary>
    Public Function Contains(ByVal p As System.Drawing.PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim res As New ContainsResult
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False
        For i As Integer = 0 To mPoint.Length - 1
            Dim d As Single = CSng(Math.Pow(p.X - mPoint(i).Point.X, 2) + Math.Pow(p.Y - mPoint(i).Point.Y, 2))
            ' The comparison is strict, so a later handle at an equal distance does not replace an
            ' earlier one.
            If d < cc.PowTollerance Then
                res.Result = True
                If res.Index1 < 0 Then
                    res.Index1 = i : res.Distance = d
                Else
                    If res.Distance > d Then
                        res.Distance = d
                        res.Index1 = i
                    End If
                End If
            End If
        Next
        If Not res.Result Then
            Dim l As New Line(QuintoPunto, QuartoPunto)
            Dim d As Single = l.GetDistance(p)
            ' (d/2)² < tol means d < 2·√tol, so a tolerance of 16 (4 units) accepts clicks up to 8
            ' units from the line. SegmentContains with a √tol margin additionally limits the hit
            ' to the segment.
            If Math.Pow(d / 2.0F, 2) < cc.PowTollerance _
                AndAlso Geometry.SegmentContains(QuintoPunto, QuartoPunto, p, Math.Sqrt(cc.PowTollerance)) Then
                res.sType = ContainsResult.SelType.Point
                ' A line hit is reported as handle 2, so dragging the line moves only the offset
                ' point. The distance is stored as (2d)², which is larger than the value a handle
                ' hit at the same spot would report.
                res.Index1 = 2 : res.Index2 = -1 : res.Distance = CSng(Math.Pow(d * 2.0F, 2))
                res.Result = True
            End If
        End If
        Return res
    End Function

    Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property

    Public Function Move(ByVal mc As MoveContext, ByVal offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move
        ' With isAll, every point shifts by offset through mc.RoundPoint. Otherwise only Index1
        ' and Index2 move, and only when they are in range; -1 or out-of-range indices are skipped
        ' silently. The result is always True.
        If mc.isAll Then
            For i As Integer = 0 To mPoint.Length - 1
                Me.mPoint(i).Point = mc.RoundPoint(Me.mPoint(i).Point, offset)
            Next
        Else
            If mc.Index1 >= 0 AndAlso mc.Index1 < mPoint.Length Then
                Me.mPoint(mc.Index1).Point = mc.RoundPoint(Me.mPoint(mc.Index1).Point, offset)
            End If
            If mc.Index2 >= 0 AndAlso mc.Index2 < mPoint.Length Then
                Me.mPoint(mc.Index2).Point = mc.RoundPoint(Me.mPoint(mc.Index2).Point, offset)
            End If
        End If
        Return True
    End Function

    Public Overridable Function SnapPointOnMove(ByVal chk As CheckContext, ByVal po As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
        If Geometry.GetPointsDistancePow(Me.mPoint(2).Point, Me.mPoint(1).Point) > 1 Then
            Dim p As PointF = Me.mPoint(2).Point
            Dim line As New Line(Me.mPoint(0).Point, Me.mPoint(1).Point)
            Dim p2 As Line = line.CreaParallelaDistante(line.GetDistance(p), p, True)
            Dim proj As PointF = p2.GetProjection(Geometry.GetPointsCenter(Me.mPoint(0).Point, Me.mPoint(1).Point))
            Me.mPoint(2).Point = proj
        Else
            Me.mPoint(2).Point = Geometry.GetPointsCenter(Me.mPoint(0).Point, Me.mPoint(1).Point)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The index must be 0 to 2; any other value throws.
    ''' </summary>
    Public ReadOnly Property Point(ByVal index As Integer) As System.Drawing.PointF Implements IdcElement.Point
        Get
            Return mPoint(index).Point
        End Get
    End Property

    Public ReadOnly Property PointsCount() As Integer Implements IdcElement.PointsCount
        Get
            Return mPoint.Length
        End Get
    End Property

    ''' <summary>
    ''' Rotates every point about refpoint. The angle arrives in radians and RotateAt takes degrees.
    ''' </summary>
    Public Function Rotate(ByVal refpoint As System.Drawing.PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim mrx As New System.Drawing.Drawing2D.Matrix
        mrx.RotateAt(angle / Math.PI * 180, refpoint)
        Dim use(0) As PointF
        For i As Integer = 0 To mPoint.Length - 1
            use(0) = Me.mPoint(i).Point
            mrx.TransformPoints(use)
            Me.mPoint(i).Point = use(0)
        Next
        mrx.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Writes the rounded point at mc.Index. While the element is not yet added, setting point 0 or
    ''' 1 also puts point 2 on point 1, so the offset stays zero during placement. A negative index
    ''' returns False.
    ''' </summary>
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SetPoint
        If mc.Index >= 0 AndAlso mc.Index <= mPoint.Length Then
            Me.mPoint(mc.Index).Point = mc.RoundPoint(p)
            If Not Me.IsAdded AndAlso mc.Index < 2 Then
                Dim line As New Line(Me.mPoint(0).Point, Me.mPoint(1).Point)
                Me.mPoint(2).Point = Me.mPoint(1).Point
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stores whatever highlight state the caller sets; nothing here reads it.
    ''' </summary>
    Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
        Get
            Return mHilight
        End Get
        Set(ByVal value As SelectionContext)
            mHilight = value
        End Set
    End Property

    Public Property Selected() As SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(ByVal value As SelectionContext)
            mSelected = value
        End Set
    End Property


    ''' <summary>
    ''' Colour and label live inside each handle's dcPointF, indexed without a bounds check.
    ''' </summary>
    Public Property [BrColor](ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mPoint(index).BrColor = value
        End Set
    End Property

    Public Property [BrColorLabel](ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(ByVal value As String)
            mPoint(index).BrColorLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Builds an axis-aligned box over the stored handles only, so QuartoPunto and QuintoPunto are
    ''' not included. For example, (0,0), (10,0), (4,6) gives origin (0,0), width 10 and height 6.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
        Dim rx As New RectangleF
        If mPoint.Length > 0 Then
            Dim p1, p2 As New PointF
            p1.X = mPoint(0).Point.X
            p1.Y = mPoint(0).Point.Y
            p2.X = mPoint(0).Point.X
            p2.Y = mPoint(0).Point.Y
            For i As Integer = 1 To mPoint.Length - 1
                p1.X = Math.Min(mPoint(i).Point.X, p1.X)
                p1.Y = Math.Min(mPoint(i).Point.Y, p1.Y)
                p2.X = Math.Max(mPoint(i).Point.X, p2.X)
                p2.Y = Math.Max(mPoint(i).Point.Y, p2.Y)
            Next
            rx.Location = p1
            rx.Width = p2.X - p1.X
            rx.Height = p2.Y - p1.Y
        End If
        Return rx
    End Function


#End Region
End Class


''' <summary>
''' mPoint always holds two points, because both constructors ReDim it to two and Deserialize
''' rejects any other count.
''' </summary>
Public Class dcReferenceDimension
    Implements IdcElement


    Public Property IsAdded As Boolean Implements IdcElement.IsAdded
    Public Property Locked As Boolean Implements IdcElement.Locked
    ''' <summary>
    ''' Persisted under "RAD" and copied by Copy; no geometry here reads it.
    ''' </summary>
    Public Property IsARadius As Boolean
    Private mPoint() As dcPointF ' dcPointF
    Private mLayer As dcLayer
    ''' <summary>
    ''' Shown in the property grid. In the string form any separator characters are removed from it.
    ''' </summary>
    <Browsable(True)> _
    Public Property Text As String
    Private mHilight As SelectionContext
    Private mSelected As SelectionContext
    ''' <summary>
    ''' The same fixed en-US culture as the linear dimension, so the string form always uses '.'
    ''' decimals.
    ''' </summary>
    Private Shared sEnUs As New System.Globalization.CultureInfo("en-Us")


    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function

    ''' <summary>
    ''' Starts not added, not locked and not a radius.
    ''' </summary>
    Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal Text As String, ByVal lay As dcLayer)
        Me.IsAdded = False
        Me.Locked = False
        Me.IsARadius = False
        ReDim mPoint(1)
        Me.Text = String.Empty
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p2
        Me.Text = Text
    End Sub
#Region "Serialize"
    ''' <summary>
    ''' Exactly two points are required under "PTS", otherwise the count is logged and False is
    ''' returned. "LCK", "TXT" and "RAD" each fall back to the current value when absent.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim pts() As dcPointF = ser.readPoints("PTS")
        If pts Is Nothing OrElse pts.Length <> 2 Then
            ser.log(Me.GetType.Name, "PTS<>2")
            Return False
        End If
        Me.mPoint = pts
        Me.IsAdded = True
        Locked = ser.readBool("LCK", Me.Locked)
        Me.Text = ser.readString("TXT", Me.Text)
        Me.IsARadius = ser.readBool("RAD", Me.IsARadius)
        Return True
    End Function
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.Create(parent)
        ser.write("PTS", mPoint)
        ser.write("LCK", Locked)
        ser.write("TXT", Me.Text)
        ser.write("RAD", Me.IsARadius)
        Return ser
    End Function
    ''' <summary>
    ''' Each coordinate is followed by sep, and the text comes last with every sep removed, so it
    ''' stays a single field. (0,0), (10,0), "R5" with ";" gives "0.00;0.00;10.00;0.00;R5". An empty
    ''' text still yields five fields thanks to the trailing separator.
    ''' </summary>
    Public Function SerializeToString(ByVal sep As String) As String
        Dim bui As New System.Text.StringBuilder()
        Dim i As Integer = 0
        Dim p As PointF
        For i = 0 To mPoint.Length - 1
            p = mPoint(i).Point
            bui.Append(p.X.ToString("0.00", sEnUs))
            bui.Append(sep)
            bui.Append(p.Y.ToString("0.00", sEnUs))
            bui.Append(sep)
        Next
        bui.Append(Me.Text.Replace(sep, ""))
        Return bui.ToString()
    End Function
    Public Shared Function DeserializeFromString(ByVal lay As dcLayer, _
                                                        ByVal str As String, ByVal sep As String) _
                                                        As dcReferenceDimension


        Dim arr() As String = str.Split(sep)
        ' Five fields are needed, and arr(4) becomes the text. Fields beyond the fifth are
        ' ignored, and a coordinate that fails to parse becomes 0.
        If arr.Length >= 5 Then
            Dim p0, p1 As New PointF
            Single.TryParse(arr(0), Globalization.NumberStyles.Any, sEnUs, p0.X)
            Single.TryParse(arr(1), Globalization.NumberStyles.Any, sEnUs, p0.Y)
            Single.TryParse(arr(2), Globalization.NumberStyles.Any, sEnUs, p1.X)
            Single.TryParse(arr(3), Globalization.NumberStyles.Any, sEnUs, p1.Y)
            Return New dcReferenceDimension(p0, p1, arr(4), lay)
        Else
            Return Nothing
        End If
    End Function
#End Region
    ''' <summary>
    ''' Does no snapping and leaves the points unchanged.
    ''' </summary>
    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function
    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function
    Public Function GetPointNear(ByVal p As System.Drawing.PointF) As System.Drawing.PointF Implements IdcElement.GetPointNear
        Dim dist As Single = -1
        Dim dt As Single
        Dim bp As PointF = p
        For i As Integer = 0 To mPoint.Length - 1
            dt = Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            If dist < 0 OrElse dist > dt Then
                dist = dt
                bp = mPoint(i).Point
            End If
        Next
        Return bp
    End Function
    ''' <summary>
    ''' Same reflection as in dcLinearDimension: shift to a reference point on the mirror line,
    ''' rotate the line horizontal, negate Y, rotate back and shift back.
    ''' </summary>
    Public Function Mirror(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) As Boolean Implements IdcElement.Mirror
        Dim cross As System.Drawing.PointF
        Dim l As New Line(p1, p2)
        Dim lx As New Line(0, 0, 100, 0)
        Dim ly As New Line(0, 0, 0, 100)
        Dim refpt As PointF
        If l.Intersect(lx, cross) Then
            refpt.X = cross.X
        ElseIf l.Intersect(ly, cross) Then
            refpt.Y = cross.Y
        End If
        If refpt.X > 100000000.0F Then refpt.X = 0.0F
        If refpt.Y > 100000000.0F Then refpt.Y = 0.0F
        Dim mrx As New System.Drawing.Drawing2D.Matrix
        Dim angle As Single = Geometry.GetAngleOfSegment(p1, p2)
        mrx.Rotate(-angle / Math.PI * 180)
        Dim mr2 As New System.Drawing.Drawing2D.Matrix
        mr2.Rotate(angle / Math.PI * 180)

        Dim use() As PointF = {New PointF}
        Dim arr(mPoint.Length - 1) As dcPointF
        For i As Integer = 0 To mPoint.Length - 1
            Dim p As PointF = mPoint(i).Point
            p.X = p.X - refpt.X
            p.Y = p.Y - refpt.Y
            use(0) = p
            mrx.TransformPoints(use)
            use(0).Y = -use(0).Y
            mr2.TransformPoints(use)
            p = use(0)
            p.X = p.X + refpt.X
            p.Y = p.Y + refpt.Y
            mPoint(i).Point = p
            arr(i) = mPoint(i)
        Next
        mr2.Dispose()
        mrx.Dispose()
        mPoint = arr
        Return True
    End Function
    ''' <summary>
    ''' The center is always the midpoint of the two points, whatever indices are passed.
    ''' </summary>
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        hasCenter = True
        Return Geometry.GetPointsCenter(mPoint(0).Point, mPoint(1).Point)
    End Function

    ''' <summary>
    ''' Creates two empty slots and empty text for Copy to fill.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        Me.IsAdded = False
        Me.Locked = False
        Me.IsARadius = False
        ReDim mPoint(1)
        Text = String.Empty
        mLayer = lay
    End Sub
    ''' <summary>
    ''' Copies the text, radius flag, points, lock and added state. doc is not used, and selection
    ''' state is not copied.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim el As New dcReferenceDimension(lay)
        el.Text = Me.Text
        el.IsARadius = Me.IsARadius
        For i As Integer = 0 To mPoint.Length - 1
            el.mPoint(i) = mPoint(i)
        Next
        el.Locked = Me.Locked
        el.IsAdded = Me.IsAdded
        Return el
    End Function
    Public Overrides Function ToString() As String
        Return "Quota riferimento"
    End Function
#Region "IDrawableElements"
    ''' <summary>
    ''' Handles are checked as in dcLinearDimension. The fallback tests the segment between the two
    ''' stored points with the same 2·√tol width and reports SelType.All with no indices, so a click
    ''' on the line selects the whole element instead of a handle.
    ''' </summary>
    Public Function Contains(ByVal p As System.Drawing.PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim res As New ContainsResult
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False
        For i As Integer = 0 To mPoint.Length - 1
            Dim d As Single = CSng(Math.Pow(p.X - mPoint(i).Point.X, 2) + Math.Pow(p.Y - mPoint(i).Point.Y, 2))
            If d < cc.PowTollerance Then
                res.Result = True
                If res.Index1 < 0 Then
                    res.Index1 = i : res.Distance = d
                Else
                    If res.Distance > d Then
                        res.Distance = d
                        res.Index1 = i
                    End If
                End If
            End If
        Next
        If Not res.Result Then
            Dim l As New Line(Me.Point(0), Me.Point(1))
            Dim d As Single = l.GetDistance(p)
            If Math.Pow(d / 2.0F, 2) < cc.PowTollerance _
                AndAlso Geometry.SegmentContains(Me.Point(0), Me.Point(1), p, Math.Sqrt(cc.PowTollerance)) Then
                res.sType = ContainsResult.SelType.All
                res.Index1 = -1 : res.Index2 = -1 : res.Distance = CSng(Math.Pow(d * 2.0F, 2))
                res.Result = True
            End If
        End If
        Return res
    End Function

    Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property

    Public Function Move(ByVal mc As MoveContext, ByVal offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move
        ' isAll shifts both points. Otherwise only in-range Index1 and Index2 move, each rounded
        ' by mc.RoundPoint.
        If mc.isAll Then
            For i As Integer = 0 To mPoint.Length - 1
                Me.mPoint(i).Point = mc.RoundPoint(Me.mPoint(i).Point, offset)
            Next
        Else
            If mc.Index1 >= 0 AndAlso mc.Index1 < mPoint.Length Then
                Me.mPoint(mc.Index1).Point = mc.RoundPoint(Me.mPoint(mc.Index1).Point, offset)
            End If
            If mc.Index2 >= 0 AndAlso mc.Index2 < mPoint.Length Then
                Me.mPoint(mc.Index2).Point = mc.RoundPoint(Me.mPoint(mc.Index2).Point, offset)
            End If
        End If
        Return True
    End Function

    Public ReadOnly Property Point(ByVal index As Integer) As System.Drawing.PointF Implements IdcElement.Point
        Get
            Return mPoint(index).Point
        End Get
    End Property

    Public ReadOnly Property PointsCount() As Integer Implements IdcElement.PointsCount
        Get
            Return mPoint.Length
        End Get
    End Property

    ''' <summary>
    ''' Rotates both points about refpoint, converting the angle from radians to degrees.
    ''' </summary>
    Public Function Rotate(ByVal refpoint As System.Drawing.PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim mrx As New System.Drawing.Drawing2D.Matrix
        mrx.RotateAt(angle / Math.PI * 180, refpoint)
        Dim use(0) As PointF
        For i As Integer = 0 To mPoint.Length - 1
            use(0) = Me.mPoint(i).Point
            mrx.TransformPoints(use)
            Me.mPoint(i).Point = use(0)
        Next
        mrx.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Only stores the rounded point; unlike the linear dimension, no other point follows.
    ''' </summary>
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SetPoint
        If mc.Index >= 0 AndAlso mc.Index <= mPoint.Length Then
            Me.mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        Else
            Return False
        End If
    End Function

    Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
        Get
            Return mHilight
        End Get
        Set(ByVal value As SelectionContext)
            mHilight = value
        End Set
    End Property

    Public Property Selected() As SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(ByVal value As SelectionContext)
            mSelected = value
        End Set
    End Property


    Public Property [BrColor](ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mPoint(index).BrColor = value
        End Set
    End Property

    Public Property [BrColorLabel](ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(ByVal value As String)
            mPoint(index).BrColorLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the axis-aligned box spanned by the two points.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
        Dim rx As New RectangleF
        If mPoint.Length > 0 Then
            Dim p1, p2 As New PointF
            p1.X = mPoint(0).Point.X
            p1.Y = mPoint(0).Point.Y
            p2.X = mPoint(0).Point.X
            p2.Y = mPoint(0).Point.Y
            For i As Integer = 1 To mPoint.Length - 1
                p1.X = Math.Min(mPoint(i).Point.X, p1.X)
                p1.Y = Math.Min(mPoint(i).Point.Y, p1.Y)
                p2.X = Math.Max(mPoint(i).Point.X, p2.X)
                p2.Y = Math.Max(mPoint(i).Point.Y, p2.Y)
            Next
            rx.Location = p1
            rx.Width = p2.X - p1.X
            rx.Height = p2.Y - p1.Y
        End If
        Return rx
    End Function


    Public ReadOnly Property [PointType](ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

#End Region
End Class

''' <summary>
''' Edits a property value as a string through a modal input box.
''' </summary>
Public Class dcExplorer
    Inherits System.Drawing.Design.UITypeEditor
    ''' <summary>
    ''' Modal style makes the property grid show an ellipsis button that calls EditValue.
    ''' </summary>
    Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return System.Drawing.Design.UITypeEditorEditStyle.Modal
    End Function
    Public Overloads Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        ' Editing proceeds only when the host offers IWindowsFormsEditorService; otherwise the
        ' value comes back untouched. The service itself is only checked for, never called.
        If TypeOf provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)) _
            Is System.Windows.Forms.Design.IWindowsFormsEditorService Then
            Dim s As String
            If value Is Nothing Then
                s = String.Empty
            Else
                s = value.ToString
            End If
            ' InputBox returns an empty string both on cancel and on empty input, so either keeps
            ' the old value, and this editor cannot set an empty string.
            s = InputBox("Imposta", DefaultResponse:=s)
            If s.Length > 0 Then
                value = s
                Return s
            End If
        End If
        Return value
    End Function


End Class

''' <summary>
''' A two-point drawing element that keeps its endpoints in an array of dcPointF and implements
''' IdcElement, so the editor can hit-test, snap, move, rotate, mirror, copy and serialize it. All
''' state that changes with editing lives in mPoint. Both constructors leave it with exactly two
''' entries, and a successful Deserialize does the same. Contains, GetPointNear and GetBounds read
''' that array, while Move, SetPoint, Rotate and Mirror rewrite it in place. Besides the
''' serializer-based Serialize and Deserialize pair, it has a plain text form through
''' SerializeToString and DeserializeFromString, which write and read four en-US numbers. GetCenter
''' reports that the element has no center.
''' </summary>
Public Class dcFreeDimension
    Implements IdcElement

    ''' <summary>
    ''' Endpoint storage, with index 0 and 1 as the two ends; each entry also carries the point type
    ''' and color data exposed by PointType, BrColor and BrColorLabel.
    ''' </summary>
    Private mPoint() As dcPointF
    Private mLayer As dcLayer

    ''' <summary>
    ''' Every endpoint counts as a snap point, whatever the index.
    ''' </summary>
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function

    ''' <summary>
    ''' A fixed en-US culture makes the text form use a dot as decimal separator regardless of the
    ''' machine's locale.
    ''' </summary>
    Private Shared sEnUs As New System.Globalization.CultureInfo("en-Us")

    Public Property IsAdded As Boolean = False Implements IdcElement.IsAdded

    Public Property Locked As Boolean = False Implements IdcElement.Locked

    ''' <summary>
    ''' Rejects the data unless exactly two points come back, logging the type name and leaving the
    ''' current points untouched. A successful load marks the element as added and reads the lock
    ''' flag, passing the current Locked value as the fallback.
    ''' </summary>
    Public Function Deserialize(ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim pTmp() As dcPointF
        pTmp = ser.readPoints("PTS")
        If pTmp Is Nothing OrElse pTmp.Length <> 2 Then
            ser.log(Me.GetType.Name, "PTS<>2")
            Return False
        End If
        mPoint = pTmp
        Me.IsAdded = True
        Me.Locked = ser.readBool("LCK", Me.Locked)
        Return True
    End Function

    ''' <summary>
    ''' Creates a child serializer under parent and writes the points and lock flag under the same
    ''' keys Deserialize reads.
    ''' </summary>
    Public Function Serialize(parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.create(parent)
        ser.write("PTS", mPoint)
        ser.write("LCK", Me.Locked)
        Return ser
    End Function

    ''' <summary>
    ''' Writes each point as X, sep, Y with two decimals in en-US format, with separators only
    ''' between values; points (1,2) and (3.456,4) with sep ";" give "1.00;2.00;3.46;4.00".
    ''' </summary>
    Public Function SerializeToString(sep As String) As String
        Dim s As New System.Text.StringBuilder()
        Dim i As Integer = 0
        Dim p As PointF
        For i = 0 To mPoint.Length - 1
            p = mPoint(i).Point
            s.Append(p.X.ToString("0.00", sEnUs))
            s.Append(sep)
            s.Append(p.Y.ToString("0.00", sEnUs))
            If i < mPoint.Length - 1 Then
                s.Append(sep)
            End If
        Next
        Return s.ToString
    End Function
    ''' <summary>
    ''' Parses the text produced by SerializeToString into a new element on layer lay. CChar keeps
    ''' only the first character of sep for splitting. Fewer than four fields yields Nothing and
    ''' extra fields are ignored. A field that does not parse leaves that coordinate at 0, because
    ''' TryParse writes zero on failure.
    ''' </summary>
    Public Shared Function DeserializeFromString(lay As dcLayer, str As String, sep As String) As dcFreeDimension
        Dim d() As String
        d = str.Split(CChar(sep))
        If d.Length >= 4 Then
            Dim p1 As New PointF
            Dim p2 As New PointF
            Single.TryParse(d(0), System.Globalization.NumberStyles.Any, sEnUs, p1.X)
            Single.TryParse(d(1), System.Globalization.NumberStyles.Any, sEnUs, p1.Y)
            Single.TryParse(d(2), System.Globalization.NumberStyles.Any, sEnUs, p2.X)
            Single.TryParse(d(3), System.Globalization.NumberStyles.Any, sEnUs, p2.Y)
            Return New dcFreeDimension(p1, p2, lay)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only the owning layer reference changes; the points stay as they are.
    ''' </summary>
    Public Function SetLayer(lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function

    ''' <summary>
    ''' ReDim(1) gives the two-slot array that the rest of the class indexes directly.
    ''' </summary>
    Public Sub New(p1 As PointF, p2 As PointF, lay As dcLayer)
        ReDim mPoint(1)
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p2
    End Sub

    ''' <summary>
    ''' Snapping is always allowed while this element is moved.
    ''' </summary>
    Public Function SnapPointOnMove(chk As CheckContext, p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function


    ''' <summary>
    ''' Returns whichever endpoint is closest to p by squared distance, with ties going to the lower
    ''' index; bestD starts at -1 so the first point is always taken.
    ''' </summary>
    Public Function GetPointNear(p As PointF) As PointF Implements IdcElement.GetPointNear
        Dim d As Single
        Dim bestD As Single = -1
        Dim bestP As PointF
        bestP = p
        Dim i As Integer
        For i = 0 To mPoint.Length - 1
            d = Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            If bestD < 0 OrElse bestD > d Then
                bestD = d
                bestP = mPoint(i).Point
            End If
        Next
        Return bestP
    End Function

    Public ReadOnly Property PointType(index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    ''' <summary>
    ''' Mirrors both points across the line through p1 and p2. A pivot is taken where that line
    ''' meets the X axis or, when that intersection fails, the Y axis. Each point is shifted by the
    ''' pivot, rotated so the mirror line lies along X, has its Y negated, rotated back and shifted
    ''' again.
    ''' </summary>
    Public Function Mirror(p1 As PointF, p2 As PointF) As Boolean Implements IdcElement.Mirror
        Dim v As PointF
        Dim l As New Line(p1, p2)
        Dim lPerp As New Line(0, 0, 100, 0)
        Dim lPerp2 As New Line(0, 0, 0, 100)
        Dim pInt As PointF
        Dim center As PointF

        If l.Intersect(lPerp, v) Then
            center.X = v.X
        ElseIf l.Intersect(lPerp2, v) Then
            center.Y = v.Y
        End If
        ' A nearly parallel line gives a huge intersection coordinate, and one above 1e8 falls
        ' back to 0 on that axis.
        If center.X > 100000000.0 Then
            center.X = 0
        End If
        If center.Y > 100000000.0 Then
            center.Y = 0
        End If
        Dim m As New Drawing2D.Matrix
        Dim angle As Single = Geometry.GetAngleOfSegment(p1, p2)
        ' Geometry angles are in radians and Matrix.Rotate takes degrees: m undoes the line's
        ' angle and m2 reapplies it, so π/2 becomes -90 then 90 degrees.
        m.Rotate(CSng(-angle / Math.PI * 180.0))
        Dim m2 As New Drawing2D.Matrix
        m2.Rotate(CSng(angle / Math.PI * 180.0))
        Dim vArr(0) As PointF
        Dim i As Integer
        Dim t(mPoint.Length - 1) As dcPointF
        For i = 0 To mPoint.Length - 1
            pInt = mPoint(i).Point
            pInt.X -= center.X
            pInt.Y -= center.Y
            vArr(0) = pInt
            m.TransformPoints(vArr)
            ' Negating Y in the rotated frame is the reflection across the now-horizontal mirror
            ' line.
            vArr(0).Y = -vArr(0).Y
            m2.TransformPoints(vArr)
            pInt = vArr(0)
            pInt.X += center.X
            pInt.Y += center.Y
            mPoint(i).Point = pInt
            ' Filling t back to front reverses the point order, so the mirrored point 0 ends up at
            ' index 1.
            t(mPoint.Length - 1 - i) = mPoint(i)
        Next
        m.Dispose()
        m2.Dispose()
        mPoint = t
        Return True
    End Function

    ''' <summary>
    ''' hasCenter is set to False, so callers are told there is no center, even though the midpoint
    ''' of the two endpoints is still returned; the index arguments are not read.
    ''' </summary>
    Public Function GetCenter(index1 As Integer, index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        hasCenter = False
        Return Geometry.GetPointsCenter(mPoint(0).Point, mPoint(1).Point)
    End Function

    ''' <summary>
    ''' Creates an element with two default points, for Copy to fill in.
    ''' </summary>
    Friend Sub New(lay As dcLayer)
        ReDim mPoint(1)
        mLayer = lay
    End Sub

    ''' <summary>
    ''' Builds a new element on lay, assigns each point entry into its array and carries over the
    ''' lock and added flags; highlight and selection are left unset and doc is not read.
    ''' </summary>
    Public Function Copy(doc As dcDocument, lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim x As New dcFreeDimension(lay)
        Dim i As Integer
        For i = 0 To mPoint.Length - 1
            x.mPoint(i) = mPoint(i)
        Next
        x.Locked = Me.Locked
        x.IsAdded = Me.IsAdded
        Return x
    End Function

    Public Overrides Function ToString() As String
        Return "Quota libera"
    End Function

    ''' <summary>
    ''' Each endpoint is checked first by squared distance against cc.PowTollerance, and the closest
    ''' hit becomes Index1. Only when no endpoint is hit is the line tested: the line distance d is
    ''' halved before squaring, and Geometry.SegmentContains must also accept p using the
    ''' square-root tolerance. A body hit selects the whole element with distance (2d)^2. Example:
    ''' tolerance 25 and d = 8 give 16 &lt; 25, a hit with distance 256.
    ''' </summary>
    Public Function Contains(p As System.Drawing.PointF, cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim bestD As Single
        Dim res As New ContainsResult
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False
        Dim i As Integer
        For i = 0 To mPoint.Length - 1
            ' The squared distance avoids a square root and compares directly with the
            ' already-squared tolerance.
            bestD = CSng((p.X - mPoint(i).Point.X) ^ 2 + (p.Y - mPoint(i).Point.Y) ^ 2)
            If bestD < cc.PowTollerance Then
                res.Result = True
                If res.Index1 < 0 Then
                    res.Index1 = i
                    res.Distance = bestD
                Else
                    If res.Distance > bestD Then
                        res.Distance = bestD
                        res.Index1 = i
                    End If
                End If
            End If
        Next
        If Not res.Result Then
            Dim l As New Line(Me.Point(0), Me.Point(1))
            bestD = l.GetDistance(p)
            If (bestD / 2) ^ 2 < cc.PowTollerance _
                AndAlso Geometry.SegmentContains(Me.Point(0), Me.Point(1), p, Math.Sqrt(cc.PowTollerance)) Then
                res.sType = ContainsResult.SelType.All
                res.Index1 = -1
                res.Index2 = -1
                res.Distance = CSng((bestD * 2) ^ 2)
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

    ''' <summary>
    ''' When mc.isAll is set, every point moves. Otherwise only the points named by Index1 and
    ''' Index2 move, and an index outside the array, such as -1, is skipped. mc.RoundPoint produces
    ''' each new position from the old point and offset.
    ''' </summary>
    Public Function Move(mc As MoveContext, offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move
        Dim i As Integer
        If mc.isAll Then
            For i = 0 To mPoint.Length - 1
                mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
            Next
        Else
            If mc.Index1 >= 0 AndAlso mc.Index1 < mPoint.Length Then
                mPoint(mc.Index1).Point = mc.RoundPoint(mPoint(mc.Index1).Point, offset)
            End If
            If mc.Index2 >= 0 AndAlso mc.Index2 < mPoint.Length Then
                mPoint(mc.Index2).Point = mc.RoundPoint(mPoint(mc.Index2).Point, offset)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' index must be 0 or 1, since mPoint holds two entries.
    ''' </summary>
    Public ReadOnly Property Point(index As Integer) As System.Drawing.PointF Implements IdcElement.Point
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
    ''' Rotates every point about refpoint; angle is in radians and is converted for
    ''' Matrix.RotateAt, so π becomes 180 degrees.
    ''' </summary>
    Public Function Rotate(refpoint As System.Drawing.PointF, angle As Single) As Boolean Implements IdcElement.Rotate
        Dim m As New Drawing2D.Matrix
        m.RotateAt(CSng(angle / Math.PI * 180.0), refpoint)
        Dim vArr(0) As PointF
        Dim i As Integer
        For i = 0 To mPoint.Length - 1
            vArr(0) = mPoint(i).Point
            m.TransformPoints(vArr)
            mPoint(i).Point = vArr(0)
        Next
        m.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' An index outside the array changes nothing and returns False.
    ''' </summary>
    Public Function SetPoint(mc As SetPointContext, p As PointF) As Boolean Implements IdcElement.SetPoint
        If mc.Index >= 0 AndAlso mc.Index < mPoint.Length Then
            mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Highlight and selection states are only stored here; no other member of this class reads
    ''' them.
    ''' </summary>
    Private mHilight As SelectionContext

    Public Property Hilight As SelectionContext Implements IdcElement.Hilight
        Get
            Return mHilight
        End Get
        Set(value As SelectionContext)
            mHilight = value
        End Set
    End Property

    Private mSelected As SelectionContext
    Public Property Selected As SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(value As SelectionContext)
            mSelected = value
        End Set
    End Property

    ''' <summary>
    ''' The color is kept per point on its dcPointF entry, and index must be a valid point index.
    ''' </summary>
    Public Property BrColor(index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(value As System.Drawing.Color)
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

    ''' <summary>
    ''' Starts from point 0 and widens by min and max over the rest; coinciding points give a
    ''' zero-size rectangle at that spot.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
        Dim b As New RectangleF
        If mPoint.Length > 0 Then
            Dim p1 As New PointF
            Dim p2 As New PointF
            p1.X = mPoint(0).Point.X
            p1.Y = mPoint(0).Point.Y
            p2.X = mPoint(0).Point.X
            p2.Y = mPoint(0).Point.Y
            Dim i As Integer
            For i = 1 To mPoint.Length - 1
                p1.X = Math.Min(mPoint(i).Point.X, p1.X)
                p1.Y = Math.Min(mPoint(i).Point.Y, p1.Y)
                p2.X = Math.Max(mPoint(i).Point.X, p2.X)
                p2.Y = Math.Max(mPoint(i).Point.Y, p2.Y)
            Next
            b.Location = p1
            b.Width = p2.X - p1.X
            b.Height = p2.Y - p1.Y
        End If
        Return b
    End Function
End Class

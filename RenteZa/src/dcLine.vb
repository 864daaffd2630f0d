''' <summary>
''' A straight two-point segment element that implements IdcElement for hit-testing, snapping,
''' moving, rotating, mirroring, copying and serialization. Its state is the two-entry mPoint array,
''' set up by both constructors and by a successful Deserialize. Every geometric operation reads or
''' rewrites that array in place. Much of its logic matches the free-dimension element, but
''' GetCenter reports the midpoint as a real center and GetPointNear projects onto the line when no
''' endpoint is close. Contains has no segment-extent check, and SerializeToString takes a
''' caller-supplied number format.
''' </summary>
Public Class dcLine
    Implements IdcElement

    ''' <summary>
    ''' Two endpoints, index 0 and 1, each carrying its point type and color fields.
    ''' </summary>
    Private mPoint() As dcPointF
    Private mLayer As dcLayer

    ''' <summary>
    ''' Both endpoints are always snap points.
    ''' </summary>
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function

    ''' <summary>
    ''' An en-US culture lets SerializeToString write dots as decimal separators on any locale.
    ''' </summary>
    Private Shared sEnUs As New System.Globalization.CultureInfo("en-Us")

    Public Property IsAdded As Boolean = False Implements IdcElement.IsAdded

    Public Property Locked As Boolean = False Implements IdcElement.Locked

    ''' <summary>
    ''' Accepts the serializer data only when exactly two points are read; otherwise it logs and
    ''' returns False with the old points kept. On success the line is flagged as added, and Locked
    ''' is read with its current value as fallback.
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
    ''' Writes the points and lock flag under "PTS" and "LCK", the keys Deserialize expects.
    ''' </summary>
    Public Function Serialize(parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.create(parent)
        ser.write("PTS", mPoint)
        ser.write("LCK", Me.Locked)
        Return ser
    End Function

    ''' <summary>
    ''' ReDim(1) allocates the two slots that every other member indexes directly.
    ''' </summary>
    Public Sub New(p1 As PointF, p2 As PointF, lay As dcLayer)
        ReDim mPoint(1)
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p2
    End Sub

    ''' <summary>
    ''' Two default points, filled in afterwards by Copy.
    ''' </summary>
    Friend Sub New(lay As dcLayer)
        ReDim mPoint(1)
        mLayer = lay
    End Sub

    ''' <summary>
    ''' A new line on lay receives each point entry plus the Locked and IsAdded flags; highlight and
    ''' selection stay unset, and doc is not read.
    ''' </summary>
    Public Function Copy(doc As dcDocument, lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim x As New dcLine(lay)
        Dim i As Integer
        For i = 0 To mPoint.Length - 1
            x.mPoint(i) = mPoint(i)
        Next
        x.Locked = Me.Locked
        x.IsAdded = Me.IsAdded
        Return x
    End Function

    Public Function SetLayer(lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function

    Public ReadOnly Property PointType(index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    ''' <summary>
    ''' Endpoints are checked first, and the closest one within the squared tolerance becomes
    ''' Index1. With no endpoint hit, the line distance d is tested as (d/2)^2, which accepts up to
    ''' twice the tolerance radius and selects the whole line with distance (2d)^2. Example:
    ''' tolerance 16 and d = 6 give 9 &lt; 16, a hit with distance 144; d = 8 gives 16, which is no
    ''' hit.
    ''' </summary>
    Public Function Contains(p As System.Drawing.PointF, cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim bestD As Single
        Dim res As New ContainsResult
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False
        Dim i As Integer
        For i = 0 To mPoint.Length - 1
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
            If (bestD / 2) ^ 2 < cc.PowTollerance Then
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
    ''' Reflects across the line through p1 and p2 using a pivot where that line meets the X axis or
    ''' else the Y axis. Each point is rotated so the mirror line lies flat, its Y is flipped, and
    ''' it is rotated back.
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
        ' Intersections above 1e8, as from nearly parallel lines, fall back to 0 on that axis.
        If center.X > 100000000.0 Then
            center.X = 0
        End If
        If center.Y > 100000000.0 Then
            center.Y = 0
        End If
        Dim m As New Drawing2D.Matrix
        Dim angle As Single = Geometry.GetAngleOfSegment(p1, p2)
        ' Radians are converted to degrees for Matrix.Rotate, and m2 applies the opposite rotation
        ' of m.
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
            vArr(0).Y = -vArr(0).Y
            m2.TransformPoints(vArr)
            pInt = vArr(0)
            pInt.X += center.X
            pInt.Y += center.Y
            mPoint(i).Point = pInt
            ' Writing into t from the end swaps the two endpoints once the loop finishes.
            t(mPoint.Length - 1 - i) = mPoint(i)
        Next
        m.Dispose()
        m2.Dispose()
        mPoint = t
        Return True
    End Function

    ''' <summary>
    ''' Only valid indexes among Index1 and Index2 move unless mc.isAll is set; Index1 = 1 with
    ''' Index2 = -1 moves just the second endpoint.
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
    ''' Each point passes through a one-element array because TransformPoints works on arrays; angle
    ''' is converted from radians to degrees first.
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
    ''' An index outside the array leaves the line unchanged and returns False.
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
    ''' Stored only; no member of this class reads it.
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
    ''' Min/max bounding rectangle: (4,1) and (1,3) give location (1,1), width 3 and height 2.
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

    Public Overrides Function ToString() As String
        Return "Linea"
    End Function

    ''' <summary>
    ''' Reports hasCenter True together with the midpoint of both endpoints; the index arguments are
    ''' not read.
    ''' </summary>
    Public Function GetCenter(index1 As Integer, index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        hasCenter = True
        Return Geometry.GetPointsCenter(mPoint(0).Point, mPoint(1).Point)
    End Function

    ''' <summary>
    ''' Snaps to an endpoint when p is within squared distance 100 (10 units) of it, checking point
    ''' 0 first, and otherwise returns the projection of p onto the line. Example: endpoints (0,0)
    ''' and (50,0) with p at (5,5) give 50 &lt; 100, so (0,0) is returned.
    ''' </summary>
    Public Function GetPointNear(p As System.Drawing.PointF) As System.Drawing.PointF Implements IdcElement.GetPointNear
        If Geometry.GetPointsDistancePow(p, Me.Point(0)) < 100 Then
            Return Me.Point(0)
        ElseIf Geometry.GetPointsDistancePow(p, Me.Point(1)) < 100 Then
            Return Me.Point(1)
        End If
        Dim l As New Line(Me.Point(0), Me.Point(1))
        Return l.GetProjection(p)

    End Function

    Public Function SnapPointOnMove(chk As CheckContext, p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function
    ''' <summary>
    ''' Joins X0, Y0, X1 and Y1 with sep, each formatted with format in en-US; format "0.0" and sep
    ''' "," turn (1,2)-(3,4) into "1.0,2.0,3.0,4.0".
    ''' </summary>
    Public Function SerializeToString(sep As String, format As String) As String
        Dim s As New System.Text.StringBuilder

        s.Append(Me.Point(0).X.ToString(format, sEnUs))
        s.Append(sep)
        s.Append(Me.Point(0).Y.ToString(format, sEnUs))
        s.Append(sep)
        s.Append(Me.Point(1).X.ToString(format, sEnUs))
        s.Append(sep)
        s.Append(Me.Point(1).Y.ToString(format, sEnUs))

        Return s.ToString
    End Function
End Class

' Implements a CAD element that holds a single point in a one-element array, so every per-point
' loop runs exactly once. Move, SetPoint, Rotate and Mirror change the stored point in place.
' Contains and GetPointNear hit-test by squared distance. There are two persistence paths: keyed
' Serialize/Deserialize through dcSerializer, and a separator-joined text line through
' SerializeToString/DeserializeFromString. The layer comes from the constructor or SetLayer, and
' neither persistence path writes it.
Imports System.Drawing.Drawing2D

Public Class dcPoint
    Implements IdcElement

    ''' <summary>
    ''' Holds exactly one entry. Deserialize rejects any other count, and GetBounds, GetCenter and
    ''' the Contains fallback read index 0 directly.
    ''' </summary>
    Private mPoint(0) As dcPointF
    Private mLayer As dcLayer
    Private mScript As String
    Private mComponentType As String = String.Empty

    Private mPointObjType As PointTypes

    Public info As String = ""

    Public Property IsAdded As Boolean = False Implements IdcElement.IsAdded

    Public Property Locked As Boolean = False Implements IdcElement.Locked


    ''' <summary>
    ''' Every stored point counts as a snap point, whatever the index.
    ''' </summary>
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint

        Return True

    End Function
    ''' <summary>
    ''' Requires exactly one point under PTS; otherwise it logs and returns False before changing
    ''' anything. The other keys pass the current value as the fallback, and a successful load marks
    ''' the element as added.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim pts() As dcPointF = ser.readPoints("PTS")
        If pts Is Nothing OrElse pts.Length <> 1 Then
            ser.log(Me.GetType.Name, "PTS<>1")
            Return False
        End If
        mPoint = pts
        IsAdded = True
        Locked = ser.readBool("LCK", Locked)
        mScript = ser.readString("SRC", mScript)
        mPointObjType = CType(ser.readInt32("PTYPE", CInt(mPointObjType)), PointTypes)
        Return True
    End Function
    ''' <summary>
    ''' Writes the points, lock flag, script and point type under the keys Deserialize reads;
    ''' ComponentType and the layer are not written.
    ''' </summary>
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.create(parent)

        ser.write("PTS", mPoint)
        ser.write("LCK", Locked)
        ser.write("SRC", mScript)
        ser.write("PTYPE", CInt(mPointObjType))
        Return ser
    End Function
    ''' <summary>
    ''' A point has no rim point, so its radius is 0 and setting one changes nothing.
    ''' </summary>
    Public Property Radius() As Single
        Get
            Return 0
        End Get
        Set(ByVal value As Single)
        End Set
    End Property

    ''' <summary>
    ''' The point type keeps its zero value, which PointObjType reports as Point.
    ''' </summary>
    Public Sub New(ByVal p1 As PointF, ByVal script As String, ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay
        mPoint(0).Point = p1
        mScript = script
    End Sub

    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function

    ''' <summary>
    ''' Always accepts the snap, regardless of the candidate point.
    ''' </summary>
    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove

        Return True
    End Function


    ''' <summary>
    ''' Reads the type stored in the point entry, which is separate from the element-level
    ''' PointObjType.
    ''' </summary>
    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored point with the smallest squared distance to p. minvl = -1 marks that
    ''' nothing has been compared yet, and with no stored points p itself is returned.
    ''' </summary>
    Public Function GetPointNear(ByVal p As System.Drawing.PointF) As System.Drawing.PointF Implements IdcElement.GetPointNear
        Dim ret As System.Drawing.PointF = p
        Dim minvl As Single = -1
        Dim vl As Single
        For i As Integer = 0 To mPoint.Length - 1
            vl = Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            If minvl < 0 OrElse minvl > vl Then
                minvl = vl
                ret = mPoint(i).Point
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Reflects the points across the line through p1 and p2. The reference point is where that
    ''' line crosses the X axis, or else the Y axis, or else (0,0). Each point is shifted by the
    ''' reference, rotated by minus the segment angle, has its Y negated, rotated back and shifted
    ''' again. The angle is converted from radians to degrees for Matrix, so π/2 becomes 90.
    ''' </summary>
    Public Function Mirror(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) As Boolean Implements IdcElement.Mirror
        Dim pr As PointF
        Dim ln As New Line(p1, p2)
        Dim oxl As New Line(0.0F, 0.0F, 100.0F, 0.0F)
        Dim oyl As New Line(0.0F, 0.0F, 0.0F, 100.0F)
        Dim refp As PointF
        If ln.Intersect(oxl, pr) Then
            refp.X = pr.X
        ElseIf ln.Intersect(oyl, pr) Then
            refp.Y = pr.Y
        End If
        ' A crossing coordinate beyond 1e8 is treated as unusable and reset to 0.
        If refp.X > 100000000.0F Then refp.X = 0.0F
        If refp.Y > 100000000.0F Then refp.Y = 0.0F
        Dim m1 As New Matrix()
        Dim a = Geometry.GetAngleOfSegment(p1, p2)
        m1.Rotate(-a / Math.PI * 180.0F)
        Dim m2 As New Matrix()
        m2.Rotate(a / Math.PI * 180.0F)

        Dim v(0) As PointF
        Dim mps(mPoint.Length - 1) As dcPointF
        For k = 0 To mPoint.Length - 1
            pr = mPoint(k).Point
            pr.X -= refp.X
            pr.Y -= refp.Y
            v(0) = pr
            m1.TransformPoints(v)
            v(0).Y = -v(0).Y
            m2.TransformPoints(v)
            pr = v(0)
            pr.X += refp.X
            pr.Y += refp.Y
            mPoint(k).Point = pr
            ' The points are also written in reverse order, which leaves a one-point array
            ' unchanged.
            mps(mPoint.Length - 1 - k) = mPoint(k)
        Next
        m1.Dispose()
        m2.Dispose()
        mPoint = mps
        Return True
    End Function


    Public Property Script() As String
        Get
            Return mScript
        End Get
        Set(ByVal Value As String)
            mScript = Value
        End Set
    End Property

    Public Property PointObjType As PointObjTypes
        Get
            Return mPointObjType
        End Get
        Set(ByVal Value As PointObjTypes)
            mPointObjType = Value
        End Set
    End Property
    Public Enum PointObjTypes
        Point = 0
        Origin = 1
        Anchor = 2
    End Enum

    Public Property ComponentType() As String
        Get
            Return mComponentType
        End Get
        Set(ByVal Value As String)
            mComponentType = Value
        End Set
    End Property
    ''' <summary>
    ''' A point never has a center: hasCenter is cleared and the point itself is returned for any
    ''' indices.
    ''' </summary>
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        hasCenter = False
        Return mPoint(0).Point
    End Function


    ''' <summary>
    ''' Leaves the one-element point array at its default for Copy to fill.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay
    End Sub
    ''' <summary>
    ''' Builds a copy on the given layer carrying the script, point entries, lock and added flags.
    ''' The point type and ComponentType keep their defaults on the copy.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim ret As New dcPoint(lay)
        ret.mScript = mScript
        For i = 0 To mPoint.Length - 1
            ret.mPoint(i) = mPoint(i)
        Next
        ret.Locked = Me.Locked
        ret.IsAdded = Me.IsAdded
        Return ret
    End Function

    ''' <summary>
    ''' A fixed culture makes both string methods use a dot as the decimal separator whatever the
    ''' user's locale.
    ''' </summary>
    Protected Shared sEnUs As New System.Globalization.CultureInfo("en-Us")

    ''' <summary>
    ''' Emits a type tag (PTR for Origin, PTA for Anchor, PTN otherwise), then X and Y of each point
    ''' with two decimals, each followed by sep. ComponentType comes last with every sep removed so
    ''' it stays one field. Example: an Origin at (1.5, 2) with sep ";" and ComponentType "A" gives
    ''' "PTR;1.50;2.00;A".
    ''' </summary>
    Public Function SerializeToString(ByVal sep As String) As String
        Dim sb As New System.Text.StringBuilder()
        Dim i As Integer = 0
        Select Case PointObjType
            Case Is = PointObjTypes.Origin
                sb.Append("PTR")
            Case Is = PointObjTypes.Anchor
                sb.Append("PTA")
            Case Else
                sb.Append("PTN")
        End Select
        sb.Append(sep)
        Dim p As PointF
        i = 0
        While i <= mPoint.Length - 1
            p = mPoint(i).Point
            sb.Append(p.X.ToString("0.00", dcPoint.sEnUs))
            sb.Append(sep)
            sb.Append(p.Y.ToString("0.00", dcPoint.sEnUs))
            sb.Append(sep)
            i += 1

        End While
        sb.Append(Me.ComponentType.Replace(sep, ""))
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Parses the line SerializeToString writes: fields 0 to 2 are tag, X and Y, and a fourth
    ''' field, if present, becomes ComponentType. Fewer than three fields return Nothing. A
    ''' coordinate that fails to parse stays 0, because TryParse writes 0 on failure.
    ''' </summary>
    Public Shared Function DeserializeFromString(ByVal lay As dcLayer, ByVal str As String, ByVal sep As String) As dcPoint
        Dim v As String() = str.Split(sep)
        If v.Length >= 3 Then
            Dim s1 As String = v(0)
            Dim s2 As String = v(1)
            Dim px As New PointF

            Single.TryParse(s2, Globalization.NumberStyles.Any, dcPoint.sEnUs, px.X)
            Single.TryParse(v(2), Globalization.NumberStyles.Any, dcPoint.sEnUs, px.Y)
            Dim pt As PointObjTypes
            ' The tag is trimmed and upper-cased, and PTO is accepted as Origin alongside PTR; any
            ' unknown tag becomes Point.
            Select Case s1.Trim().ToUpper()
                Case Is = "PTA"
                    pt = PointObjTypes.Anchor
                Case "PTO", "PTR"
                    pt = PointObjTypes.Origin
                Case Else
                    pt = PointObjTypes.Point
            End Select
            ' The script is not part of the text form, so the new point starts with an empty one.
            Dim ret As New dcPoint(px, String.Empty, lay)
            ret.PointObjType = pt
            If v.Length >= 4 Then
                ret.ComponentType = v(3)
            End If

            Return ret
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function ToString() As String
        Return "Punto"
    End Function

    ''' <summary>
    ''' Hit-tests by squared distance against cc.PowTollerance and keeps the closest hit's index in
    ''' Index1 and its squared distance in Distance; Index2 stays -1. If nothing is hit, a second
    ''' spot 10 / cc.Zoom further along X from the first point is tried. At Zoom 2, a click 5 units
    ''' past the point still counts.
    ''' </summary>
    Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim ret As New ContainsResult
        ret.Index1 = -1
        ret.Index2 = -1
        ret.Result = False
        Dim vl As Single
        For i As Integer = 0 To mPoint.Length - 1
            vl = CSng(Math.Pow(p.X - mPoint(i).Point.X, 2) + Math.Pow(p.Y - mPoint(i).Point.Y, 2))
            If vl < cc.PowTollerance Then
                ret.Result = True
                If ret.Index1 < 0 Then
                    ret.Index1 = i
                    ret.Distance = vl
                ElseIf ret.Distance > vl Then
                    ret.Distance = vl
                    ret.Index1 = i
                End If
            End If
        Next

        If (Not ret.Result) AndAlso mPoint.Length > 0 Then
            vl = CSng(Math.Pow(p.X - mPoint(0).Point.X - 10 / cc.Zoom, 2) + Math.Pow(p.Y - mPoint(0).Point.Y, 2))
            If vl < cc.PowTollerance Then
                ret.Result = True
                ret.Index1 = 0
                ret.Distance = vl
            End If
        End If

        Return ret
    End Function


    Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property

    ''' <summary>
    ''' With isAll every point is shifted. Otherwise only the points named by Index1 and Index2 that
    ''' fall inside the array are moved, so -1 marks an unused index. RoundPoint takes the old point
    ''' and the offset and supplies the new position.
    ''' </summary>
    Public Function Move(ByVal mc As MoveContext, ByVal offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move
        If mc.isAll() Then
            For i As Integer = 0 To mPoint.Length - 1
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

    Public ReadOnly Property Point(ByVal index As Integer) As PointF Implements IdcElement.Point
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
    ''' angle is in radians and converted to degrees for RotateAt about refpoint; π/2 becomes 90.
    ''' </summary>
    Public Function Rotate(ByVal refpoint As System.Drawing.PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim m As New Matrix()
        m.RotateAt(angle / Math.PI * 180.0F, refpoint)
        Dim v(0) As PointF
        For i As Integer = 0 To mPoint.Length - 1
            v(0) = mPoint(i).Point
            m.TransformPoints(v)
            mPoint(i).Point = v(0)
        Next
        m.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' An out-of-range index leaves the point unchanged and returns False.
    ''' </summary>
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint
        If mc.Index >= 0 AndAlso mc.Index < mPoint.Length Then
            mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        End If
        Return False
    End Function
    Private mHilight As SelectionContext
    Public Property Hilight() As SelectionContext _
    Implements IdcElement.Hilight
        Get
            Return mHilight

        End Get
        Set(ByVal Value As SelectionContext)
            mHilight = Value
        End Set
    End Property

    Private mSelected As SelectionContext
    Public Property Selected() As SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(ByVal Value As SelectionContext)
            mSelected = Value
        End Set
    End Property
    ''' <summary>
    ''' The colour and its label live in the point entry itself, so with one entry only index 0 is
    ''' valid.
    ''' </summary>
    Public Property BrColor(ByVal index As Integer) As Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(ByVal Value As Color)
            mPoint(index).BrColor = Value
        End Set
    End Property
    Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(ByVal Value As String)
            mPoint(index).BrColorLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a fixed 1 by 1 box with the point at its top-left corner, whatever the zoom.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
        Return New RectangleF(mPoint(0).Point.X, _
            mPoint(0).Point.Y, 1, 1)
    End Function
End Class

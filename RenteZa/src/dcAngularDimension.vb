''' <summary>
''' Represents an angular dimension as four points in mPoint: point 0 is the vertex, points 1 and 2
''' give the two directions measured from it, and point 3 sits on their bisector. Instances come
''' from the constructors, from Deserialize reading the "PTS" and "LCK" keys that Serialize writes,
''' or from DeserializeFromString reading the eight numbers that SerializeToString writes. Editing
''' goes through the IdcElement members: Contains picks a point index, Move and SetPoint change
''' points by index, and SnapPointOnMove pulls point 3 back onto the bisector. Mirror and Rotate
''' transform all four points in place with Drawing2D matrices.
''' </summary>
Public Class dcAngularDimension
    Implements IdcElement

    ''' <summary>
    ''' Holds the points; every constructor and Deserialize here leave exactly four slots, and the
    ''' indexed properties below use it without range checks, so an index outside 0..3 throws.
    ''' </summary>
    Protected mPoint As dcPointF()


    ''' <summary>
    ''' Owning layer, set by the constructors and SetLayer; Serialize does not write it, so after
    ''' Deserialize the instance keeps the layer it was constructed with.
    ''' </summary>
    Private mLayer As dcLayer

    ''' <summary>
    ''' False for new instances and True after Deserialize; while True, Move refuses a drag of the
    ''' vertex.
    ''' </summary>
    Public Property IsAdded() As Boolean Implements IdcElement.IsAdded
    Public Property Locked() As Boolean Implements IdcElement.Locked


    ''' <summary>
    ''' Requires exactly four points under "PTS"; any other count, or none, is logged and returns
    ''' False without touching the current points, IsAdded or Locked.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize

        Dim p As dcPointF() = ser.readPoints("PTS")
        If ((p Is Nothing)) OrElse (p.Length <> 4) Then
            ser.log(Me.GetType.Name, "PTS<>4")
            Return False
        End If
        Me.mPoint = p
        Me.IsAdded = True
        Me.Locked = ser.readBool("LCK", Me.Locked)
        Return True

    End Function

    ''' <summary>
    ''' Creates a child of parent and writes the same "PTS" and "LCK" keys that Deserialize reads;
    ''' layer, highlight and selection are not written.
    ''' </summary>
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ret As dcSerializer = dcSerializer.create(parent)
        ret.write("PTS", Me.mPoint)
        ret.write("LCK", Me.Locked)
        Return ret
    End Function
    ''' <summary>
    ''' Shared en-US culture, so SerializeToString and DeserializeFromString always use '.' as the
    ''' decimal point whatever the machine's locale.
    ''' </summary>
    Private Shared sEnUs As New System.Globalization.CultureInfo("en-Us")
    ' STANDOSERIAL
    Public Shared Function DeserializeFromString(ByVal lay As dcLayer, ByVal str As String, ByVal sep As String) As dcAngularDimension
        ' Only the first character of sep splits the text; at least eight fields are needed and
        ' any beyond the eighth are ignored.
        Dim st As String() = str.Split(CChar(sep))
        If (st.Length >= 8) Then
            Dim p0 As PointF = New PointF()
            Dim p1 As PointF = New PointF()
            Dim p2 As PointF = New PointF()
            Dim p3 As PointF = New PointF()
            ' TryParse leaves a coordinate at 0 when its field is not a number, so a bad field
            ' becomes a zero instead of failing, e.g. "1.5;x;..." gives p0 = (1.5, 0).
            Single.TryParse(st(0), Globalization.NumberStyles.Any, sEnUs, p0.X)
            Single.TryParse(st(1), Globalization.NumberStyles.Any, sEnUs, p0.Y)
            Single.TryParse(st(2), Globalization.NumberStyles.Any, sEnUs, p1.X)
            Single.TryParse(st(3), Globalization.NumberStyles.Any, sEnUs, p1.Y)
            Single.TryParse(st(4), Globalization.NumberStyles.Any, sEnUs, p2.X)
            Single.TryParse(st(5), Globalization.NumberStyles.Any, sEnUs, p2.Y)
            Single.TryParse(st(6), Globalization.NumberStyles.Any, sEnUs, p3.X)
            Single.TryParse(st(7), Globalization.NumberStyles.Any, sEnUs, p3.Y)
            ' The result starts not added and unlocked, unlike an instance filled by Deserialize.
            Return New dcAngularDimension(p0, p1, p2, p3, lay)
        Else
            ' Fewer than eight fields gives Nothing, so callers must check the result.
            Return Nothing
        End If
    End Function

    ' STANDOSERIAL
    Public Function SerializeToString(ByVal sep As String) As String
        ' Writes x then y of each point with two decimals, joined by sep with no trailing
        ' separator, e.g. (10,10),(40,10),(10,40),(40,40) with ";" gives
        ' "10.00;10.00;40.00;10.00;10.00;40.00;40.00;40.00"; values are rounded to 0.01, so 1.234
        ' comes back as 1.23.
        Dim sb As New System.Text.StringBuilder
        Dim P As PointF
        Dim i As Integer = 0
        For i = 0 To mPoint.Length - 1
            P = mPoint(i).Point
            sb.Append(P.X.ToString("0.00", sEnUs))
            sb.Append(sep)
            sb.Append(P.Y.ToString("0.00", sEnUs))
            If (i < mPoint.Length - 1) Then
                sb.Append(sep)
            End If
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Copies each coordinate into a new dcPointF in argument order, so p0 becomes the vertex at
    ''' index 0.
    ''' </summary>
    Public Sub New(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal lay As dcLayer)
        ReDim mPoint(3)
        Me.IsAdded = False
        Me.Locked = False
        mPoint(0) = New dcPointF(p0.X, p0.Y)
        mPoint(1) = New dcPointF(p1.X, p1.Y)
        mPoint(2) = New dcPointF(p2.X, p2.Y)
        mPoint(3) = New dcPointF(p3.X, p3.Y)

        mLayer = lay
    End Sub

    ' Crea una nuova quota con punti coincidenti nel punto p1
    ' e poi sposta i punti per formare la linea in automatico
    Public Sub New(ByVal p1 As PointF, ByVal lay As dcLayer)
        ' Worked example: for p1 = (10,10) the points become (10,10), (40,10), (10,40) and
        ' (40,40), so point 3 starts on the diagonal between the two 30-unit arms.
        ReDim mPoint(3)
        Me.IsAdded = False
        Me.Locked = False
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p1
        mPoint(2).Point = p1
        mPoint(3).Point = p1
        mPoint(1).Point.X += 30
        mPoint(2).Point.Y += 30
        mPoint(3).Point.X += 30
        mPoint(3).Point.Y += 30

    End Sub

    ' STANDOSERIAL
    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property


    ''' <summary>
    ''' Returns the stored point nearest to p by Geometry.GetPointsDistancePow; Distance starts at
    ''' -1 so the first point is always taken, ties keep the lower index, and an empty array returns
    ''' p itself.
    ''' </summary>
    Public Function GetPointNear(ByVal p As PointF) As PointF Implements IdcElement.GetPointNear
        Dim Distance As Single = -1.0!
        Dim d As Single
        Dim pp As PointF = p
        For i As Integer = 0 To mPoint.Length - 1
            d = Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            If (Distance < 0) OrElse (Distance > d) Then
                Distance = d
                pp = mPoint(i).Point

            End If

        Next
        Return pp
    End Function

    ' STANDOSERIAL
    Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean Implements IdcElement.Mirror
        Dim p As PointF
        Dim L As New Line(p1, p2)
        ' Base lies on the X axis and Base2 on the Y axis, each a 100-unit line from the origin.
        Dim Base As New Line(0, 0, 100, 0)
        Dim Base2 As New Line(0, 0, 0, 100)
        Dim Ref As PointF
        ' Interseca con le linee x e y passanti per 0;0
        ' ottengo gli offset per usare il punto intersecato come Origine
        If (L.Intersect(Base, p)) Then
            ' Ref stays (0,0) when L meets neither axis line.
            Ref.X = p.X
        ElseIf (L.Intersect(Base2, p)) Then
            Ref.Y = p.Y
        End If
        ' A reference coordinate above 1e8 is reset to 0 so a huge intersection value does not
        ' become the offset.
        If (Ref.X > 100000000.0!) Then
            Ref.X = 0
        End If
        If (Ref.Y > 100000000.0!) Then
            Ref.Y = 0
        End If
        ' Matrice di proiezione per portare il punto p
        ' sull'asse delle X
        Dim M0 As New Drawing2D.Matrix
        ' Angle of the mirror line in radians; Matrix.Rotate takes degrees, hence the conversion,
        ' e.g. π/4 becomes 45.
        Dim alfa As Single = Geometry.GetAngleOfSegment(p1, p2)
        M0.Rotate(-alfa / System.Math.PI * 180)
        ' Matrice per Ribaltare il punto 180 sull'asse delle Y
        Dim M1 As New Drawing2D.Matrix
        M1.Rotate(alfa / System.Math.PI * 180)
        ' One-element array reused for every point because TransformPoints works on arrays.
        Dim pp() As PointF = {New PointF}
        Dim pp2(mPoint.Length - 1) As dcPointF
        For i As Integer = 0 To mPoint.Length - 1
            p = mPoint(i).Point

            ' Eseguo gli offset
            p.X -= Ref.X
            p.Y -= Ref.Y
            ' Porto il punto sulla X
            pp(0) = p
            ' After M0 the mirror line runs along the X axis, so negating Y reflects the point,
            ' e.g. (2,3) becomes (2,-3), and M1 rotates it back by the same angle.
            M0.TransformPoints(pp)
            ' Ribalto Y
            pp(0).Y = -pp(0).Y
            ' Ribalto Y sull'asse Orginaria
            M1.TransformPoints(pp)
            p = pp(0)
            ' Elimino Gli Offset
            p.X += Ref.X
            p.Y += Ref.Y
            mPoint(i).Point = p
            ' Mirroring keeps the point order: the vertex stays at index 0 and the bisector
            ' point at index 3.
            pp2(i) = mPoint(i)
        Next
        ' Each Matrix holds a GDI+ handle, so both are disposed once all points are done.
        M0.Dispose()
        M1.Dispose()
        mPoint = pp2
        Return True
    End Function


    ''' <summary>
    ''' Reports no center for any index pair and returns the vertex, point 0.
    ''' </summary>
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        '' STANDOSERIAL
        hasCenter = False
        Return mPoint(0).Point
    End Function

    ''' <summary>
    ''' Leaves the four slots at their default values; Copy is the caller here and fills every slot.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        ReDim mPoint(3)
        Me.IsAdded = False
        Me.Locked = False
        mLayer = lay
    End Sub
    ''' <summary>
    ''' Copies all points, Locked and IsAdded into a new instance on the given layer; Hilight and
    ''' Selected are not copied.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim ret As dcAngularDimension = New dcAngularDimension(lay)
        For i As Integer = 0 To mPoint.Length - 1
            ret.mPoint(i) = mPoint(i)
        Next
        ret.Locked = Locked
        ret.IsAdded = IsAdded
        Return ret
    End Function

    Public Overrides Function ToString() As String
        ' Fixed display label, the same for every angular dimension.
        Return "Quota angolare"
    End Function

    ' STANDOSERIAL


    Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim d As Single

        Dim cr As ContainsResult
        cr.Index1 = -1
        cr.Index2 = -1
        cr.Result = False
        ' First pass: among points whose squared distance is below cc.PowTollerance, keep the
        ' closest in Index1; Index2 stays -1.
        For i As Integer = 0 To mPoint.Length - 1
            d = (p.X - mPoint(i).Point.X) ^ 2 + (p.Y - mPoint(i).Point.Y) ^ 2
            If (d < cc.PowTollerance) Then
                cr.Result = True
                If (cr.Index1 < 0) Then
                    cr.Index1 = i
                    cr.Distance = d
                ElseIf (cr.Distance > d) Then
                    cr.Distance = d
                    cr.Index1 = i
                End If
            End If
        Next
        ' Only when no point is hit, test the segment from vertex to point 3: the line distance is
        ' halved before squaring, so the accepted band reaches twice the tolerance, and
        ' SegmentContains limits it to the segment's extent. E.g. with PowTollerance 16, a click 6
        ' units off gives 3^2 = 9 < 16, accepted, and Distance is stored as 12^2 = 144.
        If (cr.Result = False) Then
            Dim LL As Line = New Line(Me.Point(0), Me.Point(3))
            d = LL.GetDistance(p)
            If ((d / 2) ^ 2 < cc.PowTollerance) _
                AndAlso Geometry.SegmentContains(Me.Point(0), Me.Point(3), p, Math.Sqrt(cc.PowTollerance)) Then
                cr.sType = ContainsResult.SelType.Point
                ' A segment hit reports point 3, so a following Move or SetPoint with this index
                ' drags the bisector point.
                cr.Index1 = 3
                cr.Index2 = -1
                cr.Distance = CSng(((d * 2) ^ 2))
                cr.Result = True
            End If

        End If

        Return cr
    End Function

    Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return Me.mLayer
        End Get
    End Property

    ' STANDOSERIAL
    Public Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean Implements IdcElement.Move
        ' Muove tutto
        If (mc.isAll) Then
            For i As Integer = 0 To mPoint.Length - 1
                mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
            Next
        Else
            ' Dragging the vertex moves all four points together but returns False once the
            ' element is added; any other valid Index1 moves only that point.
            If (mc.Index1 = 0) Then
                If (Me.IsAdded) Then
                    Return False
                End If
                ' Muove una intera Curva
                For i As Integer = 0 To mPoint.Length - 1
                    mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
                Next
            ElseIf (mc.Index1 >= 0) AndAlso (mc.Index1 < mPoint.Length) Then
                mPoint(mc.Index1).Point = mc.RoundPoint(mPoint(mc.Index1).Point, offset)
            End If
            ' Index2, when in range, is moved too, whichever branch handled Index1.
            If (mc.Index2 >= 0) AndAlso (mc.Index2 < mPoint.Length) Then
                mPoint(mc.Index2).Point = mc.RoundPoint(mPoint(mc.Index2).Point, offset)
            End If
        End If

        ' Returns True even when no index was in range and nothing moved.
        Return True
    End Function


    ' STANDOSERIAL
    Public ReadOnly Property Point(ByVal index As Integer) As PointF Implements IdcElement.Point
        Get
            Return mPoint(index).Point
        End Get
    End Property

    ''' <summary>
    ''' Four for every instance built or deserialized here.
    ''' </summary>
    Public ReadOnly Property PointsCount As Integer Implements IdcElement.PointsCount
        Get
            ' Punti Base

            Return mPoint.Length
        End Get
    End Property

    ' STANDOSERIAL
    Public Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        ' angle is in radians and converted to degrees for RotateAt, e.g. π/2 turns each point 90
        ' degrees about refpoint.
        Dim M0 As New Drawing2D.Matrix
        M0.RotateAt(angle / System.Math.PI * 180, refpoint)
        Dim pp() As PointF = {New PointF}
        For i As Integer = 0 To mPoint.Length - 1
            pp(0) = mPoint(i).Point
            M0.TransformPoints(pp)
            mPoint(i).Point = pp(0)
        Next
        M0.Dispose()
        Return True
    End Function

    ' STANDOSERIAL
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint
        ' An out-of-range index returns False with no change; unlike Move, the vertex moves alone
        ' and IsAdded is not checked.
        If (mc.Index >= 0) AndAlso (mc.Index < mPoint.Length) Then

            Me.mPoint(mc.Index).Point = mc.RoundPoint(p)

            Return True
        End If
        Return False
    End Function

    Private mHilight As SelectionContext
    Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
        Get
            Return Me.mHilight
        End Get
        Set(ByVal value As SelectionContext)
            Me.mHilight = value
        End Set
    End Property

    Private mSelected As SelectionContext
    Public Property Selected() As SelectionContext Implements IdcElement.Selected
        Get
            Return Me.mSelected
        End Get
        Set(ByVal value As SelectionContext)
            Me.mSelected = value
        End Set
    End Property

    ' STANDOSERIAL
    Public Property BrColor(ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
        Get
            ' Color and label are stored per point, with no index check.
            Return mPoint(index).BrColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mPoint(index).BrColor = value

        End Set
    End Property
    ' STANDOSERIAL
    Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(ByVal value As String)
            mPoint(index).BrColorLabel = value

        End Set
    End Property
    ' STANDOSERIAL
    Public Function GetBounds() As RectangleF Implements IdcElement.GetBounds
        ' Axis-aligned box of the points: (10,10),(40,10),(10,40),(40,40) give location (10,10)
        ' with width and height 30; an empty array gives an empty rectangle at the origin.
        Dim ret As New RectangleF
        Dim P0 As New PointF
        Dim P1 As New PointF
        If (mPoint.Length > 0) Then
            P0.X = mPoint(0).Point.X
            P0.Y = mPoint(0).Point.Y
            P1.X = mPoint(0).Point.X
            P1.Y = mPoint(0).Point.Y
            For i As Integer = 1 To mPoint.Length - 1
                P0.X = Math.Min(mPoint(i).Point.X, P0.X)
                P0.Y = Math.Min(mPoint(i).Point.Y, P0.Y)
                P1.X = Math.Max(mPoint(i).Point.X, P1.X)
                P1.Y = Math.Max(mPoint(i).Point.Y, P1.Y)
            Next
            ret.Location = P0
            ret.Width = P1.X - P0.X
            ret.Height = P1.Y - P0.Y
        End If
        Return ret

    End Function

    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
        ' Averages the angles of segments 0-1 and 0-2 and projects point 3 onto the line from the
        ' vertex at that angle, keeping it on the bisector; e.g. angles 0 and π/2 give π/4.
        Dim rot As Single = (Geometry.GetAngleOfSegment(mPoint(0).Point, mPoint(1).Point)) + (Geometry.GetAngleOfSegment(mPoint(0).Point, mPoint(2).Point))
        rot /= 2.0
        Dim l As New Line(mPoint(0).Point, rot)
        mPoint(3).Point = l.GetProjection(mPoint(3).Point)
        Return True
    End Function

    ' STANDOSERIAL
    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        ' Only the layer reference changes; the points are untouched and the result is always
        ' True.
        mLayer = lay
        Return True
    End Function

    ' STANDOSERIAL
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        ' Every index counts as a snap point, with no range check.
        Return True
    End Function


End Class

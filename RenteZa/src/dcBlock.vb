' Holds a block: one anchor point plus a list of nested layers whose elements travel with it.
' Move, Rotate and Mirror change the anchor first and then pass the same call to every element of
' every nested layer. Contains, GetPointNear and GetBounds combine the anchor with the answers of
' those elements. Serialize and Deserialize store the point, the lock flag, a layer count and one
' sub-serializer per layer under keys LAY0, LAY1 and so on. The owning layer (mLayer) is separate
' from the nested layers (mLayers) and is set only by the constructors or SetLayer.
Option Strict Off
Option Explicit On

Public Class dcBlock
    Implements IdcElement


    ''' <summary>
    ''' Starts with one slot, the single anchor point that Deserialize also requires. Copy relies on
    ''' a new block having this one-slot array before it copies points into it.
    ''' </summary>
    Private mPoint() As dcPointF = New dcPointF(0 To 0) {}
    Private mLayer As dcLayer
    ''' <summary>
    ''' Nested layers owned by the block, as opposed to mLayer, the layer the block itself sits in.
    ''' </summary>
    Private mLayers As New List(Of dcLayer)
    Private mHilight As SelectionContext
    Private mSelected As SelectionContext
    Public Property IsAdded() As Boolean = False Implements IdcElement.IsAdded
    Public Property Locked() As Boolean = False Implements IdcElement.Locked
    ''' <summary>
    ''' Any point index is accepted as a snap point.
    ''' </summary>
    Public Function isSnapPoint(index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function
    ''' <summary>
    ''' Fails and logs unless exactly one point is read. A layer whose serializer is missing is
    ''' logged and skipped, and a layer whose own Deserialize fails is dropped without a log, so
    ''' mLayers can end up shorter than NLAY.
    ''' </summary>
    Public Function Deserialize(ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim mp() As dcPointF = ser.readPoints("PTS")
        If (mp Is Nothing OrElse mp.Length <> 1) Then
            ser.log(Me.GetType().Name, "PTS<>1")
            Return False
        Else
            mPoint = mp
        End If

        IsAdded = True
        ' The current Locked value is the default when LCK is absent.
        Locked = ser.readBool("LCK", Locked)
        mLayers.Clear()
        ' If NLAY is absent the default is 0, the upper bound becomes -1 and no layers are loaded.
        For i As Integer = 0 To ser.readInt32("NLAY", 0) - 1
            Dim sl As dcSerializer = ser.readSer("LAY" & i.ToString())
            If (sl IsNot Nothing) Then
                Dim lay As New dcLayer(True)
                If (lay.Deserialize(sl)) Then
                    mLayers.Add(lay)
                End If
            Else
                ser.log(Me.GetType().Name, "No serializer for i=" & i)
            End If
        Next
        Return True
    End Function

    Public Function Serialize(parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim s As dcSerializer = dcSerializer.create(parent)
        s.write("PTS", mPoint)
        s.write("LCK", Locked)
        s.write("NLAY", mLayers.Count)
        For i As Integer = 0 To mLayers.Count - 1
            Dim sl As dcSerializer = mLayers(i).Serialize(s)
            ' Each layer's sub-serializer is tagged with its type and stored under LAY plus its
            ' index, the same keys Deserialize reads back.
            sl.write("TY", "dcLayer")
            s.write("LAY" & i.ToString(), sl)
        Next
        Return s
    End Function
    ''' <summary>
    ''' Child layers are copied deeply through dcLayer.Copy(doc). The new block belongs to the given
    ''' lay, not to this block's owning layer.
    ''' </summary>
    Public Function Copy(doc As dcDocument, lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim res As New dcBlock(lay)
        For i As Integer = 0 To mPoint.Length - 1
            res.mPoint(i) = mPoint(i)
        Next
        For i As Integer = 0 To (mLayers.Count - 1)
            res.mLayers.Add(mLayers(i).Copy(doc))
        Next
        res.Locked = Me.Locked
        res.IsAdded() = Me.IsAdded()
        Return res
    End Function

    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function

    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function

    Public Function GetPointNear(p As PointF) As PointF Implements IdcElement.GetPointNear
        ' A distance of -1 means no candidate yet, so the first point compared always wins. With
        ' no points and no child elements, p itself is returned.
        Dim dist As Single = -1
        Dim d As Single
        Dim resp As PointF = p

        For i As Integer = 0 To mPoint.Length - 1
            d = RenteZa.Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            ' Strict comparison keeps the earlier candidate on ties. A child's nearest point can
            ' beat the anchor: an anchor at distance 4 loses to a child point at distance 1.
            If dist < 0 OrElse dist > d Then
                dist = d
                resp = mPoint(i).Point
            End If
        Next

        Dim lay As dcLayer
        For il = 0 To mLayers.Count - 1
            lay = mLayers(il)
            For i = 0 To lay.Elements.Count - 1
                Dim pp As PointF = lay.Elements(i).GetPointNear(p)
                d = RenteZa.Geometry.GetPointsDistancePow(pp, p)
                If dist < 0 OrElse dist > d Then
                    dist = d
                    resp = pp
                End If
            Next
        Next
        Return resp
    End Function
    Public Overrides Function ToString() As String
        Return "Blocco"
    End Function

    ''' <summary>
    ''' Returns the midpoint of the two indexed points. With only one anchor, the valid call is (0,
    ''' 0), which returns the anchor itself.
    ''' </summary>
    Public Function GetCenter(index1 As Integer, index2 As Integer, ByRef hasCenter As Boolean) As PointF Implements IdcElement.GetCenter
        hasCenter = True
        Return Geometry.GetPointsCenter(mPoint(index1).Point, mPoint(index2).Point)
    End Function

    Public ReadOnly Property Layers() As List(Of dcLayer)
        Get
            Return mLayers
        End Get
    End Property
    ''' <summary>
    ''' Leaves the anchor at its default value, to be filled later by Copy.
    ''' </summary>
    Friend Sub New(lay As dcLayer)
        mLayer = lay
    End Sub
    Public Sub New(p1 As PointF, lay As dcLayer)
        mPoint(0).Point = p1
        mLayer = lay
    End Sub

    ''' <summary>
    ''' First picks the closest anchor point inside the tolerance. Then, if any child element is
    ''' hit, the whole block counts as hit.
    ''' </summary>
    Public Function Contains(p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim t As Single
        Dim res As New ContainsResult()
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False

        For i = 0 To mPoint.Length - 1
            ' Squared distance, compared with PowTollerance without a square root. For example, p
            ' offset (3,4) from the anchor gives t = 25.
            t = CType(((p.X - mPoint(i).Point.X) ^ 2 + (p.Y - mPoint(i).Point.Y) ^ 2), Single)
            If (t < cc.PowTollerance) Then
                res.Result = True
                res.sType = ContainsResult.SelType.All
                If res.Index1 < 0 Then
                    res.Index1 = i
                    res.Distance = t
                ElseIf res.Distance > t Then
                    res.Distance = t
                    res.Index1 = i
                End If
            End If
        Next

        Dim lay As dcLayer
        For il = 0 To mLayers.Count - 1
            lay = mLayers(il)
            For i = 0 To lay.Elements.Count - 1
                ' A child hit forces Index1 to 0 and sets Distance from the anchor, not from the
                ' child. Exit For leaves only the inner loop, so later layers are still checked,
                ' which gives the same values.
                If lay.Elements(i).Contains(p, cc).Result Then
                    res.Result = True
                    res.sType = ContainsResult.SelType.All
                    res.Index1 = 0
                    res.Distance = CType(((p.X - mPoint(0).Point.X) ^ 2 + (p.Y - mPoint(0).Point.Y) ^ 2), Single)
                    Exit For
                End If
            Next
        Next
        Return res
    End Function

    Public ReadOnly Property Layer As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property

    Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean Implements IdcElement.Mirror
        Dim p As PointF
        Dim l As New Line(p1, p2)
        Dim OXLine As New Line(0, 0, 100, 0)
        Dim OYLine As New Line(0, 0, 0, 100)
        Dim pcut As PointF
        ' pcut is a point on one of the axes through which the mirror line passes: (x,0) if
        ' Intersect reports a crossing with the X-axis line, else (0,y).
        If (l.Intersect(OXLine, p)) Then
            pcut.X = p.X
        ElseIf (l.Intersect(OYLine, p)) Then
            pcut.Y = p.Y
        End If
        ' Crossing coordinates above 1e8 are reset to 0, so the mirror is centred at the origin on
        ' that axis.
        If pcut.X > 100000000 Then
            pcut.X = 0
        End If
        If pcut.Y > 100000000 Then
            pcut.Y = 0
        End If

        Dim mt As New System.Drawing.Drawing2D.Matrix()
        Dim a As Single = Geometry.GetAngleOfSegment(p1, p2)
        ' The angle is in radians and is converted to degrees for Matrix. mt turns the mirror line
        ' onto the X axis, and mtr turns it back.
        mt.Rotate(CSng(-(a / System.Math.PI * 180)))
        Dim mtr As New System.Drawing.Drawing2D.Matrix()
        mtr.Rotate(CSng((a / System.Math.PI * 180)))
        Dim pt(0) As System.Drawing.PointF
        Dim v(mPoint.Length - 1) As dcPointF
        For i As Integer = 0 To mPoint.Length - 1
            p = mPoint(i).Point
            p.X -= pcut.X
            p.Y -= pcut.Y
            pt(0) = p
            mt.TransformPoints(pt)
            ' Negating Y between the two rotations reflects the point across the mirror line once
            ' pcut is subtracted.
            pt(0).Y = -pt(0).Y
            mtr.TransformPoints(pt)
            p = pt(0)
            p.X += pcut.X
            p.Y += pcut.Y
            mPoint(i).Point = p
            ' The mirrored points are stored in reverse order; with one point the order is
            ' unchanged.
            v(mPoint.Length - 1 - i) = mPoint(i)
        Next
        mt.Dispose()
        mtr.Dispose()
        mPoint = v
        For li As Integer = 0 To mLayers.Count - 1
            For iel As Integer = 0 To mLayers(li).Elements.Count - 1
                ' Child elements get the original p1 and p2, so each one mirrors across the same
                ' line.
                mLayers(li).Elements(iel).Mirror(p1, p2)
            Next
        Next
        Return True
    End Function

    Public Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean Implements IdcElement.Move
        ' The block moves only as a whole. For a partial move it returns False and changes
        ' nothing, and its children are left alone too.
        If mc.isAll() Then
            For i As Integer = 0 To mPoint.Length - 1
                mPoint(i).Point = (mc.RoundPoint(mPoint(i).Point, offset))
            Next
            Dim lay As dcLayer
            For il As Integer = 0 To mLayers.Count - 1
                lay = mLayers(il)
                For i As Integer = 0 To lay.Elements.Count - 1
                    lay.Elements(i).Move(mc, offset)
                Next
            Next
            Return True
        End If
        Return False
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
    Public Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim mtr As New System.Drawing.Drawing2D.Matrix()
        ' RotateAt takes degrees, so the radian angle is converted. Children are then rotated
        ' about the same refpoint with the original radian angle.
        mtr.RotateAt(CSng((angle / System.Math.PI * 180)), refpoint)
        Dim pt(0) As System.Drawing.PointF
        For i As Integer = 0 To mPoint.Length - 1
            pt(0) = mPoint(i).Point
            mtr.TransformPoints(pt)
            mPoint(i).Point = pt(0)
        Next

        mtr.Dispose()
        Dim lay As dcLayer
        For li As Integer = 0 To mLayers.Count - 1
            lay = mLayers(li)
            For il As Integer = 0 To lay.Elements.Count - 1
                lay.Elements(il).Rotate(refpoint, angle)
            Next
        Next
        Return True
    End Function

    Public Function SetPoint(mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint
        ' An index outside the point array returns False without a change. The new value is passed
        ' through mc.RoundPoint.
        If (mc.Index >= 0) AndAlso (mc.Index < mPoint.Length) Then
            mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        End If
        Return False
    End Function

    Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
        Set(ByVal Value As SelectionContext)
            mHilight = Value
        End Set
        Get
            Return mHilight
        End Get
    End Property

    Public Property Selected() As SelectionContext Implements IdcElement.Selected
        Set(ByVal Value As SelectionContext)
            mSelected = Value
        End Set
        Get
            Return mSelected
        End Get
    End Property

    ''' <summary>
    ''' Colour and colour label are stored per point and read by index.
    ''' </summary>
    Public Property BrColor(ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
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
    ''' Starts from the anchor and widens by each child's rectangle. Example: anchor (0,0) and a
    ''' child at (2,3) of size 4x1 give min (0,0) and max (6,4), so a 6x4 box. With no points an
    ''' empty rectangle is returned, even if children exist.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
        Dim res As New RectangleF()
        If mPoint.Length > 0 Then
            Dim min, max As PointF
            min.X = mPoint(0).Point.X
            min.Y = mPoint(0).Point.Y
            max.X = mPoint(0).Point.X
            max.Y = mPoint(0).Point.Y
            For i As Integer = 1 To mPoint.Length - 1
                min.X = System.Math.Min(mPoint(i).Point.X, min.X)
                min.Y = System.Math.Min(mPoint(i).Point.Y, min.Y)
                max.X = System.Math.Max(mPoint(i).Point.X, max.X)
                max.Y = System.Math.Max(mPoint(i).Point.Y, max.Y)

            Next
            Dim lay As dcLayer
            For il As Integer = 0 To mLayers.Count - 1
                lay = mLayers(il)
                For i As Integer = 0 To lay.Elements.Count - 1
                    Dim r As RectangleF = lay.Elements(i).GetBounds()
                    min.X = System.Math.Min(min.X, r.Location.X)
                    min.Y = System.Math.Min(min.Y, r.Location.Y)
                    max.X = System.Math.Max(max.X, r.Location.X + r.Width)
                    max.Y = System.Math.Max(max.Y, r.Location.Y + r.Height)
                Next
            Next
            res.Location = min
            res.Width = max.X - min.X
            res.Height = max.Y - min.Y
        End If
        Return res
    End Function

End Class

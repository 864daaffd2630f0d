' Holds an outline as an array of dcPointF entries and provides the geometry, editing, hit-testing
' and text or keyed serialization built on it. An entry whose PointType is Arc is the middle point
' of a three-point arc; its start and end are its previous and next entries, and indices wrap
' modulo the point count. SetPointType and CanPointSetAsArc refuse to put an Arc next to another
' Arc. The flag mHasArc caches whether any entry is Arc, and GetPolyline and GetPolylineDC expand
' arcs into short segments only when it is set, so code that changes point types has to keep it
' current. Area, centroid, interior tests, offset copies and cuts start from those expanded lists,
' while Insert, Diagonale, Raccorda, Cut, RiconosciArchi and CheckOrentationDblPoints replace the
' whole array; the origin and two axis directions follow the shape through Move, Rotate and
' Mirror.
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.Globalization

Public Class dcPolyline
    Implements IdcElement
    ''' <summary>
    ''' Starts with one default element, so an instance built with New(lay) or New(p1, lay) reports
    ''' PointsCount = 1, not 0. Most edits replace this array instead of resizing it in place.
    ''' </summary>
    Private mPoint(0) As dcPointF
    Private mLayer As dcLayer
    ''' <summary>
    ''' Stored under the FRO key and written as the FO tag by SerializeToString; Copy carries it
    ''' over unchanged.
    ''' </summary>
    Public Property IsForo As Boolean = False
    ''' <summary>
    ''' True when at least one entry is Arc. Deserialize, SetPointType and the array constructor
    ''' rescan for it; the generate methods, Raccorda, RaccordaLineaArco, Cut and RiconosciArchi set
    ''' it directly. GetPolyline, GetPolylineDC and HasArco read it.
    ''' </summary>
    Private mHasArc As Boolean = False
    Public Property IsAdded As Boolean = False Implements IdcElement.IsAdded
    Public Property Locked As Boolean = False Implements IdcElement.Locked
    ''' <summary>
    ''' When set, Contains reports every hit as SelType.All, RiconosciArchi does nothing, and the
    ''' offset Copy rebuilds a Circle instead of offsetting its points. Cut clears it.
    ''' </summary>
    Public Property isFixed As Boolean = False
    ''' <summary>
    ''' The offset Copy clears this key whenever the offset is larger than 0.0001 in magnitude.
    ''' </summary>
    Public Property jobKey As String = String.Empty
    ''' <summary>
    ''' Lowers the minimum point count in Check and Deserialize from 3 to 2, and makes
    ''' SerializeToString start with OP when its useOpenSag argument is set.
    ''' </summary>
    Public Property isOpen As Boolean = False


    'BaseTypes
    Private mBaseType As PolyBaseTypes = PolyBaseTypes.Poly


    ''' <summary>
    ''' Set by Move whenever single points or an edge are dragged. It is stored under the EDIT key
    ''' and copied by both Copy overloads.
    ''' </summary>
    Private mEdited As Boolean = False

    'Add by v 4.7.1
    Private mOrigin As PointF = New PointF(0, 0)

    '
    'Add by v 4.7.4
    Private mAxisA As PointF = New PointF(1, 0)
    ''' <summary>
    ''' mAxisA and mAxisB are unit direction vectors, not positions. Rotate and Mirror turn them
    ''' with the shape and renormalize them, and resetRefPoints restores (1,0) and (0,1).
    ''' </summary>
    Private mAxisB As PointF = New PointF(0, 1)


    Public info As String = ""

    ''' <summary>
    ''' Every index counts as a snap point; index is not checked against the array.
    ''' </summary>
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function
    Public ReadOnly Property AxisA As PointF
        Get
            Return mAxisA
        End Get
    End Property
    Public ReadOnly Property AxisB As PointF
        Get
            Return mAxisB
        End Get
    End Property
    ''' <summary>
    ''' Fails without touching the shape when fewer points are stored than Check needs (2 for an
    ''' open outline, 3 for a closed one). Every other key is
    ''' read with the current value as the default, so a missing key leaves that field as it is.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim brdini() As dcPointF

        'Get el brdini
        brdini = ser.readPoints("PTS")
        ' OPEN is read here only to choose the minimum, 2 for an open outline and 3 otherwise,
        ' with the current isOpen as default; isOpen itself is assigned further down.
        If (brdini Is Nothing OrElse brdini.Length < If(ser.readBool("OPEN", isOpen), 2, 3)) Then
            ser.log(Me.GetType().Name, "PTS<3")
            Deserialize = False
            Exit Function
        End If
        ' The array returned by the serializer becomes the point storage directly.
        mPoint = brdini
        'List of all points

        IsAdded = True

        Locked = ser.readBool("LCK", Locked)
        IsForo = ser.readBool("FRO", IsForo)
        isFixed = ser.readBool("FIX", isFixed)
        jobKey = ser.readString("JOB", jobKey)

        mAxisA = ser.readPoint("AXA", mAxisA)
        mAxisB = ser.readPoint("AXB", mAxisB)

        mOrigin = ser.readPoint("ORI", mOrigin)

        ' TYPE is stored as the Int32 value of PolyBaseTypes, so the enum values must stay as
        ' numbered for saved data to read back.
        mBaseType = CType(ser.readInt32("TYPE", CType(mBaseType, Int32)), dcPolyline.PolyBaseTypes)

        mEdited = ser.readBool("EDIT", mEdited)
        isOpen = ser.readBool("OPEN", isOpen)


        ' mHasArc is not serialized and is rebuilt from the loaded points, so GetPolyline expands
        ' arcs for files that contain them.
        mHasArc = False

        For i As Integer = 0 To brdini.Length - 1
            If (brdini(i).PointType = PointTypes.Arc) Then
                mHasArc = True
                Exit For
            End If
        Next


        Return True
    End Function
    ''' <summary>
    ''' Writes every persistent field into a child serializer of parent under the same keys
    ''' Deserialize reads. mHasArc, IsAdded and the selection state are not written; Deserialize
    ''' rebuilds the first and sets the second to True.
    ''' </summary>
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.create(parent)

        ser.write("PTS", mPoint)
        ser.write("LCK", Locked)
        ser.write("FRO", IsForo)
        ser.write("FIX", isFixed)
        ser.write("JOB", jobKey)

        ser.write("AXA", mAxisA)
        ser.write("AXB", mAxisB)

        ser.write("ORI", mOrigin)
        ser.write("TYPE", CType(mBaseType, Int32))

        ser.write("EDIT", mEdited)


        ser.write("OPEN", isOpen)


        Return ser
    End Function
    'Simula la selezione di un punto
    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean Implements IdcElement.SnapPointOnMove

        ' chk and p are ignored and the move is always reported as snapped.
        Return True


    End Function

    ''' <summary>
    ''' Inserts a copy of the entry at index, with only its coordinates replaced, so the new point
    ''' takes that entry's type, colour and label and pushes it one place on. For example, [A,B,C]
    ''' with Insert(1,p) becomes [A,p,B,C], where p has B's attributes. index must lie between 0 and
    ''' PointsCount - 1, because mPoint(index) is read; mHasArc is not recomputed.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal p As PointF)
        Dim vL As New List(Of dcPointF)
        vL.AddRange(mPoint)
        Dim dp As dcPointF = mPoint(index)
        dp.Point = p
        vL.Insert(index, dp)
        mPoint = vL.ToArray()
    End Sub
    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function
    ''' <summary>
    ''' An Arc is set only when neither wrapped neighbour is an Arc; other types are set
    ''' unconditionally. Either way mHasArc is rescanned, so clearing the last Arc turns it off. The
    ''' method returns False on an empty array or a refused Arc. Example with 4 points and index 0:
    ''' p becomes -1 + 4 = 3 and n = 1.
    ''' </summary>
    Public Function SetPointType(ByVal index As Integer, ByVal tp As PointTypes) As Boolean
        If mPoint.Length > 0 Then
            If (tp = PointTypes.Arc) Then
                Dim p As Integer = index - 1
                ' With a single point, both p and n wrap to index itself, so the test looks only
                ' at that point.
                Dim n As Integer = (index + 1) Mod mPoint.Length
                If (p < 0) Then
                    p = mPoint.Length + p
                End If
                If mPoint(p).PointType <> PointTypes.Arc AndAlso mPoint(n).PointType <> PointTypes.Arc Then
                    mPoint(index).PointType = PointTypes.Arc
                Else
                    Return False
                End If
            Else
                mPoint(index).PointType = tp
            End If

            ' Rescanned here, so GetPolyline stops expanding arcs once none are left.
            mHasArc = False
            For i As Integer = 0 To mPoint.Length - 1
                If (mPoint(i).PointType = PointTypes.Arc) Then
                    mHasArc = True
                    Exit For
                End If
            Next

            Return True

        End If

        Return False
    End Function
    'TEST
    Public Shared Function DeserializeFromString(ByVal lay As dcLayer, ByVal str As String, ByVal sep As String) As dcPolyline
        ' Splits the text on semicolons, lets dcSagImpExp.ReadString fill the contour, hole and
        ' open lists, and reads the three lists with the same index. It returns a new polyline for
        ' the first contour with more than two points, normalized by CheckOrentationDblPoints, or
        ' Nothing if there is none.
        Dim vV As New List(Of List(Of dcPointF))
        Dim vStr() As String = str.Split(";"c)
        Dim vIsForo As New List(Of Boolean)
        Dim vIsOpen As New List(Of Boolean)
        dcSagImpExp.ReadString(False, vStr, 0, vV, vIsForo, vIsOpen)

        For i As Integer = 0 To vV.Count - 1
            Dim vC As List(Of dcPointF) = vV(i)
            ' Contours of two points or fewer are skipped, and later contours are ignored once one
            ' is returned.
            If (vC.Count > 2) Then
                Dim pol As New dcPolyline(vC.ToArray(), lay)
                pol.IsForo = vIsForo(i)
                pol.isOpen = vIsOpen(i)
                pol.CheckOrentationDblPoints()
                Return pol
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns p relative to mOrigin when originToZero is set, and p unchanged otherwise. Example:
    ''' origin (10,5) and p (12,9) give (2,4).
    ''' </summary>
    Private Function transl(ByVal p As PointF, ByVal originToZero As Boolean)
        If (originToZero) Then
            Return New PointF(p.X - mOrigin.X, p.Y - mOrigin.Y)
        Else
            Return p
        End If
    End Function
    ''' <summary>
    ''' Reads one border label for each entry whose next entry is not an Arc, which is one per
    ''' straight segment or finished arc, in the order SerializeInfoToString writes them. idx is
    ''' ByRef, so several polylines can consume one shared label array in turn. Example: for [P0,
    ''' A1, P2, P3], P0 is skipped because A1 follows it, and A1, P2 and P3 take brds(idx) to
    ''' brds(idx+2), leaving idx advanced by 3.
    ''' </summary>
    Public Function DeserializeInfoFromString(ByRef idx As Integer, ByVal brds() As String) As Boolean

        For i As Integer = 0 To mPoint.Length - 1
            ' Both branches below do the same work; an entry followed by an Arc gets no label of
            ' its own.
            If mPoint((i + 1) Mod mPoint.Length).PointType <> PointTypes.Arc Then

                If (mPoint(i Mod mPoint.Length).PointType = PointTypes.Arc) Then

                    If idx < brds.Length Then
                        mPoint(i).BrColorLabel = brds(idx)
                    End If
                    ' idx advances even past the end of brds, so the caller can still count how
                    ' many labels this outline expected.
                    idx += 1
                Else
                    If idx < brds.Length Then
                        mPoint(i).BrColorLabel = brds(idx)
                    End If
                    idx += 1
                End If
            End If
        Next


        Return True
    End Function
    ''' <summary>
    ''' Joins the labels of the same entries DeserializeInfoFromString fills, with sep between them.
    ''' For [P0, A1, P2, P3] the result is label(A1) sep label(P2) sep label(P3).
    ''' </summary>
    Public Function SerializeInfoToString(ByVal sep As String) As String
        'for each point
        Dim sb As New StringBuilder

        ' Point 0's label is skipped when point 1 is an Arc, and the last point's label is skipped
        ' when point 0 is an Arc.
        For i As Integer = 0 To mPoint.Length() - 1
            If mPoint((i + 1) Mod mPoint.Length).PointType <> PointTypes.Arc Then

                If (mPoint(i).PointType = PointTypes.Arc) Then
                    sb.Append(mPoint(i).BrColorLabel)
                    sb.Append(sep)
                Else
                    sb.Append(mPoint(i).BrColorLabel)
                    sb.Append(sep)
                End If

            End If
        Next
        ' Only the final separator is cut off. This relies on every item having been followed by
        ' sep.
        If sb.Length > 0 Then
            sb.Remove(sb.Length - sep.Length, sep.Length)
        End If

        Return sb.ToString()
    End Function


    ''' <summary>
    ''' Number format strings offered to callers for the format argument of SerializeToString.
    ''' </summary>
    Public Shared POLY_FORMAT_HI As String = "0.####"
    Public Shared POLY_FORMAT_LOW As String = "0.##"
    Public Shared POLY_FORMAT_SUPER As String = "0.######"
    ''' <summary>
    ''' A fixed culture keeps the decimal mark as a period, so numbers do not clash with separators
    ''' such as a comma.
    ''' </summary>
    Private Shared sEnUs As CultureInfo = New CultureInfo("en-Us")

    ''' <summary>
    ''' Writes the optional OP and FO tags, then each plain point as "x sep y" and each arc as "A20"
    ''' followed by its start, middle and end points, all formatted with format in the fixed
    ''' culture. Coordinates can be made relative to the origin. Example for generateAsCircle(0,0,5)
    ''' with sep ";" and format "0.##": point 0 is not an Arc, so iEnd stays 4; i = 0 writes
    ''' A20;-5;0;0;5;5;0, then i = 3 writes A20;5;0;0;-5;-5;0 through the second branch, and i = 5
    ''' ends the loop.
    ''' </summary>
    Public Function SerializeToString(ByVal sep As String, ByVal format As String, ByVal originToZero As Boolean, ByVal useOpenSag As Boolean) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Dim arco, off As PointF

        ' OP is written only when the caller asks for it, while FO is written whenever IsForo is
        ' set.
        If Me.isOpen Then
            If useOpenSag Then
                sb.Append("OP")
            End If
        End If

        If (Me.IsForo) Then
            If sb.Length > 0 Then
                sb.Append(sep)
            End If
            sb.Append("FO")
        End If

        ' When point 0 is an Arc point, its arc is written at i = 0 and already covers the last
        ' point, so the loop stops before it.
        Dim iEnd As Integer = mPoint.Length
        If iEnd > 1 AndAlso mPoint(0).PointType = PointTypes.Arc Then
            iEnd -= 1
        End If

        While i < iEnd
            If (sb.Length > 0) Then
                sb.Append(sep)
            End If
            Dim p As Integer
            ' The next entry is an Arc, so i is the arc start. Start, middle and end are written,
            ' and i moves on by three in total, past the end point. Because the end point is
            ' consumed, it is not written again as a plain point.
            If mPoint((i + 1) Mod mPoint.Length).PointType = PointTypes.Arc Then
                sb.Append("A20")
                sb.Append(sep)

                off = transl(mPoint(i).Point, originToZero)

                arco = off
                sb.Append(arco.X.ToString(format, sEnUs))
                sb.Append(sep)
                sb.Append(arco.Y.ToString(format, sEnUs))
                sb.Append(sep)

                off = transl(mPoint((i + 1) Mod mPoint.Length).Point, originToZero)
                arco = off
                sb.Append(arco.X.ToString(format, sEnUs))
                sb.Append(sep)
                sb.Append(arco.Y.ToString(format, sEnUs))
                sb.Append(sep)

                off = transl(mPoint((i + 2) Mod mPoint.Length).Point, originToZero)
                arco = off
                sb.Append(arco.X.ToString(format, sEnUs))
                sb.Append(sep)
                sb.Append(arco.Y.ToString(format, sEnUs))
                i += 1
                i += 1
            ElseIf mPoint(i Mod mPoint.Length).PointType = PointTypes.Arc Then
                sb.Append("A20")
                sb.Append(sep)
                ' For i = 0 this gives -1 in VB's Mod, which is mapped to the last index.
                p = (i - 1) Mod mPoint.Length
                If p < 0 Then
                    p = mPoint.Length - 1
                End If
                off = transl(mPoint(p).Point, originToZero)

                arco = off
                sb.Append(arco.X.ToString(format, sEnUs))
                sb.Append(sep)
                sb.Append(arco.Y.ToString(format, sEnUs))
                sb.Append(sep)

                off = transl(mPoint(i Mod mPoint.Length).Point, originToZero)

                arco = off
                sb.Append(arco.X.ToString(format, sEnUs))
                sb.Append(sep)
                sb.Append(arco.Y.ToString(format, sEnUs))
                sb.Append(sep)
                off = transl(mPoint((i + 1) Mod mPoint.Length).Point, originToZero)

                arco = off
                sb.Append(arco.X.ToString(format, sEnUs))
                sb.Append(sep)
                sb.Append(arco.Y.ToString(format, sEnUs))
                i += 1
            Else
                off = transl(mPoint(i).Point, originToZero)
                arco = off

                sb.Append(arco.X.ToString(format, sEnUs))
                sb.Append(sep)
                sb.Append(arco.Y.ToString(format, sEnUs))

            End If
            i += 1

        End While

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' True only when the point and both wrapped neighbours are non-Arc, which is the same type
    ''' test Diagonale makes before it checks edge lengths.
    ''' </summary>
    Public Function CanPointAsDiagonale(ByVal index As Integer) As Boolean
        Dim p As Integer = index - 1
        Dim c As Integer = index

        Dim n As Integer = (index + 1) Mod mPoint.Length
        If (p < 0) Then
            p = mPoint.Length - 1
        End If
        Dim pt1, pt2, pt3 As PointTypes
        pt1 = mPoint(p).PointType
        pt2 = mPoint(c).PointType
        pt3 = mPoint(n).PointType
        If ((pt1 <> PointTypes.Arc) AndAlso (pt2 <> PointTypes.Arc) AndAlso (pt3 <> PointTypes.Arc)) Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' True when Raccorda can work at index: either the point may itself become an Arc, or it is a
    ''' plain Point with a plain Point on one side and an Arc on the other, which are the two
    ''' layouts RaccordaLineaArco handles.
    ''' </summary>
    Public Function CanRaccorda(ByVal index As Integer) As Boolean
        If CanPointSetAsArc(index) Then
            Return True
        Else
            If Me.PointType(index) = PointTypes.Point Then
                ' The two alternatives mirror each other, with an Arc after the point or an Arc
                ' before it.
                If (Me.PointType((index + 1) Mod PointsCount) = PointTypes.Point AndAlso Me.PointType(Geometry.DecIndex(index, 1, PointsCount)) = PointTypes.Arc) OrElse (Me.PointType(Geometry.DecIndex(index, 1, PointsCount)) = PointTypes.Point AndAlso Me.PointType((index + 1) Mod PointsCount) = PointTypes.Arc) Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' The same neighbour test SetPointType uses for Arc, but nothing is changed; the type of the
    ''' point itself is not checked. An empty array gives False.
    ''' </summary>
    Public Function CanPointSetAsArc(ByVal index As Integer) As Boolean

        If mPoint.Length > 0 Then
            Dim p As Integer = index - 1
            Dim n As Integer = (index + 1) Mod mPoint.Length
            If (p < 0) Then
                p = mPoint.Length + p
            End If
            If mPoint(p).PointType <> PointTypes.Arc AndAlso mPoint(n).PointType <> PointTypes.Arc Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    ''' <summary>
    ''' Returns the outline as dcPointF entries with every arc replaced by the points of
    ''' Geometry.GetArcPolyline. Each generated point copies the attributes of its arc's start
    ''' entry, so colours and labels stay per segment. Without arcs it returns a new array holding
    ''' the same entries.
    ''' </summary>
    Public Function GetPolylineDC() As dcPointF()
        If (mHasArc) Then
            ''Duplicare il punto sangue!!
            Dim vL As New List(Of dcPointF)
            Dim isArco As Boolean

            Dim i As Int32 = 0
            Dim dist As Single
            Dim ap() As PointF
            Dim dp As New dcPointF

            While i < mPoint.Length
                isArco = False
                If (i + 1 < mPoint.Length) Then
                    If (mPoint(i + 1).PointType = PointTypes.Arc) Then
                        ' Arc from start i through middle i+1 to end i+2. The angle measured at
                        ' the middle between start and end chooses the flag passed to
                        ' GetArcPolyline, compared against pi.
                        Dim curArc As New Arc(mPoint(i).Point, mPoint(i + 1).Point, mPoint((i + 2) Mod mPoint.Length).Point)
                        dist = Geometry.GetAngleFrom(mPoint(i).Point, mPoint((i + 2) Mod mPoint.Length).Point, mPoint((i + 1) Mod mPoint.Length).Point)
                        ap = Geometry.GetArcPolyline(curArc, dist <= Math.PI)
                        dp = mPoint(i)
                        ' isArco is reset at the top of every pass, so each arc contributes all of
                        ' its generated points.
                        For j As Integer = IIf(isArco, 1, 0) To ap.Length - 1

                            dp.Point = ap(j)
                            vL.Add(dp)

                        Next
                        i += 1


                        isArco = True
                    End If
                Else
                    If (mPoint(0).PointType = PointTypes.Arc) Then
                        Dim curArc As New Arc(mPoint(i).Point, mPoint(0).Point, mPoint(1 Mod mPoint.Length).Point)
                        dist = Geometry.GetAngleFrom(mPoint(i).Point, mPoint(1).Point, mPoint(0).Point)
                        ap = Geometry.GetArcPolyline(curArc, dist <= Math.PI)
                        dp = mPoint(i)
                        For j As Integer = IIf(isArco, 1, 0) To ap.Length - 1

                            dp.Point = ap(j)
                            vL.Add(dp)

                        Next
                        i += 1


                        isArco = True
                    End If
                End If
                ' Plain entries are copied as they are. An Arc entry met on its own, such as point
                ' 0 when it is an arc, is skipped here because the wrap-around arc built at the
                ' last index covers it.
                If isArco = False AndAlso mPoint(i).PointType <> PointTypes.Arc Then
                    vL.Add(mPoint(i))
                    isArco = False
                End If
                i += 1
            End While

            Return vL.ToArray()
        Else
            ' The copy is an array of its own, so callers can resize or reorder it without
            ' touching mPoint.
            Dim vV(mPoint.Length - 1) As dcPointF
            For i As Integer = 0 To mPoint.Length - 1
                vV(i) = mPoint(i)
            Next
            Return vV
        End If


    End Function
    ''' <summary>
    ''' The open form, without a repeated first point; getArea, getCentroid, Contains and
    ''' GetPointNear use it.
    ''' </summary>
    Public Function GetPolyline() As PointF()

        Return GetPolyline(False)

    End Function
    ''' <summary>
    ''' Works like GetPolylineDC but returns bare coordinates, and can repeat the first point at the
    ''' end when closed is set. Example without arcs: [A,B,C] with closed set gives [A,B,C,A].
    ''' </summary>
    Public Function GetPolyline(ByVal closed As Boolean) As PointF()
        Dim arcP As PointF
        If (mHasArc) Then
            ''Duplicare il punto sangue!!
            Dim vL As New List(Of PointF)
            Dim isArco As Boolean

            Dim i As Int32 = 0
            Dim ap() As PointF
            Dim nextPoint As Boolean = False
            While i < mPoint.Length
                isArco = False
                If (i + 1 < mPoint.Length) Then
                    If (mPoint(i + 1).PointType = PointTypes.Arc) Then
                        Dim curArc As New Arc(mPoint(i).Point, mPoint(i + 1).Point, mPoint((i + 2) Mod mPoint.Length).Point)
                        ' An arc whose circle radius is above EPSILON or not positive is treated
                        ' as straight: only its start point is added, and the Arc entry is dropped
                        ' at its own turn.
                        If (curArc.Circle.Radius > EPSILON OrElse curArc.Circle.Radius <= 0) Then
                            'Punto dritto ponte...
                            vL.Add(mPoint(i).Point)
                        Else
                            Dim dist As Single = Geometry.GetAngleFrom(mPoint(i).Point, mPoint((i + 2) Mod mPoint.Length).Point, mPoint(i + 1).Point)
                            ap = Geometry.GetArcPolyline(curArc, dist <= Math.PI)
                            For j As Integer = IIf(isArco, 1, 0) To ap.Length - 1
                                vL.Add(ap(j))
                                If Not nextPoint Then
                                    nextPoint = True
                                    arcP = ap(j)
                                End If
                            Next
                            i += 1
                            isArco = True
                        End If
                    End If
                Else
                    If (mPoint(0).PointType = PointTypes.Arc) Then
                        Dim curArc As New Arc(mPoint(i).Point, mPoint(0).Point, mPoint(1 Mod mPoint.Length).Point)
                        If (curArc.Circle.Radius > EPSILON Or curArc.Circle.Radius <= 0) Then
                            'Punto dritto ponte...
                            vL.Add(mPoint(i).Point)
                        Else
                            Dim dist As Single = Geometry.GetAngleFrom(mPoint(i).Point, mPoint(1).Point, mPoint(0).Point)
                            ap = Geometry.GetArcPolyline(curArc, dist <= Math.PI)
                            For j As Integer = IIf(isArco, 1, 0) To ap.Length - 1

                                vL.Add(ap(j))

                                If Not nextPoint Then
                                    nextPoint = True
                                    arcP = ap(j)
                                End If

                            Next
                            i += 1
                            isArco = True
                        End If
                    End If
                End If
                If isArco = False Then
                    If mPoint(i).PointType <> PointTypes.Arc Then
                        vL.Add(mPoint(i).Point)
                        If Not nextPoint Then
                            nextPoint = True
                            arcP = mPoint(i).Point
                        End If
                        isArco = False

                    End If
                End If
                i += 1
            End While

            ' arcP holds the first point added, whether it came from a plain entry or from an arc,
            ' so the closing point matches the real start of the list.
            If closed And nextPoint Then vL.Add(arcP)
            Return vL.ToArray()
        Else
            ' The no-arc path allocates one extra slot for the repeated first point.
            If closed Then
                Dim vV(mPoint.Length) As PointF
                For i As Integer = 0 To mPoint.Length - 1
                    vV(i) = mPoint(i).Point
                Next
                vV((vV.Length - 1)) = mPoint(0).Point
                Return vV
            Else
                Dim vV(mPoint.Length - 1) As PointF
                For i As Integer = 0 To mPoint.Length - 1
                    vV(i) = mPoint(i).Point
                Next
                Return vV
            End If
        End If

    End Function
    ''' <summary>
    ''' For an Arc entry, the radius of the arc through the previous, current and next wrapped
    ''' points; plain points give 0.
    ''' </summary>
    Public Function getRadius(ByVal index As Integer) As Single
        If Me.PointType(index) = PointTypes.Arc Then
            Dim i As Integer = index - 1
            If (i < 0) Then
                i = mPoint.Length - 1
            End If
            Dim a As Arc = New Arc(mPoint(i).Point, mPoint(index).Point, mPoint((index + 1) Mod mPoint.Length).Point)
            Return a.Radius
        Else
            Return 0.0F
        End If
    End Function
    ''' <summary>
    ''' Area of the expanded open outline as computed by Geometry.GetPolygonArea, so arcs count
    ''' through their segment approximation.
    ''' </summary>
    Public Function getArea() As Double
        Dim p() As PointF = GetPolyline()
        Return Geometry.GetPolygonArea(p)
    End Function
    ''' <summary>
    ''' Moves only the reference point; the outline's points stay where they are.
    ''' </summary>
    Public Sub setOrigin(ByVal o As PointF)
        mOrigin = o
    End Sub
    ''' <summary>
    ''' Centroid of the expanded open outline, so arcs count through their segments.
    ''' </summary>
    Public Function getCentroid() As PointF
        Dim p() As PointF = GetPolyline()
        Return Geometry.GetCentroidPolygon(p)
    End Function
    ''' <summary>
    ''' Returns a point offset sideways by distline from a segment or arc of the outline, which
    ''' Contains uses as a clickable border marker. For an Arc index the base is the arc's middle
    ''' point and the direction comes from its start-to-end chord; for a plain index the base is
    ''' GetCenter of the segment to the next point, which is its midpoint unless the next entry is
    ''' an Arc, in which case it is that arc's circle centre.
    ''' </summary>
    Public Function GetBorderPoint(ByVal index1 As Integer, ByVal distline As Single) As PointF
        Dim orig As PointF
        Dim p1, p2, d As PointF
        Dim temp As Single
        If (Me.PointType(index1) = PointTypes.Arc) Then
            'Prendere quello corrente come origine dell'arco...
            Dim pi0 As Integer = index1 - 1
            Dim pi1 As Integer = index1 + 1
            If (pi0 < 0) Then pi0 = Me.PointsCount - 1
            pi1 = pi1 Mod Me.PointsCount
            orig = Me.Point(index1)
            p1 = Me.Point(pi0)
            p2 = Me.Point(pi1)
        Else

            Dim pi0 As Integer = index1 + 1
            pi0 = pi0 Mod Me.PointsCount
            p1 = Me.Point(index1)
            p2 = Me.Point(pi0)
            ' index1 and the next index are passed in swapped order, so the next entry is the one
            ' checked first for being an Arc.
            orig = Me.GetCenter(pi0, index1, True)
        End If
        'Prendere la normale
        'Creare una distanza dalla linea
        d = New PointF(-p2.X + p1.X, -p2.Y + p1.Y)
        ' The direction p1 - p2 is normalized and turned with (x,y) -> (y,-x), then scaled.
        ' Example: p1 (0,0), p2 (10,0) and distline 40 give d = (-1,0), then (0,1), then (0,40);
        ' from the midpoint (5,0) the result is (5,40).
        d = Geometry.NormalizePointF(d)
        temp = d.X
        d.X = d.Y
        d.Y = -temp
        d.X = d.X * distline
        d.Y = d.Y * distline
        orig.X = orig.X + d.X
        orig.Y = orig.Y + d.Y
        Return orig

    End Function
    ''' <summary>
    ''' hasCenter is always set to True. If index1, or otherwise index2, is an Arc and there are at
    ''' least 3 points, the result is the centre of the circle through that arc's three wrapped
    ''' points; in every other case it is the midpoint of the two given points.
    ''' </summary>
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As PointF Implements IdcElement.GetCenter
        hasCenter = True
        If (Me.PointType(index1) = PointTypes.Arc AndAlso mPoint.Length >= 3) Then

            Dim pa, pb, pc As PointF
            If index1 = 0 Then
                pa = mPoint(mPoint.Length - 1).Point
            Else
                pa = mPoint(index1 - 1).Point
            End If
            pb = mPoint(index1).Point
            pc = mPoint((index1 + 1) Mod mPoint.Length).Point

            Dim c As Circle = New Circle(pa, pb, pc)
            Return c.Center

        ElseIf (Me.PointType(index2) = PointTypes.Arc AndAlso mPoint.Length >= 3) Then

            Dim pa, pb, pc As PointF
            If index2 = 0 Then
                pa = mPoint(mPoint.Length - 1).Point
            Else
                pa = mPoint(index2 - 1).Point
            End If
            pb = mPoint(index2).Point
            pc = mPoint((index2 + 1) Mod mPoint.Length).Point

            Dim c As Circle = New Circle(pa, pb, pc)
            Return c.Center
        Else
            ' Also taken for Arc entries when fewer than 3 points exist.
            Return Geometry.GetPointsCenter(mPoint(index1).Point, mPoint(index2).Point)
        End If

    End Function

#Region "Constructors"
    ''' <summary>
    ''' Sets the coordinates of the single default element, giving a one-point outline.
    ''' </summary>
    Public Sub New(ByVal p1 As PointF, ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay
        mPoint(0).Point = p1
    End Sub

    ''' <summary>
    ''' Uses pts itself as storage and sets mHasArc as soon as one Arc is found.
    ''' </summary>
    Public Sub New(ByVal pts() As dcPointF, ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay
        mPoint = pts
        For i As Integer = 0 To pts.Length - 1
            If pts(i).PointType = PointTypes.Arc Then
                mHasArc = True
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keeps the one default element; AddPoint then appends after it.
    ''' </summary>
    Public Sub New(ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay
    End Sub
    ''' <summary>
    ''' Only coordinates are assigned, so every other field keeps its default and mHasArc stays
    ''' False.
    ''' </summary>
    Public Sub New(ByVal pts() As PointF, ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay

        ReDim mPoint(pts.Length - 1)
        For i As Integer = 0 To pts.Length - 1
            mPoint(i).Point = pts(i)
        Next

    End Sub
#End Region


    ''' <summary>
    ''' Replaces the corner at index with two points, at distance dist1 back along the incoming edge
    ''' and dist2 forward along the outgoing edge. It works only when the corner and both neighbours
    ''' are non-Arc and both edges are strictly longer than their distance. Example: square
    ''' (0,0),(10,0),(10,10),(0,10) with index 1 and distances 2 and 3 becomes
    ''' (0,0),(8,0),(10,3),(10,10),(0,10).
    ''' </summary>
    Public Function Diagonale(ByVal index As Integer, ByVal dist1 As Single, ByVal dist2 As Single) As Boolean
        Dim pd As Integer = index - 1
        Dim pc As Integer = index
        Dim pn As Integer = (index + 1) Mod mPoint.Length
        Dim ph1, ph2 As PointF
        If (pd < 0) Then
            pd = mPoint.Length - 1
        End If

        Dim pt1, pt2, pt3 As PointTypes
        pt1 = mPoint(pd).PointType
        pt2 = mPoint(pc).PointType
        pt3 = mPoint(pn).PointType
        ' An Arc anywhere in the three points leaves the outline unchanged and returns False.
        If ((pt1 <> PointTypes.Arc) AndAlso (pt2 <> PointTypes.Arc) AndAlso (pt3 <> PointTypes.Arc)) Then

            Dim d1 As Single = Geometry.GetPointsDistance(mPoint(pd).Point, mPoint(pc).Point)
            Dim d2 As Single = Geometry.GetPointsDistance(mPoint(pc).Point, mPoint(pn).Point)

            ' Edges exactly as long as their distance are refused, because the cut point would
            ' fall on the neighbour.
            If d1 > dist1 AndAlso d2 > dist2 Then
                Dim vL As New List(Of dcPointF)
                Dim pA, pB As PointF
                ' For index 0, pd is the last index, so no prefix is copied; the last point is
                ' appended later through the suffix.
                If index > 0 Then
                    For i As Integer = 0 To pd
                        vL.Add(mPoint(i))
                    Next
                End If

                Dim found As Boolean = False
                Dim l As Line = New Line(mPoint(pd).Point, mPoint(pc).Point)
                Dim c1 As Circle = New Circle(mPoint(pc).Point, dist1)

                Dim c2 As Circle = New Circle(mPoint(pc).Point, dist2)
                Dim l2 As Line = New Line(mPoint(pc).Point, mPoint(pn).Point)
                ' The circle around the corner meets the edge's line in two points, and the one
                ' inside the segment is kept. Both new points copy the corner's attributes.
                If c1.IntersectWith(l, ph1, ph2) Then
                    If Geometry.SegmentContains(mPoint(pd).Point, mPoint(pc).Point, ph1) Then
                        pA = ph1
                    Else
                        pA = ph2
                    End If

                    If c2.IntersectWith(l2, ph1, ph2) Then
                        If Geometry.SegmentContains(mPoint(pc).Point, mPoint(pn).Point, ph1) Then
                            pB = ph1
                        Else
                            pB = ph2
                        End If
                        found = True
                        Dim d As dcPointF = mPoint(pc)
                        d.Point = pA
                        vL.Add(d)
                        d.Point = pB
                        vL.Add(d)

                    End If
                End If

                If Not found Then
                    Return False
                End If

                ' For the last index pn wraps to 0, and the prefix copied earlier already holds
                ' every other point.
                If pn > 0 Then
                    For i As Integer = pn To mPoint.Length - 1
                        vL.Add(mPoint(i))
                    Next
                End If
                mPoint = vL.ToArray()
                ' Indices after the corner shift by one, so both the selection and the highlight
                ' are reset to the first point.
                mSelected.Index1 = 0
                mHilight.Index1 = 0

                ' The new array goes through winding normalization and removal of duplicate
                ' points, which may reverse it.
                CheckOrentationDblPoints()
                Return True


            End If

        End If

        Return False

    End Function
    ''' <summary>
    ''' Rounds a plain Point that has a straight edge on one side and an arc on the other. The
    ''' corner is replaced by three entries: the tangent point on the line, a new Arc middle point
    ''' and the contact point on the old arc, ordered to follow the outline. Nothing changes when
    ''' the layout does not match or any intersection fails.
    ''' </summary>
    Private Sub RaccordaLineaArco(ByVal index As Integer, ByVal raggio As Single)

        If PointType(index) = PointTypes.Point Then
            Dim p0, p1, p2 As PointF
            Dim ph1, ph2 As PointF
            Dim c2 As Circle
            Dim c3 As Circle
            Dim l2 As Line
            Dim l3 As Line
            Dim foundLine As Boolean
            'Raccorda verso il basso
            If Me.PointType(Geometry.DecIndex(index, 1, Me.mPoint.Length)) = PointTypes.Point AndAlso Me.PointType((index + 1) Mod Me.mPoint.Length) = PointTypes.Arc Then
                ' Line before and arc after: p0 is the previous point and c2 is the circle of the
                ' following arc.
                p0 = Me.Point(Geometry.DecIndex(index, 1, Me.mPoint.Length))
                p1 = Me.Point(index)
                p2 = Me.Point((index + 1) Mod Me.mPoint.Length)

                c2 = New Circle(p1, p2, Me.Point((index + 2) Mod Me.mPoint.Length))
                l2 = New Line(p0, p1)
                foundLine = True
            ElseIf Me.PointType((index + 1) Mod Me.mPoint.Length) = PointTypes.Point AndAlso Me.PointType(Geometry.DecIndex(index, 1, Me.mPoint.Length)) = PointTypes.Arc Then
                p0 = Me.Point((index + 1) Mod Me.mPoint.Length)
                p1 = Me.Point(index)
                p2 = Me.Point(Geometry.DecIndex(index, 1, Me.mPoint.Length))

                c2 = New Circle(p1, p2, Me.Point(Geometry.DecIndex(index, 2, Me.mPoint.Length)))
                l2 = New Line(p0, p1)
                foundLine = False
            Else
                Exit Sub
            End If

            ' Candidate centres lie raggio away from both the arc's circle (c3 is concentric and
            ' larger by raggio) and the straight edge (l3 is its parallel toward p2).
            c3 = New Circle(c2.Center, c2.Radius + raggio)
            l3 = l2.CreaParallelaDistante(raggio, p2, True)

            If c3.IntersectWith(l3, ph1, ph2) Then
                Dim c4 As Circle
                Dim p4 As PointF
                ' Of the two crossings, the one nearer the corner p1 is taken as the new centre.
                If Geometry.GetPointsDistancePow(ph2, p1) < Geometry.GetPointsDistancePow(ph1, p1) Then
                    ' The radius is enlarged by 0.0001 so that c4 cuts c2 in two points instead of
                    ' only touching it.
                    c4 = New Circle(ph2, raggio + 0.0001)

                Else
                    c4 = New Circle(ph1, raggio + 0.0001)
                End If

                ' The midpoint of the two crossings of c2 and c4 is used as the contact point on
                ' the old arc.
                If c2.IntersectWith(c4, ph1, ph2) Then

                    p4.X = (ph1.X + ph2.X) / 2
                    p4.Y = (ph1.Y + ph2.Y) / 2

                    ' The foot of the centre on the straight edge is the contact point on the
                    ' line, and the new arc's middle point is where c4 crosses the segment from
                    ' its centre to the old corner.
                    Dim p3 As PointF = l2.GetProjection(c4.Center)
                    l2 = New Line(c4.Center, p1)

                    ' The crossing that lies inside the centre-to-corner segment is chosen.
                    If c4.IntersectWith(l2, ph1, ph2) Then
                        If Geometry.SegmentContains(c4.Center, p1, ph1) Then
                            p2 = ph1
                        Else
                            p2 = ph2
                        End If

                        mHasArc = True

                        Dim vP As New List(Of dcPointF)
                        Dim d As dcPointF
                        ' Both branches grow the array by two. Only the order differs, so the line
                        ' contact sits next to the straight edge and the arc contact next to the
                        ' old arc.
                        If foundLine Then

                            For i As Integer = 0 To index - 1
                                vP.Add(mPoint(i))
                            Next
                            d = mPoint(index)
                            d.Point = p3
                            d.PointType = PointTypes.Point
                            vP.Add(d)
                            d = mPoint(index)
                            d.Point = p2
                            d.PointType = PointTypes.Arc
                            vP.Add(d)
                            d = mPoint(index)
                            d.Point = p4
                            d.PointType = PointTypes.Point
                            vP.Add(d)

                            For i As Integer = index + 1 To mPoint.Length - 1
                                vP.Add(mPoint(i))
                            Next
                            mPoint = vP.ToArray()

                        Else
                            For i As Integer = 0 To index - 1
                                vP.Add(mPoint(i))
                            Next
                            d = mPoint(index)
                            d.Point = p4
                            d.PointType = PointTypes.Point
                            vP.Add(d)
                            d = mPoint(index)
                            d.Point = p2
                            d.PointType = PointTypes.Arc
                            vP.Add(d)
                            d = mPoint(index)
                            d.Point = p3
                            d.PointType = PointTypes.Point
                            vP.Add(d)

                            For i As Integer = index + 1 To mPoint.Length - 1
                                vP.Add(mPoint(i))
                            Next

                            mPoint = vP.ToArray()

                        End If
                    End If

                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Replaces a corner by a round of radius raggio. When a neighbour is already an Arc the work
    ''' goes to RaccordaLineaArco; otherwise the corner between two straight edges becomes the
    ''' tangent point on the incoming edge, an Arc middle point and the tangent point on the
    ''' outgoing edge. Example for the corner (10,0) between (0,0) and (10,10) with raggio 2: the
    ''' centre is (8,2), giving (8,0), about (9.414,0.586) as the Arc, and (10,2).
    ''' </summary>
    Public Sub Raccorda(ByVal index As Integer, ByVal raggio As Single)

        ' CanPointSetAsArc is False whenever a neighbour is an Arc, so RaccordaLineaArco receives
        ' exactly the mixed line and arc corners.
        If Not Me.CanPointSetAsArc(index) Then
            Me.RaccordaLineaArco(index, raggio)
            Exit Sub
        Else
            Dim p2 As PointF = Me.Point(index)
            Dim p1, p3 As PointF
            If index = 0 Then
                p1 = Me.Point(Me.PointsCount - 1)
            Else
                p1 = Me.Point(index - 1)
            End If
            Dim l1 As Line = New Line(p2, p1)
            Dim d1 As Single = Geometry.GetPointsDistance(p2, p1)
            If index = Me.PointsCount - 1 Then
                p3 = Me.Point(0)
            Else
                p3 = Me.Point(index + 1)
            End If
            Dim l2 As Line = New Line(p2, p3)
            Dim d2 As Single = Geometry.GetPointsDistance(p2, p3)
            Dim angle As Single = Geometry.GetAngleFrom(p1, p3, p2)
            Dim dmin As Single = System.Math.Min(d1, d2)

            Dim inter1, inter2 As Single
            Dim foundPunto As Boolean
            ' A radius not smaller than the shorter adjacent edge leaves the outline unchanged.
            If raggio < dmin Then
                inter1 = 0
                inter2 = 0
                foundPunto = False

                ' Every pair of lines parallel to the two edges at distance raggio is crossed, and
                ' the first crossing that lies inside the corner is taken as the centre of the
                ' round.
                Dim arL1() As Line = l1.CreaParalleleDistanti(raggio, p2)
                Dim arl2() As Line = l2.CreaParalleleDistanti(raggio, p2)
                For i As Integer = 0 To arL1.Length - 1
                    For j As Integer = 0 To arl2.Length - 1
                        Dim p4 As PointF
                        If arL1(i).Intersect(arl2(j), p4) Then
                            ' A crossing inside the corner splits the corner angle into two
                            ' smaller angles. For reflex corners, above pi, the complements to 2
                            ' pi are compared instead.
                            If angle > Math.PI Then
                                inter2 = (Math.PI * 2) - Geometry.GetAngleFrom(p1, p4, p2)
                                inter1 = (Math.PI * 2) - Geometry.GetAngleFrom(p4, p3, p2)
                                If ((Math.PI * 2) - angle) > inter2 AndAlso ((Math.PI * 2) - angle) > inter1 Then
                                    p2 = p4
                                    foundPunto = True
                                    Exit For
                                End If

                            Else
                                inter2 = Geometry.GetAngleFrom(p1, p4, p2)
                                inter1 = Geometry.GetAngleFrom(p4, p3, p2)
                                If angle > inter2 AndAlso angle > inter1 Then
                                    p2 = p4
                                    foundPunto = True
                                    Exit For
                                End If

                            End If

                        End If
                    Next
                    If foundPunto Then Exit For
                Next

                ' Without an accepted centre nothing changes.
                If foundPunto Then
                    Dim pj1, pj2 As PointF
                    ' The feet of the centre on both edges are the tangent points.
                    pj1 = l1.GetProjection(p2)
                    pj2 = l2.GetProjection(p2)
                    Dim p4, p5 As PointF
                    Dim c As New Circle(p2, raggio)
                    Dim l As New Line(p2, Me.Point(index))
                    ' The crossing of the round with the centre-to-corner line that is nearer the
                    ' old corner becomes the Arc middle point.
                    If (c.IntersectWith(l, p4, p5)) Then
                        Dim p6 As PointF
                        If Geometry.GetPointsDistancePow(p4, Me.Point(index)) < Geometry.GetPointsDistancePow(p5, Me.Point(index)) Then
                            p6 = p4
                        Else
                            p6 = p5
                        End If

                        ' pj1 and pj2 are swapped when needed so that pj1 is the tangent point
                        ' nearer the previous point p1, which keeps the new points in outline
                        ' order.
                        If Geometry.GetPointsDistancePow(p1, pj1) > Geometry.GetPointsDistancePow(p1, pj2) Then
                            p4 = pj1
                            pj1 = pj2
                            pj2 = p4
                        End If

                        ' The array grows by two: the corner slot holds pj1, then the Arc middle
                        ' point and pj2 follow, and the rest shifts by two. All three copy the
                        ' corner's attributes, and only the middle one is retyped as Arc.
                        Dim vP(Me.mPoint.Length + 1) As dcPointF
                        Dim k As Integer = 0
                        Dim upTo As Integer = index - 1
                        For i As Integer = 0 To upTo
                            vP(i) = Me.mPoint(i)

                        Next
                        k = index
                        vP(k) = Me.mPoint(index)
                        vP(k).Point = pj1

                        k += 1
                        vP(k) = Me.mPoint(index)
                        vP(k).Point = p6
                        vP(k).PointType = PointTypes.Arc

                        k += 1
                        vP(k) = Me.mPoint(index)
                        vP(k).Point = pj2
                        k += 1
                        For i As Integer = index + 1 To Me.mPoint.Length - 1
                            vP(k) = Me.mPoint(i)
                            k += 1
                        Next
                        Me.mPoint = vP

                        mHasArc = True

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies every field onto a new instance on layer lay, entry by entry, so the copy has its own
    ''' array. Hilight and Selected are not copied.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim pol As New dcPolyline(lay)
        pol.mHasArc = mHasArc
        pol.IsForo = IsForo
        pol.isOpen = isOpen

        ' ReDim replaces the new instance's one default element with an array of the same length
        ' as this one.
        ReDim pol.mPoint(mPoint.Length - 1)
        For i As Integer = 0 To mPoint.Length - 1
            pol.mPoint(i) = mPoint(i)
        Next
        pol.Locked = Locked
        pol.IsAdded = IsAdded
        pol.isFixed = isFixed
        pol.jobKey = jobKey

        'Add by v 4.7.1
        pol.mAxisA = mAxisA
        pol.mAxisB = mAxisB

        pol.mOrigin = mOrigin
        pol.mEdited = mEdited
        pol.mBaseType = mBaseType

        Return pol
    End Function
    ''' <summary>
    ''' These values are what Serialize writes under TYPE.
    ''' </summary>
    Public Enum PolyBaseTypes
        Poly = 0
        Rect = 1
        RectSmuss = 2
        Circle = 4
        Elipse = 8
        Figure = 16
    End Enum
    ''' <summary>
    ''' Setting this does not change any points; the generate methods set it along with the shape
    ''' they build.
    ''' </summary>
    Public Property baseType() As PolyBaseTypes
        Get
            Return mBaseType
        End Get
        Set(ByVal value As PolyBaseTypes)
            mBaseType = value
        End Set
    End Property


    ''' <summary>
    ''' Defined only for a Circle outline of exactly 4 points: half the distance from point 0 to
    ''' point 2, which generateAsCircle places at (x-r,y) and (x+r,y). Example: r = 5 gives a
    ''' distance of 10 and a result of 5. Anything else returns 0.
    ''' </summary>
    Public ReadOnly Property getCircleRadius() As Single
        Get
            If Me.baseType = PolyBaseTypes.Circle Then
                ' A Circle whose point count was changed by editing reports 0.
                If Me.PointsCount = 4 Then

                    Dim pA As PointF = Me.Point(0)
                    Dim pB As PointF = Me.Point(2)
                    Return Geometry.GetPointsDistance(pA, pB) / 2.0!
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End Get

    End Property
    ''' <summary>
    ''' For 4 points whose two pairs of opposite sides give no crossing in Line.Intersect, it
    ''' measures the sides and returns True when the shape is also axis-aligned within 0.001.
    ''' Example: generateAsRect(0,0,4,3) gives (0,0),(0,3),(4,3),(4,0); side 0-1 is vertical, so h =
    ''' 3 and w = 4, and the result is True because points 0 and 3 share Y.
    ''' </summary>
    Public Function getRectangleMis(ByRef w As Single, ByRef h As Single) As Boolean
        Dim p As PointF
        If Me.PointsCount = 4 Then
            Dim l1 As Line = New Line(Me.Point(0), Me.Point(1))
            Dim l2 As Line = New Line(Me.Point(3), Me.Point(2))
            ' Sides 0-1 and 3-2 are tested first, then 1-2 and 0-3.
            If l1.Intersect(l2, p) = False Then
                l1 = New Line(Me.Point(1), Me.Point(2))
                l2 = New Line(Me.Point(0), Me.Point(3))
                If l1.Intersect(l2, p) = False Then

                    ' w and h are assigned before the final test, so they can hold values even
                    ' when the result is False.
                    If Math.Abs(Me.Point(0).X - Me.Point(1).X) < 0.001 Then
                        h = Geometry.GetPointsDistance(Me.Point(0), Me.Point(1))
                        w = Geometry.GetPointsDistance(Me.Point(0), Me.Point(3))
                        Return (Math.Abs(Me.Point(0).Y - Me.Point(3).Y) < 0.001)
                    ElseIf Math.Abs(Me.Point(0).X - Me.Point(3).X) < 0.001 Then
                        w = Geometry.GetPointsDistance(Me.Point(0), Me.Point(1))
                        h = Geometry.GetPointsDistance(Me.Point(0), Me.Point(3))
                        Return (Math.Abs(Me.Point(0).Y - Me.Point(1).Y) < 0.001)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The same parallel-sides and axis-alignment test as getRectangleMis, without reporting sizes.
    ''' </summary>
    Public Function isRectangle() As Boolean
        Dim p As PointF
        If Me.PointsCount = 4 Then
            Dim l1 As Line = New Line(Me.Point(0), Me.Point(1))
            Dim l2 As Line = New Line(Me.Point(3), Me.Point(2))
            If l1.Intersect(l2, p) = False Then
                l1 = New Line(Me.Point(1), Me.Point(2))
                l2 = New Line(Me.Point(0), Me.Point(3))
                If l1.Intersect(l2, p) = False Then

                    If Math.Abs(Me.Point(0).X - Me.Point(1).X) < 0.001 Then
                        Return (Math.Abs(Me.Point(0).Y - Me.Point(3).Y) < 0.001)
                    ElseIf Math.Abs(Me.Point(0).X - Me.Point(3).X) < 0.001 Then
                        Return (Math.Abs(Me.Point(0).Y - Me.Point(1).Y) < 0.001)
                    Else
                        Return False
                    End If

                Else
                    Return False
                End If
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds a 12-point rectangle with rounded corners anchored at (x,y), width w, height h and
    ''' corner radius r. Each corner has a start tangent point, an Arc middle point and an end
    ''' tangent point.
    ''' </summary>
    Public Function generateAsRectSmuss(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal r As Single) As Boolean


        ' tang = r - sin(45 degrees) * r, which is about 0.293 * r, so the middle point lies on
        ' the corner circle at 45 degrees. Example: r = 10 gives about 2.93, and the first
        ' corner's middle point is (x+2.93, y+h-2.93) on the circle centred at (x+10, y+h-10).
        Dim tang As Single = r - Math.Sin(Math.PI / 4) * r
        Dim ps() As PointF = _
        {New PointF(x, y + r), _
         New PointF(x, y + h - r), _
         New PointF(x + tang, y + h - tang), _
         New PointF(x + r, y + h), _
         New PointF(x + w - r, y + h), _
         New PointF(x + w - tang, y + h - tang), _
         New PointF(x + w, y + h - r), _
         New PointF(x + w, y + r), _
         New PointF(x + w - tang, y + tang), _
         New PointF(x + w - r, y), _
         New PointF(x + r, y), _
         New PointF(x + tang, y + tang)}

        ' This value is overwritten with RectSmuss below.
        Me.baseType = dcPolyline.PolyBaseTypes.Rect

        ReDim mPoint(ps.Length - 1)
        For i As Integer = 0 To ps.Length - 1
            mPoint(i).Point = ps(i)
        Next


        Me.mOrigin.X = x

        Me.mOrigin.Y = y

        ' Every third entry (2, 5, 8 and 11) is the middle point of a corner, so no two Arc
        ' entries are adjacent.
        mPoint(2).PointType = PointTypes.Arc
        mPoint(5).PointType = PointTypes.Arc
        mPoint(8).PointType = PointTypes.Arc
        mPoint(11).PointType = PointTypes.Arc

        mHasArc = True

        ' RectSmuss together with isFixed makes Contains report whole-shape hits and keeps
        ' RiconosciArchi from reworking the points.
        Me.mBaseType = PolyBaseTypes.RectSmuss

        Me.isFixed = True

        Return True

    End Function
    ''' <summary>
    ''' Builds four corners in the order (x,y), (x,y+h), (x+w,y+h), (x+w,y) and puts the origin on
    ''' the first corner. Only coordinates are assigned; mHasArc is left as it was.
    ''' </summary>
    Public Function generateAsRect(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single) As Boolean


        Dim ps() As PointF = _
        {New PointF(x, y), _
         New PointF(x, y + h), _
         New PointF(x + w, y + h), _
         New PointF(x + w, y)}

        Me.baseType = dcPolyline.PolyBaseTypes.Rect


        ReDim mPoint(ps.Length - 1)
        For i As Integer = 0 To ps.Length - 1
            mPoint(i).Point = ps(i)
        Next


        Me.mOrigin.X = x

        Me.mOrigin.Y = y

        Return True

    End Function
    ''' <summary>
    ''' Places 36 points on an ellipse with semi-axes r and r2, starting at (-r,0) and stepping 10
    ''' degrees. The points are centred on (0,0); x and y are stored only as the origin.
    ''' </summary>
    Public Function generateAsElipse(ByVal x As Single, ByVal y As Single, ByVal r As Single, ByVal r2 As Single) As Boolean


        Me.baseType = dcPolyline.PolyBaseTypes.Elipse
        Me.isFixed = True

        ' 2 pi / 36 gives a 10-degree step.
        Dim [dim] As Single = Math.PI * 2 / 36
        Dim ps(35) As PointF
        Dim ang As Single = 0

        ' Using pi - ang, point 0 is (-r,0), and the following points move through positive Y
        ' first.
        For i As Integer = 0 To ps.Length - 1
            ps(i).X = r * System.Math.Cos(Math.PI - ang)
            ps(i).Y = r2 * System.Math.Sin(Math.PI - ang)
            ang += [dim]
        Next

        ReDim mPoint(ps.Length - 1)
        For i As Integer = 0 To ps.Length - 1
            mPoint(i).Point = ps(i)
        Next

        Me.mOrigin.X = x

        Me.mOrigin.Y = y

        mHasArc = True

        Return True
    End Function
    ''' <summary>
    ''' Builds a circle from four points at left, top, right and bottom of (x,y), with top and
    ''' bottom flagged Arc, so the outline is two half-circle arcs 0-1-2 and 2-3-0. The centre
    ''' becomes the origin, and isFixed is cleared.
    ''' </summary>
    Public Function generateAsCircle(ByVal x As Single, ByVal y As Single, ByVal r As Single) As Boolean


        Me.baseType = dcPolyline.PolyBaseTypes.Circle
        Me.isFixed = False


        ' Points 0 and 2 are opposite ends of a horizontal diameter, which getCircleRadius and the
        ' circle branch of Move use.
        Dim ps() As PointF = {New PointF(x - r, y), New PointF(x, y + r), New PointF(x + r, y), New PointF(x, y - r)}


        ReDim mPoint(ps.Length - 1)
            For i As Integer = 0 To ps.Length - 1
                mPoint(i).Point = ps(i)
            Next

        Me.mOrigin.X = x

        Me.mOrigin.Y = y

        mHasArc = True
        ' The fresh array has no Arc entries, so both calls pass the neighbour test.
        SetPointType(1, PointTypes.Arc)
        SetPointType(3, PointTypes.Arc)
        Return True

    End Function
    ''' <summary>
    ''' Returns a copy grown or shrunk by aumento. Small offsets copy the points unchanged. A fixed
    ''' Circle is rebuilt with the new radius, and any other shape is offset from its expanded
    ''' outline and then re-scanned for arcs. Errors are shown in a message box and give Nothing.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer, ByVal aumento As Single) As IdcElement
        Dim p As New dcPolyline(lay)
        Try

            'set the params
            p.mHasArc = mHasArc
            p.IsForo = IsForo
            p.isOpen = isOpen

            p.Locked = Locked
            p.isFixed = isFixed
            p.IsAdded = IsAdded

            p.mAxisA = mAxisA
            p.mEdited = mEdited
            p.mAxisB = mAxisB

            p.mBaseType = mBaseType
            p.mOrigin = mOrigin

            p.jobKey = jobKey
            ' Any offset above 0.0001 in magnitude clears the job key, even if it is small enough
            ' for the points to be copied unchanged.
            If (Math.Abs(aumento) > 0.0001) Then
                p.jobKey = String.Empty
            End If


            ' Offsets up to 0.001 in magnitude count as zero and copy the points entry by entry.
            If (Math.Abs(aumento) <= 0.001) Then

                ReDim p.mPoint(mPoint.Length - 1)
                For i As Integer = 0 To mPoint.Length - 1
                    p.mPoint(i) = mPoint(i)
                Next
            Else
                'check is circle
                If (Me.baseType = PolyBaseTypes.Circle AndAlso Me.isFixed) Then
                    ' A non-positive new radius leaves the copy with its one default point;
                    ' generateAsCircle also clears the copy's isFixed.
                    Dim raggio As Single = getCircleRadius + aumento

                    If raggio > 0.0F Then

                        p.generateAsCircle(mOrigin.X, mOrigin.Y, raggio)

                    End If



                    Return p


                Else
                    ' The offset starts from the open expanded outline, so arcs enter as segments.
                    Dim vp() As PointF = GetPolyline(False)

                    ' vp(0) is passed as the start of the point buffer, and the code then reads np
                    ' points back from vp. The offset is passed as -aumento.
                    Dim np As Integer = GeometryApi.drOffsetVettore(vp.Length, vp(0), -aumento)

                    ReDim p.mPoint(np - 1)

                    ' A result of zero points or fewer falls back to an unchanged copy.
                    If np <= 0 Then

                        ReDim p.mPoint(mPoint.Length - 1)
                        For i As Integer = 0 To mPoint.Length - 1
                            p.mPoint(i) = mPoint(i)
                        Next


                    Else


                        For i As Integer = 0 To np - 1
                            p.mPoint(i) = New dcPointF(vp(i).X, vp(i).Y, PointTypes.Point)
                        Next

                        ' The offset points are all plain, so RiconosciArchi tries to collapse
                        ' runs of short, nearly straight segments back into arcs; it does nothing
                        ' when isFixed is set.
                        p.RiconosciArchi()
                    End If
                End If

            End If

        Catch ex As Exception
            ' The message box is shown to the user and the caller receives Nothing.
            MsgBox(ex.Message)
            Return Nothing
        End Try
        Return p

    End Function
    ''' <summary>
    ''' Rotates the array so the entry at index becomes the first while order is kept. Example:
    ''' [A,B,C,D] with index 2 gives [C,D,A,B]. Selection indices are not adjusted.
    ''' </summary>
    Public Sub setFirstPoint(ByVal index As Integer)
        Dim vP(mPoint.Length - 1) As dcPointF
        Dim c As Integer = 0
        For i As Integer = index To mPoint.Length - 1
            vP(c) = mPoint(i)
            c += 1
        Next
        For i As Integer = 0 To index - 1
            vP(c) = mPoint(i)
            c += 1
        Next

        mPoint = vP

    End Sub
    ''' <summary>
    ''' Appends a point with its border colour and label and returns its index; other fields,
    ''' including PointType, keep their defaults. On an instance made with New(lay) the default
    ''' element stays at index 0, so the first call returns 1.
    ''' </summary>
    Public Function AddPoint(ByVal p1 As PointF, ByVal col As Color, ByVal colLabel As String) As Int32


        Dim vP(mPoint.Length) As dcPointF
        Array.Copy(mPoint, vP, mPoint.Length)
        vP(vP.Length - 1).Point = p1

        vP(vP.Length - 1).BrColor = col
        vP(vP.Length - 1).BrColorLabel = colLabel
        mPoint = vP

        Return mPoint.Length - 1

    End Function
    ''' <summary>
    ''' Indices outside the array are ignored. mHasArc and the selection indices are not updated,
    ''' and removing the only point leaves an empty array.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Int32)
        If index >= 0 AndAlso index <= mPoint.Length - 1 Then
            Dim vP(mPoint.Length - 2) As dcPointF

            Dim c As Int32 = 0
            For i As Int32 = 0 To mPoint.Length - 1
                If index <> i Then
                    vP(c) = mPoint(i)
                    c += 1
                End If

            Next


            mPoint = vP

        End If
    End Sub

    ''' <summary>
    ''' Hit-tests p with squared distances against cc.PowTollerance, keeping the smallest Distance
    ''' found. Stages run in order: the origin, vertices and midpoints of straight edges; if none
    ''' hits, the edges and arcs, the origin as a whole-shape handle, and the interior; then the
    ''' border markers. Index1 and Index2 name the vertex, edge or arc that was hit, and isFixed
    ''' turns any hit into SelType.All.
    ''' </summary>
    Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains


        Dim res As New ContainsResult()
        Dim pow As Single
        res.Index1 = -1
        res.Index2 = -1
        res.Result = False
        res.isBorder = False

        'ORIGIN
        If cc.OriginEnabled Then
            ' The origin's Distance is scaled by 0.001, so a vertex at the same spot does not
            ' replace it. Example: pow 4 stores 0.004, and a vertex with pow 4 fails the Distance
            ' > pow test.
            pow = (Math.Pow(p.X - mOrigin.X, 2) + Math.Pow(p.Y - mOrigin.Y, 2))
            If pow < cc.PowTollerance Then
                res.Result = True
                If res.Index1 < 0 Then
                    res.sType = ContainsResult.SelType.Origin
                    res.Index1 = 0
                    res.Distance = pow * 0.001
                ElseIf res.Distance > pow Then
                    res.Distance = pow * 0.001
                    res.sType = ContainsResult.SelType.Origin
                    res.Index1 = 0
                End If
            End If
        End If


        ' Vertices report SelType.Point with Index2 = -1.
        For i As Integer = 0 To mPoint.Length - 1

            pow = (Math.Pow(p.X - mPoint(i).Point.X, 2) + Math.Pow(p.Y - mPoint(i).Point.Y, 2))
            If pow < cc.PowTollerance Then
                res.Result = True

                If res.Index1 < 0 Then
                    res.Index1 = i
                    res.Distance = pow
                    res.sType = ContainsResult.SelType.Point

                ElseIf res.Distance > pow Then
                    res.Distance = pow
                    res.Index1 = i
                    res.Index2 = -1
                    res.sType = ContainsResult.SelType.Point
                End If
            End If

            ' Only edges with no Arc at either end get a midpoint handle. A hit there reports both
            ' endpoints, which Move treats as dragging the edge parallel to itself.
            If (mPoint(i).PointType <> PointTypes.Arc AndAlso mPoint((i + 1) Mod mPoint.Length).PointType <> PointTypes.Arc) Then

                Dim pc As PointF = Geometry.GetPointsCenter(mPoint(i).Point, mPoint((i + 1) Mod mPoint.Length).Point)
                pow = (Math.Pow(p.X - pc.X, 2) + Math.Pow(p.Y - pc.Y, 2))
                If pow < cc.PowTollerance Then
                    res.Result = True
                    If res.Index1 < 0 Then
                        res.Index1 = i
                        res.Index2 = (i + 1) Mod mPoint.Length
                        res.Distance = pow
                        res.sType = ContainsResult.SelType.Point

                    ElseIf res.Distance > pow Then
                        res.Index1 = i
                        res.Index2 = (i + 1) Mod mPoint.Length
                        res.Distance = pow
                        res.sType = ContainsResult.SelType.Point
                    End If
                End If
            End If
        Next

        ' Edges are tested only when no vertex, midpoint or origin handle was hit.
        If res.Result = False Then

            Dim pc As PointF
            Dim pn As PointF
            Dim l As Line
            Dim i As Integer = 0
            While i < mPoint.Length


                pc = mPoint(i).Point
                If (mPoint((i + 1) Mod mPoint.Length).PointType = PointTypes.Arc) Then
                    pn = mPoint((i + 1) Mod mPoint.Length).Point
                    ' An arc is tested as the chords returned by GetArcPolyline, and a hit reports
                    ' the Arc entry's index. The tolerance is doubled for edge tests.
                    Dim pv2() As PointF = Geometry.GetArcPolyline(New Arc(pc, pn, mPoint((i + 2) Mod mPoint.Length).Point), True)

                    For j As Integer = 0 To pv2.Length - 2
                        l = New Line(pv2(j), pv2((j + 1)))
                        pow = Math.Pow(l.GetDistance(p), 2)
                        ' A chord counts only when the foot of p lies inside it, so points beyond
                        ' a chord's ends are not matched.
                        If (pow < cc.PowTollerance * 2) Then
                            If Geometry.SegmentContains(pv2(j), pv2((j + 1)), l.GetProjection(p)) Then
                                res.Result = True
                                If res.Index1 < 0 Then

                                    res.Index1 = (i + 1) Mod mPoint.Length
                                    res.Index2 = -1
                                    res.Distance = pow
                                    res.sType = ContainsResult.SelType.Point
                                ElseIf res.Distance > pow Then
                                    res.Distance = pow
                                    res.Index1 = (i + 1) Mod mPoint.Length
                                    res.Index2 = -1
                                    res.sType = ContainsResult.SelType.Point

                                End If
                                Exit For


                            End If

                        End If

                    Next j
                    ' The index jumps to the arc's end point, which starts the next edge.
                    i += 2
                Else


                    pc = mPoint(i).Point
                    pn = mPoint((i + 1) Mod mPoint.Length).Point
                    l = New Line(pc, pn)
                    pow = Math.Pow(l.GetDistance(p), 2)
                    If (pow < cc.PowTollerance * 2) Then
                        If Geometry.SegmentContains(pc, pn, l.GetProjection(p)) Then
                            res.Result = True
                            If res.Index1 < 0 Then
                                res.Index1 = i
                                res.Index2 = (i + 1) Mod mPoint.Length
                                res.Distance = pow
                                res.sType = ContainsResult.SelType.Line
                            ElseIf res.Distance > pow Then

                                res.Distance = pow
                                res.Index1 = i
                                res.Index2 = (i + 1) Mod mPoint.Length
                                res.sType = ContainsResult.SelType.Line

                            End If
                        End If

                    End If
                    i += 1
                End If

            End While

            ' The origin is tested again as a handle for the whole shape. This can succeed only
            ' when cc.OriginEnabled is off, because otherwise the first stage would already have
            ' matched it.
            If res.Result = False Then
                pow = (Math.Pow(p.X - mOrigin.X, 2) + Math.Pow(p.Y - mOrigin.Y, 2))
                If pow < cc.PowTollerance Then
                    res.Result = True
                    If res.Index1 < 0 Then
                        res.sType = ContainsResult.SelType.All
                        res.Distance = pow
                        res.Index1 = -1
                        res.Index2 = -1
                    ElseIf res.Distance > pow Then
                        res.Distance = pow
                        res.Index1 = -1
                        res.Index2 = -1
                        res.sType = ContainsResult.SelType.All
                    End If
                End If
            End If


            ' A point inside the outline selects the whole shape; Distance is measured to the
            ' centroid so nearer shapes can win in the caller's comparison.
            If res.Result = False Then
                Dim pl() As PointF = GetPolyline()
                If Geometry.PolygonContainsPoint(pl, p) Then


                    Dim c As PointF = Geometry.GetCentroidPolygon(pl)
                    pow = (Math.Pow(p.X - c.X, 2) + Math.Pow(p.Y - c.Y, 2))
                    res.Distance = pow
                    res.Index1 = -1
                    res.Index2 = -1
                    res.sType = ContainsResult.SelType.All
                    res.Result = True

                End If
            End If

        End If

        'borderdella svinatura
        If res.Result = False AndAlso Me.IsAdded AndAlso cc.checkBorder = True Then
            ' Border markers are checked only for shapes already added and only when the context
            ' asks for them.
            Dim p1 As PointF
            For i As Integer = 0 To Me.PointsCount - 1
                ' BORDER_DIST is divided by cc.Zoom, so the marker keeps the same distance on
                ' screen as the zoom changes.
                p1 = Me.GetBorderPoint(i, dcPolyline.BORDER_DIST / cc.Zoom)

                pow = (Math.Pow(p.X - p1.X, 2) + Math.Pow(p.Y - p1.Y, 2))

                ' No marker is offered for an entry followed by an Arc, which matches the entries
                ' DeserializeInfoFromString labels.
                If (Me.PointType((i + 1) Mod PointsCount) <> PointTypes.Arc) Then

                    If (pow < cc.PowTollerance) Then

                        res.Result = True

                        If res.Index1 < 0 Then
                            res.sType = ContainsResult.SelType.Point
                            res.Distance = pow
                            res.Index1 = i

                        ElseIf res.Distance > pow Then
                            res.Distance = pow
                            res.Index1 = i
                            res.sType = ContainsResult.SelType.Point
                        End If
                        If Me.PointType(i) = PointTypes.Point Then
                            res.Index2 = (i + 1) Mod PointsCount
                        Else
                            res.Index2 = -1
                        End If
                        res.isBorder = True
                    End If
                End If
            Next
        End If

        ' Fixed shapes can only be handled as a whole, whatever part was hit.
        If isFixed AndAlso res.Result Then
            res.sType = ContainsResult.SelType.All
        End If

        Return res
    End Function
    Public Overrides Function ToString() As String
        Return "Sagoma"
    End Function
    Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property
    Public ReadOnly Property origin() As PointF 'Add by v 4.7.1
        Get
            Return mOrigin
        End Get
    End Property

    ''' <summary>
    ''' Applies a drag described by mc. It moves everything, only the origin, the ring of a Circle,
    ''' a whole edge, or single points; all positions pass through mc.RoundPoint. Every path returns
    ''' True.
    ''' </summary>
    Public Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean Implements IdcElement.Move

        ' The origin moves together with the points, so relative serialization is unchanged.
        If (mc.isAll) Then
            For i As Integer = 0 To mPoint.Length - 1
                mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
            Next
            mOrigin = mc.RoundPoint(mOrigin, offset)
        ElseIf (mc.moveType = ContainsResult.SelType.Origin) Then
            mOrigin = mc.RoundPoint(mOrigin, offset)
        Else

            ' A Circle keeps its shape: the dragged point and the point two places on (its
            ' opposite for 4 points) define the centre cc. The drag sets a new radius and turns
            ' the whole ring.
            If Me.mBaseType = PolyBaseTypes.Circle Then
                If mc.Index1 < 0 OrElse mc.Index1 >= mPoint.Length Then
                    Return True
                Else
                    ' An out-of-range index leaves the shape unchanged.
                    Dim c As PointF = Me.Point((mc.Index1 + 2) Mod Me.mPoint.Length)
                    'rotate
                    Dim cc As PointF = Geometry.GetPointsCenter(c, mPoint(mc.Index1).Point)
                    Dim angS As Single = Geometry.GetAngleOfSegment(cc, mPoint(mc.Index1).Point)
                    Dim angC As Single = Geometry.GetAngleOfSegment(cc, mPoint(0).Point)
                    c = mc.RoundPoint(Me.mPoint(mc.Index1).Point, offset)
                    Dim angP As Single = Geometry.GetAngleOfSegment(cc, c)
                    angC += angP - angS

                    ' The points are placed again at equal steps of 2 pi / count, with the angle
                    ' decreasing. Example: 4 points give a step of pi / 2, starting from point 0's
                    ' angle turned by the drag.
                    Dim anginc As Single = 2 * Math.PI / mPoint.Length
                    Dim dist As Single = Geometry.GetPointsDistance(c, cc)
                    For i As Integer = 0 To Me.mPoint.Length - 1
                        mPoint(i).Point = New PointF(System.Math.Cos(angC) * dist + cc.X, System.Math.Sin(angC) * dist + cc.Y)
                        angC -= anginc

                    Next
                    Return True
                End If
            Else

                    Dim deb As Integer = -1
                ' Both indices set means an edge picked by its midpoint: the edge moves sideways
                ' to the parallel line through the offset midpoint, and its endpoints are
                ' projected onto that line. Example: edge (0,0)-(10,0) with offset (3,4) ends at
                ' (0,4)-(10,4), because the part of the offset along the edge is dropped.
                If mc.Index1 >= 0 AndAlso mc.Index2 >= 0 Then
                    Dim p1 As PointF = Me.Point(mc.Index1)
                    Dim p2 As PointF = Me.Point(mc.Index2)

                    ' A moved vertex that sat on the origin, within a squared distance of 0.001,
                    ' takes the origin along with it once the move is done.
                    If Geometry.GetPointsDistancePow(p1, mOrigin) < 0.001 Then
                        deb = mc.Index1
                    ElseIf Geometry.GetPointsDistancePow(p2, mOrigin) < 0.001 Then
                        deb = mc.Index2
                    End If

                    Dim c As PointF = New PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)

                    Dim l As Line = New Line(p1, p2)
                    Dim np As PointF = New PointF(c.X + offset.X, c.Y + offset.Y)

                    Dim dist As Single = l.GetDistance(np)

                    ' SetPoint applies mc's rounding to each projected endpoint.
                    l = l.CreaParallelaDistante(dist, np, True)
                    p1 = l.GetProjection(p1)
                    p2 = l.GetProjection(p2)
                    Dim sc As SetPointContext = New SetPointContext(mc.Index1, 0)
                    Me.SetPoint(sc, p1)
                    sc = New SetPointContext(mc.Index2, 0)
                    Me.SetPoint(sc, p2)
                    mEdited = True

                Else


                    ' Single-point drag. When joining is enabled and the moved point is plain, any
                    ' neighbouring arc gets its middle point recomputed by raccordaArco.
                    If (mc.Index1 >= 0 AndAlso mc.Index1 < Me.mPoint.Length) Then

                        If Geometry.GetPointsDistancePow(mPoint(mc.Index1).Point, mOrigin) < 0.001 Then
                            deb = mc.Index1
                        End If
                        mPoint(mc.Index1).Point = mc.RoundPoint(mPoint(mc.Index1).Point, offset)
                        ' The mPoint.Length > 0 test cannot fail here, since Index1 has already
                        ' been checked against the length.
                        If mc.raccord = MoveContext.RaccordTypes.enabled AndAlso (mPoint(mc.Index1).PointType = PointTypes.Point AndAlso mPoint.Length > 0) Then
                            Dim p As Integer = mc.Index1 - 1
                            Dim n As Integer = (mc.Index1 + 1) Mod mPoint.Length
                            If (p < 0) Then
                                p = mPoint.Length - 1
                            End If
                            If mPoint(p).PointType = PointTypes.Arc Then
                                Me.raccordaArco(p)

                            End If
                            If mPoint(n).PointType = PointTypes.Arc Then

                                Me.raccordaArco(n)

                            End If
                        End If



                        mEdited = True

                    End If

                    If (mc.Index2 >= 0 AndAlso mc.Index2 < Me.mPoint.Length) Then

                        If Geometry.GetPointsDistancePow(mPoint(mc.Index2).Point, mOrigin) < 0.001 Then
                            deb = mc.Index2
                        End If
                        mPoint(mc.Index2).Point = mc.RoundPoint(mPoint(mc.Index2).Point, offset)
                        mEdited = True

                    End If

                End If

                ' deb holds the index of a moved point that sat on the origin, and the origin is
                ' placed on that point's new position.
                If deb >= 0 Then
                    mOrigin = Point(deb)
                End If
            End If
        End If


            ' Reached for every path except the Circle branch, which returns early.
            Return True


    End Function
    ''' <summary>
    ''' crea l'arco partendo dal punto indexiesimo
    ''' </summary>
    Public Function raccordaArco(ByVal index As Integer) As Boolean
        ' Auto mode: of the two candidate positions, the one nearer the current middle point wins.
        Return raccordaArco(index, False, True)
    End Function
    ''' <summary>
    ''' Manual mode: flag chooses between the two candidate positions.
    ''' </summary>
    Public Function raccordaArco(ByVal index As Integer, ByVal flag As Boolean) As Boolean
        Return raccordaArco(index, flag, False)
    End Function
    ''' <summary>
    ''' Recomputes the middle point of an arc after its neighbours moved. index may be the Arc entry
    ''' or the point right after it. B is the arc start and A its end. The crossing of l1 (built
    ''' from chord A-B and its midpoint) and l0 (built from the incoming direction at B) gives a
    ''' centre c2. The new middle point is one of the two crossings of l1 with the circle through B
    ''' around c2. It returns True only when a point was placed.
    ''' </summary>
    Public Function raccordaArco(ByVal index As Integer, ByVal flag As Boolean, ByVal auto As Boolean) As Boolean
        Dim p0 As PointF
        Dim C As PointF
        Dim A As PointF
        Dim B As PointF
        Dim pp As PointF

        Dim c2, p2 As PointF
        'parto dall'indice che è all'estremo dell'arco ... !!!

        If Me.mPoint(index).PointType <> PointTypes.Arc Then
            ' A non-Arc index is taken as the end point of the arc before it, so the method steps
            ' back one, wrapping to the last index.
            index -= 1
            If index < 0 Then index = Me.mPoint.Length - 1
        End If
        If Me.mPoint(index).PointType = PointTypes.Arc Then
            Dim i0 As Integer = index - 1
            If i0 < 0 Then i0 = Me.mPoint.Length - 1

            Dim i1 As Integer = i0 - 1
            If i1 < 0 Then i1 = Me.mPoint.Length - 1
            B = Me.mPoint(i0).Point

            ' When the point before B is itself an Arc, the incoming direction is taken from that
            ' earlier arc: p0 = B + (B.Y - C.Y, C.X - B.X), a point along the direction
            ' perpendicular to the radius C-B.
            If Me.mPoint(i1).PointType = PointTypes.Arc Then
                Dim i2 As Integer = i1 - 1
                If i2 < 0 Then i2 = Me.mPoint.Length - 1
                Dim c1 As New Arc(Me.mPoint(i2).Point, Me.mPoint(i1).Point, B)


                C = c1.Center
                p0.X = (B.Y - C.Y)
                p0.Y = (C.X - B.X)
                p0.X = p0.X + B.X
                p0.Y = p0.Y + B.Y
            Else
                p0 = Me.mPoint(i1).Point
            End If


            ' The arc end is the wrapped next entry.
            Dim i3 As Integer = (index + 1) Mod Me.mPoint.Length
            A = Me.mPoint(i3).Point

            C = Geometry.GetPointsCenter(A, B)


            Dim l1 As Line = New Line(A, B)
            l1.SpostaPerpendicolare(C)

            Dim l0 As New Line(B, p0)

            l0.SpostaPerpendicolare(B)


            ' Parallel lines give no centre, and the arc is left unchanged.
            If l1.Intersect(l0, c2) Then

                Dim r As Single = Geometry.GetPointsDistance(c2, B)

                Dim c3 As New Circle(c2, r)
                If (c3.IntersectWith(l1, pp, p2)) Then

                    ' auto takes precedence over flag.
                    If auto Then
                        If (Geometry.GetPointsDistancePow(pp, mPoint(index).Point) <= Geometry.GetPointsDistancePow(p2, mPoint(index).Point)) Then
                            mPoint(index).Point = pp

                        Else
                            mPoint(index).Point = p2
                        End If
                    ElseIf flag Then

                        mPoint(index).Point = p2

                    Else
                        mPoint(index).Point = pp

                    End If

                    Return True
                End If

            End If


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

    ''' <summary>
    ''' Rotates all points and both axis directions about refpoint by angle, in radians.
    ''' </summary>
    Public Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim rm As New Drawing2D.Matrix()
        ' Matrix.RotateAt takes degrees, so the radian angle is converted.
        rm.RotateAt(angle / Math.PI * 180, refpoint)

        Dim lp(0) As PointF
        For i As Integer = 0 To mPoint.Length - 1
            lp(0) = mPoint(i).Point

            rm.TransformPoints(lp)

            mPoint(i).Point = lp(0)

        Next

        ' The axes are directions, so they are moved to refpoint to be rotated as points, moved
        ' back and normalized again.
        mAxisA.X += refpoint.X
        mAxisA.Y += refpoint.Y
        mAxisB.X += refpoint.X
        mAxisB.Y += refpoint.Y
        lp(0) = mAxisA
        rm.TransformPoints(lp)
        mAxisA = lp(0)
        lp(0) = mAxisB
        rm.TransformPoints(lp)
        mAxisB = lp(0)
        mAxisA.X -= refpoint.X
        mAxisA.Y -= refpoint.Y
        mAxisB.X -= refpoint.X
        mAxisB.Y -= refpoint.Y

        mAxisA = Geometry.NormalizePointF(mAxisA)
        mAxisB = Geometry.NormalizePointF(mAxisB)

        rm.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Sets one point through mc's rounding, ignoring out-of-range indices. PointType and mHasArc
    ''' are left unchanged.
    ''' </summary>
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint

        If mc.Index >= 0 AndAlso mc.Index < mPoint.Length Then
            mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Both hold indices into mPoint. Diagonale and CheckOrentationDblPoints reset them when the
    ''' array changes, while other edits leave them as they are.
    ''' </summary>
    Private mHilight, mSelected As SelectionContext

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


#Region "OldRGB"

    Public Property BrColor(ByVal index As Integer) As Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(ByVal value As Color)
            mPoint(index).BrColor = value
        End Set
    End Property
    ''' <summary>
    ''' Makes the point order the one for which Geometry.isOrario returns True, by reversing it
    ''' otherwise, and drops consecutive points closer than 0.001 (squared distance 1e-6). Reversing
    ''' keeps every Arc between its own start and end. Example: [A,A,B,C] in accepted order becomes
    ''' [A,B,C].
    ''' </summary>
    Public Sub CheckOrentationDblPoints()
        Const EPS As Single = 0.000001
        ' Only outlines of more than two points are reordered or checked across the wrap from last
        ' to first; shorter ones only lose consecutive duplicates.
        If mPoint.Length > 2 Then

            Dim vP() As PointF
            ReDim vP(mPoint.Length - 1)
            For i As Int32 = 0 To mPoint.Length - 1
                vP(i) = mPoint(i).Point
            Next

            Dim vc As New List(Of dcPointF)
            Dim found As Boolean = False
            Dim pp As PointF
            ' Reverse walk: entries are taken from the last to the first, and at index 0 the entry
            ' is also compared with the last point, so the wrap pair is not kept twice.
            If Geometry.isOrario(vP) = False Then
                For i As Int32 = mPoint.Length - 1 To 0 Step -1

                    If found Then
                        ' pp is the last entry looked at, even if that entry was dropped, so a run
                        ' of near-equal points is compared step by step rather than with the first
                        ' kept point.
                        If Geometry.GetPointsDistancePow(mPoint(i).Point, pp) > EPS Then
                            If (i = 0) Then
                                pp = mPoint(mPoint.Length - 1).Point
                                If Geometry.GetPointsDistancePow(mPoint(i).Point, pp) > EPS Then
                                    vc.Add(mPoint(i))
                                End If
                            Else
                                vc.Add(mPoint(i))
                            End If
                        End If
                    Else
                        vc.Add(mPoint(i))
                    End If
                    found = True
                    pp = mPoint(i).Point
                Next
            Else
                For i As Int32 = 0 To mPoint.Length - 1
                    If found Then
                        If Geometry.GetPointsDistancePow(mPoint(i).Point, pp) > EPS Then
                            ' In the forward walk, the last entry is also compared with point 0.
                            If (i = mPoint.Length - 1) Then
                                pp = mPoint(0).Point
                                If Geometry.GetPointsDistancePow(mPoint(i).Point, pp) > EPS Then
                                    vc.Add(mPoint(i))
                                End If
                            Else
                                vc.Add(mPoint(i))
                            End If
                        End If
                    Else
                        vc.Add(mPoint(i))
                    End If
                    found = True
                    pp = mPoint(i).Point
                Next


            End If


            ' Selection and highlight indices that would fall beyond the shortened array are reset
            ' to 0.
            If mPoint.Length <> vc.Count Then
                If mSelected.Index1 >= vc.Count Then
                    mSelected.Index1 = 0
                End If
                If mSelected.Index2 >= vc.Count Then
                    mSelected.Index2 = 0
                End If

                If mHilight.Index1 >= vc.Count Then
                    mHilight.Index1 = 0
                End If
                If mHilight.Index2 >= vc.Count Then
                    mHilight.Index2 = 0
                End If

            End If

            mPoint = vc.ToArray()

        Else

            Dim vc As New List(Of dcPointF)
            Dim found As Boolean = False
            Dim pp As PointF
            ' Forward walk with no wrap check and no reordering.
            For i As Int32 = 0 To mPoint.Length - 1
                If found Then
                    If Geometry.GetPointsDistancePow(mPoint(i).Point, pp) > EPS Then
                        vc.Add(mPoint(i))
                    End If
                Else
                    vc.Add(mPoint(i))
                End If
                found = True
                pp = mPoint(i).Point
            Next

            If mPoint.Length <> vc.Count Then
                If mSelected.Index1 >= vc.Count Then
                    mSelected.Index1 = 0
                End If
                If mSelected.Index2 >= vc.Count Then
                    mSelected.Index2 = 0
                End If

                If mHilight.Index1 >= vc.Count Then
                    mHilight.Index1 = 0
                End If
                If mHilight.Index2 >= vc.Count Then
                    mHilight.Index2 = 0
                End If

            End If

            mPoint = vc.ToArray()


        End If

    End Sub
    Public ReadOnly Property HasArco() As Boolean
        Get
            Return mHasArc
        End Get
    End Property
    ''' <summary>
    ''' Turns runs of short, evenly spaced, nearly straight plain segments (such as the output of an
    ''' offset) into one arc each, keeping existing arcs, and sets mHasArc from the result. It does
    ''' nothing for fixed shapes or outlines of two points or fewer.
    ''' </summary>
    Public Sub RiconosciArchi()
        If Not isFixed AndAlso mPoint.Length > 2 Then
            Dim vP As New List(Of dcPointF)
            Dim c As dcPointF
            Dim rec As RectangleF = Me.GetBounds()

            ' The limit is a squared length: one tenth of the bounds' width plus height. Example:
            ' bounds of 100 x 50 give (150/10)^2 = 225, so edges longer than 15 are treated as
            ' straight.
            Dim max As Single = Math.Pow((rec.Width + rec.Height) / 10, 2)
            Dim p1, p2, p0 As PointF
            Dim dist, dist2 As Single
            Dim l As Integer
            Dim mm As Single
            Dim i As Integer = 0
            Dim found As Boolean = False

            '
            'Added by v 4.4.8 SVN 233
            'Add by vprevious 4.4.8

            Dim vv As New List(Of dcPointF)

            ' The array is rotated to start at the first long edge, so a run of short segments is
            ' not split across the wrap from last to first. If no edge is long, the order stays.
            For i = 0 To mPoint.Length - 1

                p1 = mPoint(i).Point
                p2 = mPoint((i + 1) Mod Me.mPoint.Length).Point
                dist = Geometry.GetPointsDistancePow(p1, p2)
                If dist > max Then
                    For j As Integer = i To mPoint.Length - 1
                        vv.Add(mPoint(j))
                    Next
                    For j As Integer = 0 To i - 1
                        vv.Add(mPoint(j))
                    Next

                    Exit For
                End If
            Next
            If vv.Count > 0 Then
                mPoint = vv.ToArray()
            End If
            '

            i = 0
            ' i can advance by more than one per pass, and every branch adds the entries it
            ' consumes to vP.
            While (i <= mPoint.Length - 1)

                ' An existing Arc is kept together with the entry after it.
                If (mPoint(i).PointType = PointTypes.Arc) Then
                    vP.Add(mPoint(i))
                    i += 1
                    If i < mPoint.Length Then
                        vP.Add(mPoint(i))
                        i += 1
                    End If
                    found = True
                ElseIf (mPoint((i + 1) Mod mPoint.Length).PointType = PointTypes.Arc) Then
                    vP.Add(mPoint(i))
                    i += 1
                    If i < mPoint.Length Then
                        vP.Add(mPoint(i))
                        i += 1
                    End If
                    If i < mPoint.Length Then
                        vP.Add(mPoint(i))
                        i += 1
                    End If
                    found = True
                Else
                    p1 = mPoint(i).Point
                    p2 = mPoint((i + 1) Mod mPoint.Length).Point
                    dist = Geometry.GetPointsDistancePow(p1, p2)
                    mm = dist
                    ' A run starts when two consecutive edges are both short, their squared
                    ' lengths differ by less than 10% of the first, and the angle at the shared
                    ' point, after Geometry.Normalize, is within pi/8 of pi.
                    If dist < max Then
                        p0 = mPoint((i + 2) Mod mPoint.Length).Point
                        dist = Geometry.GetPointsDistancePow(p2, p0)
                        dist2 = Geometry.Normalize(Geometry.GetAngleFrom(p1, p0, p2))
                        ' mm becomes the second edge's squared length, and every later edge in the
                        ' run is compared with that one value.
                        If dist < max AndAlso Math.Abs(mm - dist) < (mm / 10) AndAlso Math.Abs(dist2 - Math.PI) < (Math.PI / 8) Then
                            mm = dist
                            l = i + 2
                            Dim z As Integer = i + 3
                            Dim pp1 As PointF = p1
                            ' The run grows one edge at a time, with the angle measured at each
                            ' new point from the previous point; it never wraps past the last
                            ' index.
                            While (l < mPoint.Length - 1)

                                p2 = mPoint(l).Point
                                p0 = mPoint((l + 1) Mod mPoint.Length).Point
                                dist = Geometry.GetPointsDistancePow(p2, p0)
                                dist2 = Geometry.Normalize(Geometry.GetAngleFrom(pp1, p0, p2))
                                If dist < max AndAlso Math.Abs(mm - dist) < (mm / 10) AndAlso Math.Abs(dist2 - Math.PI) < (Math.PI / 8) Then
                                    l += 1
                                    z = l + 1
                                    pp1 = p2
                                Else
                                    Exit While
                                End If
                            End While

                            ' The run from i to z - 1 becomes three entries: its first point, the
                            ' point at index (i + z - 1) \ 2 retyped as Arc, and its last point.
                            ' Example: i = 0 and z = 7 keep points 0, 3 (as Arc) and 6, and drop
                            ' 1, 2, 4 and 5.
                            vP.Add(mPoint(i))
                            If ((z - 1 + i) \ 2) < mPoint.Length Then
                                c = mPoint(((z - 1 + i) \ 2))
                                c.PointType = PointTypes.Arc
                                vP.Add(c)
                                found = True
                            End If

                            If ((z - 1) > i) AndAlso (z - 1) < mPoint.Length Then
                                vP.Add(mPoint(z - 1))
                            End If
                            ' The next scan starts right after the run's last point.
                            i = z

                        Else
                            vP.Add(mPoint(i))
                            i += 1
                        End If

                    Else
                        vP.Add(mPoint(i))
                        i += 1
                    End If
                End If
            End While

            mPoint = vP.ToArray()
            mHasArc = found

        End If
    End Sub

    Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(ByVal value As String)
            mPoint(index).BrColorLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Axis-aligned bounds of the stored points only; arcs count only through their three points.
    ''' An empty array gives an empty rectangle at (0,0).
    ''' </summary>
    Public Function GetBounds() As RectangleF Implements IdcElement.GetBounds

        'Translate the Points
        Dim f As New RectangleF()
        If mPoint.Length > 0 Then
            Dim pmin, pmax As PointF
            pmin.X = mPoint(0).Point.X
            pmin.Y = mPoint(0).Point.Y
            pmax.X = mPoint(0).Point.X
            pmax.Y = mPoint(0).Point.Y
            For i As Int32 = 1 To mPoint.Length - 1

                pmin.X = Math.Min(mPoint(i).Point.X, pmin.X)
                pmin.Y = Math.Min(mPoint(i).Point.Y, pmin.Y)
                pmax.X = Math.Max(mPoint(i).Point.X, pmax.X)
                pmax.Y = Math.Max(mPoint(i).Point.Y, pmax.Y)


            Next
            f.Location = pmin
            f.Width = pmax.X - pmin.X
            f.Height = pmax.Y - pmin.Y

        End If

        Return f

    End Function

    ''' <summary>
    ''' Returns the origin, a vertex or the centroid of the expanded outline, whichever is nearest
    ''' to p by squared distance. pow starts at -1, so the origin is always the first candidate, and
    ''' on ties the earlier candidate stays.
    ''' </summary>
    Public Function GetPointNear(ByVal p As PointF) As PointF Implements IdcElement.GetPointNear
        Dim pow As Single = -1
        Dim dist As Single
        Dim pnear As PointF = p
        dist = Geometry.GetPointsDistancePow(mOrigin, p)
        If pow < 0 OrElse pow > dist Then
            pow = dist
            pnear = mOrigin
        End If

        For i As Integer = 0 To mPoint.Length - 1

            dist = Geometry.GetPointsDistancePow(mPoint(i).Point, p)
            If pow < 0 OrElse pow > dist Then
                pow = dist
                pnear = mPoint(i).Point
            End If


        Next

        Dim c As PointF = Geometry.GetCentroidPolygon(Me.GetPolyline())
        dist = Geometry.GetPointsDistancePow(c, p)
        If pow < 0 OrElse pow > dist Then
            pow = dist
            pnear = c
        End If

        Return pnear
    End Function
    ''' <summary>
    ''' An open outline needs at least 2 points and a closed one at least 3.
    ''' </summary>
    Public Function Check() As Boolean
        If (Me.isOpen) Then
            Return (Me.PointsCount >= 2)
        End If
        Return (Me.PointsCount >= 3)
    End Function
    ''' <summary>
    ''' GetPolyline draws an arc as straight when its circle radius exceeds this value.
    ''' </summary>
    Public Const EPSILON As Single = 10000000.0F
    ''' <summary>
    ''' Distance of the border markers from their segment, divided by the zoom in Contains.
    ''' </summary>
    Public Const BORDER_DIST As Single = 40.0F
    Dim mTmpLine As Line = New Line(0, 0, 100, 0)
    ''' <summary>
    ''' Keeps the part of the outline on the same side of the line p1-p2 as pOk. Arcs are expanded
    ''' first, crossings with the line are inserted, and all resulting points are plain. Example:
    ''' square (0,0),(10,0),(10,10),(0,10), cut at x = 5 with pOk (2,5), gives
    ''' (0,0),(5,0),(5,10),(0,10).
    ''' </summary>
    Public Function Cut(ByVal p1 As PointF, ByVal p2 As PointF, ByVal pOk As PointF) As Boolean
        Dim l As Line = New Line(p1, p2)

        Dim pn As PointF = Geometry.NormalizePointF(New PointF(l.a, l.b))
        Dim hadArc As Boolean = Me.HasArco()



        ' The side is the sign of a*x + b*y + c for the line's coefficients.
        Dim side1 As Integer = Math.Sign(l.a * pOk.X + l.b * pOk.Y + l.c)

        ' When pOk lies exactly on the line, no side can be chosen and the outline is left
        ' unchanged with True.
        If (side1 <> 0) Then
            ' Working on the expanded outline lets arcs be cut like straight segments.
            ' RiconosciArchi may rebuild arcs afterwards.
            Dim sr0() As dcPointF = GetPolylineDC()
            Dim pPrev As dcPointF = sr0(sr0.Length - 1)
            Dim vL As New List(Of dcPointF)
            Dim dp As dcPointF
            Dim pp As PointF

            ' pPrev starts at the last point, so the closing edge from last to first is tested
            ' first.
            For i As Integer = 0 To sr0.Length - 1
                '
                Dim l1 As Line = New Line(pPrev.Point, sr0(i).Point)
                ' The crossing is added before the current point, which keeps the points in
                ' outline order; it takes pPrev's attributes.
                If l1.Intersect(l, pp) AndAlso Geometry.SegmentContains(pPrev.Point, sr0(i).Point, pp) Then
                    dp = pPrev
                    dp.Point = pp
                    dp.PointType = PointTypes.Point
                    vL.Add(dp)

                End If

                pp = sr0(i).Point
                ' Points lying exactly on the line have sign 0 and are kept only if a crossing
                ' adds them.
                If Math.Sign(l.a * pp.X + l.b * pp.Y + l.c) = side1 Then
                    dp = sr0(i)
                    dp.PointType = PointTypes.Point
                    vL.Add(dp)
                End If

                pPrev = sr0(i)
            Next

            ' The result is a plain polygon, so the fixed flag and base type are cleared.
            mPoint = vL.ToArray()
            mHasArc = False
            Me.isFixed = False
            Me.baseType = PolyBaseTypes.Poly
            ' Only outlines that had arcs are re-scanned for them.
            If (hadArc) Then

                RiconosciArchi()

            End If
            ' False means fewer than 3 points are left; the outline is still replaced.
            Return mPoint.Length >= 3
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reflects the points and axis directions across the line p1-p2. The points are shifted so a
    ''' point on that line is at zero, turned so the line lies along X, flipped in Y, turned back
    ''' and shifted back. The array is then reversed, which keeps each Arc between its own start and
    ''' end.
    ''' </summary>
    Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean Implements IdcElement.Mirror
        Dim pcentro As PointF = Geometry.GetPointsCenter(p1, p2)
        Dim pp As _
PointF
        Dim l0 As New Line(p1, p2)

        Dim l1 As New Line(0, 0, 100.0!, 0.0!)
        Dim l2 As New Line(0, 0, 0.0!, 100.0!)
        Dim orig As PointF

        ' orig is a point on the mirror line: its crossing with the X axis, or with the Y axis
        ' when the line is horizontal.
        If (l0.Intersect(l1, pp)) Then
            orig.X = pp.X
        Else
            If (l0.Intersect(l2, pp)) Then
                orig.Y = pp.Y
            End If
        End If

        ' A crossing farther out than 1e8 is replaced by 0.
        If (orig.X > 100000000.0F) Then
            orig.X = 0.0F
        End If
        If (orig.Y > 100000000.0F) Then
            orig.Y = 0.0F
        End If

        ' GetAngleOfSegment gives radians, while Matrix.Rotate takes degrees, hence the
        ' conversion. rm brings the mirror line onto X and rm2 turns it back.
        Dim rm As New Drawing2D.Matrix()
        Dim ang As Single = Geometry.GetAngleOfSegment(p1, p2)
        rm.Rotate(-ang / Math.PI * 180)

        Dim rm2 As New Drawing2D.Matrix()
        rm2.Rotate(ang / Math.PI * 180)

        Dim lp(0) As PointF

        Dim vp(mPoint.Length - 1) As dcPointF

        For i As Integer = 0 To mPoint.Length - 1
            pp = mPoint(i).Point

            pp.X -= orig.X
            pp.Y -= orig.Y

            lp(0) = pp
            rm.TransformPoints(lp)
            lp(0).Y = -lp(0).Y
            rm2.TransformPoints(lp)
            pp = lp(0)

            pp.X += orig.X
            pp.Y += orig.Y

            mPoint(i).Point = pp
            ' Each point is stored at the mirrored position in vp, so the order is reversed.
            vp(mPoint.Length - 1 - i) = mPoint(i)

        Next
        mPoint = vp

        ' pcentro lies on the mirror line, so reflecting pcentro + axis and then subtracting
        ' pcentro leaves only the reflected direction, which is normalized afterwards.
        mAxisA.X += pcentro.X
        mAxisA.Y += pcentro.Y
        mAxisB.X += pcentro.X
        mAxisB.Y += pcentro.Y

        pp = mAxisA
        pp.X -= orig.X
        pp.Y -= orig.Y
        lp(0) = pp
        rm.TransformPoints(lp)
        lp(0).Y = -lp(0).Y
        rm2.TransformPoints(lp)
        pp = lp(0)

        pp.X += orig.X
        pp.Y += orig.Y
        mAxisA = pp

        pp = mAxisB
        pp.X -= orig.X
        pp.Y -= orig.Y
        lp(0) = pp
        rm.TransformPoints(lp)
        lp(0).Y = -lp(0).Y
        rm2.TransformPoints(lp)
        pp = lp(0)

        pp.X += orig.X
        pp.Y += orig.Y
        mAxisB = pp

        mAxisA.X -= pcentro.X
        mAxisA.Y -= pcentro.Y
        mAxisB.X -= pcentro.X
        mAxisB.Y -= pcentro.Y

        mAxisA = Geometry.NormalizePointF(mAxisA)
        mAxisB = Geometry.NormalizePointF(mAxisB)

        rm.Dispose()
        rm2.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Restores the axis directions set at construction, without touching the points.
    ''' </summary>
    Public Sub resetRefPoints()
        mAxisA.X = 1
        mAxisA.Y = 0
        mAxisB.X = 0
        mAxisB.Y = 1
    End Sub


#End Region

End Class

' Converts between a dcDocument and a DXF drawing with the netDxf library. Export walks the
' document's elements, turns each dcPolyline into a closed lightweight polyline whose arc points
' become bulges on the preceding vertex, and saves in AutoCAD R12 format. Import first creates one
' locked dcLayer per DXF layer, since every later entity is matched by its upper-cased layer name
' and skipped when none matches. It then turns block contents and top-level lines, polylines, arcs
' and circles into dcLine, dcArc and dcCircle elements on those layers. Both methods hand
' exceptions to dcExceptionManager and signal failure through their return value.
Imports TorvoVex
Imports netDxf.Entities
Imports netDxf
Imports netDxf.Header
Imports netDxf.Tables
Imports netDxf.Blocks
Imports System.Drawing

Public Class dcDxfImpExp
    ''' <summary>
    ''' A DxfDocument passed in dxf receives the new entities on top of whatever it already holds,
    ''' while Nothing starts an empty one. Returns True after saving, or False when any step throws.
    ''' </summary>
    Public Function Export(ByVal filename As String, ByVal prj As dcDocument, ByVal dxf As Object) As Boolean
        Try
            Dim doc As DxfDocument
            If dxf IsNot Nothing Then
                doc = DirectCast(dxf, DxfDocument)
            Else
                doc = New DxfDocument
            End If
            Dim iter As dcEnumerator = prj.GetEnumeraror
            ' Only dcPolyline items are exported; every other element the enumerator yields is
            ' passed over.
            Do While iter.Read(True, True, False, True)
                Dim item As IdcElement = iter.Current
                If TypeOf (item) Is dcPolyline Then
                    Dim lw As IEntityObject
                    Dim lst As New List(Of LwPolylineVertex)

                    Dim hasStart As Boolean = False
                    Dim p0 As PointF
                    Dim p As dcPolyline = DirectCast(item, dcPolyline)
                    Dim curr As PointF
                    Dim vtx As LwPolylineVertex
                    ' Set when an arc point comes before any ordinary vertex exists, so its bulge
                    ' can only be placed after the loop.
                    Dim ImprovBULGE As Boolean = False
                    Dim Start As PointF, Ending As PointF
                    Dim Prev As LwPolylineVertex = Nothing
                    ' Ordinary points become vertices in order. An arc point adds no vertex; it is
                    ' the middle point of an arc from the point before it to the point after it,
                    ' and that arc's curvature is stored as the bulge of the vertex just added.
                    For i = 0 To p.PointsCount - 1
                        If p.PointType(i) = PointTypes.Arc Then
                            curr = p.Point(i)
                            If Prev IsNot Nothing Then
                                Start = p.Point(IIf(i = 0, p.PointsCount - 1, i - 1))
                                ' Mod wraps past the last index to point 0, so an arc point at the
                                ' end closes back to the start.
                                Ending = p.Point((i + 1) Mod p.PointsCount)
                                Dim arcGeom As New Arc(Start, curr, Ending)
                                ' The bulge is the tangent of a quarter of the swept angle, and a
                                ' negative difference is wrapped by adding 2π. Example: a half
                                ' circle sweeps π, a quarter of that is π/4, and tan gives 1; a
                                ' quarter circle sweeps π/2, giving tan(π/8) ≈ 0.414.
                                Dim angle As Single = arcGeom.EndAngle - arcGeom.StartAngle
                                Dim angle1 As Single
                                If angle < 0 Then
                                    angle1 = (2 * Math.PI + angle) / 4
                                Else
                                    angle1 = (angle) / 4
                                End If
                                Dim s As Single = 1
                                ' s is -1 for a counterclockwise arc, which makes the bulge below
                                ' positive; a clockwise arc gets a negative one.
                                If arcGeom.ccw Then s = -1
                                ' Near a full turn the quarter angle nears π/2 and the tangent
                                ' grows without bound. In that case the bulge is left as the
                                ' vertex was created and the segment stays straight.
                                If (Math.Abs(Math.Cos(angle1)) > 0.000001) Then
                                    Prev.Bulge = -Math.Abs(Math.Tan(angle1)) * s
                                End If
                            Else
                                ImprovBULGE = True
                            End If
                        Else
                            If Not hasStart Then
                                hasStart = True
                                p0 = p.Point(i)
                            End If
                            vtx = New LwPolylineVertex(p.Point(i).X, p.Point(i).Y, 0)
                            lst.Add(vtx)
                            Prev = vtx
                        End If
                    Next
                    ' When that happened and at least two points exist, the arc through the last
                    ' point, point 0 and point 1 is rebuilt here. Its bulge goes to the last
                    ' vertex added in the loop, which begins the closing segment.
                    If ImprovBULGE AndAlso Prev IsNot Nothing AndAlso p.PointsCount > 1 Then
                        Start = p.Point(p.PointsCount - 1)
                        curr = p.Point(0)
                        Ending = p.Point(1)
                        Dim arcGeom As New Arc(Start, curr, Ending)
                        Dim angle As Single = arcGeom.EndAngle - arcGeom.StartAngle
                        Dim angle1 As Single
                        If angle < 0 Then
                            angle1 = (2 * Math.PI + angle) / 4
                        Else
                            angle1 = (angle) / 4
                        End If
                        If (Math.Abs(Math.Cos(angle1)) > 0.000001) Then
                            ' As in the loop, a counterclockwise arc gets a positive bulge.
                            Prev.Bulge = Math.Tan(angle1) * IIf(arcGeom.ccw, 1, -1)
                        End If
                    End If
                    ' The first ordinary point is appended again, so the last vertex coincides
                    ' with the first.
                    If hasStart Then
                        vtx = New LwPolylineVertex(p0.X, p0.Y, 0)
                        lst.Add(vtx)
                    End If
                    lw = New LwPolyline(lst, True)
                    doc.AddEntity(lw)
                End If
            Loop
            doc.Save(filename, DxfVersion.AutoCad12)
        Catch ex As Exception
            ' Errors go to dcExceptionManager instead of propagating, so callers must check the
            ' Boolean.
            dcExceptionManager.Manage(ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns the new dcDocument, or Nothing when anything after loading throws. A failed Load is
    ''' only reported, and conversion then continues on whatever the DxfDocument already holds.
    ''' </summary>
    Public Function Import(ByVal filename As String, ByVal dxf As Object) As dcDocument
        Try
            Dim prj As New dcDocument
            Dim doc As DxfDocument
            If dxf IsNot Nothing Then
                doc = DirectCast(dxf, DxfDocument)
            Else
                doc = New DxfDocument
            End If
            Try
                doc.Load(filename)
            Catch ex As Exception
                dcExceptionManager.Manage(ex)
            End Try

            Dim item As IEntityObject
            Dim lay As Layer
            Dim dxfLine As netDxf.Entities.Line
            Dim lw As LwPolyline
            Dim poly3D As Polyline
            Dim dxfArc As netDxf.Entities.Arc
            Dim cir As netDxf.Entities.Circle
            Dim blk As Block
            Dim tmp As IdcElement
            Dim ldc As dcLayer
            Dim p As New PointF, sp1 As PointF, sp2 As PointF
            Dim tx As Single, ty As Single


            Dim skey As String
            Dim lst As New Dictionary(Of String, dcLayer)
            ' inizializza i layer
            For i = 0 To doc.Layers.Count - 1
                lay = doc.Layers(i)
                skey = lay.Name.ToUpper
                ' Layers are numbered from 100 upward in file order and locked. Keys are
                ' upper-cased, so two names differing only in case collide, Dictionary.Add throws,
                ' and the import returns Nothing.
                ldc = New dcLayer(lay.Name, 100 + i)
                ldc.Locked = True
                lst.Add(skey, ldc)
                prj.Layers.Add(ldc)
            Next
            ' gestisce i blocchi
            For ib = 0 To doc.Blocks.Count - 1
                blk = doc.Blocks(ib)
                tx = blk.BasePoint.X
                ty = blk.BasePoint.Y
                For i = 0 To blk.Entities.Count - 1
                    item = blk.Entities.Item(i)
                    If TypeOf (item) Is netDxf.Entities.Line Then
                        dxfLine = DirectCast(item, netDxf.Entities.Line)
                        skey = dxfLine.Layer.Name.ToUpper
                        If lst.ContainsKey(skey) Then
                            sp1.X = dxfLine.StartPoint.X + tx
                            sp1.Y = dxfLine.StartPoint.Y + ty
                            sp2.X = dxfLine.EndPoint.X + tx
                            sp2.Y = dxfLine.EndPoint.Y + ty
                            Dim z As Double = dxfLine.Normal.Z
                            tmp = New dcLine(sp1, sp2, lst.Item(skey))
                            tmp.Layer.Elements.Add(tmp)
                            tmp.IsAdded = True
                        End If

                    ElseIf TypeOf (item) Is netDxf.Entities.Arc Then
                        dxfArc = DirectCast(item, netDxf.Entities.Arc)
                        skey = dxfArc.Layer.Name.ToUpper
                        If lst.ContainsKey(skey) Then
                            ' DXF angles are in degrees; they are turned into radians and
                            ' normalized before the end points are placed on the circle.
                            Dim a0 As Single = Geometry.Normalize(dxfArc.StartAngle / 180 * Math.PI)
                            Dim a1 As Single = Geometry.Normalize(dxfArc.EndAngle / 180 * Math.PI)
                            sp1.X = dxfArc.Center.X + Math.Cos(a0) * dxfArc.Radius + tx
                            sp1.Y = dxfArc.Center.Y + Math.Sin(a0) * dxfArc.Radius + ty
                            sp2.X = dxfArc.Center.X + Math.Cos(a1) * dxfArc.Radius + tx
                            sp2.Y = dxfArc.Center.Y + Math.Sin(a1) * dxfArc.Radius + ty
                            Dim a2 As Single
                            ' The middle point sits at the mean angle, plus π when the arc crosses
                            ' angle 0. Example: start 350° and end 10° give a mean of 180°, and
                            ' adding π puts it at 0°, which lies on the arc. Start 30° and end 90°
                            ' give 60° directly.
                            If a0 > a1 Then
                                a2 = Math.PI + (a0 + a1) / 2
                            Else
                                a2 = (a0 + a1) / 2
                            End If
                            p.X = dxfArc.Center.X + Math.Cos(a2) * dxfArc.Radius + tx
                            p.Y = dxfArc.Center.Y + Math.Sin(a2) * dxfArc.Radius + ty
                            ' A normal with negative Z is handled by negating X of all three
                            ' points, which mirrors the arc about the Y axis; circles below get
                            ' the same treatment.
                            If dxfArc.Normal.Z < 0 Then

                                sp1.X = sp1.X * -1.0F
                                sp2.X = sp2.X * -1.0F
                                p.X = p.X * -1.0F
                            End If
                            tmp = New dcArc(sp1, p, sp2, lst.Item(skey))
                            tmp.Layer.Elements.Add(tmp)
                            tmp.IsAdded = True
                        End If
                    ElseIf TypeOf (item) Is LwPolyline Then
                        lw = DirectCast(item, LwPolyline)
                        skey = lw.Layer.Name.ToUpper
                        If lst.ContainsKey(skey) Then
                            ' Vertices are built at the polyline's elevation and moved from its
                            ' object coordinates to world coordinates with its normal, after which
                            ' only X and Y are kept.
                            Dim lstPoints As New List(Of Vector3)(lw.Vertexes.Count + 2)
                            For i1 As Integer = 0 To lw.Vertexes.Count - 1
                                Dim p1 As Vector3 = New Vector3(lw.Vertexes(i1).Location.X, lw.Vertexes(i1).Location.Y, lw.Elevation)
                                lstPoints.Add(p1)
                            Next
                            lstPoints = MathHelper.Transform(lstPoints, lw.Normal, MathHelper.CoordinateSystem.Object, MathHelper.CoordinateSystem.World)
                            Dim l As dcLayer = lst(skey)

                            ' Each pair of consecutive vertices becomes a straight dcLine; bulges
                            ' are not read here, unlike in the top-level path below.
                            For i1 As Integer = 0 To lstPoints.Count - 2
                                Dim p0 As New PointF(lstPoints(i1).X + tx, lstPoints(i1).Y + ty)
                                Dim p1 As New PointF(lstPoints(i1 + 1).X + tx, lstPoints(i1 + 1).Y + ty)
                                tmp = New dcLine(p0, p1, l)
                                tmp.Layer.Elements.Add(tmp)
                                tmp.IsAdded = True
                            Next
                            ' A closed polyline with at least two points gets one more line
                            ' between its first and last points.
                            If lw.IsClosed AndAlso lstPoints.Count > 1 Then
                                Dim p0 As PointF = New PointF(lstPoints(0).X + tx, lstPoints(0).Y + ty)
                                Dim p1 As PointF = New PointF(lstPoints(lstPoints.Count - 1).X + tx, lstPoints(lstPoints.Count - 1).Y + ty)
                                tmp = New dcLine(p0, p1, l)
                                tmp.Layer.Elements.Add(tmp)
                                tmp.IsAdded = True
                            End If
                        End If
                    ElseIf TypeOf (item) Is Polyline Then
                        poly3D = DirectCast(item, Polyline)
                        skey = poly3D.Layer.Name.ToUpper
                        If lst.ContainsKey(skey) Then
                            ' Z is dropped, and zero vertices give an empty array and no lines.
                            Dim lstPoints(poly3D.Vertexes.Count - 1) As System.Drawing.PointF
                            For i1 As Integer = 0 To poly3D.Vertexes.Count - 1
                                lstPoints(i1).X = poly3D.Vertexes(i1).Location.X + tx
                                lstPoints(i1).Y = poly3D.Vertexes(i1).Location.Y + ty
                            Next
                            Dim l As dcLayer = lst(skey)
                            For i1 As Integer = 0 To lstPoints.Length - 2
                                tmp = New dcLine(lstPoints(i1), lstPoints(i1 + 1), l)
                                tmp.Layer.Elements.Add(tmp)
                                tmp.IsAdded = True
                            Next
                            If poly3D.IsClosed AndAlso lstPoints.Length > 1 Then
                                tmp = New dcLine(lstPoints(0), lstPoints(lstPoints.Length - 1), l)
                                tmp.Layer.Elements.Add(tmp)
                                tmp.IsAdded = True
                            End If
                        End If
                    ElseIf TypeOf (item) Is netDxf.Entities.Circle Then
                        cir = DirectCast(item, netDxf.Entities.Circle)
                        skey = cir.Layer.Name.ToUpper
                        If lst.ContainsKey(skey) Then
                            ' Only the centre is shifted by the base point; the radius is used as
                            ' given.
                            p.X = cir.Center.X + tx
                            p.Y = cir.Center.Y + ty
                            If cir.Normal.Z < 0 Then
                                p.X = p.X * -1.0F
                            End If
                            tmp = New dcCircle(p, cir.Radius, lst.Item(skey))
                            tmp.Layer.Elements.Add(tmp)
                            tmp.IsAdded = True
                        End If
                    End If
                Next
            Next
            'gestisce line, lw, arc, polyline, circle
            For i = 0 To doc.Lines.Count - 1
                ' Top-level entities keep their coordinates as stored, with no base-point shift.
                dxfLine = doc.Lines.Item(i)
                skey = dxfLine.Layer.Name.ToUpper
                If lst.ContainsKey(skey) Then
                    sp1.X = dxfLine.StartPoint.X
                    sp1.Y = dxfLine.StartPoint.Y
                    sp2.X = dxfLine.EndPoint.X
                    sp2.Y = dxfLine.EndPoint.Y
                    Dim z As Double = dxfLine.Normal.Z
                    tmp = New dcLine(sp1, sp2, lst.Item(skey))
                    tmp.Layer.Elements.Add(tmp)
                    tmp.IsAdded = True
                End If
            Next
            For i = 0 To doc.LightWeightPolyline.Count - 1
                lw = doc.LightWeightPolyline.Item(i)
                skey = lw.Layer.Name.ToUpper
                If lst.ContainsKey(skey) Then
                    Dim lstPoints As New List(Of Vector3)(lw.Vertexes.Count + 2)
                    ' Bulges are stored by index next to the points, so bulgeLst(i) belongs to the
                    ' segment that starts at vertex i.
                    Dim bulgeLst As New List(Of Single)(lw.Vertexes.Count + 2)
                    For i1 As Integer = 0 To lw.Vertexes.Count - 1
                        Dim p1 As Vector3 = New Vector3(lw.Vertexes(i1).Location.X, lw.Vertexes(i1).Location.Y, lw.Elevation)
                        bulgeLst.Add(lw.Vertexes(i1).Bulge)
                        lstPoints.Add(p1)
                    Next
                    lstPoints = MathHelper.Transform(lstPoints, lw.Normal, MathHelper.CoordinateSystem.Object, MathHelper.CoordinateSystem.World)
                    Dim l As dcLayer = lst(skey)

                    For i1 As Integer = 0 To lstPoints.Count - 2
                        Dim p0 As New PointF(lstPoints(i1).X, lstPoints(i1).Y)
                        Dim p1 As New PointF(lstPoints(i1 + 1).X, lstPoints(i1 + 1).Y)
                        If bulgeLst(i1) = 0 Then
                            tmp = New dcLine(p0, p1, l)
                            tmp.Layer.Elements.Add(tmp)
                            tmp.IsAdded = True
                        Else
                            ' The middle point lies off the chord's midpoint by bulge times half
                            ' the chord, to the right of p0->p1 for a positive bulge.
                            Dim b As Single = bulgeLst(i1) / 2
                            ' Example: p0 (0,0), p1 (2,0) and bulge 1 give b = 0.5 and a middle
                            ' point of (1,0) + 0.5·(0,-2) = (1,-1), a half circle of radius 1
                            ' below the chord.
                            tmp = New dcArc(p0, New PointF((p0.X + p1.X) / 2 + b * (p1.Y - p0.Y), (p0.Y + p1.Y) / 2 - b * (p1.X - p0.X)), p1, l)
                            tmp.Layer.Elements.Add(tmp)
                            tmp.IsAdded = True
                        End If
                    Next
                    ' The closing segment runs from the last vertex back to the first, curved
                    ' by the last vertex's bulge as in the loop.
                    If lw.IsClosed AndAlso lstPoints.Count > 1 Then
                        Dim p0 As PointF = New PointF(lstPoints(0).X, lstPoints(0).Y)
                        Dim p1 As PointF = New PointF(lstPoints(lstPoints.Count - 1).X, lstPoints(lstPoints.Count - 1).Y)
                        ' bulgeLst and lstPoints are filled in the same loop, so index Count - 1
                        ' picks the last vertex's bulge.
                        Dim b As Single = bulgeLst(lstPoints.Count - 1) / 2
                        If b = 0 Then
                            tmp = New dcLine(p0, p1, l)
                        Else
                            ' Here the arc runs from the last point p1 to the first point p0, so
                            ' the chord direction and the middle point follow that order.
                            tmp = New dcArc(p1, New PointF((p1.X + p0.X) / 2 + b * (p0.Y - p1.Y), (p1.Y + p0.Y) / 2 - b * (p0.X - p1.X)), p0, l)
                        End If
                        tmp.Layer.Elements.Add(tmp)
                        tmp.IsAdded = True
                    End If
                End If
            Next
            For i = 0 To doc.Polylines.Count - 1
                poly3D = doc.Polylines.Item(i)
                skey = poly3D.Layer.Name.ToUpper
                If lst.ContainsKey(skey) Then
                    ' Unlike lightweight polylines, these vertices are neither transformed by a
                    ' normal nor checked for bulges.
                    Dim lstPoints(poly3D.Vertexes.Count - 1) As System.Drawing.PointF
                    For i1 As Integer = 0 To poly3D.Vertexes.Count - 1
                        lstPoints(i1).X = poly3D.Vertexes(i1).Location.X
                        lstPoints(i1).Y = poly3D.Vertexes(i1).Location.Y
                    Next
                    Dim l As dcLayer = lst(skey)
                    For i1 As Integer = 0 To lstPoints.Length - 2
                        tmp = New dcLine(lstPoints(i1), lstPoints(i1 + 1), l)
                        tmp.Layer.Elements.Add(tmp)
                        tmp.IsAdded = True
                    Next
                    If poly3D.IsClosed AndAlso lstPoints.Length > 1 Then
                        tmp = New dcLine(lstPoints(0), lstPoints(lstPoints.Length - 1), l)
                        tmp.Layer.Elements.Add(tmp)
                        tmp.IsAdded = True
                    End If
                End If
            Next
            For i = 0 To doc.Arcs.Count - 1
                dxfArc = doc.Arcs.Item(i)
                skey = dxfArc.Layer.Name.ToUpper
                If lst.ContainsKey(skey) Then
                    ' Same construction as for block arcs, without the base-point shift.
                    Dim a0 As Single = Geometry.Normalize(dxfArc.StartAngle / 180 * Math.PI)
                    Dim a1 As Single = Geometry.Normalize(dxfArc.EndAngle / 180 * Math.PI)
                    sp1.X = dxfArc.Center.X + Math.Cos(a0) * dxfArc.Radius
                    sp1.Y = dxfArc.Center.Y + Math.Sin(a0) * dxfArc.Radius
                    sp2.X = dxfArc.Center.X + Math.Cos(a1) * dxfArc.Radius
                    sp2.Y = dxfArc.Center.Y + Math.Sin(a1) * dxfArc.Radius
                    Dim a2 As Single
                    If a0 > a1 Then
                        a2 = Math.PI + (a0 + a1) / 2
                    Else
                        a2 = (a0 + a1) / 2
                    End If
                    p.X = dxfArc.Center.X + Math.Cos(a2) * dxfArc.Radius
                    p.Y = dxfArc.Center.Y + Math.Sin(a2) * dxfArc.Radius
                    If dxfArc.Normal.Z < 0 Then
                        sp1.X = sp1.X * -1.0F
                        sp2.X = sp2.X * -1.0F
                        p.X = p.X * -1.0F
                    End If
                    tmp = New dcArc(sp1, p, sp2, lst.Item(skey))
                    tmp.Layer.Elements.Add(tmp)
                    tmp.IsAdded = True
                End If
            Next
            For i = 0 To doc.Circles.Count - 1
                cir = doc.Circles.Item(i)
                skey = cir.Layer.Name.ToUpper
                If lst.ContainsKey(skey) Then
                    p.X = cir.Center.X
                    p.Y = cir.Center.Y
                    If cir.Normal.Z < 0 Then
                        p.X = p.X * -1.0F
                    End If
                    tmp = New dcCircle(p, cir.Radius, lst.Item(skey))
                    tmp.Layer.Elements.Add(tmp)
                    tmp.IsAdded = True
                End If
            Next
            ' Elements reach the document through its layers: each one was added to its layer's
            ' Elements list and flagged IsAdded.
            Return prj
        Catch ex As Exception
            dcExceptionManager.Manage(ex)
            Return Nothing
        End Try
    End Function
End Class

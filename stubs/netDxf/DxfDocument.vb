' Stand-in for the outside netDxf library (see README): a drawing that is saved as an AutoCAD R12
' DXF text file and loaded from DXF text (group-code pairs).
Imports System.Globalization
Imports System.IO
Imports netDxf.Blocks
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Tables

Public Class DxfDocument
    Public ReadOnly Property Layers As New List(Of Layer)
    Public ReadOnly Property Blocks As New List(Of Block)
    Public ReadOnly Property Lines As New List(Of Line)
    Public ReadOnly Property LightWeightPolyline As New List(Of LwPolyline)
    Public ReadOnly Property Polylines As New List(Of Polyline)
    Public ReadOnly Property Arcs As New List(Of Arc)
    Public ReadOnly Property Circles As New List(Of Circle)

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub AddEntity(ByVal entity As IEntityObject)
        If Not Layers.Exists(Function(l) String.Equals(l.Name, entity.Layer.Name, StringComparison.OrdinalIgnoreCase)) Then
            Layers.Add(New Layer(entity.Layer.Name))
        End If
        Add(entity, Nothing)
    End Sub

#Region " Save "

    ''' <summary>
    ''' Writes HEADER, TABLES (line type and layers) and ENTITIES. The entities are the lightweight
    ''' polylines RenteZa adds; R12 has no LWPOLYLINE, so each is written as POLYLINE, VERTEX (with
    ''' its bulge) and SEQEND.
    ''' </summary>
    Public Function Save(ByVal file As String, ByVal version As DxfVersion) As Boolean
        Using w As New StreamWriter(file, False, New Text.UTF8Encoding(False))
            Pair(w, 0, "SECTION") : Pair(w, 2, "HEADER")
            ' The version argument is ignored and the header always names R12 (AC1009), while
            ' netDxf writes the file in the version it is given.
            Pair(w, 9, "$ACADVER") : Pair(w, 1, "AC1009")
            Pair(w, 0, "ENDSEC")
            Pair(w, 0, "SECTION") : Pair(w, 2, "TABLES")
            Pair(w, 0, "TABLE") : Pair(w, 2, "LTYPE") : Pair(w, 70, 1)
            Pair(w, 0, "LTYPE") : Pair(w, 2, "CONTINUOUS") : Pair(w, 70, 0) : Pair(w, 3, "Solid line")
            Pair(w, 72, 65) : Pair(w, 73, 0) : Pair(w, 40, 0.0)
            Pair(w, 0, "ENDTAB")
            Pair(w, 0, "TABLE") : Pair(w, 2, "LAYER") : Pair(w, 70, Layers.Count)
            For Each l In Layers
                Pair(w, 0, "LAYER") : Pair(w, 2, l.Name) : Pair(w, 70, 0) : Pair(w, 62, 7) : Pair(w, 6, "CONTINUOUS")
            Next
            Pair(w, 0, "ENDTAB")
            Pair(w, 0, "ENDSEC")
            Pair(w, 0, "SECTION") : Pair(w, 2, "ENTITIES")
            ' Only the lightweight polylines are written: lines, arcs, circles, 3D polylines and
            ' blocks held by the document never reach the file, whereas netDxf saves every entity
            ' it holds.
            For Each lw In LightWeightPolyline
                WritePolyline(w, lw)
            Next
            Pair(w, 0, "ENDSEC")
            Pair(w, 0, "EOF")
        End Using
        Return True
    End Function

    Private Shared Sub WritePolyline(ByVal w As TextWriter, ByVal lw As LwPolyline)
        Pair(w, 0, "POLYLINE") : Pair(w, 8, lw.Layer.Name) : Pair(w, 66, 1)
        Point(w, 10, New Vector3(0, 0, lw.Elevation)) : Pair(w, 70, If(lw.IsClosed, 1, 0))
        If lw.Normal.X <> 0 OrElse lw.Normal.Y <> 0 OrElse lw.Normal.Z <> 1 Then Point(w, 210, lw.Normal)
        For Each v In lw.Vertexes
            Pair(w, 0, "VERTEX") : Pair(w, 8, lw.Layer.Name)
            Point(w, 10, New Vector3(v.Location.X, v.Location.Y, lw.Elevation))
            If v.Bulge <> 0 Then Pair(w, 42, v.Bulge)
        Next
        Pair(w, 0, "SEQEND") : Pair(w, 8, lw.Layer.Name)
    End Sub

    Private Shared Sub Point(ByVal w As TextWriter, ByVal code As Integer, ByVal p As Vector3)
        Pair(w, code, p.X) : Pair(w, code + 10, p.Y) : Pair(w, code + 20, p.Z)
    End Sub

    Private Shared Sub Pair(ByVal w As TextWriter, ByVal code As Integer, ByVal value As Object)
        w.WriteLine(code.ToString.PadLeft(3))
        If TypeOf value Is Double Then
            Dim s As String = DirectCast(value, Double).ToString("0.0###########", Inv)
            w.WriteLine(s)
        Else
            w.WriteLine(Convert.ToString(value, Inv))
        End If
    End Sub

#End Region

#Region " Load "

    ''' <summary>One entry of the file: its type (group code 0) and the pairs that follow it.</summary>
    Private Class Record
        Public Type As String
        Public ReadOnly Pairs As New List(Of KeyValuePair(Of Integer, String))

        Public Function Str(ByVal code As Integer, ByVal def As String) As String
            For Each p In Pairs
                If p.Key = code Then Return p.Value
            Next
            Return def
        End Function

        Public Function Num(ByVal code As Integer, Optional ByVal def As Double = 0) As Double
            Return Double.Parse(Str(code, def.ToString(Inv)), NumberStyles.Float, Inv)
        End Function

        Public Function Vec(ByVal code As Integer, ByVal def As Vector3) As Vector3
            Return New Vector3(Num(code, def.X), Num(code + 10, def.Y), Num(code + 20, def.Z))
        End Function

        Public Sub Common(ByVal e As EntityObject)
            ' Each entity gets a new Layer with the name read, not the entry in Layers, whereas
            ' netDxf links entities to the layer objects of its table.
            e.Layer = New Layer(Str(8, "0"))
            e.Normal = Vec(210, Vector3.UnitZ)
        End Sub
    End Class

    ''' <summary>
    ''' Reads the layer table, the blocks and the entities LINE, ARC, CIRCLE, LWPOLYLINE and
    ''' POLYLINE; 2D polylines come in as lightweight ones. Other sections and entities are skipped.
    ''' </summary>
    Public Sub Load(ByVal file As String)
        Layers.Clear() : Blocks.Clear() : Lines.Clear() : LightWeightPolyline.Clear()
        Polylines.Clear() : Arcs.Clear() : Circles.Clear()
        Dim text = IO.File.ReadAllLines(file)
        Dim recs As New List(Of Record)
        For i = 0 To text.Length - 2 Step 2
            Dim code As Integer = Integer.Parse(text(i).Trim, Inv)
            If code = 0 Then
                recs.Add(New Record With {.Type = text(i + 1).Trim})
            ElseIf recs.Count > 0 Then
                recs(recs.Count - 1).Pairs.Add(New KeyValuePair(Of Integer, String)(code, text(i + 1).Trim))
            End If
        Next
        Dim section As String = String.Empty
        Dim blk As Block = Nothing
        Dim poly As Record = Nothing
        Dim verts As New List(Of Record)
        For Each r In recs
            If poly IsNot Nothing Then
                If r.Type = "VERTEX" Then
                    verts.Add(r)
                    Continue For
                End If
                Add(MakePolyline(poly, verts), blk)
                poly = Nothing
                verts.Clear()
                If r.Type = "SEQEND" Then Continue For
            End If
            Select Case r.Type
                Case "SECTION"
                    section = r.Str(2, String.Empty)
                Case "ENDSEC"
                    section = String.Empty
                Case "LAYER"
                    If section = "TABLES" Then Layers.Add(New Layer(r.Str(2, "0")))
                Case "BLOCK"
                    blk = New Block With {.BasePoint = r.Vec(10, New Vector3)}
                    Blocks.Add(blk)
                Case "ENDBLK"
                    blk = Nothing
                Case "POLYLINE"
                    poly = r
                Case Else
                    If section = "ENTITIES" OrElse blk IsNot Nothing Then Add(MakeEntity(r), blk)
            End Select
        Next
        If poly IsNot Nothing Then Add(MakePolyline(poly, verts), blk)
    End Sub

    Private Sub Add(ByVal e As IEntityObject, ByVal blk As Block)
        If e Is Nothing Then Return
        If blk IsNot Nothing Then
            blk.Entities.Add(e)
            Return
        End If
        If TypeOf e Is Line Then
            Lines.Add(e)
        ElseIf TypeOf e Is Arc Then
            Arcs.Add(e)
        ElseIf TypeOf e Is Circle Then
            Circles.Add(e)
        ElseIf TypeOf e Is LwPolyline Then
            LightWeightPolyline.Add(e)
        Else
            Polylines.Add(e)
        End If
    End Sub

    Private Shared Function MakeEntity(ByVal r As Record) As EntityObject
        Dim e As EntityObject
        Select Case r.Type
            Case "LINE"
                e = New Line With {.StartPoint = r.Vec(10, New Vector3), .EndPoint = r.Vec(11, New Vector3)}
            Case "CIRCLE"
                e = New Circle With {.Center = r.Vec(10, New Vector3), .Radius = r.Num(40)}
            Case "ARC"
                e = New Arc With {.Center = r.Vec(10, New Vector3), .Radius = r.Num(40), .StartAngle = r.Num(50), .EndAngle = r.Num(51)}
            Case "LWPOLYLINE"
                Dim lw As New LwPolyline(New List(Of LwPolylineVertex), (CInt(r.Num(70)) And 1) <> 0)
                lw.Elevation = r.Num(38)
                For Each p In r.Pairs
                    Select Case p.Key
                        Case 10
                            lw.Vertexes.Add(New LwPolylineVertex(Double.Parse(p.Value, NumberStyles.Float, Inv), 0, 0))
                        Case 20
                            Dim last = lw.Vertexes(lw.Vertexes.Count - 1)
                            last.Location = New Vector3(last.Location.X, Double.Parse(p.Value, NumberStyles.Float, Inv), 0)
                        Case 42
                            lw.Vertexes(lw.Vertexes.Count - 1).Bulge = Double.Parse(p.Value, NumberStyles.Float, Inv)
                    End Select
                Next
                e = lw
            Case Else
                Return Nothing
        End Select
        r.Common(e)
        Return e
    End Function

    Private Shared Function MakePolyline(ByVal r As Record, ByVal verts As List(Of Record)) As EntityObject
        Dim flags As Integer = CInt(r.Num(70))
        Dim e As EntityObject
        If (flags And (8 Or 16 Or 64)) <> 0 Then
            Dim pl As New Polyline With {.IsClosed = (flags And 1) <> 0}
            For Each v In verts
                pl.Vertexes.Add(New PolylineVertex With {.Location = v.Vec(10, New Vector3)})
            Next
            e = pl
        Else
            Dim lw As New LwPolyline(New List(Of LwPolylineVertex), (flags And 1) <> 0)
            lw.Elevation = r.Num(30)
            For Each v In verts
                lw.Vertexes.Add(New LwPolylineVertex(v.Num(10), v.Num(20), v.Num(42)))
            Next
            e = lw
        End If
        r.Common(e)
        Return e
    End Function

#End Region
End Class

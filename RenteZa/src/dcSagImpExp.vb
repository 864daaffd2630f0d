''' <summary>
''' Converts drawing documents to and from several text forms built from polyline and element
''' serializations. dcScriptExp writes one "!SAGOMA" line per polyline. dcSagImpExp writes polylines
''' as comma-separated fields, with rows for polylines whose IsForo is false and comma-joined tails
''' for those where it is true. It also writes a parallel info string that AssociaInfo reads back,
''' and it parses the same field language through the recursive ReadString. dcSagSerImpExp wraps
''' dcSagImpExp output and adds dcPoint elements after ';' separators, while dcTxtImpExp writes and
''' reads one tagged line per polyline or dimension with its layer name; every importer builds a new
''' dcDocument and sets IsAdded after each Add.
''' </summary>
Public Class dcScriptExp
    ''' <summary>
    ''' Walks the document enumerator and keeps only polylines, each becoming "!SAGOMA," followed by
    ''' its POLY_FORMAT_HI serialization, with originToZero and the engine's UseOpenSag setting
    ''' passed through. A newline goes before every entry except the first, so there is no trailing
    ''' line break and a document without polylines yields an empty string.
    ''' </summary>
    Public Function Export(ByVal doc As dcDocument, ByVal originToZero As Boolean) As String
        Dim attSep As String = ","
        Dim res As New Text.StringBuilder
        Dim iter As dcEnumerator = doc.GetEnumeraror
        Dim strSag As String
        Dim pl As dcPolyline

        Do While iter.Read(True, True, False, True)
            If TypeOf iter.Current Is dcPolyline Then
                pl = iter.Current
                strSag = pl.SerializeToString(attSep, dcPolyline.POLY_FORMAT_HI, originToZero, doc.CmdEngine.UseOpenSag)
                If res.Length > 0 Then
                    res.AppendLine()
                End If
                res.Append("!SAGOMA")
                res.Append(attSep)
                res.Append(strSag)
            End If
        Loop

        Return res.ToString
    End Function
End Class


Public Class dcSagImpExp
    ''' <summary>
    ''' A polyline qualifies only when it has a layer whose name matches layname ignoring case, so a
    ''' Nothing layname matches nothing here. Qualifying polylines are split by IsForo; the others
    ''' are written first and the IsForo ones after them, so output order does not follow enumerator
    ''' order.
    ''' </summary>
    Public Function ExportLayer(ByVal doc As dcDocument, ByVal only1Sag As Boolean, ByVal format As String, ByVal layname As String, ByVal useOpenSag As Boolean) As String
        Dim attSep As String = ","
        Dim rowsep As String = vbCrLf
        Dim res As New Text.StringBuilder
        Dim iter As dcEnumerator = doc.GetEnumeraror
        Dim sag As String
        Dim pl As dcPolyline
        Dim foreVals As New List(Of dcPolyline)
        Dim foriVals As New List(Of dcPolyline)

        Do While iter.Read(True, True, True, True)
            If TypeOf iter.Current Is dcPolyline Then
                pl = iter.Current
                If pl.Layer IsNot Nothing AndAlso pl.Layer.Name.Equals(layname, StringComparison.InvariantCultureIgnoreCase) Then
                    If pl.IsForo Then
                        foriVals.Add(pl)
                    Else
                        foreVals.Add(pl)
                    End If
                End If
            End If
        Loop

        For n As Integer = 0 To foreVals.Count - 1
            pl = foreVals.Item(n)
            sag = pl.SerializeToString(attSep, format, False, useOpenSag)

            ' With only1Sag the first polyline is written alone and the loop ends; the IsForo loop
            ' below still runs.
            If only1Sag Then
                res.Append(sag)
                Exit For
            End If
            If res.Length > 0 Then
                res.Append(rowsep)
            End If
            res.Append(sag)
        Next

        ' IsForo polylines are joined with commas, not row separators, so they extend the last
        ' row: rows A and B plus one IsForo polyline H give A CRLF B,H.
        For n As Integer = 0 To foriVals.Count - 1
            pl = foriVals.Item(n)
            sag = pl.SerializeToString(attSep, format, False, useOpenSag)

            If res.Length > 0 Then
                res.Append(attSep)
            End If
            res.Append(sag)
        Next


        Return res.ToString
    End Function

    ''' <summary>
    ''' Reads back the info text from Export's infoSag output. CRLF breaks become commas so the text
    ''' is one flat field array, and polylines are visited in Export's order: non-IsForo first,
    ''' stopping after the first when only1Sag is set, then every IsForo one. A Nothing layname or a
    ''' polyline without a layer matches. The result is always True.
    ''' </summary>
    Public Function AssociaInfo(ByVal doc As dcDocument, ByVal info As String, ByVal only1Sag As Boolean, ByVal layname As String) As Boolean
        Dim infosag As String() = info.Replace(vbCrLf, ",").Split(New Char() {","c})
        Dim iter As dcEnumerator = doc.GetEnumeraror
        Dim aryfore As New List(Of dcPolyline)
        Dim aryori As New List(Of dcPolyline)
        Dim pl As dcPolyline
        Do While iter.Read(True, True, False, True)
            If TypeOf iter.Current Is dcPolyline Then
                pl = iter.Current
                If layname Is Nothing OrElse pl.Layer Is Nothing OrElse pl.Layer.Name.Equals(layname, StringComparison.InvariantCultureIgnoreCase) Then
                    If pl.IsForo Then
                        aryori.Add(pl)
                    Else
                        aryfore.Add(pl)
                    End If
                End If
            End If
        Loop


        ' The single posInfo variable is passed to every DeserializeInfoFromString call, in the
        ' visiting order described above.
        Dim posInfo As Integer = 0
        For n As Integer = 0 To aryfore.Count - 1
            pl = aryfore(n)
            ' Existing BrColorLabel values are cleared first, so labels the info text does not set
            ' do not keep old values.
            For i As Integer = 0 To pl.PointsCount - 1
                pl.BrColorLabel(i) = String.Empty
            Next
            pl.DeserializeInfoFromString(posInfo, infosag)
            If only1Sag Then
                Exit For
            End If
        Next

        For n As Integer = 0 To aryori.Count - 1
            pl = aryori(n)
            For i As Integer = 0 To pl.PointsCount - 1
                pl.BrColorLabel(i) = String.Empty
            Next
            pl.DeserializeInfoFromString(posInfo, infosag)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Produces the geometry text and, through infoSag, an info text with the same separators in
    ''' the same places, so AssociaInfo can split both alike. A Nothing layname selects every
    ''' polyline, as does any polyline without a layer. Non-IsForo polylines become CRLF-separated
    ''' rows, only1Sag keeping just the first, and IsForo polylines follow, each joined by a comma.
    ''' </summary>
    Public Function Export(ByVal doc As dcDocument, ByVal only1Sag As Boolean, ByVal format As String, ByVal layname As String, ByRef infoSag As String, ByVal useOpenSag As Boolean) As String
        Dim attSep As String = ","
        Dim infoRes As New System.Text.StringBuilder

        Dim rowsep As String = vbCrLf
        Dim res As New Text.StringBuilder
        Dim iter As dcEnumerator = doc.GetEnumeraror
        Dim sag As String
        Dim pl As dcPolyline
        Dim foreVals As New List(Of dcPolyline)
        Dim foriVals As New List(Of dcPolyline)

        Do While iter.Read(True, True, False, True)
            If TypeOf iter.Current Is dcPolyline Then
                pl = iter.Current
                If layname Is Nothing OrElse pl.Layer Is Nothing OrElse pl.Layer.Name.Equals(layname, StringComparison.InvariantCultureIgnoreCase) Then
                    If pl.IsForo Then
                        foriVals.Add(pl)
                    Else
                        foreVals.Add(pl)
                    End If
                End If
            End If
        Loop

        For n As Integer = 0 To foreVals.Count - 1
            pl = foreVals.Item(n)
            sag = pl.SerializeToString(attSep, format, False, useOpenSag)

            If only1Sag Then
                res.Append(sag)
                infoRes.Append(pl.SerializeInfoToString(attSep))
                Exit For
            End If
            ' The separator test looks only at res but writes to both builders, keeping the two
            ' texts aligned entry for entry.
            If res.Length > 0 Then
                res.Append(rowsep)
                infoRes.Append(rowsep)
            End If
            infoRes.Append(pl.SerializeInfoToString(attSep))
            res.Append(sag)
        Next

        For n As Integer = 0 To foriVals.Count - 1
            pl = foriVals.Item(n)

            sag = pl.SerializeToString(attSep, format, False, useOpenSag)

            ' As above, a comma goes into both builders once anything was written, so an IsForo
            ' polyline continues the last row of both texts.
            If res.Length > 0 Then
                infoRes.Append(attSep)
                res.Append(attSep)
            End If
            res.Append(sag)
            infoRes.Append(pl.SerializeInfoToString(attSep))
        Next


        infoSag = infoRes.ToString

        Return res.ToString
    End Function

    ''' <summary>
    ''' Parses text in the ReadString field language into a new document whose polylines all go on
    ''' layer 0, reusing the document's existing layer-0 entry or creating one named "0".
    ''' </summary>
    Public Function Import(ByVal sag As String) As dcDocument
        Dim result As New List(Of List(Of dcPointF))
        Dim res As New dcDocument
        Dim layer0 As dcLayer = Nothing
        For n As Integer = 0 To res.Layers.Count - 1
            If res.Layers.Item(n).IsLayer0 Then
                layer0 = res.Layers.Item(n)
                Exit For
            End If
        Next
        If layer0 Is Nothing Then
            layer0 = New dcLayer("0", 10)
            res.Layers.Add(layer0)
        End If


        Dim ResIsForo As New List(Of Boolean)
        Dim isopen As New List(Of Boolean)
        ' CR characters are dropped so CRLF and LF input split the same way into one line per
        ' entry.
        Dim vt As String() = sag.Replace(vbCr, String.Empty).Split(CChar(vbLf))
        ' pos stays zero because ReadString's return is not kept, so every line is parsed from its
        ' first field; one line may add several shapes, with ResIsForo and isopen growing in step
        ' with result.
        Dim pos As Integer = 0

        For n As Integer = 0 To vt.Length - 1
            Dim arows As String() = vt(n).Split(","c)
            ReadString(False, arows, pos, result, ResIsForo, isopen)
        Next

        Dim foret As dcPolyline
        For n As Integer = 0 To result.Count - 1
            Dim lst As List(Of dcPointF) = result(n)
            ' A closed shape needs at least three points and an open one at least two; shorter
            ' shapes are dropped, so the three lists stay indexed together but not every index
            ' becomes a polyline.
            If lst.Count > 2 OrElse (isopen(n) AndAlso lst.Count > 1) Then
                foret = New dcPolyline(lst.ToArray, layer0)
                foret.IsForo = ResIsForo.Item(n)
                foret.isOpen = isopen.Item(n)
                foret.CheckOrentationDblPoints()
                layer0.Elements.Add(foret)
                foret.IsAdded = True
            End If
        Next


        Return res
    End Function

    ''' <summary>
    ''' Reads fields from index onward, turning command fields and bare coordinate pairs into point
    ''' lists. Each command is chosen from the first two upper-cased characters: ranges such as "R"
    ''' To "Rz" catch every prefix starting with that letter, the first matching case wins, and
    ''' unrecognised fields are read as an X,Y pair. Finished shapes go into result with matching
    ''' entries in ResIsForo and isOpen, and the return value is where reading stopped.
    ''' </summary>
    Public Shared Function ReadString(ByVal IsForo As Boolean, ByVal vt As String(), ByVal index As Integer, ByRef result As List(Of List(Of dcPointF)), ByRef ResIsForo As List(Of Boolean), ByRef isOpen As List(Of Boolean)) As Integer
        Dim vert As New List(Of dcPointF)
        ' An index past the end adds nothing and is returned unchanged.
        If vt.Length - 1 < index Then
            Return index
        End If

        Dim rad As Integer
        Dim d2x, d2y As Single, d1x As Single, d1y As Single, dmx As Single, dmy As Single
        Dim isrounded As Single

        Dim def1 As New PointF
        Dim def2 As New PointF
        Dim def3 As New PointF
        Dim aIsOpen As Boolean = False
        Dim pos As Integer = index
        While pos < UBound(vt)
            Select Case Left(UCase(vt(pos)), 2)

                ' An X field is skipped together with the three fields after it.
                Case "X" To "Xz"
                    pos = pos + 4
                ' R or RT gives a rectangle from corner fields 1-2 to corner fields 3-4, with a
                ' size after the letters. When that size is positive and below half of both sides
                ' the corners are cut into eight vertices: R2,0,0,20,10 yields
                ' (2,0),(18,0),(20,2),(20,8),(18,10),(2,10),(0,8),(0,2), while R5 on the same box
                ' fails 5 < 5 and gives the four plain corners.
                Case "R" To "Rz"
                    ' Short input is padded so the four value reads stay inside the array.
                    If pos + 4 > UBound(vt) Then ReDim Preserve vt(pos + 4)
                    d1x = Calcola(vt(pos + 1))
                    d1y = Calcola(vt(pos + 2))
                    dmx = Calcola(vt(pos + 3))
                    dmy = Calcola(vt(pos + 4))
                    If Mid(vt(pos), 2, 1) = "T" Then
                        isrounded = 1
                        rad = CInt(Val(Mid(vt(pos), 3)))
                    Else
                        isrounded = 0
                        rad = CInt(Val(Mid(vt(pos), 2)))
                    End If
                    If rad > 0 And rad < Math.Abs(dmx - d1x) / 2 And rad < Math.Abs(dmy - d1y) / 2 Then
                        vert.Add(New dcPointF(d1x + rad, d1y))
                        vert.Add(New dcPointF(dmx - rad, d1y))
                        vert.Add(New dcPointF(dmx, d1y + rad))
                        vert.Add(New dcPointF(dmx, dmy - rad))
                        vert.Add(New dcPointF(dmx - rad, dmy))
                        vert.Add(New dcPointF(d1x + rad, dmy))
                        vert.Add(New dcPointF(d1x, dmy - rad))
                        vert.Add(New dcPointF(d1x, d1y + rad))
                    Else
                        vert.Add(New dcPointF(d1x, d1y))
                        vert.Add(New dcPointF(dmx, d1y))
                        vert.Add(New dcPointF(dmx, dmy))
                        vert.Add(New dcPointF(d1x, dmy))

                    End If
                    pos = pos + 5

                Case "E" To "Ez"
                    If pos + 4 > UBound(vt) Then ReDim Preserve vt(pos + 4)
                    d1x = Calcola(vt(pos + 1))
                    d1y = Calcola(vt(pos + 2))
                    dmx = Calcola(vt(pos + 3))
                    dmy = Calcola(vt(pos + 4))

                    ' The ellipse is centered on the box midpoint with half the box width and
                    ' height as semi-axes, and the count after E gives samples at i/(rad-1) of a
                    ' full turn, so the first and last coincide: E5,0,0,4,2 yields about
                    ' (4,1),(2,2),(0,1),(2,0),(4,1).
                    d2x = (d1x + dmx) / 2
                    d2y = (d1y + dmy) / 2
                    dmx = Math.Abs(d1x - dmx) / 2
                    dmy = Math.Abs(d1y - dmy) / 2
                    rad = CInt(Val(Mid(vt(pos), 2)))

                    For i As Integer = 0 To rad - 1
                        vert.Add(New dcPointF(CSng(d2x + dmx * Math.Cos(2 * Math.PI * (i / (rad - 1)))), CSng(d2y + dmy * Math.Sin(2 * Math.PI * (i / (rad - 1))))))
                    Next
                    pos = pos + 5


                ' C takes a center in fields 1-2 and a radius in field 3 and adds left, top, right
                ' and bottom points, the top and bottom marked Arc; C,0,0,5 gives
                ' (-5,0),(0,5),(5,0),(0,-5). The shape, including points gathered before C, is
                ' closed off at once, so later points start a new shape.
                Case "C" To "Cz"
                    If pos + 3 > UBound(vt) Then ReDim Preserve vt(pos + 3)
                    rad = CInt(Val(Mid(vt(pos), 2)))
                    d2x = Calcola(vt(pos + 1))
                    d2y = Calcola(vt(pos + 2))
                    d1x = Calcola(vt(pos + 3))
                    vert.Add(New dcPointF(d2x - d1x, d2y))
                    vert.Add(New dcPointF(d2x, d2y + d1x, PointTypes.Arc))
                    vert.Add(New dcPointF(d2x + d1x, d2y))
                    vert.Add(New dcPointF(d2x, d2y - d1x, PointTypes.Arc))

                    If vert.Count > 0 Then
                        isOpen.Add(False)
                        ResIsForo.Add(IsForo)
                        result.Add(vert)
                        vert = New List(Of dcPointF)
                    End If
                    pos = pos + 4
                ' A adds three points from six fields, the middle one marked Arc, and leaves the
                ' shape open for further fields.
                Case "A" To "Az"
                    If pos + 6 > UBound(vt) Then ReDim Preserve vt(pos + 6)
                    rad = CInt(Val(Mid(vt(pos), 2)))
                    vert.Add(New dcPointF(Calcola(vt(pos + 1)), Calcola(vt(pos + 2))))
                    vert.Add(New dcPointF(Calcola(vt(pos + 3)), Calcola(vt(pos + 4)), PointTypes.Arc))
                    vert.Add(New dcPointF(Calcola(vt(pos + 5)), Calcola(vt(pos + 6))))

                    pos = pos + 7

                ' T draws an arc from the last vertex to the point in the next two fields,
                ' inserting the point from arcoDatoRaggio before the end point; with no previous
                ' vertex the three fields are skipped.
                Case "T" To "Tz"
                    If pos + 2 > UBound(vt) Then ReDim Preserve vt(pos + 2)
                    If vert.Count > 0 Then
                        Dim ptprec As PointF = vert(vert.Count - 1).Point
                        def2.X = Calcola(vt(pos + 1))
                        def2.Y = Calcola(vt(pos + 2))
                        vert.Add(arcoDatoRaggio(ptprec, vt(pos), def2))
                        vert.Add(New dcPointF(def2.X, def2.Y))

                    End If
                    pos = pos + 3
                ' The ranges leave out FS, which has its own case below. Every "FO" and "F" is
                ' stripped from the field; if nothing remains the field is skipped, otherwise the
                ' remainder is read as data, so F1 leaves 1 as the next X value. The rest of vt is
                ' read by a recursive call with IsForo True, whose shape enters result before the
                ' current one, added only when this call ends.
                Case "F" To "FR", "FT" To "Fz"
                    Dim lastPos As Integer = pos
                    vt(pos) = Trim(Replace(Replace(vt(pos), "FO", ""), "F", ""))
                    If Len(vt(pos)) = 0 Then
                        pos = pos + 1
                    End If
                    pos = ReadString(True, vt, pos, result, ResIsForo, isOpen)
                    ' If the recursion did not advance, returning here stops the loop from
                    ' revisiting the same field forever.
                    If lastPos = pos Then
                        Return pos
                    End If

                ' OP marks the shape being built as open; the flag is stored when that shape is
                ' added at the end.
                Case "OP"
                    aIsOpen = True
                    pos = pos + 1
                Case "FS"
                    pos = pos + 1
                Case Else
                    If pos + 1 > UBound(vt) Then ReDim Preserve vt(pos + 1)

                    ' Bare fields form an X,Y pair. def1 holds the last added point, and a pair
                    ' within 0.5 of it is dropped unless the shape is still empty: 10,10 then
                    ' 10.3,10 adds only the first.
                    def3.X = Calcola(vt(pos))
                    def3.Y = Calcola(vt(pos + 1))
                    If GetPointsDistance(def3, def1) > 0.5 OrElse vert.Count = 0 Then
                        vert.Add(New dcPointF(def3.X, def3.Y))
                        def1.X = def3.X
                        def1.Y = def3.Y
                    End If
                    pos = pos + 2

            End Select
        End While

        ' Points not already closed off by C form the last shape, carrying this call's IsForo flag
        ' and the OP setting.
        If vert.Count > 0 Then
            isOpen.Add(aIsOpen)
            ResIsForo.Add(IsForo)
            result.Add(vert)
        End If

        Return pos
    End Function
    ''' <summary>
    ''' Returns a point on an arc of the given radius between p1 and p3, marked Arc, or the chord
    ''' midpoint marked Point when no arc is found. The field holds T and the radius, optionally
    ''' followed by _ and a flag whose nonzero value flips which crossing is picked.
    ''' </summary>
    Private Shared Function arcoDatoRaggio(ByVal p1 As PointF, ByVal tx As String, ByVal p3 As PointF) As dcPointF
        Dim vals As String() = tx.Split(CChar("_"))
        Dim Rad As Single = Calcola(vals(0).Replace("T", String.Empty))
        Dim con As Boolean = False
        If vals.Length > 1 Then
            con = Calcola(vals(1)) <> 0
        End If

        ' A chord longer than twice the radius yields the plain midpoint rather than an arc point.
        If Rad < GetPointsDistance(p1, p3) / 2 Then
            Return New dcPointF((p1.X + p3.X) * 0.5, (p1.Y + p3.Y) * 0.5, PointTypes.Point)
        End If
        ' Circles of the radius around both ends meet at the two possible arc centers ptr1 and
        ' ptr2, and the line through them is the chord's perpendicular bisector: for p1 (0,0), p3
        ' (8,0) and radius 5 the centers are (4,3) and (4,-3) on the line x = 4.
        Dim c1 As New Circle(p1, Rad)
        Dim c2 As New Circle(p3, Rad)
        Dim ptr1, ptr2 As New PointF
        Dim resPt As PointF = Nothing
        Dim resPt2 As PointF = Nothing
        If c1.IntersectWith(c2, ptr1, ptr2) Then
            Dim lin As New Line(ptr1, ptr2)
            c1 = New Circle(ptr1, Rad)
            c2 = New Circle(ptr2, Rad)
            Dim ptr3, ptr4 As New PointF
            ' Each candidate center's circle crosses the bisector twice; the angles from the
            ' center to p1 and to the two crossings decide which crossing is kept, with con
            ' reversing the test.
            If c1.IntersectWith(lin, ptr3, ptr4) Then
                Dim a1 As Single = GetAngleOfSegment(c1.Center, p1)
                Dim a2 As Single = GetAngleOfSegment(c1.Center, ptr3)
                Dim a3 As Single = GetAngleOfSegment(c1.Center, ptr4)
                If con Then
                    If a2 > a1 Then
                        resPt.X = ptr4.X
                        resPt.Y = ptr4.Y
                    Else
                        resPt.X = ptr3.X
                        resPt.Y = ptr3.Y
                    End If
                Else
                    If a3 < a1 Then
                        resPt.X = ptr3.X
                        resPt.Y = ptr3.Y
                    Else
                        resPt.X = ptr4.X
                        resPt.Y = ptr4.Y
                    End If
                End If
            End If
            If c2.IntersectWith(lin, ptr3, ptr4) Then
                Dim a1 As Single = GetAngleOfSegment(c2.Center, p1)
                Dim a2 As Single = GetAngleOfSegment(c2.Center, ptr3)
                Dim a3 As Single = GetAngleOfSegment(c2.Center, ptr4)
                If con Then
                    If a2 > a1 Then
                        resPt2.X = ptr4.X
                        resPt2.Y = ptr4.Y
                    Else
                        resPt2.X = ptr3.X
                        resPt2.Y = ptr3.Y
                    End If
                Else
                    If a3 < a1 Then
                        resPt2.X = ptr3.X
                        resPt2.Y = ptr3.Y
                    Else
                        resPt2.X = ptr4.X
                        resPt2.Y = ptr4.Y
                    End If
                End If
            End If
            ' Of the two kept points, the one nearer the chord line p1-p3 is returned, a tie going
            ' to the first.
            lin = New Line(p1, p3)
            If lin.GetDistance(resPt2) < lin.GetDistance(resPt) Then
                Return New dcPointF(resPt2.X, resPt2.Y, PointTypes.Arc)

            Else
                Return New dcPointF(resPt.X, resPt.Y, PointTypes.Arc)
            End If
        Else
            ' When the end circles do not meet, the chord midpoint is returned as a plain Point.
            Return New dcPointF((p1.X + p3.X) * 0.5, (p1.Y + p3.Y) * 0.5, PointTypes.Point)
        End If

    End Function

End Class

Public Class dcSagSerImpExp
    ''' <summary>
    ''' Writes every polyline through dcSagImpExp.Export with no layer filter, dropping its info
    ''' text, then appends each dcPoint element preceded by ';', taking layers in index order and
    ''' skipping locked layers when onlynotlocked is set. The geometry part always comes first, so
    ''' with no polylines the text starts with ';'.
    ''' </summary>
    Public Function Export(ByVal doc As dcDocument, ByVal only1Sag As Boolean, ByVal format As String, ByVal onlynotlocked As Boolean) As String
        Dim row As New Text.StringBuilder
        Dim imp As New dcSagImpExp
        Dim attSep As String = ","
        Dim rowsep As String = ";"
        row.Append(imp.Export(doc, only1Sag, format, Nothing, String.Empty, doc.CmdEngine.UseOpenSag))

        Dim lay As dcLayer
        Dim pt As dcPoint
        For n As Integer = 0 To doc.Layers.Count - 1
            lay = doc.Layers(n)
            If Not (onlynotlocked AndAlso lay.Locked) Then
                For i As Integer = 0 To lay.Elements.Count - 1
                    If TypeOf lay.Elements(i) Is dcPoint Then
                        pt = lay.Elements(i)
                        row.Append(rowsep)
                        row.Append(pt.SerializeToString(attSep))
                    End If
                Next
            End If
        Next

        Return row.ToString
    End Function

    ''' <summary>
    ''' Splits on ';', treating the first segment as dcSagImpExp geometry and every later one as a
    ''' serialized dcPoint, so a ';' inside the geometry would cut it short.
    ''' </summary>
    Public Function Import(ByVal sag As String) As dcDocument
        Dim attSep As String = ","
        Dim rowsep As String = ";"
        Dim vals As String() = sag.Split(CChar(rowsep))
        Dim imp As New dcSagImpExp
        Dim doc As dcDocument = imp.Import(vals(0))
        Dim lay As dcLayer = Nothing
        ' Points go on layer 0 when the imported document has one, otherwise on the last layer in
        ' the list; with no layers they are not read.
        For n As Integer = 0 To doc.Layers.Count - 1
            If doc.Layers(n).IsLayer0 Then
                lay = doc.Layers(n)
                Exit For
            Else
                lay = doc.Layers(n)
            End If
        Next
        If lay IsNot Nothing Then
            Dim pt As dcPoint
            For i As Integer = 1 To vals.Length - 1
                pt = dcPoint.DeserializeFromString(lay, vals(i), attSep)
                If pt IsNot Nothing Then
                    If pt IsNot Nothing Then
                        lay.Elements.Add(pt)
                        pt.IsAdded = True
                    End If
                End If
            Next
        End If

        Return doc
    End Function

End Class

Public Class dcTxtImpExp

    ''' <summary>
    ''' Reads one element per line as code,layer,content, where content keeps its own fields
    ''' separated by ';' and goes to the matching DeserializeFromString method. SN and SP become
    ''' polylines with IsForo True and False, the D codes become dimensions, and any other code
    ''' skips the line.
    ''' </summary>
    Public Function Import(ByVal txt As String) As dcDocument
        Dim rowsep As String = ";"
        Dim attsep As String = ","
        Dim lines As String() = txt.Replace(vbCr, String.Empty).Split(CChar(vbLf))
        Dim res As New dcDocument
        Dim lay As dcLayer = Nothing
        Dim layDimension As dcLayer = Nothing
        ' lay receives the IsLayerQuote layer and layDimension the layer-0 one; the loop stops
        ' once both are found.
        For n As Integer = 0 To res.Layers.Count - 1
            If res.Layers(n).IsLayerQuote Then
                lay = res.Layers(n)
            ElseIf res.Layers(n).IsLayer0 Then
                layDimension = res.Layers(n)
            End If
            If layDimension IsNot Nothing AndAlso lay IsNot Nothing Then
                Exit For
            End If
        Next
        Dim numlay As Integer = 100
        For n As Integer = 0 To lines.Length - 1
            Dim parts As String() = lines(n).Trim.Split(CChar(attsep))
            Dim t As String
            Dim layname As String
            Dim content As String

            ' Only the third comma field is content, so text after a further comma is not read. A
            ' line with fewer than three fields is read as an SP polyline on layer 0 with its
            ' first field as content.
            If parts.Length >= 3 Then
                t = parts(0).Trim.ToUpper
                layname = parts(1).Trim
                content = parts(2)
            Else
                t = "SP"
                content = parts(0)
                layname = layDimension.Name
            End If

            Dim layer As dcLayer = Nothing
            Dim isValid As Boolean = True


            Select Case t
                Case "SN", "SP"
                ' Dimension codes always go to the IsLayerQuote layer, whatever name the line
                ' gives.
                Case "DF", "DV", "DH", "DL", "DR", "DA"
                    layer = lay
                Case Else
                    isValid = False
            End Select

            If isValid Then
                Dim el As IdcElement
                ' Polylines go to the named layer, matched ignoring case; an unknown name creates
                ' an unlocked layer numbered from 100 upward, so SP,Walls,... then SN,Roof,...
                ' create layers 100 and 101, and an empty name falls back to layer 0.
                If layer Is Nothing Then
                    If layname.Length > 0 Then
                        For i As Integer = 0 To res.Layers.Count - 1
                            If res.Layers.Item(i).Name.Equals(layname, StringComparison.InvariantCultureIgnoreCase) Then
                                layer = res.Layers(i)
                                Exit For
                            End If
                        Next
                        If layer Is Nothing Then
                            layer = New dcLayer(layname, numlay)
                            numlay = numlay + 1
                            layer.Locked = False
                            res.Layers.Add(layer)
                        End If
                    Else
                        layer = layDimension
                    End If
                End If

                If layer IsNot Nothing Then
                    el = Nothing
                    Select Case t

                        Case "SN"
                            el = dcPolyline.DeserializeFromString(layer, content, rowsep)
                            If el IsNot Nothing Then
                                CType(el, dcPolyline).IsForo = True
                            End If
                        Case "SP"
                            el = dcPolyline.DeserializeFromString(layer, content, rowsep)
                            If el IsNot Nothing Then
                                CType(el, dcPolyline).IsForo = False
                            End If
                        Case "DF"
                            el = dcFreeDimension.DeserializeFromString(layer, content, rowsep)
                        Case "DV"
                            el = dcHorVertDimention.DeserializeFromStringHorVert(layer, content, rowsep, False)
                        Case "DH"
                            el = dcHorVertDimention.DeserializeFromStringHorVert(layer, content, rowsep, True)
                        Case "DL"
                            el = dcLinearDimension.DeserializeFromString(layer, content, rowsep)
                        Case "DR"
                            el = dcReferenceDimension.DeserializeFromString(layer, content, rowsep)
                        Case "DA"
                            el = dcAngularDimension.DeserializeFromString(layer, content, rowsep)
                        Case Else
                            isValid = False
                    End Select
                    ' A Nothing result from deserializing is skipped and the next line is read.
                    If el IsNot Nothing Then
                        layer.Elements.Add(el)
                        el.IsAdded = True
                    End If
                End If
            End If
        Next

        Return res
    End Function


    ''' <summary>
    ''' Writes one line per polyline and dimension as code,layer,content for Import to read, each
    ''' ending in a line break, and skips other element types. Polylines use POLY_FORMAT_HI with ';'
    ''' between fields, and commas are removed from layer names so a name cannot shift the
    ''' comma-separated fields.
    ''' </summary>
    Public Function Export(ByVal doc As dcDocument) As String
        Dim rowsep As String = ";"
        Dim attsep As String = ","
        Dim res As New Text.StringBuilder
        Dim iter As dcEnumerator = doc.GetEnumeraror
        Dim foreVals As New List(Of dcPolyline)
        Dim foriVals As New List(Of dcPolyline)

        Do While iter.Read(True, True, False, True)
            Dim s As String
            If TypeOf iter.Current Is dcPolyline Then
                Dim pl As dcPolyline = iter.Current
                s = pl.SerializeToString(rowsep, dcPolyline.POLY_FORMAT_HI, False, doc.CmdEngine.UseOpenSag)
                If pl.IsForo Then
                    res.Append("SN")
                Else
                    res.Append("SP")
                End If
                res.Append(attsep)
                res.Append(iter.Current.Layer.Name.Replace(attsep, String.Empty))
                res.Append(attsep)
                res.AppendLine(s)
            ElseIf TypeOf iter.Current Is dcFreeDimension Then
                res.Append("DF")
                s = CType(iter.Current, dcFreeDimension).SerializeToString(rowsep)
                res.Append(attsep)
                res.Append(iter.Current.Layer.Name.Replace(attsep, String.Empty))
                res.Append(attsep)
                res.AppendLine(s)

            ElseIf TypeOf iter.Current Is dcHorVertDimention Then
                Dim dimH As dcHorVertDimention = iter.Current
                ' Vertical gives DV and otherwise DH, matching the False and True that Import
                ' passes for those two codes.
                If dimH.Vertical Then
                    res.Append("DV")
                Else
                    res.Append("DH")
                End If
                s = dimH.SerializeToString(rowsep)
                res.Append(attsep)
                res.Append(iter.Current.Layer.Name.Replace(attsep, String.Empty))
                res.Append(attsep)
                res.AppendLine(s)

            ElseIf TypeOf iter.Current Is dcLinearDimension Then
                res.Append("DL")
                s = CType(iter.Current, dcLinearDimension).SerializeToString(rowsep)
                res.Append(attsep)
                res.Append(iter.Current.Layer.Name.Replace(attsep, String.Empty))
                res.Append(attsep)
                res.AppendLine(s)

            ElseIf TypeOf iter.Current Is dcReferenceDimension Then
                res.Append("DR")
                s = CType(iter.Current, dcReferenceDimension).SerializeToString(rowsep)
                res.Append(attsep)
                res.Append(iter.Current.Layer.Name.Replace(attsep, String.Empty))
                res.Append(attsep)
                res.AppendLine(s)

            ElseIf TypeOf iter.Current Is dcAngularDimension Then
                res.Append("DA")
                s = CType(iter.Current, dcAngularDimension).SerializeToString(rowsep)
                res.Append(attsep)
                res.Append(iter.Current.Layer.Name.Replace(attsep, String.Empty))
                res.Append(attsep)
                res.AppendLine(s)

            End If
        Loop

        Return res.ToString
    End Function
End Class

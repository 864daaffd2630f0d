''' <summary>
''' Holds a drawing as an ordered list of layers, together with a command engine that it creates in
''' its constructor and passes itself to. Each event raised by the engine is re-raised by a handler
''' below with the document as sender, so a view can subscribe to the document alone. The query
''' methods walk elements through a fresh dcEnumerator from GetEnumeraror, while Rotate, GetBounds,
''' Serialize and Copy work on the layer list directly. Serialize writes the layers under
''' index-based keys, and Deserialize rebuilds the list from those keys. The result depends on which
''' entries can be read back.
''' </summary>
Public Class dcDocument
    Implements IProject
    ''' <summary>
    ''' Layer order matters: InitLayers fixes it, Serialize keys layers by their index, and
    ''' getLayer0 and getLayerQuote fall back to index 0.
    ''' </summary>
    Private mLayers As New Generic.List(Of dcLayer)
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to this engine; the constructor
    ''' assigns it before InitLayers.
    ''' </summary>
    Private WithEvents mCmdEngine As DcCmdEngine
    Public Event DoExitEdit(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Property Message As String = String.Empty
    Public Event EditBorderRequest(ByVal sender As Object, ByVal el As IdcElement)


#Region "Eventi"
    ''' <summary>
    ''' Within this class, each of these events is raised only by the matching mCmdEngine handler
    ''' below, which passes the engine's argument through unchanged.
    ''' </summary>
    Public Event BeforeClearElements(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ClearElements(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BeforeElementAdded(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementMoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementAdded(ByVal sender As Object, ByVal el As IdcElement, ByVal isNew As Boolean)
    Public Event AfterElementMoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event ElementMoving(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementMirrored(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementMirrored(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementRemoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementRemoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementRotated(ByVal sender As Object, ByVal el As IdcElement)
    Public Event LayerClear(ByVal sender As Object, ByVal lay As dcLayer)
    Public Event AfterElementRotated(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeRaccorda(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterRaccorda(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementCut(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementCut(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeInflate(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterInflate(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeBooleana(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AfterBooleana(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BeforeElementEdited(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementEdited(ByVal sender As Object, ByVal el As IdcElement)
    Public Event RepaintRequest(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BeforeExternalOperation(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AfterExternalOperation(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SelectionCommandRequest(ByVal sender As Object, ByVal rc As dcSelection)
    Public Event SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region
    Public Property Selection As dcSelection
    ''' <summary>
    ''' One ghost item per document, exposed read-only through GhostItem; Copy does not carry it
    ''' over, so a copy gets its own new instance.
    ''' </summary>
    Private mGhostItem As New dcGhostItem

    ''' <summary>
    ''' Writes NLAY as the layer count, then each layer under "LAY" plus its index, tagged with TY =
    ''' "dcLayer"; for example, three layers produce NLAY=3, LAY0, LAY1 and LAY2, which is the key
    ''' scheme Deserialize reads back.
    ''' </summary>
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer
        Dim ser As dcSerializer = dcSerializer.create(parent)
        ser.write("NLAY", mLayers.Count)
        For i As Integer = 0 To mLayers.Count - 1
            Dim layser As dcSerializer = mLayers(i).Serialize(parent)
            layser.write("TY", "dcLayer")
            ser.write("LAY" + i.ToString, layser)
        Next i
        Return ser
    End Function

    ''' <summary>
    ''' Clears the current layers first, so the old content is gone even if nothing can be read. A
    ''' LAYi entry that is missing, or whose layer fails to deserialize, is skipped, and later
    ''' layers close the gap in the index. The method returns True in every case.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean
        'Svuota il documento
        mLayers.Clear()
        ' Turns the stored count into the last index: NLAY=4 gives indices 0 to 3. A missing NLAY
        ' defaults to 0, which gives -1, so the loop never runs and the document is left with no
        ' layers at all, not even the defaults.
        Dim nLayer As Integer = ser.readInt32("NLAY", 0) - 1
        For i As Integer = 0 To nLayer
            Dim layser As dcSerializer = ser.readSer("LAY" + i.ToString)
            If Not layser Is Nothing Then
                Dim lay As New dcLayer(True)
                If Not lay Is Nothing Then
                    If lay.Deserialize(layser) Then
                        mLayers.Add(lay)
                    End If
                End If
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Counts polylines whose IsForo is False and stops as soon as a second one is found. For
    ''' example, one such polyline plus any number with IsForo True returns False.
    ''' </summary>
    Public Function hasMultiSag() As Boolean
        'torna Vero Se ci sono più Sagome li conto
        Dim cont As Integer = 0
        Dim enu As dcEnumerator = GetEnumeraror()
        While enu.Read
            If TypeOf enu.Current Is dcPolyline Then
                If Not CType(enu.Current, dcPolyline).IsForo Then
                    cont += 1
                End If
            End If
            ' The check runs inside the loop, so the walk ends at the second qualifying polyline
            ' instead of visiting every element.
            If cont > 1 Then
                Return True
            End If
        End While
        Return False
    End Function
    Public ReadOnly Property GhostItem As dcGhostItem
        Get
            Return mGhostItem
        End Get
    End Property
    ''' <summary>
    ''' The new document's constructor has already built its own engine and the four default layers.
    ''' Engine state is copied first; the default layers are then dropped, and each source layer is
    ''' copied with the new document as owner.
    ''' </summary>
    Public Function Copy() As dcDocument
        Dim doc As New dcDocument
        doc.mCmdEngine.CopyFrom(Me.mCmdEngine)
        ' Without this Clear, the copy would hold the four default layers in front of the copied
        ' ones.
        doc.Layers.Clear()
        For i As Integer = 0 To mLayers.Count - 1

            doc.mLayers.Add(mLayers(i).Copy(doc))
        Next

        Return doc
    End Function
    Public ReadOnly Property CmdEngine As DcCmdEngine
        Get
            Return mCmdEngine
        End Get
    End Property
    ''' <summary>
    ''' Returns a snapshot list instead of a live enumeration, so callers such as CheckPolygons can
    ''' remove elements from their layers while they loop over the result.
    ''' </summary>
    Public Function GetElemets() As Generic.List(Of IdcElement)
        Dim enu As dcEnumerator = GetEnumeraror()
        Dim l As New Generic.List(Of IdcElement)
        While enu.Read
            l.Add(enu.Current)
        End While
        Return l
    End Function
    ''' <summary>
    ''' Uses the same enumerator flags and Index1 test as GetFirstSelected, but returns only an
    ''' element that is also a dcPolyline. It returns Nothing when none qualifies.
    ''' </summary>
    Public Function GetFirstPolylineSelected() As dcPolyline
        Dim enu As dcEnumerator = GetEnumeraror()
        While enu.Read(True, False, False, True)
            If enu.Current.Selected.Index1 < enu.Current.PointsCount Then
                If TypeOf enu.Current Is dcPolyline Then
                    Return enu.Current
                End If
            End If
        End While
        Return Nothing
    End Function
    ''' <summary>
    ''' Finds the polyline segment nearest to p within tolerance and returns its endpoints through
    ''' p1 and p2. res stays -1 until a segment qualifies, so it marks "nothing found" as well as
    ''' holding the best distance so far.
    ''' </summary>
    Public Function GetSegmentAtPoint(ByVal p As System.Drawing.PointF, ByRef p1 As System.Drawing.PointF, ByRef p2 As System.Drawing.PointF, ByVal ck As CheckContext) As Boolean
        Dim res As Single = -1
        Dim ps As PointF
        Dim pe As PointF
        Dim enu As dcEnumerator = GetEnumeraror()
        While enu.Read(True, True, False, True)
            If TypeOf enu.Current Is dcPolyline Then
                Dim pt() As PointF = CType(enu.Current, dcPolyline).GetPolyline
                ' The upper bound sets how many segments are tested: an open polyline of 4 points
                ' runs i from 0 to 2 (3 segments), while a closed one runs i from 0 to 3 (4
                ' segments).
                For i As Integer = 0 To pt.Length - If(CType(enu.Current, dcPolyline).isOpen, 2, 1)
                    ' The index wraps with Mod, so for a closed polyline the segment from the last
                    ' point back to the first is also tested.
                    Dim l As New Line(pt(i), pt((i + 1) Mod pt.Length))
                    Dim dist As Single = l.GetDistance(p)
                    ' The squared distance is compared against ck.PowTollerance. For example, a
                    ' distance of 0.5 gives 0.25, which passes a PowTollerance of 1.
                    If dist ^ 2 < ck.PowTollerance Then
                        Dim p3 As PointF = l.GetProjection(p)
                        ' The projection must fall on the segment itself, so a point close to the
                        ' line's extension beyond either endpoint is rejected.
                        If Geometry.SegmentContains(pt(i), pt((i + 1) Mod pt.Length), p3) Then
                            ' The first hit is always taken. After that, a segment replaces the
                            ' current best only if it is strictly closer, so on a tie the earlier
                            ' segment wins.
                            If res < 0 OrElse dist < res Then
                                ps = pt(i)
                                pe = pt((i + 1) Mod pt.Length)
                                res = dist
                            End If
                        End If
                    End If
                Next
            End If
        End While
        ' When no segment qualifies, ps and pe are still the default PointF at (0,0), and the
        ' False return is the only signal of that.
        p1 = ps
        p2 = pe

        Return res >= 0
    End Function

    ''' <summary>
    ''' Hit-tests every polyline except Esclude, using a checker the engine builds for the given
    ''' zoom, and keeps the hit with the smallest reported Distance. It returns Nothing if nothing
    ''' contains p.
    ''' </summary>
    Public Function GetPolylineAtPoint(ByVal p As System.Drawing.PointF, ByVal zoom As Single, ByVal Esclude As dcPolyline) As dcPolyline
        Dim enu As dcEnumerator = GetEnumeraror()
        Dim best As dcPolyline = Nothing
        Dim bestcn As ContainsResult
        While enu.Read(True, True, False, True)
            If TypeOf enu.Current Is dcPolyline AndAlso enu.Current IsNot Esclude Then
                Dim cn As ContainsResult = enu.Current.Contains(p, mCmdEngine.GetChecker(zoom, False))
                If cn.Result Then
                    If best IsNot Nothing Then
                        ' The strict comparison means that, of two hits at equal distance, the one
                        ' enumerated first is kept.
                        If bestcn.Distance > cn.Distance Then
                            best = enu.Current
                            bestcn = cn
                        End If
                    Else
                        best = enu.Current
                        bestcn = cn
                    End If
                End If
            End If
        End While
        Return best
    End Function
    ''' <summary>
    ''' Same test as GetFirstPolylineSelected, but any element type can be returned.
    ''' </summary>
    Public Function GetFirstSelected() As IdcElement
        Dim enu As dcEnumerator = GetEnumeraror()
        While enu.Read(True, False, False, True)
            If enu.Current.Selected.Index1 < enu.Current.PointsCount Then
                Return enu.Current
            End If
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first dcGuideline from this enumeration; unlike the two methods above, it
    ''' applies no Index1 test.
    ''' </summary>
    Public Function GetFirstLineaGuidaSelected() As dcGuideline
        Dim enu As dcEnumerator = GetEnumeraror()
        While enu.Read(True, False, False, True)
            If TypeOf enu.Current Is dcGuideline Then
                Return CType(enu.Current, dcGuideline)
            End If
        End While
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the internal list itself, so callers that add or remove layers change the document
    ''' directly.
    ''' </summary>
    Public ReadOnly Property Layers As Generic.List(Of dcLayer)
        Get
            Return mLayers
        End Get
    End Property
    ''' <summary>
    ''' Each call creates a new enumerator, so every query starts from the beginning independently
    ''' of the others.
    ''' </summary>
    Public Function GetEnumeraror() As dcEnumerator
        Return New dcEnumerator(Me)
    End Function
    ''' <summary>
    ''' Rotates every element of every layer about p by angle, without checking Locked, and always
    ''' returns True.
    ''' </summary>
    Public Function Rotate(ByVal p As System.Drawing.PointF, ByVal angle As Single) As Boolean
        For i As Integer = 0 To mLayers.Count - 1
            Dim lay As dcLayer = mLayers(i)
            For j As Integer = 0 To lay.Elements.Count - 1
                lay.Elements(j).Rotate(p, angle)
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Merges the bounds of layers that have elements, skipping locked layers unless All is True.
    ''' For example, layer rectangles (0,0,10,5) and (5,-2,10,3) give p1=(0,-2) and p2=(15,5), so
    ''' the result is (0,-2,15,7). If no layer contributes, the result is an empty rectangle at
    ''' (0,0).
    ''' </summary>
    Public Function GetBounds(ByVal All As Boolean) As RectangleF Implements IProject.GetBounds
        Dim res As New RectangleF
        If mLayers.Count > 0 Then
            Dim res1 As Boolean = False
            Dim p1, p2 As PointF
            For i As Integer = 0 To mLayers.Count - 1
                If Not mLayers(i).Locked OrElse All Then
                    ' Empty layers are skipped so that their bounds cannot stretch the result.
                    If mLayers(i).Elements.Count > 0 Then
                        Dim r2 As RectangleF = mLayers(i).GetBounds()
                        ' The first contributing layer seeds both corners; otherwise the default
                        ' (0,0) of p1 and p2 would always be inside the result.
                        If Not res1 Then
                            p1 = r2.Location
                            p2 = p1
                            res1 = True
                        End If
                        p1.X = Math.Min(p1.X, r2.Location.X)
                        p1.Y = Math.Min(p1.Y, r2.Location.Y)
                        p2.X = Math.Max(p2.X, r2.Location.X + r2.Width)
                        p2.Y = Math.Max(p2.Y, r2.Location.Y + r2.Height)
                    End If
                End If
            Next
            res.Location = p1
            res.Width = p2.X - p1.X
            res.Height = p2.Y - p1.Y
        End If
        Return res
    End Function
    ''' <summary>
    ''' The engine is created before the layers and is given this document, so it exists before any
    ''' handler below can fire.
    ''' </summary>
    Public Sub New()
        'Init the Command Engine
        mCmdEngine = New DcCmdEngine(Me)
        'Creazione dei Layers
        InitLayers()
    End Sub
    ''' <summary>
    ''' Removes degenerate polylines, meaning open ones with fewer than 2 points and closed ones
    ''' with fewer than 3, and passes the rest to CheckOrentationDblPoints. The loop runs over the
    ''' snapshot from GetElemets, so removing an element from its layer does not disturb the
    ''' iteration.
    ''' </summary>
    Public Sub CheckPolygons()
        Dim l As Generic.List(Of IdcElement) = GetElemets()
        For i As Integer = 0 To l.Count - 1
            If TypeOf l(i) Is dcPolyline Then
                If CType(l(i), dcPolyline).isOpen Then
                    If l(i).PointsCount < 2 Then
                        l(i).Layer.Elements.Remove(l(i))
                    Else
                        CType(l(i), dcPolyline).CheckOrentationDblPoints()
                    End If
                Else
                    If l(i).PointsCount < 3 Then
                        l(i).Layer.Elements.Remove(l(i))
                    Else
                        CType(l(i), dcPolyline).CheckOrentationDblPoints()
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces any existing layers with the fixed default set of four, in this order; index 0 is
    ''' the one the layer lookups below fall back to.
    ''' </summary>
    Friend Sub InitLayers()
        'Creazione dei Layers
        mLayers.Clear()
        mLayers.Add(New dcLayer("Background", 30))
        mLayers.Add(New dcLayer("Elementi Guida", 1))
        mLayers.Add(New dcLayer("Piano di lavoro", 10))
        mLayers.Add(New dcLayer("Quote", 20))
    End Sub
    ''' <summary>
    ''' Returns the first layer marked IsLayer0. Otherwise it returns the layer at index 0, and
    ''' Nothing only when the list is empty, as after a Deserialize that read no layers.
    ''' </summary>
    Public Function getLayer0() As dcLayer
        For i As Integer = 0 To mLayers.Count - 1
            If mLayers(i).IsLayer0 Then
                Return mLayers(i)
            End If
        Next
        If mLayers.Count > 0 Then
            Return mLayers(0)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' When no layer is marked IsLayerQuote, this also falls back to index 0, not to any other
    ''' layer, so callers can receive a layer that is not a quote layer.
    ''' </summary>
    Public Function getLayerQuote() As dcLayer
        For i As Integer = 0 To mLayers.Count - 1
            If mLayers(i).IsLayerQuote Then
                Return mLayers(i)
            End If
        Next
        If mLayers.Count > 0 Then
            Return mLayers(0)
        End If
        Return Nothing
    End Function



    ''' <summary>
    ''' Every handler from here down forwards one engine event unchanged, except that the sender
    ''' becomes this document.
    ''' </summary>
    Private Sub mCmdEngine_AfterBooleana(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.AfterBooleana
        RaiseEvent AfterBooleana(Me, e)
    End Sub

    Private Sub mCmdEngine_AfterElementAdded(ByVal sender As Object, ByVal el As IdcElement, ByVal isNew As Boolean) Handles mCmdEngine.AfterElementAdded
        RaiseEvent AfterElementAdded(Me, el, isNew)
    End Sub

    Private Sub mCmdEngine_AfterElementCut(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterElementCut
        RaiseEvent AfterElementCut(Me, el)

    End Sub

    Private Sub mCmdEngine_AfterElementEdited(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterElementEdited
        RaiseEvent AfterElementEdited(Me, el)

    End Sub

    Private Sub mCmdEngine_AfterElementMirrored(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterElementMirrored
        RaiseEvent AfterElementMirrored(Me, el)

    End Sub

    Private Sub mCmdEngine_AfterElementMoved(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterElementMoved
        RaiseEvent AfterElementMoved(Me, el)

    End Sub

    Private Sub mCmdEngine_AfterElementRemoved(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterElementRemoved
        RaiseEvent AfterElementRemoved(Me, el)

    End Sub

    Private Sub mCmdEngine_AfterElementRotated(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterElementRotated
        RaiseEvent AfterElementRotated(Me, el)

    End Sub

    Private Sub mCmdEngine_AfterExternalOperation(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.AfterExternalOperation
        RaiseEvent AfterExternalOperation(Me, e)

    End Sub

    Private Sub mCmdEngine_AfterInflate(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterInflate
        RaiseEvent AfterInflate(Me, el)

    End Sub

    Private Sub mCmdEngine_AfterRaccorda(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.AfterRaccorda
        RaiseEvent AfterRaccorda(Me, el)

    End Sub

    Private Sub mCmdEngine_BeforeBooleana(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.BeforeBooleana
        RaiseEvent BeforeBooleana(Me, e)

    End Sub

    Private Sub mCmdEngine_BeforeClearElements(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.BeforeClearElements
        RaiseEvent BeforeClearElements(Me, e)
    End Sub

    Private Sub mCmdEngine_BeforeElementAdded(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeElementAdded
        RaiseEvent BeforeElementAdded(Me, el)

    End Sub

    Private Sub mCmdEngine_BeforeElementCut(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeElementCut
        RaiseEvent BeforeElementCut(Me, el)

    End Sub

    Private Sub mCmdEngine_BeforeElementEdited(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeElementEdited
        RaiseEvent BeforeElementEdited(Me, el)

    End Sub

    Private Sub mCmdEngine_BeforeElementMirrored(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeElementMirrored
        RaiseEvent BeforeElementMirrored(Me, el)
    End Sub

    Private Sub mCmdEngine_BeforeElementMoved(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeElementMoved
        RaiseEvent BeforeElementMoved(Me, el)
    End Sub

    Private Sub mCmdEngine_BeforeElementRemoved(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeElementRemoved
        RaiseEvent BeforeElementRemoved(Me, el)
    End Sub

    Private Sub mCmdEngine_BeforeElementRotated(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeElementRotated
        RaiseEvent BeforeElementRotated(Me, el)
    End Sub

    Private Sub mCmdEngine_BeforeExternalOperation(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.BeforeExternalOperation
        RaiseEvent BeforeExternalOperation(Me, e)
    End Sub

    Private Sub mCmdEngine_BeforeInflate(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeInflate
        RaiseEvent BeforeInflate(Me, el)
    End Sub

    Private Sub mCmdEngine_BeforeRaccorda(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.BeforeRaccorda
        RaiseEvent BeforeRaccorda(Me, el)
    End Sub

    Private Sub mCmdEngine_ClearElements(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.ClearElements
        RaiseEvent ClearElements(Me, e)
    End Sub

    Private Sub mCmdEngine_DoExitEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.DoExitEdit
        RaiseEvent DoExitEdit(Me, e)
    End Sub

    Private Sub mCmdEngine_EditBorderRequest(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.EditBorderRequest
        RaiseEvent EditBorderRequest(Me, el)
    End Sub

    Private Sub mCmdEngine_ElementMoving(ByVal sender As Object, ByVal el As IdcElement) Handles mCmdEngine.ElementMoving
        RaiseEvent ElementMoving(Me, el)
    End Sub

    Private Sub mCmdEngine_LayerClear(ByVal sender As Object, ByVal lay As dcLayer) Handles mCmdEngine.LayerClear
        RaiseEvent LayerClear(Me, lay)
    End Sub

    Private Sub mCmdEngine_RepaintRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.RepaintRequest
        RaiseEvent RepaintRequest(Me, e)
    End Sub

    Private Sub mCmdEngine_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCmdEngine.SelectionChanged
        RaiseEvent SelectionChanged(Me, e)
    End Sub

    Private Sub mCmdEngine_SelectionCommandRequest(ByVal sender As Object, ByVal rc As dcSelection) Handles mCmdEngine.SelectionCommandRequest
        RaiseEvent SelectionCommandRequest(Me, rc)
    End Sub


    ''' <summary>
    ''' Delegates to the command engine to satisfy IProject.
    ''' </summary>
    Public Function getNewItem() As IdcElement Implements IProject.getNewItem
        Return mCmdEngine.getNewItem()
    End Function
End Class

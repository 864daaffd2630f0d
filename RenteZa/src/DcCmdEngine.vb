' Runs the interactive editing of a dcDocument: the mouse and key handlers pass each input through
' snapping (DoSnap) and then do one of four things. They grow the element being placed in
' mNewElement, apply a pending mirror, cut, union or subtract held in mElementWaitForComand and
' mWaitComand, drag a whole layer held in mMoveLayer, or select and drag existing elements. Each
' Add method builds an element on the layer that suits its kind, selects it and stores it in
' mNewElement. Later calls to NewItemMouseDown put it into that layer and fix its points one click
' at a time. ExitEdit is the shared reset of all this state. Most changes are wrapped in
' Before/After events, so listeners see the document before and after each step.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System

''' <summary>
''' The mouse handlers test their modes in a fixed order. A layer drag in progress (mMoveLayer)
''' wins, then an element under construction (mNewElement), then a pending command
''' (mElementWaitForComand), and only then plain selection and dragging. Any code that sets more
''' than one of these fields therefore only gets the first mode in that order.
''' </summary>
Public Class DcCmdEngine

    ''' <summary>
    ''' Spacing of the snap grid in document units. pDoSnap uses it only when it is positive and
    ''' ShowGrid is True. For example, with 100 and a cursor at x=250.34 the grid nodes tested on
    ''' that axis are 200, 300 and 100.
    ''' </summary>
    Public Property GridInterval As Single = 100
    ''' <summary>
    ''' Copied into isOpen of each polyline made by AddPolyline. ExitEdit then keeps an open
    ''' polyline once it has two fixed points, while a closed one needs three.
    ''' </summary>
    Public Property UseOpenSag As Boolean = False

    ''' <summary>
    ''' Returns the element under construction, or Nothing when no placement is in progress.
    ''' </summary>
    Public Function getNewItem() As IdcElement
        Return mNewElement
    End Function

    ''' <summary>
    ''' Besides any drawing use, in this class this flag turns grid snapping on or off in pDoSnap.
    ''' </summary>
    Public Property ShowGrid As Boolean = True
    ''' <summary>
    ''' The Before/After pairs below bracket single edits. Some raise sites pass Nothing as the
    ''' element, for example MoveAll, which moves every element at once.
    ''' </summary>
    Public Event RepaintRequest(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BeforeBooleana(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AfterBooleana(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SelectionCommandRequest(ByVal sender As Object, ByVal rc As dcSelection)
    Public Event BeforeClearElements(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ClearElements(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event LayerClear(ByVal sender As Object, ByVal lay As dcLayer)
    Public Event DoExitEdit(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BeforeElementAdded(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementMoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementAdded(ByVal sender As Object, ByVal el As IdcElement, ByVal isNew As Boolean)
    Public Event AfterElementMoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event ElementMoving(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementRotated(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeRaccorda(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterRaccorda(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeInflate(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterInflate(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementRotated(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementMirrored(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementMirrored(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementCut(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementCut(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementRemoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementRemoved(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeElementEdited(ByVal sender As Object, ByVal el As IdcElement)
    Public Event AfterElementEdited(ByVal sender As Object, ByVal el As IdcElement)
    Public Event BeforeExternalOperation(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AfterExternalOperation(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event EditBorderRequest(ByVal sender As Object, ByVal el As IdcElement)

    ''' <summary>
    ''' The document being edited. All layers, the selection rectangle and the ghost item are read
    ''' and written through it.
    ''' </summary>
    Private mDocument As dcDocument
    ''' <summary>
    ''' A single enumerator taken from the document in the constructor and reused by DeselectAll,
    ''' MouseDown, MouseMove, DoHilights and pDoSnap. Each of them calls Reset before its loop, so
    ''' nesting two of these loops would disturb the outer one.
    ''' </summary>
    Private mEnumerator As dcEnumerator
    ''' <summary>
    ''' The last snapped cursor position. MouseMove measures drag deltas from it, and MouseDown
    ''' moves it onto the grabbed feature so that the feature lands exactly on the snapped point.
    ''' </summary>
    Private mMousePos As PointF
    ''' <summary>
    ''' The element being placed or the live selection rectangle. While it is set, mouse input goes
    ''' to NewItemMouseDown and NewItemMouseMove instead of selection.
    ''' </summary>
    Private mNewElement As IdcElement
    ''' <summary>
    ''' The layer being dragged as a whole. It is set by MoveLayer and cleared by MouseUp or
    ''' ExitEdit.
    ''' </summary>
    Private mMoveLayer As dcLayer
    ''' <summary>
    ''' Either the operand of a pending Mirror, Cut, Union or Subtract, or the placeholder for
    ''' startMoveAll and for a guideline dragged out as a parallel copy.
    ''' </summary>
    Private mElementWaitForComand As IdcElement
    ''' <summary>
    ''' Says which operation the next click applies to mElementWaitForComand. ExitEdit resets it to
    ''' None.
    ''' </summary>
    Private mWaitComand As WaitingCommands = WaitingCommands.None

    ''' <summary>
    ''' Copies only the last mouse position and the grid settings. The document, the event handlers
    ''' and any edit in progress stay as they are. It always returns True.
    ''' </summary>
    Public Function CopyFrom(ByVal de As DcCmdEngine) As Boolean
        mMousePos = de.mMousePos
        ShowGrid = de.ShowGrid
        GridInterval = de.GridInterval
        Return True
    End Function

    ''' <summary>
    ''' Mirror and Cut are armed with a dcGuideline, and Union and Subtract with a dcPolyline. The
    ''' next MouseDown applies the command to the polyline under the cursor.
    ''' </summary>
    Public Enum WaitingCommands
        None
        Mirror
        Cut
        Union
        Subtract
    End Enum

    ''' <summary>
    ''' Raises only the event. The host can wrap changes made outside this class between this call
    ''' and EndExternalOperation.
    ''' </summary>
    Public Sub BeginExternalOperation()
        RaiseEvent BeforeExternalOperation(Me, EventArgs.Empty)
    End Sub

    Public Sub EndExternalOperation()
        RaiseEvent AfterExternalOperation(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Collects the reference points and the matched X/Y points found while snapping. DoSnap and
    ''' ExitEdit reset it, and CheckPoint fills it.
    ''' </summary>
    Private mCadRefGuide As New dcCadRefGuide

    Public ReadOnly Property CadRefGuide() As dcCadRefGuide
        Get
            Return mCadRefGuide
        End Get
    End Property

    ''' <summary>
    ''' Inserts a plain, straight midpoint between the two vertices, with no offset.
    ''' </summary>
    Public Function BreakPolygon(ByVal index1 As Integer, ByVal index2 As Integer, ByVal pl As dcPolyline) As Boolean
        Return BreakPolygon(index1, index2, pl, False, 0.0!)
    End Function

    ''' <summary>
    ''' Inserts a new vertex at index2, halfway between the two given vertices. It returns False and
    ''' raises no events when either index is out of range or either vertex is an arc point. The new
    ''' vertex becomes the selected point, so the next drag moves it.
    ''' </summary>
    Public Function BreakPolygon(ByVal index1 As Integer, ByVal index2 As Integer, ByVal pl As dcPolyline, ByVal curva As Boolean, ByVal offset As Single) As Boolean
        If index1 >= 0 AndAlso index1 < pl.PointsCount AndAlso index2 >= 0 AndAlso index2 < pl.PointsCount Then
            If pl.PointType(index1) <> PointTypes.Arc AndAlso pl.PointType(index2) <> PointTypes.Arc Then
                RaiseEvent BeforeElementEdited(Me, pl)

                Dim p As PointF = GetPointsCenter(pl.Point(index1), pl.Point(index2))
                ' Offsets smaller than 0.001 in size count as zero and leave the new point on the
                ' midpoint.
                If Math.Abs(offset) > 0.001 Then
                    Dim l1 As Line
                    l1 = New Line(pl.Point(index1), pl.Point(index2))
                    Dim pr() As Line
                    ' Of the two lines returned at distance offset, the sign picks one. A negative
                    ' offset takes the one nearer the polygon centroid, and a positive offset
                    ' takes the farther one. The perpendicular through the midpoint is then
                    ' intersected with it, and the result overwrites p.
                    pr = l1.CreaParalleleDistanti(offset, p)
                    l1 = New Line(p, l1.Angle + Math.PI / 2)
                    Dim pc As PointF
                    pc = GetCentroidPolygon(pl.GetPolyline)
                    If (offset < 0) Then
                        If pr(0).GetDistance(pc) < pr(1).GetDistance(pc) Then
                            l1.Intersect(pr(0), p)
                        Else
                            l1.Intersect(pr(1), p)
                        End If
                    Else
                        If pr(0).GetDistance(pc) < pr(1).GetDistance(pc) Then
                            l1.Intersect(pr(1), p)
                        Else
                            l1.Intersect(pr(0), p)
                        End If
                    End If
                End If
                ' Insert places p at index2 and shifts the old vertex at index2 up by one. So for
                ' consecutive vertices 3 and 4, the new point becomes vertex 4 and the old vertex
                ' 4 becomes 5.
                pl.Insert(index2, p)
                If curva Then pl.SetPointType(index2, PointTypes.Arc)

                Dim ss As New SelectionContext(False)
                ss.Index1 = index2
                ss.Index2 = -1
                ss.sType = ContainsResult.SelType.Point
                ss.Enabled = True
                pl.Selected = ss

                RaiseEvent AfterElementEdited(Me, pl)
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)

                Return True
            End If
        End If

        Return False
    End Function

''' <summary>
''' Appends a copy of the last vertex, or of (0,0) when the polyline is empty, with the last
''' vertex's colours. It then selects the new vertex, so the following mouse moves drag it away from
''' its twin.
''' </summary>
Public Function AddNext(ByVal el As dcPolyline) As Boolean
    Dim p As PointF
    If el.PointsCount > 0 Then
        p = el.Point(el.PointsCount - 1)
    End If
    el.AddPoint(p, el.BrColor(el.PointsCount - 1), el.BrColorLabel(el.PointsCount - 1))
    RaiseEvent AfterElementAdded(Me, mNewElement, False)

    Dim s As SelectionContext
    s = el.Selected
    s.sType = ContainsResult.SelType.Point
    s.Enabled = True
    s.Index1 = el.PointsCount - 1
    s.Index2 = -1
    el.Selected = s

    Return True
End Function

''' <summary>
''' True while a placement or a selection rectangle is in progress.
''' </summary>
Public ReadOnly Property HasNewElement() As Boolean
    Get
        Return Not (mNewElement Is Nothing)
    End Get
End Property

''' <summary>
''' The document's enumerator is fetched only here. A document whose content changes keeps being
''' read through this same enumerator.
''' </summary>
Public Sub New(ByVal dc As dcDocument)
    mDocument = dc
    mEnumerator = dc.GetEnumeraror
End Sub
''' <summary>
''' OriginEnabled takes the state of the Alt key at the moment of the call, not at the moment the
''' context is used later.
''' </summary>
Public Function GetChecker(ByVal zoom As Single, ByVal chkborder As Boolean) As CheckContext
    Dim c As New CheckContext
    c.SetValues(zoom, chkborder)
    c.OriginEnabled = My.Computer.Keyboard.AltKeyDown
    Return c
End Function
''' <summary>
''' Resumes drawing an existing polyline. It ends any current edit, selects the polyline, makes it
''' mNewElement and appends a moving vertex at (0,0). Because the polyline is already in its layer,
''' NewItemMouseMove drags only that last vertex and does not move the whole shape. It returns False
''' only for Nothing.
''' </summary>
Public Function ContinuePoly(ByVal poly As dcPolyline) As Boolean
    If Not (poly Is Nothing) Then
        ExitEdit()
        DeselectAll()
        SelectElement(poly)
        Dim s As SelectionContext
        mNewElement = poly
        RaiseEvent AfterElementMoved(Me, mNewElement)
        poly.AddPoint(New PointF(0, 0), poly.BrColor(poly.PointsCount - 1), poly.BrColorLabel(poly.PointsCount - 1))
        RaiseEvent AfterElementAdded(Me, mNewElement, False)
        s.sType = ContainsResult.SelType.Point
        s.Enabled = True
        s.Index1 = mNewElement.PointsCount - 1
        s.Index2 = -1
        mNewElement.Selected = s
        Return True
    Else
        Return False
    End If
End Function
    ''' <summary>
    ''' Uses the Raccorda event pair. AfterRaccorda is raised only when sg.Diagonale reports a
    ''' change, yet the method returns True either way.
    ''' </summary>
    Public Function Diagonale(ByVal sg As dcPolyline, ByVal index As Integer, ByVal dist1 As Single, ByVal dist2 As Single) As Boolean
        RaiseEvent BeforeRaccorda(Me, sg)
        If sg.Diagonale(index, dist1, dist2) Then
            RaiseEvent AfterRaccorda(Me, sg)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Raises both Raccorda events whether or not sg.Raccorda changed anything, and always returns
    ''' True.
    ''' </summary>
    Public Function Raccorda(ByVal sg As dcPolyline, ByVal index As Integer, ByVal raggio As Single) As Boolean
        RaiseEvent BeforeRaccorda(Me, sg)
        sg.Raccorda(index, raggio)
        RaiseEvent AfterRaccorda(Me, sg)
        Return True
    End Function

    ''' <summary>
    ''' sg is reassigned to the copy made with the increase, so the source polyline is left
    ''' untouched and the copy is added to the same layer. res receives the copy, or Nothing when
    ''' Copy fails, in which case AfterInflate is not raised.
    ''' </summary>
    Public Function Inflate(ByVal sg As dcPolyline, ByVal aumento As Single, ByRef res As dcPolyline) As Boolean
        RaiseEvent BeforeInflate(Me, sg)
        sg = sg.Copy(mDocument, sg.Layer, aumento)
        If Not (sg Is Nothing) Then
            sg.Layer.Elements.Add(sg)
            RaiseEvent AfterInflate(Me, sg)
        End If
        res = sg
        Return Not (sg Is Nothing)
    End Function

    ''' <summary>
    ''' Collects every intersection point among guidelines and guide circles on the first layer
    ''' flagged IsLayerLineeGuida, falling back to layer 0. Each pair is visited once because k
    ''' starts at i+1. A line–circle or circle–circle hit adds two points and a line–line hit adds
    ''' one. With all=False, selected guides are skipped, so a guide being dragged does not feed its
    ''' own snap points.
    ''' </summary>
    Public Function GetGuideLinesPoints(ByVal all As Boolean) As List(Of PointF)
        Dim d As dcDocument = mDocument
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To d.Layers.Count - 1
            If d.Layers(i).IsLayerLineeGuida Then
                lay = d.Layers(i)
                Exit For
            End If
        Next

        ' The capacity is only an estimate. The list grows as needed when there are many
        ' crossings.
        Dim out As New List(Of PointF)(lay.Elements.Count * 3 + 10)

        Dim el1, el2 As IdcElement
        Dim l1, l2 As Line
        Dim c1, c2 As Circle
        Dim p1, p2 As PointF

        For i As Integer = 0 To lay.Elements.Count - 1
            el1 = lay.Elements(i)
            If TypeOf el1 Is dcGuideline Then
                If all OrElse Not el1.Selected.Enabled Then
                    ' Each guideline is handled as the line through its points 0 and 1.
                    l1 = New Line(el1.Point(0), el1.Point(1))
                    For k As Integer = i + 1 To lay.Elements.Count - 1
                        el2 = lay.Elements(k)
                        If TypeOf el2 Is dcGuideline Then
                            If all OrElse Not el2.Selected.Enabled Then
                                l2 = New Line(el2.Point(0), el2.Point(1))
                                If l1.Intersect(l2, p1) Then
                                    out.Add(p1)
                                End If
                            End If
                        ElseIf TypeOf el2 Is dcGuidecircle Then
                            If all OrElse Not el2.Selected.Enabled Then
                                c2 = DirectCast(el2, dcGuidecircle).GetCircle
                                If c2.IntersectWith(l1, p1, p2) Then
                                    out.Add(p1)
                                    out.Add(p2)
                                End If
                            End If
                        End If
                    Next
                End If
            ElseIf TypeOf el1 Is dcGuidecircle Then
                If all OrElse Not el1.Selected.Enabled Then
                    c1 = DirectCast(el1, dcGuidecircle).GetCircle
                    For k As Integer = i + 1 To lay.Elements.Count - 1
                        el2 = lay.Elements(k)
                        If TypeOf el2 Is dcGuideline Then
                            If all OrElse Not el2.Selected.Enabled Then
                                l2 = New Line(el2.Point(0), el2.Point(1))
                                If c1.IntersectWith(l2, p1, p2) Then
                                    out.Add(p1)
                                    out.Add(p2)
                                End If
                            End If
                        ElseIf TypeOf el2 Is dcGuidecircle Then
                            If all OrElse Not el2.Selected.Enabled Then
                                c2 = DirectCast(el2, dcGuidecircle).GetCircle
                                If c2.IntersectWith(c1, p1, p2) Then
                                    out.Add(p1)
                                    out.Add(p2)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next

        Return out
    End Function

    ''' <summary>
    ''' Always the first layer, or Nothing for a document without layers. The Add methods use it
    ''' only as a fallback when no layer carries the flag they look for.
    ''' </summary>
    Public Function GetCurrentLayer() As dcLayer
        If mDocument.Layers.Count > 0 Then
            Return mDocument.Layers(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Keeps one image per document. If any layer already holds a dcImage, that image reopens the
    ''' file and is returned without becoming mNewElement. Because Exit For leaves only the inner
    ''' loop, the image found in the last such layer wins. Otherwise a new image is created at the
    ''' origin on the back layer (or the layer 0 fallback), and the next click adds it.
    ''' </summary>
    Public Function AddImage(ByVal filename As String) As dcImage
        Dim im As dcImage = Nothing
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            Dim l As dcLayer = mDocument.Layers(i)
            If mDocument.Layers(i).IsLayerBack Then
                lay = mDocument.Layers(i)
            End If
            For j As Integer = 0 To l.Elements.Count - 1
                If TypeOf l.Elements(j) Is dcImage Then
                    lay = l
                    im = l.Elements(j)
                    Exit For
                End If
            Next
        Next
        If Not (lay Is Nothing) Then
            If Not (im Is Nothing) Then
                im.open(filename)
            Else
                im = New dcImage(PointF.Empty, filename, lay)
                mNewElement = im
                RaiseEvent BeforeElementAdded(Me, mNewElement)

                DeselectAll()
                Dim s As SelectionContext
                s.sType = ContainsResult.SelType.All
                s.Enabled = True
                im.Selected = s
            End If
            Return im
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The point is only bound to the layer here. NewItemMouseDown adds it to the layer and places
    ''' it on the next click.
    ''' </summary>
    Public Function AddPoint() As dcPoint
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayer0 Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim p As New dcPoint(PointF.Empty, String.Empty, lay)
            mNewElement = p
            RaiseEvent BeforeElementAdded(Me, mNewElement)
            DeselectAll()
            Dim s As SelectionContext
            s.sType = ContainsResult.SelType.All
            s.Enabled = True
            p.Selected = s
            Return p
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Unlike the other Add methods, no BeforeElementAdded is raised here. NewItemMouseDown raises
    ''' it when the first click adds the polyline to its layer.
    ''' </summary>
    Public Function AddPolyline() As dcPolyline
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayer0 Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim p As New dcPolyline(PointF.Empty, lay)
            mNewElement = p
            p.isOpen = UseOpenSag
            DeselectAll()
            Dim s As SelectionContext
            s.sType = ContainsResult.SelType.All
            s.Enabled = True
            p.Selected = s
            Return p
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' With cancall True it does the full Clear. Otherwise it empties only unlocked layers and
    ''' keeps every layer, plus the contents of locked ones.
    ''' </summary>
    Public Sub Clear(ByVal cancall As Boolean)
        If cancall Then
            Clear()
            Return
        End If
        RaiseEvent BeforeClearElements(Me, EventArgs.Empty)
        Dim lay As dcLayer
        For i As Integer = 0 To mDocument.Layers.Count - 1
            lay = mDocument.Layers(i)
            If Not lay.Locked Then
                lay.Elements.Clear()
            End If
        Next
        RaiseEvent ClearElements(Me, EventArgs.Empty)
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rebuilds the layer set through InitLayers instead of emptying the layers one by one, so
    ''' locked layers are not kept apart here.
    ''' </summary>
    Public Sub Clear()
        RaiseEvent BeforeClearElements(Me, EventArgs.Empty)
        mDocument.InitLayers()
        RaiseEvent ClearElements(Me, EventArgs.Empty)
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Starts a two-click rubber band. The dcSelection becomes mNewElement: the first click fixes
    ''' point 0, and the second fixes point 1 and calls EndSelection.
    ''' </summary>
    Public Sub StartSelection(ByVal cmd As dcSelection.SelectionCmds)
        ExitEdit(True, False)
        DeselectAll()
        mDocument.Selection = New dcSelection
        mDocument.Selection.cmd = cmd
        mNewElement = mDocument.Selection
    End Sub

    ''' <summary>
    ''' Only the Zoom and ScalaXImg commands are passed to the host through SelectionCommandRequest.
    ''' Any other command simply discards the rectangle. mNewElement is cleared in every case.
    ''' </summary>
    Public Sub EndSelection()
        If Not (mDocument.Selection Is Nothing) Then
            Select Case mDocument.Selection.cmd
                Case dcSelection.SelectionCmds.Zoom
                    RaiseEvent SelectionCommandRequest(Me, mDocument.Selection)
                Case dcSelection.SelectionCmds.ScalaXImg
                    RaiseEvent SelectionCommandRequest(Me, mDocument.Selection)
            End Select
            mDocument.Selection = Nothing
        End If
        mNewElement = Nothing
    End Sub
    ''' <summary>
    ''' The points sel 0 and 1 mark a reference drawn over the image, and misrif is the true length
    ''' of that reference. Each loaded image is rotated by the negative reference angle to level it,
    ''' then rescaled by misrif/olddist times its current scale. For example, a 200-unit reference
    ''' that should be 50 gives 0.25, so a scalax of 2 becomes 0.5. It returns False for a
    ''' non-positive length.
    ''' </summary>
    Public Function scalaXImage(ByVal sel As dcSelection, ByVal misrif As Single) As Boolean
        If misrif <= 0 Then Return False
        Dim olddist As Single = GetPointsDistance(sel.Point(0), sel.Point(1))
        If olddist <= 0 Then Return False
        Dim angle As Single = GetAngleOfSegment(sel.Point(0), sel.Point(1))
        Dim en As dcEnumerator = mDocument.GetEnumeraror
        en.Reset()
        Dim v As dcImage
        Dim fx, fy As Single
        Do While en.Read
            If TypeOf en.Current Is dcImage Then
                v = DirectCast(en.Current, dcImage)
                If Not (v.image Is Nothing) Then
                    v.Rotate(-angle)
                    fx = misrif / olddist
                    fy = misrif / olddist
                    fx = fx * v.scalax
                    fy = fy * v.scalay
                    DirectCast(en.Current, dcImage).setValues(fx, fy, 0)
                End If
            End If
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Dimensions and notes go to the first layer flagged IsLayerQuote, which matches where
    ''' GetLayerFor sends pasted elements of those kinds.
    ''' </summary>
    Public Function AddAngularDimension() As dcAngularDimension
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayerQuote Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim p As New dcAngularDimension(PointF.Empty, lay)
            mNewElement = p
            RaiseEvent BeforeElementAdded(Me, mNewElement)
            DeselectAll()
            Dim s As SelectionContext
            s.sType = ContainsResult.SelType.All
            s.Enabled = True
            p.Selected = s
            Return p
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Starts with a provisional second point 100 units to the right. The first click moves point 0
    ''' to the cursor and point 1 to 10 units right of it, and then point 1 follows the mouse.
    ''' </summary>
    Public Function AddFreeDimension() As dcFreeDimension
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayerQuote Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim p As New dcFreeDimension(PointF.Empty, New PointF(100, 0), lay)
            mNewElement = p
            RaiseEvent BeforeElementAdded(Me, mNewElement)
            DeselectAll()
            Dim s As SelectionContext
            s.sType = ContainsResult.SelType.All
            s.Enabled = True
            p.Selected = s
            Return p
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' HoVer picks dcHorVertDimention, whose orientation KeyDown switches with Ctrl and Alt.
    ''' Otherwise a plain linear dimension is created. Both are placed by the dcLinearDimension
    ''' branch of NewItemMouseDown.
    ''' </summary>
    Public Function AddLinearDimension(ByVal HoVer As Boolean) As dcLinearDimension
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayerQuote Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next

        If Not (lay Is Nothing) Then
            Dim p As dcLinearDimension
            If HoVer Then
                p = New dcHorVertDimention(PointF.Empty, New PointF(100, 0), lay)
            Else
                p = New dcLinearDimension(PointF.Empty, New PointF(100, 0), lay)
            End If
            mNewElement = p
            RaiseEvent BeforeElementAdded(Me, mNewElement)
            DeselectAll()
            Dim s As SelectionContext
            s.sType = ContainsResult.SelType.All
            s.Enabled = True
            p.Selected = s
            Return p
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The note is created with fixed provisional geometry and a solid border. A single click then
    ''' places it through SetPoint with index -1.
    ''' </summary>
    Public Function AddNote(ByVal title As String, ByVal tx As String) As dcNote
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayerQuote Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next

        If Not (lay Is Nothing) Then
            Dim p As dcNote
            p = New dcNote(PointF.Empty, New PointF(100, 0), New PointF(50, 100), String.Empty, title, tx, dcNote.BorderTypes.Solid, lay)
            mNewElement = p
            RaiseEvent BeforeElementAdded(Me, mNewElement)
            DeselectAll()
            Dim s As SelectionContext
            s.sType = ContainsResult.SelType.All
            s.Enabled = True
            p.Selected = s
            Return p
        Else
            Return Nothing
        End If
    End Function

''' <summary>
''' For a radius reference, the first click reads the radius of the arc vertex under point 0 through
''' findRadius and writes it as the text.
''' </summary>
Public Function AddReferenceDimension(ByVal tx As String, ByVal isRadius As Boolean) As dcReferenceDimension
    Dim lay As dcLayer = GetCurrentLayer()
    For i As Integer = 0 To mDocument.Layers.Count - 1
        If mDocument.Layers(i).IsLayerQuote Then
            lay = mDocument.Layers(i)
            Exit For
        End If
    Next

    If Not (lay Is Nothing) Then
        Dim p As New dcReferenceDimension(PointF.Empty, New PointF(100, 0), tx, lay)
        mNewElement = p
        p.IsARadius = isRadius
        RaiseEvent BeforeElementAdded(Me, mNewElement)
        DeselectAll()
        Dim s As SelectionContext
        s.sType = ContainsResult.SelType.All
        s.Enabled = True
        p.Selected = s
        Return p
    Else
        Return Nothing
    End If
End Function

''' <summary>
''' Arcs go to the guide layer, as in GetLayerFor. The three provisional points are replaced on the
''' first click.
''' </summary>
Public Function AddArc() As dcArc
    Dim lay As dcLayer = GetCurrentLayer()
    For i As Integer = 0 To mDocument.Layers.Count - 1
        If mDocument.Layers(i).IsLayerLineeGuida Then
            lay = mDocument.Layers(i)
            Exit For
        End If
    Next

    If Not (lay Is Nothing) Then
        Dim p As New dcArc(New PointF(0, 0), New PointF(0, 5), New PointF(10, 0), lay)
        mNewElement = p
        RaiseEvent BeforeElementAdded(Me, mNewElement)
        DeselectAll()
        Dim s As SelectionContext
        s.sType = ContainsResult.SelType.All
        s.Enabled = True
        p.Selected = s
        Return p
    Else
        Return Nothing
    End If
End Function
''' <summary>
''' A guideline takes two clicks, unless its first click lands on an existing segment, which it then
''' copies.
''' </summary>
Public Function AddGuideLine() As dcGuideline
    Dim lay As dcLayer = GetCurrentLayer()
    For i As Integer = 0 To mDocument.Layers.Count - 1
        If mDocument.Layers(i).IsLayerLineeGuida Then
            lay = mDocument.Layers(i)
            Exit For
        End If
    Next

    If Not (lay Is Nothing) Then
        Dim p As New dcGuideline(New PointF(0, 10), New PointF(0, 0), lay)
        mNewElement = p
        RaiseEvent BeforeElementAdded(Me, mNewElement)
        DeselectAll()
        Dim s As SelectionContext
        s.sType = ContainsResult.SelType.All
        s.Enabled = True
        p.Selected = s
        Return p
    Else
        Return Nothing
    End If
End Function

    Private mTmpVt(1) As PointF

    ''' <summary>
    ''' Shared by every engine instance, so an element copied in one engine can be pasted into
    ''' another. It holds an independent copy made by Copy.
    ''' </summary>
    Private Shared sClipBoard As IdcElement

    Public Shared Function HasItemClipBoard() As Boolean
        Return Not (sClipBoard Is Nothing)
    End Function

    ''' <summary>
    ''' Closed regular polygon, added to layer 0 at once, where l is the side length.
    ''' </summary>
    Public Function AddPolyFigure(ByVal x As Single, ByVal y As Single, ByVal l As Single, ByVal nn As Integer) As dcPolyline
        Return AddPolyFigure(x, y, l, nn, True, False, False)
    End Function

    ''' <summary>
    ''' Builds a regular polygon with nn vertices around the origin and returns Nothing for fewer
    ''' than three. ang is half the interior angle, so r = l/2/cos(ang) turns side l into the
    ''' circumradius unless isRadius says l already is one. For a square, ang is π/4 and r ≈
    ''' 0.7071·l, and the vertices (r,0) and (0,r) are l apart. Vertices start at angle 0 and step
    ''' by 2π/nn.
    ''' </summary>
    Public Function AddPolyFigure(ByVal x As Single, ByVal y As Single, ByVal l As Single, ByVal nn As Integer, ByVal addafter As Boolean, ByVal isfixed As Boolean, ByVal isRadius As Boolean) As dcPolyline
        If (nn <= 2) Then Return Nothing
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayer0 Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim p(nn - 1) As PointF
            Dim ang, r, tota As Single
            ang = (nn - 2) * Math.PI / (nn * 2)
            If isRadius Then
                r = l
            Else
                r = l / 2 / Math.Cos(ang)
            End If
            tota = 0.0
            ang = (Math.PI * 2) / nn
            For i As Integer = 0 To nn - 1
                p(i).X = r * Math.Cos(tota)
                p(i).Y = r * Math.Sin(tota)
                tota = tota + ang
            Next
            Dim el As New dcPolyline(p, lay)
            ' With addafter the figure goes straight into the layer with events. Otherwise it
            ' becomes mNewElement, follows the cursor by its centroid, and NewItemMouseDown drops
            ' it on the next click.
            If addafter Then
                RaiseEvent BeforeElementAdded(Me, el)
                el.IsAdded = True
                el.isFixed = isfixed
                el.baseType = dcPolyline.PolyBaseTypes.Figure
                lay.Elements.Add(el)
                RaiseEvent AfterElementAdded(Me, el, False)
            Else
                Dim s As SelectionContext
                s.sType = ContainsResult.SelType.All
                s.Enabled = True
                el.isFixed = isfixed
                el.baseType = dcPolyline.PolyBaseTypes.Figure
                el.Selected = s
                el.IsAdded = True
                mNewElement = el
            End If
            Return el
        Else
            Return Nothing
        End If
    End Function

    Public Function AddPolyRect(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single) As dcPolyline
        Return AddPolyRect(x, y, w, h, 0, True, False)
    End Function

    ''' <summary>
    ''' A radius of zero or less gives a plain rectangle, and a positive one goes to
    ''' generateAsRectSmuss. baseType stays at its default here, so acceptAdd treats this shape like
    ''' any other polyline of that base type.
    ''' </summary>
    Public Function AddPolyRect(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal r As Single, ByVal addafter As Boolean, ByVal isfixed As Boolean) As dcPolyline
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayer0 Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim el As New dcPolyline(lay)
            If (r <= 0) Then
                el.generateAsRect(x, y, w, h)
            Else
                el.generateAsRectSmuss(x, y, w, h, r)
            End If
            If addafter Then
                RaiseEvent BeforeElementAdded(Me, el)
                el.IsAdded = True
                lay.Elements.Add(el)
                RaiseEvent AfterElementAdded(Me, el, False)
            Else
                Dim s As SelectionContext
                s.sType = ContainsResult.SelType.All
                s.Enabled = True
                el.Selected = s
                el.IsAdded = True
                mNewElement = el
            End If
            Return el
        Else
            Return Nothing
        End If
    End Function

    Public Function AddPolyCircle(ByVal x As Single, ByVal y As Single, ByVal r As Single) As dcPolyline
        Return AddPolyCircle(x, y, r, True, False)
    End Function

    ''' <summary>
    ''' baseType Circle matters in acceptAdd, where only Poly-based polylines keep adding vertices.
    ''' </summary>
    Public Function AddPolyCircle(ByVal x As Single, ByVal y As Single, ByVal r As Single, ByVal addafter As Boolean, ByVal isfixed As Boolean) As dcPolyline
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayer0 Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim el As New dcPolyline(lay)
            el.generateAsCircle(x, y, r)
            If addafter Then
                RaiseEvent BeforeElementAdded(Me, el)
                el.IsAdded = True
                el.isFixed = isfixed
                el.baseType = dcPolyline.PolyBaseTypes.Circle
                lay.Elements.Add(el)
                RaiseEvent AfterElementAdded(Me, el, False)
            Else
                Dim s As SelectionContext
                s.sType = ContainsResult.SelType.All
                s.Enabled = True
                el.Selected = s
                el.IsAdded = True
                el.isFixed = isfixed
                el.baseType = dcPolyline.PolyBaseTypes.Circle
                mNewElement = el
            End If
            Return el
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Ellipse with radii r and r2, committed right away or handed over as mNewElement, as for the
    ''' other figures.
    ''' </summary>
    Public Function AddPolyElipse(ByVal x As Single, ByVal y As Single, ByVal r As Single, ByVal r2 As Single, ByVal addafter As Boolean, ByVal isfixed As Boolean) As dcPolyline
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayer0 Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next
        If Not (lay Is Nothing) Then
            Dim el As New dcPolyline(lay)
            el.generateAsElipse(x, y, r, r2)
            If addafter Then
                RaiseEvent BeforeElementAdded(Me, el)
                el.IsAdded = True
                lay.Elements.Add(el)
                RaiseEvent AfterElementAdded(Me, el, False)
            Else
                Dim s As SelectionContext
                s.sType = ContainsResult.SelType.All
                s.Enabled = True
                el.Selected = s
                el.IsAdded = True
                mNewElement = el
            End If
            Return el
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Takes a polyline built by the caller as the element to place. Since it is not in a layer
    ''' yet, it follows the cursor by its centroid until a click drops it.
    ''' </summary>
    Public Function startPoly(ByVal poly As dcPolyline) As Boolean
        DeselectAll()
        Dim s As SelectionContext
        s.sType = ContainsResult.SelType.All
        s.Enabled = True
        poly.Selected = s
        poly.IsAdded = True
        mNewElement = poly
        Return True
    End Function

    ''' <summary>
    ''' A dcAxes placeholder follows the cursor. The next click moves every element by minus its
    ''' point 0, which makes the clicked spot the new origin. For example, clicking at (30,-20)
    ''' shifts everything by (-30,20).
    ''' </summary>
    Public Function startMoveAll() As Boolean
        DeselectAll()
        mElementWaitForComand = New dcAxes
        mNewElement = mElementWaitForComand
        Return True
    End Function
    ''' <summary>
    ''' Ends any edit without finalising events, then moves every element the document returns by
    ''' diff, with no rounding or joining.
    ''' </summary>
    Public Function MoveAll(ByVal diff As PointF) As Boolean
        ExitEdit(True, False)
        RaiseEvent BeforeElementMoved(Me, Nothing)
        Dim els As List(Of IdcElement)
        els = mDocument.GetElemets()
        For i As Integer = 0 To els.Count - 1
            els(i).Move(New MoveContext(0, MoveContext.RaccordTypes.none), diff)
        Next
        RaiseEvent AfterElementMoved(Me, Nothing)
        Return True
    End Function
    ''' <summary>
    ''' Clearing the system clipboard matters because Paste prefers system text. Without this, stale
    ''' text would override the element just copied.
    ''' </summary>
    Public Sub Copy()
        Dim el As IdcElement = mDocument.GetFirstSelected()
        If Not (el Is Nothing) Then
            sClipBoard = el.Copy(mDocument, el.Layer)
        End If
        My.Computer.Clipboard.Clear()
    End Sub

    ''' <summary>
    ''' If the system clipboard holds text, the prefix is stripped and the text is imported as a
    ''' document. Each imported element is copied into the layer GetLayerFor picks, and shifted by
    ''' (10,10) so it does not sit exactly on its source. Without text, the shared clipboard element
    ''' is pasted the same way. An exception shows its message and the method returns True.
    ''' </summary>
    Public Function Paste() As Boolean
        Try
            Dim txt As String
            txt = My.Computer.Clipboard.GetText
            If (Not (txt Is Nothing)) AndAlso txt.Length > 0 Then
                txt = txt.Replace("!SAGOMA,", "")
                Dim imp As New dcSagImpExp
                Dim d As dcDocument = imp.Import(txt)
                If d Is Nothing Then
                    Return False
                End If
                Dim en As dcEnumerator = d.GetEnumeraror()
                en.Reset()
                Dim el As IdcElement
                Do While en.Read
                    el = en.Current
                    Dim lay As dcLayer = GetLayerFor(el)
                    If Not (lay Is Nothing) Then
                        Dim el2 As IdcElement = el.Copy(mDocument, lay)
                        RaiseEvent BeforeElementAdded(Me, el2)
                        lay.Elements.Add(el2)
                        el2.Move(New MoveContext(0, MoveContext.RaccordTypes.none), New PointF(10, 10))
                        RaiseEvent AfterElementAdded(Me, el2, False)
                    End If
                Loop
                mDocument.CheckPolygons()
                Return True
            Else
                If Not (sClipBoard Is Nothing) Then
                    Dim lay As dcLayer = GetLayerFor(sClipBoard)
                    If Not (lay Is Nothing) Then
                        Dim el As IdcElement = sClipBoard.Copy(mDocument, lay)
                        RaiseEvent BeforeElementAdded(Me, el)
                        lay.Elements.Add(el)
                        el.Move(New MoveContext(0, MoveContext.RaccordTypes.none), New PointF(10, 10))
                        mDocument.CheckPolygons()
                        RaiseEvent AfterElementAdded(Me, el, False)
                        Return True
                    End If
                End If
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Polylines and blocks map to layer 0; guidelines, guide circles and arcs map to the guide
    ''' layer; every other kind maps to the quote layer. It returns Nothing when no layer has the
    ''' needed flag, and callers then skip the element.
    ''' </summary>
    Public Function GetLayerFor(ByVal el As IdcElement) As dcLayer
        If Not (el Is Nothing) Then

            If TypeOf el Is dcPolyline OrElse TypeOf el Is dcBlock Then
                For i As Integer = 0 To mDocument.Layers.Count - 1
                    If mDocument.Layers(i).IsLayer0 Then
                        Return mDocument.Layers(i)
                    End If
                Next
            ElseIf TypeOf el Is dcGuideline OrElse TypeOf el Is dcGuidecircle OrElse TypeOf el Is dcArc Then
                For i As Integer = 0 To mDocument.Layers.Count - 1
                    If mDocument.Layers(i).IsLayerLineeGuida Then
                        Return mDocument.Layers(i)
                    End If
                Next

            Else

                For i As Integer = 0 To mDocument.Layers.Count - 1
                    If mDocument.Layers(i).IsLayerQuote Then
                        Return mDocument.Layers(i)
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' The guide circle starts with radius 100. The first click sets its centre, and the second
    ''' sets point 1.
    ''' </summary>
    Public Function AddGuideCircle() As dcGuidecircle
        Dim lay As dcLayer = GetCurrentLayer()
        For i As Integer = 0 To mDocument.Layers.Count - 1
            If mDocument.Layers(i).IsLayerLineeGuida Then
                lay = mDocument.Layers(i)
                Exit For
            End If
        Next

        If Not (lay Is Nothing) Then
            Dim p As New dcGuidecircle(New PointF(0, 0), 100, lay)
            mNewElement = p
            RaiseEvent BeforeElementAdded(Me, mNewElement)
            DeselectAll()
            Dim s As SelectionContext
            s.sType = ContainsResult.SelType.All
            s.Enabled = True
            p.Selected = s
            Return p
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Deselects everything first, so at most this one element stays selected, as a whole element
    ''' with no vertex index.
    ''' </summary>
    Public Function SelectElement(ByVal item As IdcElement) As Boolean
        DeselectAll()
        Dim s As New SelectionContext
        s.sType = ContainsResult.SelType.All
        s.Enabled = True
        s.Index1 = -1
        s.Index2 = -1
        item.Selected = s
        Return True
    End Function

    ''' <summary>
    ''' Empties the layer whether or not it is locked.
    ''' </summary>
    Public Function ClearLayer(ByVal lay As dcLayer) As Boolean
        lay.Elements.Clear()
        RaiseEvent LayerClear(Me, lay)
        Return True
    End Function
    ''' <summary>
    ''' Loops over a snapshot array, because removing from the live list while indexing it would
    ''' skip the layer after each removed one.
    ''' </summary>
    Public Sub deleteLayerLocked()
        Dim ls As dcLayer() = mDocument.Layers.ToArray
        For i As Integer = 0 To ls.Length - 1
            If ls(i).Locked Then
                mDocument.Layers.Remove(ls(i))
            End If
        Next
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Clears both Selected and Hilight on every element the enumerator yields, then notifies
    ''' listeners once.
    ''' </summary>
    Public Sub DeselectAll()
        mEnumerator.Reset()
        Do While mEnumerator.Read()
            mEnumerator.Current.Selected = SelectionContext.Empty
            mEnumerator.Current.Hilight = SelectionContext.Empty
        Loop
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub ExitEdit()
        ExitEdit(True, True)
    End Sub

    ''' <summary>
    ''' The common reset of every edit mode. For a polyline still being drawn, the last vertex is
    ''' the rubber-band point under the cursor, so it is dropped when enough remains. A closed
    ''' polyline needs more than three vertices and an open one more than two. Otherwise the
    ''' polyline is taken out of its layer. For example, a closed polyline with two clicks plus the
    ''' moving point is discarded. CheckPoly False skips this finishing step, and rEvent decides
    ''' whether DoExitEdit is raised.
    ''' </summary>
    Public Sub ExitEdit(ByVal CheckPoly As Boolean, ByVal rEvent As Boolean)
        mCadRefGuide.Reset()
        mDocument.Selection = Nothing
        mMoveLayer = Nothing
        Me.hideGhost()
        If Not (mNewElement Is Nothing) Then
            If CheckPoly Then
                Dim s As SelectionContext
                s = mNewElement.Selected
                s.Index1 = -1
                s.Index2 = -1
                s.sType = ContainsResult.SelType.All
                mNewElement.Selected = s
                If TypeOf mNewElement Is dcPolyline Then
                    Dim pl As dcPolyline
                    pl = DirectCast(mNewElement, dcPolyline)
                    If pl.PointsCount > 3 OrElse
                            (pl.PointsCount > 2 AndAlso pl.isOpen) Then
                        pl.RemoveAt(pl.PointsCount - 1)
                    Else
                        If pl.Layer.Elements.Contains(pl) Then
                            pl.Layer.Elements.Remove(pl)
                        End If
                    End If
                    mDocument.CheckPolygons()
                End If
                mNewElement.IsAdded = True
            End If
        End If
        mNewElement = Nothing
        mElementWaitForComand = Nothing
        mWaitComand = WaitingCommands.None
        If rEvent Then RaiseEvent DoExitEdit(Me, EventArgs.Empty)

        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rotates one element about pref by angle, between the Rotate events.
    ''' </summary>
    Public Function Rotate(ByVal pref As PointF, ByVal obj As IdcElement, ByVal angle As Single) As Boolean
        RaiseEvent BeforeElementRotated(Me, obj)
        obj.Rotate(pref, angle)
        RaiseEvent AfterElementRotated(Me, obj)
        Return True
    End Function

    ''' <summary>
    ''' Arms a union. The next click's polyline is passed to booleane first and this one second.
    ''' </summary>
    Public Function Union(ByVal pl As dcPolyline) As Boolean
        ExitEdit(True, False)
        mElementWaitForComand = pl
        mWaitComand = WaitingCommands.Union
        Return True
    End Function

    ''' <summary>
    ''' Arms a subtraction with the same operand order as Union: the clicked polyline comes first
    ''' and pl second.
    ''' </summary>
    Public Function Subtract(ByVal pl As dcPolyline) As Boolean
        ExitEdit(True, False)
        mElementWaitForComand = pl
        mWaitComand = WaitingCommands.Subtract
        Return True
    End Function
    ''' <summary>
    ''' Arms a mirror about the guideline. The next click mirrors the polyline under the cursor.
    ''' </summary>
    Public Function Mirror(ByVal ln As dcGuideline) As Boolean
        ExitEdit(True, False)
        mElementWaitForComand = ln
        mWaitComand = WaitingCommands.Mirror
        Return True
    End Function
    ''' <summary>
    ''' Arms a cut along the guideline. The click position itself is passed to pl.Cut.
    ''' </summary>
    Public Function Cut(ByVal ln As dcGuideline) As Boolean
        ExitEdit(True, False)
        mElementWaitForComand = ln
        mWaitComand = WaitingCommands.Cut
        Return True
    End Function
    ''' <summary>
    ''' Moves mMousePos onto the layer vertex nearest to it, comparing squared distances, so later
    ''' drag deltas start from a real vertex of the layer. An empty layer leaves the position as it
    ''' was. It then arms the layer drag.
    ''' </summary>
    Public Function MoveLayer(ByVal lay As dcLayer) As Boolean
        ExitEdit(True, False)
        Dim p As PointF
        Dim mindist As Single = -1
        For i As Integer = 0 To lay.Elements.Count - 1
            Dim el As IdcElement = lay.Elements(i)
            For k As Integer = 0 To el.PointsCount - 1
                Dim p2 As PointF = el.Point(k)
                Dim dist As Single
                dist = (mMousePos.X - p2.X) ^ 2 + (mMousePos.Y - p2.Y) ^ 2
                If dist < mindist OrElse mindist < 0 Then
                    p = p2
                    mindist = dist
                End If
            Next
        Next
        If mindist >= 0 Then mMousePos = p

        mMoveLayer = lay
        Return True
    End Function
    ''' <summary>
    ''' Shifts a copy of every point of the dragged layer by the cursor delta and compares each one
    ''' against every point of the other layers. On each axis on its own, the closest match within
    ''' the squared tolerance adds a correction that aligns the two. For example, a shifted x of
    ''' 99.6 near a fixed x of 100, with a squared tolerance of 1, gives dd1 = 0.16 and adds 0.4 to
    ''' diff.X.
    ''' </summary>
    Private Function pMoveLayer(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal chk As CheckContext, ByVal mousedown As Boolean) As Boolean
        p = DoSnap(p, ScreenRect, chk)
        Dim diff As PointF
        diff.X = p.X - mMousePos.X
        diff.Y = p.Y - mMousePos.Y
        ' The cursor position is stored before the alignment correction, so the next delta is
        ' measured from the cursor and not from where the layer snapped.
        mMousePos = p

        Dim pts As New List(Of PointF)(200)
        For i As Integer = 0 To mMoveLayer.Elements.Count - 1
            Dim el As IdcElement = mMoveLayer.Elements(i)
            For k As Integer = 0 To el.PointsCount - 1
                Dim p2 As PointF = el.Point(k)
                p2.X = p2.X + diff.X
                p2.Y = p2.Y + diff.Y
                pts.Add(p2)
            Next
        Next
        Dim mindistX, mindistY, mindv, mindh As Single
        Dim mindistYy, mindhx As Single
        Dim dd1, dd2 As Single

        mindistX = -1
        mindistY = -1
        For j1 As Integer = 0 To mDocument.Layers.Count - 1
            Dim lay As dcLayer = mDocument.Layers(j1)
            If Not (lay Is mMoveLayer) Then
                For i As Integer = 0 To lay.Elements.Count - 1
                    Dim el As IdcElement = lay.Elements(i)
                    For k As Integer = 0 To el.PointsCount - 1
                        Dim p2 As PointF = el.Point(k)
                        For Each p3 As PointF In pts
                            dd1 = (p3.X - p2.X) ^ 2
                            dd2 = (p3.Y - p2.Y) ^ 2
                            If dd1 < chk.PowTollerance Then
                                If mindistX < 0 Then
                                    ' mindh holds the moving X and mindv the fixed X; mindistYy
                                    ' and mindhx hold the same for Y.
                                    mindh = p3.X
                                    mindistX = dd1
                                    mindv = p2.X
                                ElseIf dd1 < mindistX Then
                                    mindh = p3.X
                                    mindistX = dd1
                                    mindv = p2.X
                                End If
                            End If
                            If dd2 < chk.PowTollerance Then
                                If mindistY < 0 Then
                                    mindistYy = p3.Y
                                    mindistY = dd2
                                    mindhx = p2.Y
                                ElseIf dd2 < mindistY Then
                                    mindistYy = p3.Y
                                    mindistY = dd2
                                    mindhx = p2.Y
                                End If
                            End If
                        Next
                    Next
                Next
            End If
        Next

        If mindistY >= 0 Then
            diff.Y = diff.Y + (mindhx - mindistYy)
        End If
        If mindistX >= 0 Then
            diff.X = diff.X + (mindv - mindh)
        End If

        mMoveLayer.move(diff)

        RaiseEvent ElementMoving(Me, mNewElement)

        Return True
    End Function
    ''' <summary>
    ''' A selection of the whole element removes the element. For a polyline with a selected vertex,
    ''' both neighbours are reset to plain points before the vertex is removed. Index1 = 0 wraps to
    ''' the last vertex, so with five vertices, removing 0 resets 4 and 1. If the remaining polyline
    ''' fails Check, it is removed too.
    ''' </summary>
    Public Sub Remove(ByVal el As IdcElement)
        RaiseEvent BeforeElementRemoved(Me, el)
        Dim s As SelectionContext
        s = el.Selected
        If s.all Then
            el.Layer.Elements.Remove(el)
        ElseIf TypeOf el Is dcPolyline Then
            If el.Selected.Index1 >= 0 Then
                Dim pl As dcPolyline = DirectCast(el, dcPolyline)
                If el.Selected.Index1 <= 0 Then
                    pl.SetPointType(el.PointsCount - 1, PointTypes.Point)
                Else
                    pl.SetPointType(el.Selected.Index1 - 1, PointTypes.Point)
                End If
                pl.SetPointType((el.Selected.Index1 + 1) Mod el.PointsCount, PointTypes.Point)
                pl.RemoveAt(el.Selected.Index1)
                el.Selected = SelectionContext.Empty
                If Not pl.Check() Then
                    el.Layer.Elements.Remove(el)
                End If
            End If
        Else
            el.Layer.Elements.Remove(el)
        End If
        ExitEdit(False, False)
        RaiseEvent AfterElementRemoved(Me, el)
    End Sub

    ''' <summary>
    ''' The first click adds the element to its layer, places point 0 (plus provisional other
    ''' points) and selects the point that mouse moves will drag next. Later clicks fix that point
    ''' and either move on to the next one or finish through ExitEdit.
    ''' </summary>
    Private Sub NewItemMouseDown(ByVal p As PointF, ByVal chk As CheckContext)
        Dim s As SelectionContext
        s = mNewElement.Selected

        ' Move-all placeholder: the click point, taken from point 0 after the last mouse move,
        ' becomes the new origin.
        If TypeOf mNewElement Is dcAxes Then
            Dim ax As dcAxes = DirectCast(mNewElement, dcAxes)
            mNewElement = Nothing
            mElementWaitForComand = Nothing
            Dim diff As PointF = ax.Point(0)
            diff.X = -diff.X
            diff.Y = -diff.Y
            MoveAll(diff)
        ElseIf TypeOf mNewElement Is dcPolyline Then
            Dim pl As dcPolyline
            pl = DirectCast(mNewElement, dcPolyline)
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                RaiseEvent BeforeElementAdded(Me, mNewElement)
                mNewElement.Layer.Elements.Add(mNewElement)
                ' A ready-made figure that is not yet in a layer is dropped with its centroid on
                ' the click and finished at once. A one-point polyline instead goes on to fix its
                ' first vertex and grow a moving one.
                If mNewElement.PointsCount > 1 Then
                    Dim g, diff As PointF
                    g = GetCentroidPolygon(pl.GetPolyline)
                    diff.X = p.X - g.X
                    diff.Y = p.Y - g.Y
                    mNewElement.Move(New MoveContext(0, MoveContext.RaccordTypes.none), diff)
                    s.sType = ContainsResult.SelType.All
                    s.Enabled = True
                    mNewElement.Selected = s
                    RaiseEvent AfterElementAdded(Me, mNewElement, True)
                    mNewElement = Nothing
                    ExitEdit()
                    Return
                Else
                    RaiseEvent AfterElementAdded(Me, mNewElement, False)
                End If
            End If
            RaiseEvent BeforeElementMoved(Me, mNewElement)
            ' Fixes the rubber-band vertex at the click, then appends a fresh vertex at the same
            ' spot for the following mouse moves to drag.
            mNewElement.SetPoint(New SetPointContext(mNewElement.PointsCount - 1, sRoundMove), p)
            mNewElement.SnapPointOnMove(chk, p)
            RaiseEvent AfterElementMoved(Me, mNewElement)
            pl.AddPoint(p, pl.BrColor(pl.PointsCount - 1), pl.BrColorLabel(pl.PointsCount - 1))
            RaiseEvent AfterElementAdded(Me, mNewElement, False)
            s.sType = ContainsResult.SelType.Point
            s.Enabled = True
            s.Index1 = mNewElement.PointsCount - 1
            s.Index2 = -1
            mNewElement.Selected = s
        ElseIf TypeOf mNewElement Is dcSelection Then
            Dim sel As dcSelection = DirectCast(mNewElement, dcSelection)
            ' The first click fixes corner 0 and switches to dragging corner 1, and the second
            ' click fixes corner 1 and closes the selection.
            If sel.IsAdded Then
                mNewElement.SetPoint(New SetPointContext(1, sRoundMove), p)
                EndSelection()
            Else
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                s.sType = ContainsResult.SelType.Point
                s.Enabled = True
                s.Index1 = 1
                s.Index2 = -1
                sel.IsAdded = True
                mNewElement.Selected = s
            End If
        ElseIf TypeOf mNewElement Is dcArc Then
            Dim ar As dcArc = DirectCast(mNewElement, dcArc)
            ' An arc takes three clicks: point 0, then point 2, then point 1, and ExitEdit runs
            ' after the third.
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                mNewElement.Layer.Elements.Add(mNewElement)
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                mNewElement.SetPoint(New SetPointContext(1, sRoundMove), New PointF(p.X + 5, p.Y + 5))
                mNewElement.SetPoint(New SetPointContext(2, sRoundMove), New PointF(p.X + 10, p.Y))
                mNewElement.SnapPointOnMove(chk, p)
                s.sType = ContainsResult.SelType.Point
                s.Enabled = True
                s.Index1 = 2
                s.Index2 = -1
                mNewElement.Selected = s
                RaiseEvent AfterElementAdded(Me, mNewElement, False)
            Else
                RaiseEvent BeforeElementMoved(Me, mNewElement)
                mNewElement.SetPoint(New SetPointContext(s.Index1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                If s.Index1 = 2 Then
                    s.Index1 = 1
                    s.sType = ContainsResult.SelType.Point
                    s.Enabled = True
                    s.Index2 = -1
                    mNewElement.Selected = s
                Else
                    mNewElement.Selected = SelectionContext.Empty
                    ExitEdit()
                End If
            End If
        ElseIf TypeOf mNewElement Is dcLinearDimension Then
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                Dim pf, pt As PointF
                ' A click on an existing segment, away from both of its ends, makes the dimension
                ' measure that segment: points 0 and 1 take its ends, and only the offset point 2
                ' is left to place. Otherwise the dimension starts at the click and takes two more
                ' clicks.
                If mDocument.GetSegmentAtPoint(p, pf, pt, chk) AndAlso
                        GetPointsDistancePow(pf, pt) > chk.PowTollerance AndAlso
                        GetPointsDistancePow(pf, p) > chk.PowTollerance AndAlso
                        GetPointsDistancePow(pt, p) > chk.PowTollerance Then
                    mNewElement.Layer.Elements.Add(mNewElement)
                    mNewElement.SetPoint(New SetPointContext(0, sRoundMove), pf)
                    mNewElement.SetPoint(New SetPointContext(1, sRoundMove), pt)
                    mNewElement.SetPoint(New SetPointContext(2, sRoundMove), New PointF(p.X + 100, p.Y + 10))
                    mNewElement.SnapPointOnMove(chk, p)
                    s.sType = ContainsResult.SelType.Point
                    s.Enabled = True
                    s.Index1 = 2
                    s.Index2 = -1
                    mNewElement.Selected = s
                    RaiseEvent AfterElementAdded(Me, mNewElement, False)
                Else
                    mNewElement.Layer.Elements.Add(mNewElement)
                    mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                    mNewElement.SetPoint(New SetPointContext(1, sRoundMove), New PointF(p.X + 100, p.Y))
                    mNewElement.SetPoint(New SetPointContext(2, sRoundMove), New PointF(p.X + 100, p.Y + 10))
                    mNewElement.SnapPointOnMove(chk, p)
                    s.sType = ContainsResult.SelType.Point
                    s.Enabled = True
                    s.Index1 = 1
                    s.Index2 = -1
                    mNewElement.Selected = s
                    RaiseEvent AfterElementAdded(Me, mNewElement, False)
                End If
            Else
                RaiseEvent BeforeElementMoved(Me, mNewElement)
                mNewElement.SetPoint(New SetPointContext(s.Index1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                If s.Index1 = 1 Then
                    s.Index1 = 2
                    s.sType = ContainsResult.SelType.Point
                    s.Enabled = True
                    s.Index2 = -1
                    mNewElement.Selected = s
                Else
                    mNewElement.Selected = SelectionContext.Empty
                    ExitEdit()
                End If
            End If
        ElseIf TypeOf mNewElement Is dcAngularDimension Then
            ' An angular dimension takes three clicks: point 0, then point 1, then point 2.
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                mNewElement.Layer.Elements.Add(mNewElement)
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                mNewElement.SetPoint(New SetPointContext(1, sRoundMove), New PointF(p.X + 100, p.Y))
                mNewElement.SetPoint(New SetPointContext(2, sRoundMove), New PointF(p.X + 100, p.Y + 10))
                mNewElement.SnapPointOnMove(chk, p)
                s.sType = ContainsResult.SelType.Point
                s.Enabled = True
                s.Index1 = 1
                s.Index2 = -1
                mNewElement.Selected = s
                RaiseEvent AfterElementAdded(Me, mNewElement, False)
            Else
                RaiseEvent BeforeElementMoved(Me, mNewElement)
                mNewElement.SetPoint(New SetPointContext(s.Index1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                If s.Index1 = 1 Then
                    s.Index1 = 2
                    s.sType = ContainsResult.SelType.Point
                    s.Enabled = True
                    s.Index2 = -1
                    mNewElement.Selected = s
                Else
                    mNewElement.Selected = SelectionContext.Empty
                    ExitEdit()
                End If
            End If
        ElseIf TypeOf mNewElement Is dcGuideline Then
            ' This is a parallel copy dragged off an existing guideline in MouseMove. The click
            ' moves it to its place and commits it.
            If mNewElement Is mElementWaitForComand Then
                CType(mNewElement, dcGuideline).moveTo(p)
                If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                    RaiseEvent BeforeElementAdded(Me, mNewElement)
                    mNewElement.IsAdded = True
                    mNewElement.Layer.Elements.Add(mNewElement)
                    RaiseEvent AfterElementAdded(Me, mNewElement, True)
                End If
                ExitEdit()
            ElseIf Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                Dim pf, pt As PointF
                ' A click on a segment, away from both of its ends, lays the guideline along that
                ' segment and finishes. ExitEdit then clears mNewElement, so the two-click start
                ' below is skipped.
                If mDocument.GetSegmentAtPoint(p, pf, pt, chk) AndAlso
                        GetPointsDistancePow(p, pf) > chk.PowTollerance AndAlso
                        GetPointsDistancePow(p, pt) > chk.PowTollerance Then
                    mNewElement.Layer.Elements.Add(mNewElement)
                    mNewElement.SetPoint(New SetPointContext(0, 0), pf)
                    mNewElement.SetPoint(New SetPointContext(1, 0), pt)
                    RaiseEvent AfterElementAdded(Me, mNewElement, False)
                    mNewElement.Selected = SelectionContext.Empty
                    ExitEdit()
                End If
                If Not (mNewElement Is Nothing) Then
                    mNewElement.Layer.Elements.Add(mNewElement)
                    mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                    mNewElement.SetPoint(New SetPointContext(1, sRoundMove), New PointF(p.X + 10, p.Y))
                    mNewElement.SnapPointOnMove(chk, p)
                    s.sType = ContainsResult.SelType.Point
                    s.Enabled = True
                    s.Index1 = 1
                    s.Index2 = -1
                    mNewElement.Selected = s
                    RaiseEvent AfterElementAdded(Me, mNewElement, False)
                End If
            Else
                RaiseEvent BeforeElementMoved(Me, mNewElement)
                mNewElement.SetPoint(New SetPointContext(s.Index1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                mNewElement.Selected = SelectionContext.Empty
                ExitEdit()
            End If
        ElseIf TypeOf mNewElement Is dcFreeDimension OrElse _
        TypeOf mNewElement Is dcReferenceDimension OrElse _
        TypeOf mNewElement Is dcGuidecircle Then
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                mNewElement.Layer.Elements.Add(mNewElement)
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                mNewElement.SetPoint(New SetPointContext(1, sRoundMove), New PointF(p.X + 10, p.Y))
                mNewElement.SnapPointOnMove(chk, p)
                s.sType = ContainsResult.SelType.Point
                s.Enabled = True
                s.Index1 = 1
                s.Index2 = -1
                mNewElement.Selected = s
                ' The radius is looked up at point 0, which has just been placed at the click.
                If TypeOf mNewElement Is dcReferenceDimension Then
                    Dim rf As dcReferenceDimension
                    rf = CType(mNewElement, dcReferenceDimension)
                    If rf.IsARadius Then
                        Dim r As Single
                        If findRadius(rf.Point(0), r, chk) Then
                            rf.Text = dcGlob.mis2str(r)
                        End If
                    End If

                End If
                RaiseEvent AfterElementAdded(Me, mNewElement, False)
            Else
                RaiseEvent BeforeElementMoved(Me, mNewElement)
                mNewElement.SetPoint(New SetPointContext(s.Index1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                mNewElement.Selected = SelectionContext.Empty
                ExitEdit()
            End If
        ElseIf TypeOf mNewElement Is dcPoint Then
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                mNewElement.Layer.Elements.Add(mNewElement)
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                mNewElement.Selected = SelectionContext.Empty
                ExitEdit()
            End If
        ElseIf TypeOf mNewElement Is dcImage Then
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                mNewElement.Layer.Elements.Add(mNewElement)
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                mNewElement.Selected = New SelectionContext(True)
                ExitEdit()
            End If
        ElseIf TypeOf mNewElement Is dcNote Then
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                mNewElement.Layer.Elements.Add(mNewElement)
                ' The note is placed with index -1 rather than 0.
                mNewElement.SetPoint(New SetPointContext(-1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                mNewElement.Selected = New SelectionContext(True)
                ExitEdit()
            End If
        Else
            If Not (mNewElement.Layer.Elements.Contains(mNewElement)) Then
                mNewElement.Layer.Elements.Add(mNewElement)
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
                RaiseEvent AfterElementMoved(Me, mNewElement)
                mNewElement.Selected = SelectionContext.Empty
                ExitEdit()
            End If
        End If
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' pori is the raw cursor, used for hit tests, and p the snapped one, used for positions. A
    ''' polyline already in its layer drags only its last vertex. One not yet added is moved whole,
    ''' so its centroid sits under the cursor.
    ''' </summary>
    Private Sub NewItemMouseMove(ByVal pori As PointF, ByVal p As PointF, ByVal chk As CheckContext)
        If TypeOf mNewElement Is dcPolyline Then

            If Not (mNewElement.Layer Is Nothing) AndAlso mNewElement.Layer.Elements.Contains(mNewElement) Then
                Dim pl As dcPolyline
                pl = DirectCast(mNewElement, dcPolyline)
                mNewElement.SetPoint(New SetPointContext(mNewElement.PointsCount - 1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
            Else
                mNewElement.SnapPointOnMove(chk, p)
                Dim g As PointF
                g = GetCentroidPolygon(DirectCast(mNewElement, dcPolyline).GetPolyline)
                Dim d As PointF
                d.X = p.X - g.X
                d.Y = p.Y - g.Y
                mNewElement.Move(New MoveContext(0, chk.raccord), d)
            End If
        ElseIf TypeOf mNewElement Is dcSelection Then
            ' Before the first click, corner 0 follows the cursor; afterwards corner 1 does.
            If DirectCast(mNewElement, dcSelection).IsAdded Then
                mNewElement.SetPoint(New SetPointContext(1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
            Else
                mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
            End If
        ElseIf TypeOf mNewElement Is dcArc OrElse TypeOf mNewElement Is dcPoint OrElse TypeOf mNewElement Is dcImage Then
            mNewElement.SetPoint(New SetPointContext(mNewElement.Selected.Index1, sRoundMove), p)
            mNewElement.SnapPointOnMove(chk, p)
        ElseIf TypeOf mNewElement Is dcGuideline Then
            If Not (mNewElement Is mElementWaitForComand) Then
                Dim pf, pt As PointF
                ' Before its first click, a new guideline hovering over a segment lines up with
                ' that segment as a preview. Then the selected point still follows the cursor.
                If mDocument.GetSegmentAtPoint(pori, pf, pt, chk) AndAlso
                        Not (mNewElement.IsAdded) AndAlso
                        mNewElement.Selected.Index1 <= 0 Then
                    mNewElement.SetPoint(New SetPointContext(0, 0), pf)
                    mNewElement.SetPoint(New SetPointContext(1, 0), pt)
                End If
                mNewElement.SetPoint(New SetPointContext(mNewElement.Selected.Index1, sRoundMove), p)
                mNewElement.SnapPointOnMove(chk, p)
            Else
                CType(mNewElement, dcGuideline).moveTo(p)
            End If
        ElseIf TypeOf mNewElement Is dcGuideline OrElse _
        TypeOf mNewElement Is dcFreeDimension OrElse _
        TypeOf mNewElement Is dcReferenceDimension OrElse _
            TypeOf mNewElement Is dcLinearDimension OrElse _
        TypeOf mNewElement Is dcGuidecircle OrElse _
        TypeOf mNewElement Is dcAngularDimension Then
            mNewElement.SetPoint(New SetPointContext(mNewElement.Selected.Index1, sRoundMove), p)
            mNewElement.SnapPointOnMove(chk, p)
        ElseIf TypeOf mNewElement Is dcAxes Then
            mNewElement.SetPoint(New SetPointContext(0, sRoundMove), p)
            mNewElement.SnapPointOnMove(chk, p)
        End If
        RaiseEvent ElementMoving(Me, mNewElement)
    End Sub
    Private Sub NewItemMouseUp(ByVal p As PointF)
    End Sub
    ''' <summary>
    ''' Returns the radius of the first arc vertex that p hits (a vertex hit means Index1 is set and
    ''' Index2 is not) among the document's polylines. Otherwise it returns False and leaves r
    ''' unchanged.
    ''' </summary>
    Public Function findRadius(ByVal p As PointF, ByRef r As Single, ByVal chk As CheckContext) As Boolean
        Dim en As dcEnumerator
        en = mDocument.GetEnumeraror()
        Do While en.Read
            If TypeOf en.Current Is dcPolyline Then
                Dim c As ContainsResult
                c = en.Current.Contains(p, chk)
                If c.Result AndAlso c.Index1 >= 0 AndAlso c.Index2 < 0 Then
                    Dim pl As dcPolyline
                    pl = DirectCast(en.Current, dcPolyline)
                    If pl.PointType(c.Index1) = PointTypes.Arc Then
                        r = pl.getRadius(c.Index1)
                        Return True
                    End If
                End If
            End If
        Loop
        Return False
    End Function
    ''' <summary>
    ''' Commits item to its layer if it is not there yet. A Poly-based polyline keeps being drawn: a
    ''' new vertex is appended 20 units to the right of the last one and selected. Other polylines
    ''' end the construction. For other kinds, the references to the item held in mNewElement and
    ''' mElementWaitForComand are cleared. It returns True only for polylines.
    ''' </summary>
    Public Function acceptAdd(ByVal item As IdcElement) As Boolean
        If TypeOf item Is dcPolyline Then
            Dim pl As dcPolyline = DirectCast(item, dcPolyline)
            If Not (item.Layer.Elements.Contains(item)) Then
                RaiseEvent BeforeElementAdded(Me, item)
                item.IsAdded = True
                item.Layer.Elements.Add(item)
                RaiseEvent AfterElementAdded(Me, item, True)
            End If
            If pl.baseType = dcPolyline.PolyBaseTypes.Poly Then
                Dim pt As New PointF
                RaiseEvent AfterElementMoved(Me, mNewElement)

                If pl.PointsCount > 0 Then
                    pt = pl.Point(pl.PointsCount - 1)
                    pt.X = pt.X + 20
                End If

                pl.AddPoint(pt, pl.BrColor(pl.PointsCount - 1), pl.BrColorLabel(pl.PointsCount - 1))
                RaiseEvent AfterElementAdded(Me, mNewElement, False)
                Dim s As SelectionContext
                s.sType = ContainsResult.SelType.Point
                s.Enabled = True
                s.Index1 = mNewElement.PointsCount - 1
                s.Index2 = -1
                mNewElement.Selected = s
            Else
                mElementWaitForComand = Nothing
                mNewElement = Nothing
            End If

            Return True
        Else
            If Not (item.Layer.Elements.Contains(item)) Then
                RaiseEvent BeforeElementAdded(Me, item)
                item.IsAdded = True
                item.Layer.Elements.Add(item)
                mElementWaitForComand = Nothing
                mNewElement = Nothing
                RaiseEvent AfterElementAdded(Me, item, True)
            Else
                If Not (mNewElement Is Nothing) AndAlso mNewElement Is item Then
                    item.IsAdded = True
                    mNewElement = Nothing
                End If
                If Not (mElementWaitForComand Is Nothing) AndAlso mElementWaitForComand Is item Then
                    item.IsAdded = True
                    mElementWaitForComand = Nothing
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Works only when nothing is being placed. A selected polyline whose selection is on its
    ''' border asks the host to edit that border. Any selected polyline makes the method return
    ''' True.
    ''' </summary>
    Public Function MouseDoubleClick(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal chk As CheckContext, ByVal btn As MouseButtons, ByVal ctrl As Boolean, ByVal shift As Boolean) As Boolean
        If mNewElement Is Nothing Then
            Dim el As IdcElement
            el = mDocument.GetFirstSelected
            If Not (el Is Nothing) AndAlso TypeOf el Is dcPolyline Then
                If el.Selected.isBorder Then
                    RaiseEvent EditBorderRequest(Me, el)
                End If
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' A layer drag takes every click. Otherwise Shift turns off snapping for this press. pOld
    ''' keeps the raw position for hit testing, so snapping cannot move the test onto another
    ''' element.
    ''' </summary>
    Public Function MouseDown(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal chk As CheckContext, ByVal btn As MouseButtons, ByVal ctrl As Boolean, ByVal shift As Boolean, ByVal alt As Boolean) As Boolean
        If Not (mMoveLayer Is Nothing) Then
            pMoveLayer(p, ScreenRect, chk, True)
            Return True
        End If
        Dim pOld As PointF
        pOld = p
        If Not shift Then p = DoSnap(p, ScreenRect, chk)
        mMousePos = p
        mMoveElements.Clear()
        If Not (mNewElement Is Nothing) Then
            ' A middle-button press while an element is being placed is taken without changing the
            ' element.
            If btn = MouseButtons.Middle Then
            Else
                NewItemMouseDown(p, chk)
            End If
            Return True
        ElseIf Not (mElementWaitForComand Is Nothing) Then
            DeselectAll()
            If TypeOf mElementWaitForComand Is dcGuideline Then
                Dim ln As dcGuideline
                ln = DirectCast(mElementWaitForComand, dcGuideline)
                Dim pl As dcPolyline = mDocument.GetPolylineAtPoint(pOld, 1, Nothing)
                If Not (pl Is Nothing) Then
                    Select Case mWaitComand
                        Case WaitingCommands.Mirror
                            RaiseEvent BeforeElementMirrored(Me, pl)
                            pl.Mirror(ln.Point(0), ln.Point(1))
                            RaiseEvent AfterElementMirrored(Me, pl)
                        Case WaitingCommands.Cut
                            RaiseEvent BeforeElementCut(Me, pl)
                            If Not pl.Cut(ln.Point(0), ln.Point(1), pOld) Then
                                pl.Layer.Elements.Remove(pl)
                            End If
                            RaiseEvent AfterElementCut(Me, pl)
                    End Select
                End If
            ElseIf TypeOf mElementWaitForComand Is dcPolyline Then
                Dim pl As dcPolyline
                pl = DirectCast(mElementWaitForComand, dcPolyline)
                Dim pl2 As dcPolyline
                pl2 = mDocument.GetPolylineAtPoint(pOld, 1, pl)
                If Not (pl2 Is Nothing) AndAlso pl2 IsNot pl Then
                    DoBooleane(pl2, pl, mWaitComand)
                End If
            End If
            ExitEdit()
            Return True
        Else
            ' The search runs in up to three passes with different enumerator filters. Among hits,
            ' two polylines are compared by area and the smaller wins, so an inner shape beats the
            ' one around it. Other hits are compared by distance. When the first pass finds
            ' nothing or only a hit farther than half the tolerance, the second filter set is
            ' searched. If that finds nothing, the first result is reused; if it does, the first
            ' set is searched again for anything closer.
            If btn = MouseButtons.Left OrElse mDocument.GetFirstSelected() Is Nothing Then
                Dim pp As IdcElement
                Dim r, r2 As ContainsResult
                Dim s As New SelectionContext

                mEnumerator.Reset()
                pp = Nothing
                Dim surface As Double = -1
                mEnumerator.Reset()
                Do While mEnumerator.Read(True, False, False, True)
                    r = mEnumerator.Current.Contains(pOld, chk)
                    If r.Result Then
                        If Not (pp Is Nothing) Then
                            If TypeOf pp Is dcPolyline AndAlso TypeOf mEnumerator.Current Is dcPolyline Then
                                If surface < 0 Then
                                    surface = DirectCast(pp, dcPolyline).getArea
                                End If
                                Dim p2 As dcPolyline
                                p2 = DirectCast(mEnumerator.Current, dcPolyline)
                                Dim s2 As Double
                                s2 = p2.getArea()
                                If s2 < surface Then
                                    pp = mEnumerator.Current
                                    r2 = r
                                    surface = s2
                                End If
                            ElseIf r2.Distance > r.Distance Then
                                pp = mEnumerator.Current
                                r2 = r
                            End If
                        Else
                            pp = mEnumerator.Current
                            r2 = r
                        End If
                    End If
                Loop
                If pp Is Nothing OrElse r2.Distance > chk.PowTollerance / 2 Then
                    Dim frst As IdcElement
                    frst = pp
                    pp = Nothing
                    mEnumerator.Reset()
                    Do While mEnumerator.Read(False, True, False, True)
                        r = mEnumerator.Current.Contains(pOld, chk)
                        If r.Result Then
                            If Not (pp Is Nothing) Then
                                If TypeOf pp Is dcPolyline AndAlso TypeOf mEnumerator.Current Is dcPolyline Then
                                    If surface < 0 Then
                                        surface = DirectCast(pp, dcPolyline).getArea
                                    End If
                                    Dim p2 As dcPolyline
                                    p2 = DirectCast(mEnumerator.Current, dcPolyline)
                                    Dim s2 As Double
                                    s2 = p2.getArea()
                                    If s2 < surface Then
                                        pp = mEnumerator.Current
                                        r2 = r
                                        surface = s2
                                    End If
                                ElseIf r2.Distance > r.Distance Then
                                    pp = mEnumerator.Current
                                    r2 = r
                                End If
                            Else
                                pp = mEnumerator.Current
                                r2 = r
                            End If
                        End If
                    Loop
                    If pp Is Nothing Then
                        pp = frst
                    End If

                    If Not (pp Is Nothing) Then
                        mEnumerator.Reset()
                        Do While mEnumerator.Read(True, False, False, True)
                            r = mEnumerator.Current.Contains(pOld, chk)
                            If r.Result Then
                                If Not (pp Is Nothing) Then
                                    If r2.Distance > r.Distance Then
                                        pp = mEnumerator.Current
                                        r2 = r
                                    End If
                                Else
                                    pp = mEnumerator.Current
                                    r2 = r
                                End If
                            End If
                        Loop
                    End If
                End If
                If Not (pp Is Nothing) Then
                    s.Enabled = True
                    ' Ctrl selects the whole element. Otherwise the selection keeps the vertex,
                    ' segment, border or origin detail of the hit.
                    If ctrl Then
                        s.Index1 = -1
                        s.Index2 = -1
                        s.sType = ContainsResult.SelType.All
                    Else
                        s.Index1 = r2.Index1
                        s.Index2 = r2.Index2
                        s.isBorder = r2.isBorder
                        s.sType = r2.sType
                    End If
                    pp.Selected = s
                    ' mMousePos is moved to the grabbed feature (nearest point, origin, segment
                    ' centre or vertex). The next drag delta then carries that feature exactly
                    ' onto the snapped cursor.
                    If s.all Then
                        mMousePos = pp.GetPointNear(pOld)
                    ElseIf s.sType = ContainsResult.SelType.Origin AndAlso TypeOf pp Is dcPolyline Then
                        mMousePos = DirectCast(pp, dcPolyline).origin
                    ElseIf s.Index1 >= 0 AndAlso s.Index2 >= 0 Then
                        mMousePos = pp.GetCenter(s.Index1, s.Index2, True)
                    ElseIf s.Index1 >= 0 Then
                        mMousePos = pp.Point(s.Index1)
                    ElseIf s.Index2 >= 0 Then
                        mMousePos = pp.Point(s.Index2)
                    End If
                End If

                ' Clears the selection and highlight of every element in the first filter set
                ' except the chosen one.
                mEnumerator.Reset()
                Do While mEnumerator.Read(True, False, False, True)
                    If Not (mEnumerator.Current Is pp) Then
                        mEnumerator.Current.Selected = SelectionContext.Empty
                        mEnumerator.Current.Hilight = SelectionContext.Empty
                    End If
                Loop
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            ElseIf btn = MouseButtons.Right AndAlso Not mDocument.GetFirstSelected() Is Nothing Then
                Dim r As ContainsResult
                r = mDocument.GetFirstSelected.Contains(p, chk)
                If r.Distance < chk.PowTollerance AndAlso _
                Not r.IsAll() AndAlso _
                r.Index1 >= 0 AndAlso r.Index2 < 0 Then
                    Dim s As New SelectionContext(False)
                    s.Index1 = r.Index1
                    s.Index2 = r.Index2
                    s.Enabled = True
                    mDocument.GetFirstSelected.Selected = s
                    RaiseEvent SelectionChanged(Me, EventArgs.Empty)
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Replaces both operands with the result pieces, which booleane builds on pl1's layer. A
    ''' Nothing or empty result changes nothing and raises no events.
    ''' </summary>
    Private Sub DoBooleane(ByVal pl1 As dcPolyline, ByVal pl2 As dcPolyline, ByVal cmd As WaitingCommands)
        Dim l As List(Of dcPolyline)
        l = booleane(pl1, pl2, cmd)
        If l Is Nothing OrElse l.Count <= 0 Then Return
        RaiseEvent BeforeBooleana(Me, EventArgs.Empty)
        pl1.Layer.Elements.Remove(pl1)
        pl2.Layer.Elements.Remove(pl2)
        For i2 As Integer = 0 To l.Count - 1
            l(i2).Layer.Elements.Add(l(i2))
            l(i2).IsAdded = True
        Next
        RaiseEvent AfterBooleana(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Mirrors one polyline about the line through p1 and p2, between the Mirror events.
    ''' </summary>
    Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF, ByVal poly As dcPolyline) As Boolean
        RaiseEvent BeforeElementMirrored(Me, poly)
        poly.Mirror(p1, p2)
        RaiseEvent AfterElementMirrored(Me, poly)
        Return True
    End Function
    ''' <summary>
    ''' Mirrors everything the enumerator yields with all filters on. It raises only a repaint
    ''' request, not the Mirror events.
    ''' </summary>
    Public Function mirrorAll(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean
        Dim en As dcEnumerator
        en = mDocument.GetEnumeraror
        Do While en.Read(True, True, True, True)
            en.Current.Mirror(p1, p2)
        Loop
        RaiseEvent RepaintRequest(Me, EventArgs.Empty)
        Return True
    End Function
    ''' <summary>
    ''' Merges the document's polylines. Solids go into ls and holes (IsForo) into lf. Pairs of
    ''' solids are merged while their union is exactly one polygon, restarting from the first solid
    ''' after each merge, until no pair joins. Each solid is then cut by each hole. Finally all
    ''' original polylines leave their layers, and the merged solids and the original holes are
    ''' added back.
    ''' </summary>
    Public Sub booleane(ByVal prj As dcDocument)
        Try
            RaiseEvent BeforeBooleana(Me, EventArgs.Empty)
            Dim pl1, pl2 As dcPolyline
            Dim l As List(Of dcPolyline)
            Dim check As Boolean
            check = True
            Dim en As dcEnumerator
            en = prj.GetEnumeraror
            Dim lp As New List(Of dcPolyline)
            Dim ls As New List(Of dcPolyline)
            Dim lf As New List(Of dcPolyline)
            en.Reset()
            Do While en.Read
                If TypeOf en.Current Is dcPolyline Then
                    If DirectCast(en.Current, dcPolyline).IsForo Then
                        lf.Add(en.Current)
                    Else
                        ls.Add(en.Current)
                    End If
                    lp.Add(en.Current)
                End If
            Loop
            Dim lmax As Integer
            lmax = CInt(lp.Count ^ 2 + 100)
            Dim f As Integer = 0
            Dim k As Integer = 0
            Do While (k < ls.Count)
                pl1 = ls(k)
                check = False
                f = k + 1

                Do While (f < ls.Count)
                    pl2 = ls(f)
                    l = booleane(pl1, pl2, WaitingCommands.Union)
                    ' Only a union that yields a single polygon counts as a merge. Any other
                    ' result leaves the pair unchanged and moves on to the next candidate.
                    If Not (l Is Nothing) AndAlso l.Count = 1 Then
                        ls.RemoveAt(f)
                        ls.RemoveAt(k)
                        For i As Integer = 0 To l.Count - 1
                            pl1 = l(i)
                            ls.Insert(k, pl1)
                        Next
                        check = True
                    Else
                        f = f + 1
                    End If
                Loop
                If check Then
                    k = 0
                Else
                    k = k + 1
                End If

            Loop
            lmax = CInt(lp.Count ^ 2 + 100)
            k = 0
            Dim used(lf.Count - 1) As Boolean
            check = True
            f = 0
            Do While (k < ls.Count)
                pl1 = ls(k)

                Do While (f < lf.Count)
                    pl2 = lf(f)
                    ' The hole is passed first and the solid second. A non-empty result replaces
                    ' the solid at k with its non-hole pieces, and an empty result drops the
                    ' solid.
                    l = booleane(pl2, pl1, WaitingCommands.Subtract)
                    If Not (l Is Nothing) AndAlso l.Count > 0 Then
                        ls.RemoveAt(k)
                        For i As Integer = 0 To l.Count - 1
                            If Not (l(i).IsForo) Then
                                pl1 = l(i)
                                ls.Insert(k, pl1)
                            End If
                        Next
                    ElseIf l.Count = 0 Then
                        ls.RemoveAt(k)
                        Exit Do
                    End If
                    f = f + 1
                Loop
                f = 0
                k = k + 1
            Loop
            For i As Integer = 0 To lp.Count - 1
                lp(i).Layer.Elements.Remove(lp(i))
            Next
            For i As Integer = 0 To ls.Count - 1
                ls(i).Layer.Elements.Add(ls(i))
                ls(i).IsAdded = True
            Next
            For i As Integer = 0 To lf.Count - 1
                lf(i).Layer.Elements.Add(lf(i))
                lf(i).IsAdded = True
            Next
            RaiseEvent AfterBooleana(Me, EventArgs.Empty)

        Catch ex2 As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns the result polygons, each oriented so that isOrario holds, with holes marked from
    ''' fori, GeometryApi's PosNeg list (1 for a hole, index-aligned with the results). Pieces with
    ''' two points or fewer are dropped. Returns Nothing if an exception occurs, and also for a
    ''' command other than Union or Subtract, since plgs then stays Nothing.
    ''' </summary>
    Public Shared Function booleane(ByVal pl1 As dcPolyline, ByVal pl2 As dcPolyline, ByVal cmd As WaitingCommands) As List(Of dcPolyline)
        Try
            Dim plg1 As PointF()
            Dim plg2 As PointF()
            plg1 = TrimArray(pl1.GetPolyline(False))
            plg2 = TrimArray(pl2.GetPolyline(False))
            Dim out As New List(Of dcPolyline)
            Dim fori As List(Of Integer) = Nothing
            Dim plgs As List(Of PointF()) = Nothing

            Select Case cmd
                Case WaitingCommands.Union
                    plgs = GeometryApi.Union(plg1, plg2, fori)
                Case WaitingCommands.Subtract
                    plgs = GeometryApi.Subtract(plg1, plg2, fori)
            End Select

            Dim containarc As Boolean
            ' Results come back as point lists, so when either input has arcs, each result piece
            ' is passed through RiconosciArchi.
            containarc = pl1.HasArco OrElse pl2.HasArco

            If Not (plgs Is Nothing) Then
                For i As Integer = 0 To plgs.Count - 1
                    Dim plg As PointF() = plgs(i)
                    If Not (isOrario(plg)) Then
                        Dim plg2b(plg.Length - 1) As PointF
                        Dim o As Integer = 0
                        For j As Integer = plg.Length - 1 To 0 Step -1
                            plg2b(o) = plg(j)
                            o = o + 1
                        Next
                        plg = plg2b
                    End If
                    Dim pl As New dcPolyline(plg, pl1.Layer)
                    pl.CheckOrentationDblPoints()
                    If pl.PointsCount > 2 Then
                        ' fori is index-aligned with plgs, so pieces dropped for having too few
                        ' points do not shift the hole flags of later ones.
                        If fori(i) > 0 Then
                            pl.IsForo = true
                        End If
                        If (containarc) then 
                            pl.RiconosciArchi()
                        End If
                        out.Add(pl)
                    End If
                Next
                Return out
            End If
        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Sets the document's ghost item and asks for a repaint. hideGhost only resets the type, and
    ''' the repaint comes with the caller's next redraw.
    ''' </summary>
    Public Sub showGhost(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal ty As dcGhostItem.GhostItemTypes)
        mDocument.GhostItem.Point1 = p1
        mDocument.GhostItem.Point2 = p2
        mDocument.GhostItem.Point3 = p3
        mDocument.GhostItem.GhostType = ty
        RaiseEvent RepaintRequest(Me, EventArgs.Empty)
    End Sub

    Public Sub hideGhost()
        mDocument.GhostItem.GhostType = dcGhostItem.GhostItemTypes.None
    End Sub

    ''' <summary>
    ''' Elements being dragged. They are gathered on the first drag move, so BeforeElementMoved
    ''' fires once per element per drag. MouseUp validates them and raises AfterElementMoved, and
    ''' MouseDown empties the list.
    ''' </summary>
    Private mMoveElements As New List(Of IdcElement)
    ''' <summary>
    ''' Here Alt turns off snapping and Shift turns off joining (raccord), unlike MouseDown, where
    ''' Shift turns off snapping.
    ''' </summary>
    Public Function MouseMove(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal chk As CheckContext, ByVal btn As MouseButtons, ByVal ctrl As Boolean, ByVal shift As Boolean, ByVal alt As Boolean) As Boolean
        If Not (mMoveLayer Is Nothing) Then
            pMoveLayer(p, ScreenRect, chk, False)
            Return True
        End If
        Dim pOld As PointF
        pOld = p
        chk.raccord = MoveContext.RaccordTypes.none
        If Not alt Then p = DoSnap(p, ScreenRect, chk)
        If (Not shift) Then chk.raccord = MoveContext.RaccordTypes.enabled
        If Not (mNewElement Is Nothing) Then

            mMousePos = p
            NewItemMouseMove(pOld, p, chk)
            Return True
        Else
            Select Case btn
                Case MouseButtons.Left
                    Dim delta As PointF
                    ' The delta is measured from the last snapped position, which MouseDown placed
                    ' on the grabbed feature.
                    delta = New PointF(p.X - mMousePos.X, p.Y - mMousePos.Y)
                    mEnumerator.Reset()

                    Dim pp As IdcElement
                    Dim mv As New MoveContext
                    mv.raccord = chk.raccord
                    mv.Round = sRoundMove
                    If mMoveElements.Count = 0 Then
                        Do While mEnumerator.Read(True, False, False, True)
                            pp = mEnumerator.Current
                            pp = mEnumerator.Current
                            If Not mMoveElements.Contains(pp) Then
                                RaiseEvent BeforeElementMoved(Me, pp)
                                mMoveElements.Add(pp)
                            End If
                        Loop
                    End If

                    mEnumerator.Reset()
                    Dim ptp As PointF
                    Do While mEnumerator.Read(True, False, False, True)
                        pp = mEnumerator.Current
                        If TypeOf pp Is dcGuideline Then
                            ' Dragging a selected whole guideline more than 10 units off its line
                            ' starts a parallel copy. An arrow ghost 40/zoom units long points
                            ' from the line to the cursor (20 units at zoom 2). The copy becomes
                            ' both mNewElement and mElementWaitForComand, so NewItemMouseMove
                            ' moves it and the next click commits it.
                            If pp.Selected.all Then
                                Dim ln As Line
                                ln = New Line(pp.Point(0), pp.Point(1))
                                ptp = ln.GetProjection(p)
                                If GetPointsDistance(p, ptp) > 10 Then
                                    ptp = ln.GetProjection(p)
                                    Dim a As Single = GetAngleOfSegment(ptp, p)
                                    showGhost(ptp, New PointF(ptp.X + Math.Cos(a) * 40 / chk.Zoom, ptp.Y + Math.Sin(a) * 40 / chk.Zoom), PointF.Empty, dcGhostItem.GhostItemTypes.Arrow)
                                    mNewElement = New dcGuideline(pp.Point(0), pp.Point(1), pp.Layer)
                                    mElementWaitForComand = mNewElement
                                End If
                            Else
                                mv.moveType = pp.Selected.sType
                                mv.Index1 = pp.Selected.Index1
                                mv.Index2 = pp.Selected.Index2
                                pp.Move(mv, delta)
                                pp.SnapPointOnMove(chk, p)
                                RaiseEvent ElementMoving(Me, pp)
                            End If
                        Else
                            mv.moveType = pp.Selected.sType
                            mv.Index1 = pp.Selected.Index1
                            mv.Index2 = pp.Selected.Index2
                            pp.Move(mv, delta)
                            ' Only non-guideline elements pass their move context to
                            ' SnapPointOnMove through chk.
                            chk.moveContext = mv
                            pp.SnapPointOnMove(chk, p)
                            RaiseEvent ElementMoving(Me, pp)
                        End If
                    Loop
                Case MouseButtons.None
                    ' With no button pressed, only the hover highlight is refreshed, using the raw
                    ' cursor.
                    DoHilights(pOld, chk)
            End Select
            mMousePos = p
            Return True
        End If
    End Function

    ''' <summary>
    ''' Asks for a parallel distance, offering 100. The reference line is the first selected
    ''' guideline, or guide itself. guide is moved onto the parallel at that distance on the mouse
    ''' side by projecting its endpoints, then added if missing. A distance of zero or less ends the
    ''' edit and returns False, and nothing pending also returns False.
    ''' </summary>
    Public Function showEdit(ByVal guide As dcGuideline) As Boolean
        If mElementWaitForComand Is Nothing Then
            Return False
        Else
            Dim dd As Single = CSng(InputBox(dcGlob.trad("Distanza parallela?"), dcGlob.trad("Domanda"), dcGlob.mis2str(100)))
            If dd > 0 Then
                Dim el As IdcElement = mDocument.GetFirstSelected()
                Dim g As dcGuideline

                If (Not (el Is Nothing)) AndAlso (TypeOf el Is dcGuideline) Then
                    g = DirectCast(el, dcGuideline)
                Else
                    g = guide
                End If
                Dim ln As Line
                ln = New Line(g.Point(0), g.Point(1))
                ln = ln.CreaParallelaDistante(dd, mMousePos, True)
                Dim g2 As dcGuideline = guide
                g2.SetPoint(New SetPointContext(0, 0), ln.GetProjection(guide.Point(0)))
                g2.SetPoint(New SetPointContext(1, 0), ln.GetProjection(guide.Point(1)))

                If Not (guide.Layer.Elements.Contains(guide)) Then
                    RaiseEvent BeforeElementAdded(Me, g2)
                    g2.Layer.Elements.Add(guide)
                    g2.IsAdded = True
                    RaiseEvent AfterElementAdded(Me, g2, False)
                End If
                ExitEdit()
                Return True
            Else
                ExitEdit()
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Tests one reference point against the cursor on each axis separately, using squared
    ''' distances. Only the closest hit per axis within tolerance replaces that axis of pcand, so X
    ''' and Y can come from different points. An exact zero distance is not counted. Points beyond
    ''' 1e8 on both axes, or outside the screen rectangle, are ignored.
    ''' </summary>
    Private Sub CheckPoint(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal pref As PointF, ByVal chk As CheckContext, ByRef CadRefGuide As dcCadRefGuide, ByRef pcand As PointF, ByRef dist As PointF, ByVal isItem As Boolean)
        Dim d0, d1 As Single
        Dim fl As Boolean = False
        If Math.Abs(pref.X) > 100000000 AndAlso Math.Abs(pref.Y) > 100000000 Then
            Return
        End If
        If Not ScreenRect.Contains(pref) Then Return
        d0 = (p.X - pref.X) ^ 2
        d1 = (p.Y - pref.Y) ^ 2
        ' Only element and guide points are added to the reference list; grid nodes and the origin
        ' are not.
        If (isItem) Then
            CadRefGuide.add(pref)
        End If
        If d0 < chk.PowTollerance AndAlso d0 > 0 Then
            If dist.X < 0 Then
                pcand.X = pref.X
                dist.X = d0
                CadRefGuide.PointX = pref
                CadRefGuide.HasPointX = True

                fl = True
            ElseIf dist.X > d0 Then
                pcand.X = pref.X
                dist.X = d0
                CadRefGuide.PointX = pref
                CadRefGuide.HasPointX = True
                fl = True
            End If
        End If
        If d1 < chk.PowTollerance AndAlso d1 > 0 Then
            If dist.Y < 0 Then
                pcand.Y = pref.Y
                dist.Y = d1
                CadRefGuide.PointY = pref
                CadRefGuide.HasPointY = True
                ' A point that matches both axes in one call has both stored distances shrunk,
                ' which makes it harder for points matching only one axis to replace it. For
                ' example, with a squared tolerance of 25, pref (10,10) and p (12,11), d0=4 and
                ' d1=1, giving pcand (10,10) and dist (3.6, 0.9).
                If (fl) Then
                    dist.X = dist.X * 0.9
                    dist.Y = dist.Y * 0.9
                End If
            ElseIf dist.Y > d1 Then
                pcand.Y = pref.Y
                dist.Y = d1
                CadRefGuide.PointY = pref
                CadRefGuide.HasPointY = True
                If (fl) Then
                    dist.X = dist.X * 0.8
                    dist.Y = dist.Y * 0.8
                End If
            End If
        End If
    End Sub
    Public Property snapEnabled() As Boolean = True
    ''' <summary>
    ''' Resets the reference guide, computes the snapped point, then lets the guide analyse the
    ''' result for its own display state.
    ''' </summary>
    Public Function DoSnap(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal chk As CheckContext) As PointF
        If Not (snapEnabled) Then Return p

        Dim LOX, LOY As New List(Of Single)
        mCadRefGuide.Reset()
        Dim q As PointF = pDoSnap(p, ScreenRect, chk, mCadRefGuide)
        CadRefGuide.Analyze(q, chk)

        Return q
    End Function
    ''' <summary>
    ''' Rounding passed to every SetPointContext and MoveContext built during mouse edits. It is
    ''' shared by all instances.
    ''' </summary>
    Public Shared sRoundMove As Integer = 0
    Public Shared sRoundGrid As Integer = 10
    Private Shared sEnUs As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-Us")
    ''' <summary>
    ''' Starts from p rounded to one decimal (12.345 gives 12.3), so with no snap the result is
    ''' still rounded. Candidates come in this order: the three grid nodes, the origin, the first
    ''' point of a guideline being drawn, element vertices with the midpoints between them and
    ''' polyline centroids, and finally guide intersections.
    ''' </summary>
    Private Function pDoSnap(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal chk As CheckContext, ByRef CadRefGuide As dcCadRefGuide) As PointF
        If Not (snapEnabled) Then Return p

        mEnumerator.Reset()
        Dim el As IdcElement
        Dim grid As PointF
        Dim pdist As New PointF(-1, -1)
        Dim out As PointF
        out.X = CInt(p.X * 10) / 10
        out.Y = CInt(p.Y * 10) / 10

        If GridInterval > 0 AndAlso ShowGrid Then

            ' Fix truncates toward zero, then the nodes one step up-right and one step down-left
            ' are tested. Grid nodes use a separate CheckContext built with ten times the zoom.
            grid.X = Fix(out.X / GridInterval) * GridInterval
            grid.Y = Fix(out.Y / GridInterval) * GridInterval
            Dim chkx As New CheckContext
            chkx.SetValues(chk.Zoom * 10, chk.checkBorder)
            CheckPoint(p, ScreenRect, grid, chkx, CadRefGuide, out, pdist, False)
            grid.X = grid.X + GridInterval
            grid.Y = grid.Y + GridInterval

            CheckPoint(p, ScreenRect, grid, chkx, CadRefGuide, out, pdist, False)
            grid.X = grid.X - GridInterval * 2
            grid.Y = grid.Y - GridInterval * 2

            CheckPoint(p, ScreenRect, grid, chkx, CadRefGuide, out, pdist, False)
        End If

        CheckPoint(p, ScreenRect, PointF.Empty, chk, CadRefGuide, out, pdist, False)
        If Not (mNewElement Is Nothing) AndAlso TypeOf mNewElement Is dcGuideline AndAlso mNewElement.Selected.Index1 = 1 Then
            CheckPoint(p, ScreenRect, mNewElement.Point(0), chk, CadRefGuide, out, pdist, True)
        End If

        Do While mEnumerator.Read()
            el = mEnumerator.Current
            If Not (TypeOf el Is dcGuideline) Then
                ' Unselected elements offer every snap point, the midpoints of consecutive snap
                ' points (including the closing pair) and, for polylines, the centroid.
                If Not (el.Selected.Enabled) Then
                    For i As Integer = 0 To el.PointsCount - 1
                        If el.isSnapPoint(i) Then
                            CheckPoint(p, ScreenRect, el.Point(i), chk, CadRefGuide, out, pdist, True)
                            If i + 1 < el.PointsCount AndAlso el.isSnapPoint(i + 1) Then
                                Dim p1 As PointF
                                Dim yes As Boolean
                                p1 = el.GetCenter(i, i + 1, yes)
                                If yes Then CheckPoint(p, ScreenRect, p1, chk, CadRefGuide, out, pdist, True)
                            End If
                        End If
                    Next
                    If el.PointsCount >= 2 AndAlso el.isSnapPoint(0) Then
                        Dim p1 As PointF
                        Dim yes As Boolean
                        p1 = el.GetCenter(el.PointsCount - 1, 0, yes)
                        If (yes) Then CheckPoint(p, ScreenRect, p1, chk, CadRefGuide, out, pdist, True)
                    End If
                    If (TypeOf el Is dcPolyline) Then
                        Dim p1 As PointF = DirectCast(el, dcPolyline).getCentroid()
                        CheckPoint(p, ScreenRect, p1, chk, CadRefGuide, out, pdist, True)
                    End If
                ElseIf Not (el.Selected.all) Then
                    For i As Integer = 0 To el.PointsCount - 1
                        If i <> el.Selected.Index1 AndAlso i <> el.Selected.Index2 AndAlso el.isSnapPoint(i) Then
                            CheckPoint(p, ScreenRect, el.Point(i), chk, CadRefGuide, out, pdist, True)
                            If i + 1 < el.PointsCount AndAlso i + 1 <> el.Selected.Index1 AndAlso i + 1 <> el.Selected.Index2 AndAlso el.isSnapPoint(i + 1) Then
                                Dim p1 As PointF
                                Dim yes As Boolean
                                p1 = el.GetCenter(i, i + 1, yes)
                                If yes Then CheckPoint(p, ScreenRect, p1, chk, CadRefGuide, out, pdist, True)
                            End If
                        End If
                    Next
                    If el.PointsCount >= 2 AndAlso el.PointsCount - 1 <> el.Selected.Index1 AndAlso el.PointsCount - 1 <> el.Selected.Index2 AndAlso
                    el.Selected.Index1 <> 0 AndAlso el.Selected.Index2 <> 0 AndAlso el.isSnapPoint(0) Then
                        Dim p1 As PointF
                        Dim yes As Boolean
                        p1 = el.GetCenter(el.PointsCount - 1, 0, yes)
                        If (yes) Then CheckPoint(p, ScreenRect, p1, chk, CadRefGuide, out, pdist, True)
                    End If
                End If
            End If
        Loop

        Dim lg As List(Of PointF)
        ' Intersections of unselected guides are tested last, sorted by the comparer built around
        ' p.
        lg = GetGuideLinesPoints(False)
        lg.Sort(New GuidePointsComparer(p))
        For i As Integer = 0 To lg.Count - 1
            CheckPoint(p, ScreenRect, lg(i), chk, CadRefGuide, out, pdist, True)
        Next

        Return out
    End Function

    ''' <summary>
    ''' Clears every highlight in the filtered set and highlights only the closest hit, keeping its
    ''' vertex or segment detail.
    ''' </summary>
    Private Sub DoHilights(ByVal p As PointF, ByVal chk As CheckContext)
        mEnumerator.Reset()
        Dim pp As IdcElement
        Dim r As ContainsResult
        Dim s As New SelectionContext
        Dim pm As IdcElement = Nothing
        Dim r2 As ContainsResult
        Do While mEnumerator.Read(True, True, False, True)
            pp = mEnumerator.Current
            r = pp.Contains(p, chk)
            pp.Hilight = SelectionContext.Empty
            If r.Result Then
                If Not (pm Is Nothing) Then
                    If r2.Distance > r.Distance Then
                        pm = pp
                        r2 = r
                    End If
                Else
                    pm = pp
                    r2 = r
                End If
            End If
        Loop
        If Not (pm Is Nothing) Then
            s.Enabled = True
            s.Index1 = r2.Index1
            s.Index2 = r2.Index2
            s.sType = r2.sType
            pm.Hilight = s
        End If
    End Sub
    Public Function MouseUp(ByVal p As PointF, ByVal ScreenRect As RectangleF, ByVal chk As CheckContext, ByVal btn As MouseButtons, ByVal ctrl As Boolean, ByVal shift As Boolean) As Boolean
        If Not shift Then p = DoSnap(p, ScreenRect, chk)
        mMousePos = p

        If Not (mNewElement Is Nothing) Then
            mMousePos = p
            NewItemMouseUp(p)
            Return True
        ElseIf Not (mMoveLayer Is Nothing) Then
            mMoveLayer = Nothing
            Return True
        Else
            ' Ends an element drag. Polylines get their orientation and double points checked, and
            ' any that fail Check are removed through Remove. Each element then gets
            ' AfterElementMoved.
            If mMoveElements.Count > 0 Then
                Dim el As IdcElement
                Dim pl As dcPolyline
                For i As Integer = 0 To mMoveElements.Count - 1
                    el = mMoveElements(i)
                    If TypeOf el Is dcPolyline Then
                        pl = DirectCast(el, dcPolyline)
                        pl.CheckOrentationDblPoints()
                        If Not pl.Check() Then
                            Remove(el)
                        End If
                    End If
                    RaiseEvent AfterElementMoved(Me, mMoveElements(i))
                Next
                mMoveElements.Clear()
            End If
            DoHilights(p, chk)
            Return True
        End If

    End Function
    Public Function KeyDown(ByVal key As Keys, ByVal ctrl As Boolean, ByVal shift As Boolean, ByVal chk As CheckContext) As Boolean
        ' Ten degrees in radians, about 0.1745, used as the R-key rotation step.
        Dim a As Single = 1 / 180 * Math.PI * 10
        ' Ctrl makes a horizontal/vertical dimension horizontal (Vertical False), Alt makes it
        ' vertical, and R rotates it 10 degrees about its point 0. This applies to the element
        ' being placed, or else to every such dimension in the filtered enumeration. It always
        ' returns True.
        If Not (mNewElement Is Nothing) Then
            If TypeOf mNewElement Is dcHorVertDimention Then
                Select Case key
                    Case Keys.Control, Keys.ControlKey
                        DirectCast(mNewElement, dcHorVertDimention).Vertical = False
                        DirectCast(mNewElement, dcHorVertDimention).SnapPointOnMove(chk, mMousePos)
                    Case Keys.Alt, Keys.Menu
                        DirectCast(mNewElement, dcHorVertDimention).Vertical = True
                        DirectCast(mNewElement, dcHorVertDimention).SnapPointOnMove(chk, mMousePos)
                    Case Keys.R
                        If mNewElement.PointsCount > 0 Then
                            mNewElement.Rotate(mNewElement.Point(0), a)
                        End If
                End Select
            End If
        Else
            Dim en As dcEnumerator
            en = mDocument.GetEnumeraror
            Do While en.Read(True, False, False, True)
                If TypeOf en.Current Is dcHorVertDimention Then
                    Select Case key
                        Case Keys.Control, Keys.ControlKey
                            DirectCast(en.Current, dcHorVertDimention).Vertical = False
                            DirectCast(en.Current, dcHorVertDimention).SnapPointOnMove(chk, mMousePos)
                        Case Keys.Alt, Keys.Menu
                            DirectCast(en.Current, dcHorVertDimention).Vertical = True
                            DirectCast(en.Current, dcHorVertDimention).SnapPointOnMove(chk, mMousePos)
                        Case Keys.R
                            If (en.Current.PointsCount > 0) Then
                                en.Current.Rotate(en.Current.Point(0), a)
                            End If
                    End Select
                End If
            Loop
        End If
        Return True
    End Function
End Class

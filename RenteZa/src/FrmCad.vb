' Hosts a CAD panel in a modal dialog that edits a shape string. Callers use a ShowDialog
' overload: it imports the ByRef string into CadPanel, shows the form, and on return exports the
' current project back into that same argument. mProject follows CadPanel.Project and is declared
' WithEvents, so the document's events keep the layer list, the element list and the property grid
' in step with the canvas. The form also manages preconfigured script files (*.cpre) in a folder
' derived from the current directory, and can turn a script's "!" commands into polylines,
' combining them with pending union or subtract operations.
Imports TorvoVex

Public Class FrmCad
    ''' <summary>
    ''' Declared WithEvents so the mProject_* handlers below receive this document's events. It is
    ''' reassigned from CadPanel.Project in the constructor and after import and undo/redo, so the
    ''' handlers listen to the document the panel currently holds.
    ''' </summary>
    Private WithEvents mProject As dcDocument
    ''' <summary>
    ''' Nesting counter that is above zero while RebindLayer or RebindElements rebuilds a list.
    ''' lstElements_SelectedIndexChanged ignores changes while it is positive, so selections set
    ''' from code are not sent back to the command engine. It is a counter rather than a flag
    ''' because RebindLayer can trigger RebindElements through lstLayers_SelectedIndexChanged, which
    ''' nests one counted section inside another.
    ''' </summary>
    Private mBindingItem As Integer = 0
    ''' <summary>
    ''' Indexes into ImageList24 that lstElements_DrawItem picks by element type. Guide circles and
    ''' circles share index 0. Indexes 6 to 8 are not referenced here, and index 11 is used
    ''' literally for the glyph drawn in the rLock rectangle.
    ''' </summary>
    Private Const IDXIMG_CERCHIO As Integer = 0
    Private Const IDXIMG_GLINEA As Integer = 1
    Private Const IDXIMG_QTLIBERA As Integer = 2
    Private Const IDXIMG_QTLINEARE As Integer = 3
    Private Const IDXIMG_QTRIF As Integer = 4
    Private Const IDXIMG_SAGOMA As Integer = 5
    Private Const IDXIMG_ANGOLARE As Integer = 9
    Private Const IDXIMG_PUNTO As Integer = 10
    Private Const IDXIMG_LINEA As Integer = 12
    Private Const IDXIMG_ARCO As Integer = 13
    ''' <summary>
    ''' Relative subfolder passed to ShowDialog. GetScriptDir inserts it between the current
    ''' directory and the script folder name, and an empty value means no subfolder.
    ''' </summary>
    Private mPercorso As String = String.Empty
    Private Shared sEnUs As New System.Globalization.CultureInfo("en-Us")

    ''' <summary>
    ''' Only switches the engine into polyline mode and sets the matching cursor; the canvas
    ''' collects the points, and AfterElementAdded refreshes the lists once the shape exists.
    ''' </summary>
    Private Sub btnSagoma_Click(sender As System.Object, e As System.EventArgs) Handles dbtnSagoma.Click
        Me.CadPanel.Project.CmdEngine.AddPolyline()
        CadPanel.Cursor = dcCadCursor.CrossPolyCursor
    End Sub

    ''' <summary>
    ''' After an import, mProject is re-read from the panel first, so the rebinds that follow walk
    ''' the imported document's layers. The view is then centred on the new content.
    ''' </summary>
    Private Sub CadPanel_Imported(sender As Object, e As System.EventArgs) Handles CadPanel.Imported
        Me.mProject = CadPanel.Project
        RebindLayer()
        RefreshProps()
        CadPanel.Center(True)
    End Sub
    ''' <summary>
    ''' Same re-read of CadPanel.Project as after an import, so the lists and grid reflect the
    ''' document that results from the undo or redo.
    ''' </summary>
    Private Sub CadPanel_UndoRedo(Sender As System.Object, e As System.EventArgs) Handles CadPanel.UndoRedo
        Me.mProject = CadPanel.Project
        RebindLayer()
        RefreshProps()

    End Sub
    ''' <summary>
    ''' RebindElements lists only the selected layer, so the new element can be highlighted only
    ''' when it sits in that layer. At this point mBindingItem is back to zero, so setting
    ''' SelectedItem also selects the element in the engine, unless the engine still has a new
    ''' element pending or the layer is locked.
    ''' </summary>
    Private Sub mProject_AfterElementAdded(sender As Object, el As IdcElement, isnew As Boolean) Handles mProject.AfterElementAdded
        RebindElements()
        lstElements.SelectedItem = el
    End Sub
    Private Sub mProject_AfterElementCut(sender As Object, el As IdcElement) Handles mProject.AfterElementCut
        RebindElements()
        RefreshProps()
    End Sub
    Private Sub mProject_AfterElementEdited(sender As Object, el As IdcElement) Handles mProject.AfterElementEdited
        RebindElements()
        RefreshProps()
    End Sub
    ''' <summary>
    ''' Mirror, move, rotate and raccorda only change geometry and leave layer membership as it is,
    ''' so refreshing the grid is enough and the lists are not rebuilt.
    ''' </summary>
    Private Sub mProject_AfterElementMirrored(sender As Object, el As IdcElement) Handles mProject.AfterElementMirrored
        RefreshProps()
    End Sub
    Private Sub mProject_AfterElementMoved(sender As Object, el As IdcElement) Handles mProject.AfterElementMoved
        RefreshProps()
    End Sub
    Private Sub mProject_AfterElementRemoved(sender As Object, el As IdcElement) Handles mProject.AfterElementRemoved
        RebindElements()
        RefreshProps()
    End Sub
    Private Sub mProject_AfterElementRotated(sender As Object, el As IdcElement) Handles mProject.AfterElementRotated
        RefreshProps()
    End Sub
    ''' <summary>
    ''' Layer and element changes made by this form are wrapped in BeginExternalOperation and
    ''' EndExternalOperation. This handler rebuilds both lists, the grid and the canvas, because
    ''' such a change can add or remove layers as well as elements.
    ''' </summary>
    Private Sub mProject_AfterExternalOperation(sender As Object, e As System.EventArgs) Handles mProject.AfterExternalOperation
        RebindLayer()
        RebindElements()
        RefreshProps()
        CadPanel.Invalidate()
    End Sub
    Private Sub mProject_AfterInflate(sender As Object, el As IdcElement) Handles mProject.AfterInflate
        RebindElements()
        RefreshProps()
    End Sub
    Private Sub mProject_AfterRaccorda(sender As Object, el As IdcElement) Handles mProject.AfterRaccorda
        RefreshProps()
    End Sub
    ''' <summary>
    ''' The element list is rebuilt before a boolean operation, so it matches the shapes about to be
    ''' combined.
    ''' </summary>
    Private Sub mProject_BeforeBooleana(sender As Object, e As System.EventArgs) Handles mProject.BeforeBooleana
        RebindElements()
    End Sub
    Private Sub mProject_ClearElements(sender As Object, e As System.EventArgs) Handles mProject.ClearElements
        RebindElements()
    End Sub
    ''' <summary>
    ''' Handles the document's DoExitEdit despite the CadPanel_ prefix. It returns the canvas to the
    ''' plain cross cursor after any drawing or edit mode ends.
    ''' </summary>
    Private Sub CadPanel_DoExitEdit(sender As Object, e As System.EventArgs) Handles mProject.DoExitEdit
        RebindElements()
        CadPanel.Cursor = dcCadCursor.CrossCursor
    End Sub

    ''' <summary>
    ''' Repaints the values of the object already in the grid without creating a new wrapper;
    ''' LoadSelected is the method that swaps which element the grid shows.
    ''' </summary>
    Private Sub RefreshProps()
        PropertyGridObject.Refresh()
    End Sub

    ''' <summary>
    ''' Rebuilds the layer list and keeps the previous selection by reference identity. If the
    ''' previously selected layer is no longer in the project, nothing ends up selected. Clearing
    ''' the list and setting SelectedIndex can raise lstLayers_SelectedIndexChanged, so
    ''' RebindElements may run inside this counted section.
    ''' </summary>
    Private Sub RebindLayer()
        mBindingItem += 1
        Dim LaySel As dcLayer = lstLayers.SelectedItem
        lstLayers.BeginUpdate()
        lstLayers.Items.Clear()

        ' Example: with layers 0, A and B and A selected, a rebuild adds all three again and
        ' reselects index 1 because that item is the same object as LaySel.
        For i As Integer = 0 To mProject.Layers.Count - 1
            lstLayers.Items.Add(mProject.Layers(i))
            If mProject.Layers(i) Is LaySel Then
                lstLayers.SelectedIndex = i
            End If
        Next
        lstLayers.EndUpdate()
        mBindingItem -= 1

    End Sub

    ''' <summary>
    ''' Lists the elements of the selected layer, or none when no layer is selected, and keeps the
    ''' selected element by reference. The grid is then reloaded from the project's first selected
    ''' element, not from the list selection, so the grid follows the engine's selection.
    ''' </summary>
    Private Sub RebindElements()
        mBindingItem += 1
        Dim ElSel As Object = lstElements.SelectedItem
        Dim mLayer As dcLayer = lstLayers.SelectedItem
        lstElements.BeginUpdate()
        lstElements.Items.Clear()
        If mLayer IsNot Nothing Then
            For iii As Integer = 0 To mLayer.Elements.Count - 1
                lstElements.Items.Add(mLayer.Elements(iii))
                If mLayer.Elements(iii) Is ElSel Then
                    lstElements.SelectedIndex = iii
                End If
            Next
        End If
        lstElements.EndUpdate()
        ' LoadSelected runs before the counter drops, so any list change it causes cannot feed
        ' back into SelectElement.
        LoadSelected()
        mBindingItem -= 1
    End Sub
    Private Sub btnArco_Click(sender As System.Object, e As System.EventArgs)
        CadPanel.Project.CmdEngine.AddArc()
        CadPanel.Cursor = dcCadCursor.CrossArcoCursor
    End Sub

    Private Sub btnLinea_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, because CadPanel exists only after it. mProject is then
    ''' bound to the panel's initial document, so the event handlers work before any import.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        mProject = CadPanel.Project
        CadPanel.Cursor = dcCadCursor.CrossCursor
        CadPanel.ContextMenuManager = New StdContextMenuManager
        CadPanel.ExportScriptEnabled = True
    End Sub

    ''' <summary>
    ''' The layer list is filled on load. LoadScripts also creates the script folder if it is
    ''' missing. Because this runs inside MyBase.ShowDialog, mPercorso is already set by the
    ''' ShowDialog overloads.
    ''' </summary>
    Private Sub FrmCad_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        RebindLayer()
        LoadScripts()
    End Sub

    ''' <summary>
    ''' Owner-drawn row: a square icon at the left, the element's text after it, a gray text colour
    ''' with a right-aligned glyph for locked items, and a gray separator along the bottom. Example:
    ''' for a 24-pixel row, rimg becomes X=1 and width 24, Inflate shrinks it to X=2 and width 22,
    ''' so the text starts at 22+1+2 = 25.
    ''' </summary>
    Private Sub lstElements_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstElements.DrawItem
        e.DrawBackground()
        If (e.Index >= 0) Then
            Dim r As Rectangle = lstElements.GetItemRectangle(e.Index)
            Dim rtx As Rectangle = r
            Dim st As Object = lstElements.Items(e.Index)
            Dim f As New StringFormat
            f.LineAlignment = StringAlignment.Center
            Dim rimg As Rectangle = rtx
            rimg.X = 1
            rimg.Width = rimg.Height
            rimg.Inflate(-1, -1)
            ' The first matching TypeOf branch chooses the icon. A type that matches none of the
            ' branches gets no icon, but its text is still shifted right by the icon width.
            If TypeOf st Is dcPolyline Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_SAGOMA), rimg)
            ElseIf TypeOf st Is dcGuideline Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_GLINEA), rimg)
            ElseIf TypeOf st Is dcGuidecircle Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_CERCHIO), rimg)
            ElseIf TypeOf st Is dcFreeDimension Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_QTLIBERA), rimg)
            ElseIf TypeOf st Is dcLinearDimension Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_QTLINEARE), rimg)
            ElseIf TypeOf st Is dcReferenceDimension Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_QTRIF), rimg)
            ElseIf TypeOf st Is dcAngularDimension Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_ANGOLARE), rimg)
            ElseIf TypeOf st Is dcPoint Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_PUNTO), rimg)
            ElseIf TypeOf st Is dcLine Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_LINEA), rimg)
            ElseIf TypeOf st Is dcArc Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_ARCO), rimg)
            ElseIf TypeOf st Is dcCircle Then
                e.Graphics.DrawImage(ImageList24.Images(IDXIMG_CERCHIO), rimg)
            End If
            rtx.X = rimg.Width + 1 + rimg.X

            ' st is typed Object, so Locked is resolved at run time through late binding; every
            ' item in this list must expose a Locked member.
            If st.Locked Then
                e.Graphics.DrawString(st.ToString, lstLayers.Font, Brushes.Gray, rtx, f)
                Dim rLock As Rectangle = r
                ' Places a square at the right edge. Example: for a row whose Right is 200 and
                ' Height is 24, X = 200-24-1 = 175 and the width is 22 (the inflated icon height);
                ' Inflate then gives X=176 and width 20.
                rLock.X = rLock.Right - rLock.Height - 1
                rLock.Width = rimg.Height
                rLock.Inflate(-1, -1)
                e.Graphics.DrawImage(ImageList24.Images(11), rLock)
            Else
                e.Graphics.DrawString(st.ToString, lstLayers.Font, Brushes.Black, rtx, f)
            End If
            ' rtx was copied from r, so its Bottom is the row bottom and the separator sits on the
            ' row's last pixel line.
            e.Graphics.DrawLine(Pens.Gray, 0, rtx.Bottom - 1, rtx.Right, rtx.Bottom - 1)
        End If
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Clicks in the list are passed to the engine only outside rebinding, only when no new element
    ''' is being drawn, and only for elements on an unlocked layer. Otherwise the list selection
    ''' changes but the canvas and the grid keep their previous state.
    ''' </summary>
    Private Sub lstElements_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstElements.SelectedIndexChanged
        Try
            Dim el As IdcElement
            el = lstElements.SelectedItem
            If mBindingItem <= 0 Then
                If Not CadPanel.Project.CmdEngine.HasNewElement AndAlso Not el.Layer.Locked Then
                    CadPanel.Project.CmdEngine.SelectElement(el)
                    CadPanel.Refresh()
                    LoadSelected()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A new DcElementWrapper is created for each call, so the grid shows and edits the element
    ''' through the wrapper. When nothing is selected in the project, the grid is cleared.
    ''' </summary>
    Private Sub LoadSelected()
        Dim el As IdcElement = mProject.GetFirstSelected
        If el IsNot Nothing Then
            PropertyGridObject.SelectedObject = New DcElementWrapper(el)
        Else
            PropertyGridObject.SelectedObject = Nothing
        End If
    End Sub

    ''' <summary>
    ''' After a grid edit, the engine's current edit is closed with (False, True) and the canvas is
    ''' repainted so it shows the changed value.
    ''' </summary>
    Private Sub PropertyGridObject_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGridObject.PropertyValueChanged
        mProject.CmdEngine.ExitEdit(False, True)
        CadPanel.Refresh()
    End Sub

    ''' <summary>
    ''' Refreshes the grid during a move as well, so the displayed values follow the element while
    ''' it is being moved, not only after AfterElementMoved.
    ''' </summary>
    Private Sub mProject_ElementMoving(sender As Object, el As IdcElement) Handles mProject.ElementMoving
        PropertyGridObject.Refresh()
    End Sub


    Private Sub CadPanel_ElementEdit(sender As Object, el As IdcElement) Handles CadPanel.ElementEdit
        CadPanel.editElement(el)
    End Sub

    Private Sub dbntQuotaLibera_Click(sender As System.Object, e As System.EventArgs)
        Try
            CadPanel.Project.CmdEngine.AddFreeDimension()
            CadPanel.Cursor = dcCadCursor.CrossLineCursor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The VB InputBox returns an empty string when cancelled, so Cancel and an empty text both add
    ''' nothing. Any other text becomes the reference label.
    ''' </summary>
    Private Sub dbtnQuotaRiferimento_Click(sender As System.Object, e As System.EventArgs) Handles dbtnQuotaRiferimento.Click
        Try
            Dim stStrip As String = InputBox("Testo:", "Input", "Riferimento")
            If stStrip.Length > 0 Then
                CadPanel.AddReferenceDimension(stStrip, False)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same panel call as ZalsalinButtonHoVer_Click, but with the argument False.
    ''' </summary>
    Private Sub dbtnQuotaLineare_Click(sender As System.Object, e As System.EventArgs) Handles dbtnQuotaLineare.Click
        Try
            CadPanel.AddLinearDimension(False)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dbtnCerchioGuida_Click(sender As System.Object, e As System.EventArgs) Handles dbtnCerchioGuida.Click
        Try
            CadPanel.Project.CmdEngine.AddGuideCircle()
            CadPanel.Cursor = dcCadCursor.CrossLineCursor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dbtnLineaGuida_Click(sender As System.Object, e As System.EventArgs) Handles dbtnLineaGuida.Click
        Try
            CadPanel.Project.CmdEngine.AddGuideLine()
            CadPanel.Cursor = dcCadCursor.CrossLineCursor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the whole project through the engine. ClearElements then rebuilds the element list.
    ''' </summary>
    Private Sub dbtnPulisci_Click(sender As System.Object, e As System.EventArgs) Handles dbtnPulisci.Click
        Try
            CadPanel.Project.CmdEngine.Clear(False)
            CadPanel.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dbtnCentra_Click(sender As System.Object, e As System.EventArgs) Handles dbtnCentra.Click
        CadPanel.Center()
    End Sub

    ''' <summary>
    ''' Reloads the grid after each mouse release, so selections made by clicking on the canvas
    ''' appear in the grid.
    ''' </summary>
    Private Sub CadPanel_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CadPanel.MouseUp
        LoadSelected()
    End Sub

    ''' <summary>
    ''' Same layout as the element rows, but without an icon: the text uses the full row width and
    ''' the glyph overlays its right end. CType means any item that is not a dcLayer raises an
    ''' InvalidCastException.
    ''' </summary>
    Private Sub lstLayers_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstLayers.DrawItem
        e.DrawBackground()
        If (e.Index >= 0) Then
            Dim r As Rectangle = lstLayers.GetItemRectangle(e.Index)
            Dim st As Object = lstLayers.Items(e.Index)
            Dim f As New StringFormat
            f.LineAlignment = StringAlignment.Center
            If CType(st, dcLayer).Locked Then
                e.Graphics.DrawString(st.ToString, lstLayers.Font, Brushes.Gray, r, f)
                Dim rLock As Rectangle = r
                rLock.X = rLock.Right - rLock.Height - 1
                rLock.Width = rLock.Height
                rLock.Inflate(-1, -1)
                e.Graphics.DrawImage(ImageList24.Images(11), rLock)
            Else
                e.Graphics.DrawString(st.ToString, lstLayers.Font, Brushes.Black, r, f)
            End If
            e.Graphics.DrawLine(Pens.Gray, r.Left, r.Bottom - 1, r.Right, r.Bottom - 1)
        End If
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Each change of layer, including those caused from code during RebindLayer, rebuilds the
    ''' element list for the newly selected layer.
    ''' </summary>
    Private Sub lstLayers_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstLayers.SelectedIndexChanged
        RebindElements()
    End Sub

    Private Sub dbtnAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles dbtnAnnulla.Click
        Try
            CadPanel.Undo()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dbtnRipeti_Click(sender As System.Object, e As System.EventArgs) Handles dbtnRipeti.Click
        Try
            CadPanel.Redo()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only asks the engine to empty the selected layer; the list refresh comes from the LayerClear
    ''' handler.
    ''' </summary>
    Private Sub PulisciLayerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PulisciLayerToolStripMenuItem.Click
        Try
            If lstLayers.SelectedItem IsNot Nothing Then
                mProject.CmdEngine.ClearLayer(lstLayers.SelectedItem)
                CadPanel.Refresh()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub mProject_LayerClear(sender As Object, lay As dcLayer) Handles mProject.LayerClear
        RebindLayer()
    End Sub

    Private Sub dbnAngolare_Click(sender As System.Object, e As System.EventArgs) Handles dbnAngolare.Click
        CadPanel.Project.CmdEngine.AddAngularDimension()
        CadPanel.Cursor = dcCadCursor.CrossLineCursor
    End Sub

    Private Sub dbtnPunto_Click(sender As System.Object, e As System.EventArgs) Handles dbtnPunto.Click
        Try
            mProject.CmdEngine.AddPoint()
            CadPanel.Cursor = dcCadCursor.CrossLineCursor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Defaults to the low-quality polyline format on export.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef sagoma As String, percorso As String) As DialogResult
        Return ShowDialog(sagoma, percorso, False)
    End Function

    ''' <summary>
    ''' Both inputs are normalised to empty strings. mPercorso is stored before MyBase.ShowDialog,
    ''' because the Load handler reads it when it builds the script folder. The import raises
    ''' Imported, which rebinds mProject, so the export afterwards reads the edited document. The
    ''' ByRef sagoma is overwritten for every dialog result, including Cancel, so callers must check
    ''' the returned value before using it.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef sagoma As String, percorso As String, hiquality As Boolean) As DialogResult
        If sagoma Is Nothing Then sagoma = String.Empty
        If percorso Is Nothing Then percorso = String.Empty
        Dim exp As New dcSagImpExp
        mPercorso = percorso
        CadPanel.Import(sagoma, CadPanel.ImportExportTypes.Sag)
        Dim res As DialogResult = MyBase.ShowDialog()
        Dim ostr As String = String.Empty
        If hiquality Then
            sagoma = exp.Export(mProject, True, dcPolyline.POLY_FORMAT_HI, Nothing, ostr, mProject.CmdEngine.UseOpenSag)
        Else
            sagoma = exp.Export(mProject, True, dcPolyline.POLY_FORMAT_LOW, Nothing, ostr, mProject.CmdEngine.UseOpenSag)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Like the other overload, but it also sets UseOpenSag from the caller and draws a locked
    ''' "Ghost" layer outlining the given rectangle. Export always uses the high-quality format and
    ''' the useopensag argument. Example: a ghost of (10, 20, 100, 50) gives lines
    ''' (10,20)-(110,20)-(110,70)-(10,70)-(10,20).
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef sagoma As String, ghost As RectangleF, percorso As String, useopensag As Boolean) As DialogResult
        If sagoma Is Nothing Then sagoma = String.Empty
        If percorso Is Nothing Then percorso = String.Empty
        Dim exp As New dcSagImpExp
        mPercorso = percorso
        CadPanel.Import(sagoma, CadPanel.ImportExportTypes.Sag)
        CadPanel.Project.CmdEngine.UseOpenSag = useopensag
        Dim ln As dcLayer = AddLayer("Ghost")
        ln.Locked = True
        ' The four lines are added straight to the layer's Elements rather than through the
        ' command engine; the layer is locked first, which prevents them from being selected in
        ' the list.
        ln.Elements.Add(New dcLine(New PointF(ghost.X + 0, ghost.Y + 0), New PointF(ghost.X + ghost.Width, ghost.Y + 0), ln))
        ln.Elements.Add(New dcLine(New PointF(ghost.X + ghost.Width, ghost.Y + 0), New PointF(ghost.X + ghost.Width, ghost.Y + ghost.Height), ln))
        ln.Elements.Add(New dcLine(New PointF(ghost.X + ghost.Width, ghost.Y + ghost.Height), New PointF(ghost.X + 0, ghost.Y + ghost.Height), ln))
        ln.Elements.Add(New dcLine(New PointF(ghost.X + 0, ghost.Y + ghost.Height), New PointF(ghost.X + 0, ghost.Y + 0), ln))
        Dim res As DialogResult = MyBase.ShowDialog()
        Dim ostr As String = String.Empty
        sagoma = exp.Export(mProject, True, dcPolyline.POLY_FORMAT_HI, Nothing, ostr, useopensag)
        Return res
    End Function

    ''' <summary>
    ''' Gives the panel keyboard focus as soon as the pointer enters it, so key input reaches the
    ''' canvas without a click first.
    ''' </summary>
    Private Sub CadPanel_MouseEnter(sender As Object, e As System.EventArgs) Handles CadPanel.MouseEnter
        CadPanel.Focus()
    End Sub

    ''' <summary>
    ''' Toggles the lock on the selected layer. Layers with an ID below 100 are refused with a
    ''' warning. The selection is cleared and any edit is exited before toggling, so no element
    ''' stays selected or in edit on a layer that becomes locked.
    ''' </summary>
    Private Sub SbloccaBloccaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SbloccaBloccaToolStripMenuItem.Click
        Try
            If lstLayers.SelectedItem IsNot Nothing Then
                Dim lay As dcLayer = lstLayers.SelectedItem
                If lay.ID >= 100 Then
                    mProject.CmdEngine.DeselectAll()
                    mProject.CmdEngine.ExitEdit()
                    lay.Locked = Not lay.Locked
                    lstLayers.Refresh()
                    RefreshProps()
                    CadPanel.Refresh()
                Else
                    MessageBox.Show("Layer predefinito impossibile effettuare l'operazione", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The name is trimmed, so a blank or cancelled input adds no layer. AddLayer itself rejects
    ''' duplicate names.
    ''' </summary>
    Private Sub AggiungiLayerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AggiungiLayerToolStripMenuItem.Click
        Try
            Dim ln As String = InputBox("Nome nuovo layer:", "Nuovo layer", "Nuovo").Trim
            If ln.Length > 0 Then
                AddLayer(ln)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The layer is added inside an external operation. A name that matches an existing layer while
    ''' ignoring case shows a message and returns Nothing, and the operation is still ended. The new
    ''' ID is one more than the larger of 99 and the highest existing ID. Example: with IDs 0 and 1
    ''' the result is 100; with IDs 0, 100 and 104 it is 105. User layers therefore never receive an
    ''' ID below 100.
    ''' </summary>
    Private Function AddLayer(name As String) As dcLayer
        Try
            mProject.CmdEngine.BeginExternalOperation()
            Dim newid As Integer = 0
            For i As Integer = 0 To mProject.Layers.Count - 1
                If mProject.Layers(i).Name.Equals(name, StringComparison.InvariantCultureIgnoreCase) Then
                    MessageBox.Show("Il layer esiste già", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    mProject.CmdEngine.EndExternalOperation()
                    Return Nothing
                End If
                newid = Math.Max(newid, mProject.Layers(i).ID)
            Next
            newid = Math.Max(99, newid)
            newid += 1
            Dim nl As New dcLayer(name, newid)
            mProject.Layers.Add(nl)
            mProject.CmdEngine.EndExternalOperation()
            Return nl
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The engine leaves edit mode before the ID check, so even a refused deletion ends any current
    ''' edit. Layers with an ID below 100 cannot be removed.
    ''' </summary>
    Private Sub EliminaLayerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EliminaLayerToolStripMenuItem.Click
        Try
            If lstLayers.SelectedItem IsNot Nothing Then
                Dim lay As dcLayer = lstLayers.SelectedItem
                mProject.CmdEngine.ExitEdit()
                If lay.ID < 100 Then
                    MessageBox.Show("Impossibile eliminare questo layer", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                mProject.CmdEngine.BeginExternalOperation()
                mProject.Layers.Remove(lay)
                mProject.CmdEngine.EndExternalOperation()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the change-layer submenu each time the menu opens. It lists every layer except the
    ''' element's own, with the target layer stored in each item's Tag and the element stored in the
    ''' parent item's Tag. Clearing DropDownItems first keeps items from earlier openings from
    ''' piling up. With no element selected, the submenu is disabled.
    ''' </summary>
    Private Sub ContextMenuStripElements_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripElements.Opening
        Try
            If lstElements.SelectedItem IsNot Nothing Then
                CambiaLayerToolStripMenuItem.Enabled = True
                Dim el As IdcElement = lstElements.SelectedItem
                CambiaLayerToolStripMenuItem.Tag = el
                CambiaLayerToolStripMenuItem.DropDownItems.Clear()
                For i As Integer = 0 To mProject.Layers.Count - 1
                    If mProject.Layers(i) IsNot el.Layer Then
                        Dim ti As ToolStripItem = CambiaLayerToolStripMenuItem.DropDownItems.Add(mProject.Layers(i).Name)
                        ti.Tag = mProject.Layers(i)
                        AddHandler ti.Click, AddressOf NewLayer_Click
                    End If
                Next
            Else
                CambiaLayerToolStripMenuItem.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the element between layers inside one external operation. The removal must come before
    ''' SetLayer, because it finds the source layer through lelem.Layer, which SetLayer then
    ''' changes.
    ''' </summary>
    Private Sub NewLayer_Click(ByVal sender As Object, e As System.EventArgs)
        Try
            Dim lelem As IdcElement = CambiaLayerToolStripMenuItem.Tag
            If lelem IsNot Nothing Then
                Dim lay As dcLayer = CType(sender, ToolStripItem).Tag
                If lay IsNot Nothing Then
                    mProject.CmdEngine.ExitEdit(False, False)
                    mProject.CmdEngine.BeginExternalOperation()
                    lelem.Layer.Elements.Remove(lelem)
                    lay.Elements.Add(lelem)
                    lelem.SetLayer(lay)
                    mProject.CmdEngine.EndExternalOperation()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current project as a script in the script folder through dcScriptExp. The list is
    ''' reloaded afterwards in every case, including cancel and errors, so it always matches the
    ''' files on disk.
    ''' </summary>
    Private Sub ScriptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CadPanel.ScriptToolStripMenuItemClick
        Try
            Dim sfg As New SaveFileDialog
            sfg.InitialDirectory = GetScriptDir()
            sfg.Filter = "Preconf.|*.cpre"
            If sfg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim exp As New dcScriptExp
                IO.File.WriteAllText(sfg.FileName, exp.Export(mProject, False))
            End If
        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try
        LoadScripts()
    End Sub

    ''' <summary>
    ''' Builds the script folder path as the current directory, then mPercorso if it is non-empty,
    ''' then "PreconfiguratiCAD", and creates the folder if needed. Path.Combine lets a rooted
    ''' mPercorso replace the current directory. Errors during creation are reported, but the path
    ''' is still returned.
    ''' </summary>
    Private Function GetScriptDir() As String
        Dim resp As String = CurDir()
        If mPercorso.Length > 0 Then
            resp = IO.Path.Combine(resp, mPercorso)
        End If
        resp = IO.Path.Combine(resp, "PreconfiguratiCAD")
        Try
            If Not IO.Directory.Exists(resp) Then
                IO.Directory.CreateDirectory(resp)
            End If
        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Each *.cpre file becomes a list item with image index 14 and its dcScript in Tag. Any
    ''' exception stops the loading silently.
    ''' </summary>
    Private Sub LoadScripts()
        Try
            Dim fls() As String = IO.Directory.GetFiles(GetScriptDir, "*.cpre")
            lstViewPreconf.BeginUpdate()
            lstViewPreconf.Items.Clear()
            For i As Integer = 0 To fls.Length - 1
                Dim scr As New dcScript(fls(i))
                lstViewPreconf.Items.Add(scr.Name, 14).Tag = scr
            Next
            lstViewPreconf.EndUpdate()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The grid edits only the first selected script, through a new DcScriptWrapper.
    ''' </summary>
    Private Sub lstViewPreconf_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstViewPreconf.SelectedIndexChanged
        Try
            If lstViewPreconf.SelectedItems.Count > 0 Then
                PropertyGridScript.SelectedObject = New DcScriptWrapper(lstViewPreconf.SelectedItems(0).Tag)
            Else
                PropertyGridScript.SelectedObject = Nothing
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The script in the grid is resolved to text, and GeneraDaScript turns that text into shapes.
    ''' </summary>
    Private Sub dbtnCrea_Click(sender As System.Object, e As System.EventArgs) Handles dbtnCrea.Click
        Try
            If PropertyGridScript.SelectedObject IsNot Nothing Then
                Dim scr As dcScript = DirectCast(PropertyGridScript.SelectedObject, DcScriptWrapper).Element
                GeneraDaScript(scr.Resolve)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' The whole generation runs in one external operation that is ended even when parsing fails,
    ''' because EndExternalOperation is outside the Try. Polylines are collected in lpol and added
    ''' to their layer only after every line has been read, so an exception during parsing adds none
    ''' of them.
    ''' </summary>
    Private Sub GeneraDaScript(script As String)
        mProject.CmdEngine.BeginExternalOperation()
        Try
            ' Line feeds are removed and the text is split on carriage returns, so CRLF and CR
            ' line endings both work, while text that uses only LF becomes a single line.
            Dim arr As String() = script.Replace(vbLf, "").Split(vbCr)
            Dim lin As String
            Dim uselayer As dcLayer = Nothing
            Dim lpol As New List(Of dcPolyline)
            If mProject IsNot Nothing Then
                ' The loop does not stop at the first match, so the last layer for which IsLayer0
                ' is true receives the shapes. If no layer matches, nothing is generated.
                For i As Integer = 0 To mProject.Layers.Count - 1
                    If mProject.Layers(i).IsLayer0() Then
                        uselayer = mProject.Layers(i)
                    End If
                Next
                If uselayer IsNot Nothing Then
                    Dim pendingCmd As DcCmdEngine.WaitingCommands = DcCmdEngine.WaitingCommands.None
                    For i As Integer = 0 To arr.Length - 1
                        ' Leading spaces are ignored, and only lines that then start with "!" are
                        ' commands. The command name is the first comma field with spaces removed
                        ' and in upper case, so "! sagoma" and "!SAGOMA" are the same command.
                        lin = arr(i).TrimStart()
                        If lin.StartsWith("!") Then
                            Dim sparr As String() = lin.Split(",")
                            Dim lsp As New List(Of List(Of dcPointF))
                            Select Case sparr(0).Replace(" ", "").ToUpper
                                Case "!SAGOMA"
                                    lsp.Clear()
                                    Dim lforo As New List(Of Boolean)
                                    Dim lopen As New List(Of Boolean)
                                    ' The fields after the command name are parsed into contours
                                    ' with a hole flag and an open flag for each. Only the first
                                    ' contour that has at least three points or is open is kept,
                                    ' because of Exit For; the others on the line are dropped.
                                    dcSagImpExp.ReadString(False, sparr, 1, lsp, lforo, lopen)
                                    Dim pl As dcPolyline
                                    For di As Integer = 0 To lsp.Count - 1
                                        pl = New dcPolyline(lsp(di).ToArray, uselayer)
                                        pl.IsForo = lforo(di)
                                        pl.isOpen = lopen(di)
                                        If pl.PointsCount >= 3 OrElse pl.isOpen Then
                                            pl.CheckOrentationDblPoints()
                                            lpol.Add(pl)
                                            Exit For
                                        End If
                                    Next

                                    If pendingCmd = DcCmdEngine.WaitingCommands.None Then
                                        Continue For
                                    End If
                                    ' A pending operation combines the two newest polylines,
                                    ' passing the newest first. Example: "!SAGOMA A", "!SOTTRAI",
                                    ' "!SAGOMA B" gives [A, B], then booleane(B, A, Subtract); a
                                    ' non-empty result replaces both. With an empty result both
                                    ' shapes stay, and the pending command is cleared either way.
                                    If lpol.Count > 1 Then
                                        Dim sag1 As dcPolyline = lpol(lpol.Count - 2)
                                        Dim sag2 As dcPolyline = lpol(lpol.Count - 1)
                                        Dim nsag As List(Of dcPolyline) = DcCmdEngine.booleane(sag2, sag1, pendingCmd)
                                        If nsag IsNot Nothing AndAlso nsag.Count > 0 Then
                                            lpol.RemoveAt(lpol.Count - 1)
                                            lpol.RemoveAt(lpol.Count - 1)
                                            lpol.AddRange(nsag.ToArray)
                                        End If
                                    End If
                                    pendingCmd = DcCmdEngine.WaitingCommands.None

                                ' Union and subtract each accept an Italian and an English
                                ' keyword. They only record the operation, which the next !SAGOMA
                                ' line applies.
                                Case "!UNIONE", "!UNION"
                                    pendingCmd = DcCmdEngine.WaitingCommands.Union

                                Case "!SOTTRAI", "!SUBTRACT"
                                    pendingCmd = DcCmdEngine.WaitingCommands.Subtract

                                ' The dimension keywords are recognised but produce nothing.
                                Case "!QUOTALINEARE"

                                Case "!QUOTARIFERIMENTO"

                                Case "!QUOTAANGOLARE"
                            End Select
                        End If

                    Next
                End If
            End If

            For i As Integer = 0 To lpol.Count - 1
                lpol(i).Layer.Elements.Add(lpol(i))
            Next
        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try
        mProject.CmdEngine.EndExternalOperation()
        CadPanel.Refresh()
    End Sub

    ''' <summary>
    ''' After the editor closes, the grid is cleared and given a new wrapper, so it reads the
    ''' script's changed values again.
    ''' </summary>
    Private Sub ModificaToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ModificaToolStripMenuItem.Click
        Try
            If PropertyGridScript.SelectedObject IsNot Nothing Then
                Dim scr As dcScript
                scr = DirectCast(PropertyGridScript.SelectedObject, DcScriptWrapper).Element
                Using fr As New FrmEditScript
                    fr.ShowDialog(Me, scr)
                End Using
                PropertyGridScript.SelectedObject = Nothing
                PropertyGridScript.SelectedObject = New DcScriptWrapper(scr)
            Else
                MessageBox.Show("Script non selezionato", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rotates the project's first selected element.
    ''' </summary>
    Private Sub dbtnRuotaAnti_Click(sender As System.Object, e As System.EventArgs) Handles dbtnRuotaAnti.Click
        CadPanel.Ruota(mProject.GetFirstSelected)
    End Sub

    ''' <summary>
    ''' Same as the linear-dimension button, but with the argument True. Any exception is ignored
    ''' without a message.
    ''' </summary>
    Private Sub ZalsalinButtonHoVer_Click(sender As System.Object, e As System.EventArgs) Handles ZalsalinButtonHoVer.Click
        Try
            CadPanel.AddLinearDimension(True)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The engine leaves edit mode, then the first selected polyline becomes the first operand. The
    ''' project message prompts for the second shape, which the user picks on the canvas. Without a
    ''' selected polyline, only a notice is shown.
    ''' </summary>
    Private Sub btnUnion_Click(sender As System.Object, e As System.EventArgs) Handles btnUnion.Click
        Try
            mProject.CmdEngine.ExitEdit()
            Dim pol As dcPolyline = mProject.GetFirstPolylineSelected()
            If pol IsNot Nothing Then
                mProject.Message = "Seleziona sagoma con cui unire"
                mProject.CmdEngine.Union(pol)
            Else
                MessageBox.Show("Selezionare prima una sagoma", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as union, with the engine in subtract mode.
    ''' </summary>
    Private Sub dbtnSottrai_Click(sender As System.Object, e As System.EventArgs) Handles dbtnSottrai.Click
        Try
            mProject.CmdEngine.ExitEdit()
            Dim pol As dcPolyline = mProject.GetFirstPolylineSelected()
            If pol IsNot Nothing Then
                mProject.Message = "Seleziona sagoma con cui sottrarre"
                mProject.CmdEngine.Subtract(pol)
            Else
                MessageBox.Show("Selezionare prima una sagoma", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the lock on the selected element, with the same clearing of selection and edit as
    ''' for layers but without any ID restriction. The list repaint shows the new state of the
    ''' glyph.
    ''' </summary>
    Private Sub BloccaSbloccaToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BloccaSbloccaToolStripMenuItem.Click
        Try
            If lstElements.SelectedItem IsNot Nothing Then
                Dim el As IdcElement = lstElements.SelectedItem
                mProject.CmdEngine.DeselectAll()
                mProject.CmdEngine.ExitEdit()
                el.Locked = Not el.Locked
                lstElements.Refresh()
                RefreshProps()
                CadPanel.Refresh()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the script file only after the user confirms. On an error, the grid is still cleared
    ''' and the list reloaded, so they match the files actually on disk.
    ''' </summary>
    Private Sub CancellaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CancellaToolStripMenuItem.Click
        Try
            If PropertyGridScript.SelectedObject IsNot Nothing Then
                Dim scr As dcScript
                scr = DirectCast(PropertyGridScript.SelectedObject, DcScriptWrapper).Element
                If MessageBox.Show("Cancellare preconfigurato?", "Domanda", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    IO.File.Delete(scr.Filename)
                    PropertyGridScript.SelectedObject = Nothing
                    LoadScripts()
                End If
            Else
                MessageBox.Show("Preconfigurato non selezionato", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            PropertyGridScript.SelectedObject = Nothing
            LoadScripts()
        End Try
    End Sub

    ''' <summary>
    ''' Lets the panel request a rebuild of the element list.
    ''' </summary>
    Private Sub CadPanel_RebindElements(sender As Object, e As System.EventArgs) Handles CadPanel.RebindElements
        RebindElements()
    End Sub

    ''' <summary>
    ''' Adds a point, passing the type as the string "1" and an empty code.
    ''' </summary>
    Private Sub ZalsalinButtonOrigine_Click(sender As System.Object, e As System.EventArgs) Handles ZalsalinButtonOrigine.Click
        Try
            CadPanel.AddPoint(CStr(1), "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same call with type "2" and the code the user typed. A cancelled InputBox passes an empty
    ''' code.
    ''' </summary>
    Private Sub ZalsalinButtonComp_Click(sender As System.Object, e As System.EventArgs) Handles ZalsalinButtonComp.Click
        Try
            Dim codComp As String = InputBox("Codice componente:", "Input", "1234")
            CadPanel.AddPoint(CStr(2), codComp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Starts zoom mode on the panel and repaints at once.
    ''' </summary>
    Private Sub ZalsalinButtonZoom_Click(sender As System.Object, e As System.EventArgs) Handles ZalsalinButtonZoom.Click
        Try
            CadPanel.StartZoom()
            CadPanel.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class

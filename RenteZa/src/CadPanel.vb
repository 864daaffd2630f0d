' Hosts an interactive CAD drawing in a Windows Forms panel. The current dcDocument in mProject
' receives mouse actions and keys the panel does not handle itself through its CmdEngine, after
' the painter has converted screen pixels to drawing coordinates. The painter's Zoom and
' Offsetx/Offsety decide both that conversion and where OnPaint draws. Imports replace mProject,
' refit the view with Center, push a snapshot onto mUndoRedo and raise Imported, and Undo and Redo
' likewise swap in the document the stack returns. The document's Before* events push snapshots
' before edits, and Lock/Unlock mute resize and mouse handling while a modal dialog is open.
Imports TorvoVex
Partial Public Class CadPanel
    Inherits System.Windows.Forms.Panel
    ''' <summary>
    ''' Default menu shown on a right-button press in OnMouseDown. It can be swapped through
    ''' ContextMenuManager; setting it to Nothing disables that menu and makes ExportScriptEnabled
    ''' read False.
    ''' </summary>
    Private mContextMenuManager As IContextMenuManager = New StdContextMenuManager()
    ''' <summary>
    ''' Declared WithEvents, so each assignment of a new document (imports, Undo, Redo) detaches the
    ''' Handles mProject.* methods below from the old instance and attaches them to the new one.
    ''' Code that caches Project keeps the old document.
    ''' </summary>
    Private WithEvents mProject As dcDocument = New dcDocument
    ''' <summary>
    ''' Import dispatches on every value. Json and Txt expect a file path, Sag and SagSer expect the
    ''' shape text itself, and Dxf passes its string to ImportDXF as a file name.
    ''' </summary>
    Public Enum ImportExportTypes 'mantenere aggiornata con ctrlCad
        Dxf
        Sag
        Txt
        SagSer
        Json
    End Enum

    ''' <summary>
    ''' EditBorderRequest is relayed from the document with the panel as sender. ElementEdit is
    ''' raised by Space/Enter when EnabledEditElement is False, so the host can edit the element
    ''' itself.
    ''' </summary>
    Public Event EditBorderRequest(ByVal sender As Object, ByVal el As IdcElement)
    Public Event ElementEdit(ByVal sender As Object, ByVal el As IdcElement)
    ''' <summary>
    ''' UndoRedo fires after each Undo or Redo call. Imported fires after a successful import and
    ''' also when the document raises ClearElements.
    ''' </summary>
    Public Event UndoRedo(ByVal Sender As Object, ByVal e As EventArgs)
    Public Event Imported(ByVal sender As Object, ByVal e As EventArgs)
    Public Event RebindElements(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ScriptToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
    ''Risetta i bordi
    Private mBorders As dcBorderManager = New dcBorderManager
    ''' <summary>
    ''' Typed as IPainter, yet many members cast it with DirectCast to dcPainter, so another
    ''' IPainter implementation would throw InvalidCastException there. The same mBorders instance
    ''' is handed to each painter this class creates, so a painter rebuilt in OnParentChanged keeps
    ''' the borders.
    ''' </summary>
    Dim mPainter As IPainter = New dcPainter(mBorders)
    Public ReadOnly Property UndoRedoManager() As UndoRedoStack
        Get
            Return mUndoRedo
        End Get
    End Property
    ''' <summary>
    ''' Snapshot stack. Push receives the current document with a label, and Undo/Redo take the
    ''' current document and return the one to display.
    ''' </summary>
    Dim mUndoRedo As UndoRedoStack = New UndoRedoStack

    ''' <summary>
    ''' Fixed culture so the default radius text and the rotation angles typed in editElement and
    ''' Ruota use '.' as the decimal point, whatever the system culture.
    ''' </summary>
    Private Shared sEnUs As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-US")

    Public Event SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Stored on the current document's CmdEngine, not on the panel. After an import or undo swaps
    ''' mProject, the value read here is the new document's.
    ''' </summary>
    Public Property snapEnabled() As Boolean
        Get
            Return mProject.CmdEngine.snapEnabled
        End Get
        Set(ByVal Value As Boolean)
            mProject.CmdEngine.snapEnabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Font settings live on the painter instance. A painter recreated by OnParentChanged is a new
    ''' object and does not carry over values set here earlier.
    ''' </summary>
    Public Property fontAngle As Single
        Get
            Return DirectCast(mPainter, dcPainter).fontAngle
        End Get
        Set(value As Single)
            DirectCast(mPainter, dcPainter).fontAngle = value
        End Set
    End Property
    Public Property fontZoom As Single
        Get
            Return DirectCast(mPainter, dcPainter).fontZoom
        End Get
        Set(value As Single)
            DirectCast(mPainter, dcPainter).fontZoom = value
        End Set
    End Property
    ''' <summary>
    ''' Runs each time the parent changes. Unless the hosting form is FrmCad or FrmCad2, or there is
    ''' no form at all, the painter is rebuilt with the second constructor argument True. The zoom,
    ''' offsets and font settings of the old painter are dropped with it. Errors are ignored by On
    ''' Error Resume Next.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        MyBase.OnParentChanged(e)
        On Error Resume Next
        Dim form = FindForm()
        If form IsNot Nothing Then
            If TypeOf form Is FrmCad OrElse TypeOf form Is FrmCad2 Then
                Return
            End If
        End If
        mPainter = New dcPainter(mBorders, True)
    End Sub
    Property ShowMenuPointText As Boolean = False

    ''' <summary>
    ''' When True, Space/Enter opens the panel's own editors through editElement; when False the key
    ''' only raises ElementEdit.
    ''' </summary>
    Property EnabledEditElement As Boolean = False

    ''' <summary>
    ''' Always the instance currently in mProject. Imports, Undo and Redo replace it, so read it
    ''' again after those calls instead of keeping a reference.
    ''' </summary>
    Public ReadOnly Property Project() As dcDocument
        Get
            Return mProject
        End Get
    End Property


    ''' <summary>
    ''' While True, OnResize, OnMouseWheel, OnMouseDown, OnMouseMove, OnMouseUp and the non-middle
    ''' branch of OnMouseDoubleClick return early. Painting and OnKeyDown are not blocked.
    ''' </summary>
    Dim mLock As Boolean = False
    Public Sub Lock()
        mLock = True
    End Sub
    Public Sub Unlock()
        Unlock(False)
    End Sub
    ''' <summary>
    ''' With doeventsbefore True, pending window messages, such as input queued while a dialog was
    ''' up, are dispatched while the lock is still set, so the guarded handlers drop them. Print
    ''' uses this form.
    ''' </summary>
    Public Sub Unlock(ByVal doeventsbefore As Boolean)
        If doeventsbefore Then
            Application.DoEvents()
        End If
        mLock = False
    End Sub

    Public Sub raiseSelectionChanged()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    Public Property ContextMenuManager As IContextMenuManager
        Get
            Return mContextMenuManager
        End Get
        Set(value As IContextMenuManager)
            mContextMenuManager = value
        End Set
    End Property

    ''' <summary>
    ''' Only repaints; clearing the drawing is done by clearProject.
    ''' </summary>
    Public Sub Clear()
        Refresh()
    End Sub
    ''' <summary>
    ''' Clears the document through CmdEngine.Clear(False) and repaints. Because of On Error Resume
    ''' Next, the result is True even if clearing fails.
    ''' </summary>
    Public Function clearProject() As Boolean
        On Error Resume Next
        If mProject IsNot Nothing Then
            mProject.CmdEngine.Clear(False)
            Refresh()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Starts the engine's polyline command and switches to the polyline cursor. A False result
    ''' only means there is no document.
    ''' </summary>
    Public Function addPolyline() As Boolean
        On Error Resume Next
        If mProject IsNot Nothing Then
            mProject.CmdEngine.AddPolyline()
            Cursor = dcCadCursor.CrossPolyCursor
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same as addPolyline, but the new polyline is flagged IsForo before drawing begins.
    ''' </summary>
    Public Function addPolylineNeg() As Boolean
        On Error Resume Next
        If mProject IsNot Nothing Then
            Dim pl = mProject.CmdEngine.AddPolyline()
            pl.IsForo = True
            Refresh()
            Cursor = dcCadCursor.CrossPolyCursor
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Null becomes an empty string, which the SagSer branch of Import treats as a blank start with
    ''' Zoom 10. The result is True whatever Import reports.
    ''' </summary>
    Public Function setSagomaSer(ByVal sagoma As String, ByVal flag As Int32) As Boolean
        On Error Resume Next
        If sagoma Is Nothing Then sagoma = String.Empty
        Import(sagoma, ImportExportTypes.SagSer)
        Return True
    End Function
    ''' <summary>
    ''' AddAnchor and AddOrigin both go through AddPoint. Anchors use point type 2 with the caller's
    ''' text; the origin uses type 1 with empty text.
    ''' </summary>
    Public Function AddAnchor(tx As String) As Boolean
        AddPoint(2, tx)
        Return True
    End Function
    Public Function AddOrigin() As Boolean
        AddPoint(1, String.Empty)
        Return True
    End Function

    ''' <summary>
    ''' typepoint arrives as text and is parsed back, and a non-numeric value leaves dato at 0, so
    ''' "x" gives PointObjType 0. The point object comes from CmdEngine.AddPoint, and any exception
    ''' is shown in a message box.
    ''' </summary>
    Public Sub AddPoint(typepoint As String, tx As String)
        Try
            Dim curp = mProject.CmdEngine.AddPoint()
            Dim dato = 0
            Integer.TryParse(typepoint, dato)
            curp.PointObjType = dato
            curp.ComponentType = tx
            Me.Cursor = dcCadCursor.CrossLineCursor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Exports the whole document with POLY_FORMAT_HI. With On Error Resume Next, a failing export
    ''' returns Nothing.
    ''' </summary>
    Public Function getSagomaSer(ByVal flag As Int32) As String
        On Error Resume Next
        Dim iec = New dcSagSerImpExp()
        Return iec.Export(mProject, True, dcPolyline.POLY_FORMAT_HI, True)
    End Function

    ''' <summary>
    ''' Like setSagomaSer but through the Sag branch, which has no blank-input zoom rule. The result
    ''' is always True.
    ''' </summary>
    Public Function setSagoma(ByVal sagoma As String, ByVal flag As Int32) As Boolean
        On Error Resume Next
        If sagoma Is Nothing Then sagoma = String.Empty
        Import(sagoma, ImportExportTypes.Sag)

        Return True
    End Function
    ''' <summary>
    ''' Exports with POLY_FORMAT_LOW and the document's UseOpenSag setting. An exception yields
    ''' Nothing.
    ''' </summary>
    Public Function getSagoma(ByVal flag As Int32) As String
        On Error Resume Next
        Dim iec = New dcSagImpExp()
        Return iec.Export(mProject, True, dcPolyline.POLY_FORMAT_LOW, Nothing, String.Empty, mProject.CmdEngine.UseOpenSag)
    End Function

    Public ReadOnly Property Painter() As dcPainter
        Get
            Return mPainter
        End Get
    End Property

    ''' <summary>
    ''' AllPaintingInWmPaint with Opaque skips the background erase, since OnPaint clears with
    ''' BackColor itself, and OptimizedDoubleBuffer draws off-screen. TabStop lets the panel take
    ''' focus so OnKeyDown receives keys.
    ''' </summary>
    Public Sub New()
        On Error Resume Next
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.Opaque, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Cursor = dcCadCursor.CrossCursor
        TabStop = True
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Set True only by the SagSer branch of Import, and reset to False at the start of every
    ''' Import call.
    ''' </summary>
    Dim mIsForSer As Boolean = False

    ''' <summary>
    ''' Current smoothing mode applied in OnPaint; the M key cycles it.
    ''' </summary>
    Dim smode As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

    ''' <summary>
    ''' The last mouse position, stored in screen pixels by OnMouseMove, is converted to drawing
    ''' coordinates. It then goes through the engine's snap, using the visible drawing rectangle and
    ''' a checker built from Zoom and showBorder. The painter therefore receives the snapped point
    ''' instead of the raw one.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        On Error Resume Next
        e.Graphics.SetClip(e.ClipRectangle)
        e.Graphics.SmoothingMode = smode
        e.Graphics.Clear(BackColor)

        If mPainter IsNot Nothing Then
            Dim p = mPainter.Convert(mMousePoint)
            Dim size As SizeF = New SizeF(Width, Height)
            p = Project.CmdEngine.DoSnap(p, mPainter.GetScreenRect(Me.Size), Project.CmdEngine.GetChecker(mPainter.Zoom, DirectCast(mPainter, dcPainter).showBorder))
            mPainter.Paint(p, size, e.Graphics, Project)
        End If
    End Sub

    ''' <summary>
    ''' Ignored while locked. Otherwise every resize refits the whole drawing with Center,
    ''' discarding any manual zoom or pan.
    ''' </summary>
    Protected Overrides Sub OnResize(eventargs As EventArgs)
        On Error Resume Next
        If mLock Then Return
        MyBase.OnResize(eventargs)
        Center()
    End Sub

    Public Function ImportGhostDXF(ByVal str As String) As Boolean
        Return ImportGhost(str, ImportExportTypes.Dxf)
    End Function
    ''' <summary>
    ''' Unlike ImportDXF, keeps the current document and only replaces its extra layers. Layers for
    ''' which IsLayer0, IsLayerLineeGuida and IsLayerQuote are all False are removed. Each DXF layer
    ''' is then added locked, renamed with a dxf_ prefix and given ID 101 + index, so the third
    ''' layer (i = 2) becomes ID 103. Only Dxf is handled and other types return False. A failed
    ''' parse returns False before any layer is touched.
    ''' </summary>
    Public Function ImportGhost(ByVal str As String, ByVal tp As ImportExportTypes) As Boolean
        If mProject Is Nothing Then Return False

        Select Case tp
            Case ImportExportTypes.Dxf
                Dim imp As New dcDxfImpExp
                Dim dxf = imp.Import(str, CreateDxfDocument())
                If dxf Is Nothing Then Return False
                ''Pulizia dei layer
                For Each l In mProject.Layers.ToArray
                    If Not l.IsLayer0 AndAlso Not l.IsLayerLineeGuida AndAlso Not l.IsLayerQuote Then
                        mProject.Layers.Remove(l)
                    End If
                Next
                ''Copia dei layer
                For i = 0 To dxf.Layers.Count - 1
                    Dim lay = dxf.Layers(i)
                    lay.Locked = True
                    lay.Name = "dxf_" & lay.Name
                    ' setSag gives a new layer an ID above every existing one, so later layers it
                    ' creates land above these ghost IDs.
                    lay.setNewID(100 + i + 1)
                    mProject.Layers.Add(lay)
                Next
                mProject.CheckPolygons()
                Center()
                ' The pushed snapshot is the working project with the ghost layers.
                mUndoRedo.Push(mProject, "Nuova Importazione")
                RaiseEvent Imported(Me, EventArgs.Empty)
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Loads netDxf.dll from the folder of the assembly that contains CadPanel and creates a
    ''' netDxf.DxfDocument by reflection. A missing file, a missing type or a load error returns
    ''' Nothing, which is then passed to dcDxfImpExp.Import.
    ''' </summary>
    Friend Function CreateDxfDocument() As Object
        Try
            Dim dxfDocumentType As Type = System.Reflection.Assembly.LoadFile(IO.Path.Combine(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(GetType(CadPanel)).Location), "netDxf.dll")).GetType("netDxf.DxfDocument", False)
            If (dxfDocumentType IsNot Nothing) Then
                Return Activator.CreateInstance(dxfDocumentType)
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads TorvoVex.dll from the same folder and constructs TorvoVex.TradEngine with the argument
    ''' "Empty". The instance is not kept and any failure is swallowed. editElement calls this at
    ''' the start of every edit.
    ''' </summary>
    Private Sub CreateZALSALINCtrl()
        Try
            Dim ZALSALINCtrlT As Type = System.Reflection.Assembly.LoadFile(IO.Path.Combine(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(GetType(CadPanel)).Location), "TorvoVex.dll")).GetType("TorvoVex.TradEngine", False)
            If (ZALSALINCtrlT IsNot Nothing) Then
                Activator.CreateInstance(ZALSALINCtrlT, New Object() {"Empty"})
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Replaces the whole document with the imported one, which rewires the WithEvents handlers. It
    ''' then refits the view and pushes the new document as an undo snapshot. An exception or a
    ''' Nothing result from the importer gives False.
    ''' </summary>
    Public Function ImportDXF(ByVal filename As String) As Boolean

        Try
            Dim imp As New dcDxfImpExp
            Dim dxf = imp.Import(filename, CreateDxfDocument())
            If dxf IsNot Nothing Then
                mProject = dxf
                mProject.CheckPolygons()
                Center()
                mUndoRedo.Push(dxf, "Nuova Importazione")
                RaiseEvent Imported(Me, EventArgs.Empty)
                Return True

            End If
        Catch ex As Exception
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Exports only the named layer with POLY_FORMAT_SUPER; setSag is its counterpart for writing a
    ''' layer.
    ''' </summary>
    Public Function getSag(ByVal layname As String) As String
        Dim imp As New dcSagImpExp
        Return imp.ExportLayer(mProject, True, dcPolyline.POLY_FORMAT_SUPER, layname, Project.CmdEngine.UseOpenSag)
    End Function
    ''' <summary>
    ''' Writes shape text into the layer named layname. An existing layer is emptied and refilled, a
    ''' missing one is created first, and blank text on an existing layer deletes it. The Finally
    ''' runs EndExternalOperation even on the early Return and after an error, which is shown in a
    ''' message box. The result is True in every case, including errors.
    ''' </summary>
    Public Function setSag(ByVal layname As String, ByVal sag As String, ByVal lock As Boolean) As Boolean
        Try
            mProject.CmdEngine.BeginExternalOperation()
            'Ricerco layer
            Dim lay As dcLayer = Nothing
            Dim maxId As Integer = 0

            For i = 0 To mProject.Layers.Count - 1
                maxId = Math.Max(maxId, mProject.Layers(i).ID)
                If mProject.Layers(i).Name = layname Then
                    lay = mProject.Layers(i)
                    ' The loop stops at the first layer with a matching name. maxId is raised for
                    ' every layer checked, so a newly created layer gets an ID above all others.
                    Exit For
                End If
            Next
            'Creo layer?
            If lay Is Nothing Then
                ' New IDs are at least 100. With existing IDs 0, 1 and 2 the layer gets 100; with
                ' a ghost layer at 103 it gets 104.
                maxId = Math.Max(99, maxId)
                maxId += 1
                lay = New dcLayer(layname, maxId)
                mProject.Layers.Add(lay)
                'Svuoto e cancello?
            ElseIf sag.Trim.Length = 0 Then
                mProject.Layers.Remove(lay)
                Return True
            End If
            ' Reached both for a new layer and for a refilled one, so the layer ends up holding
            ' only the elements parsed below.
            lay.Elements.Clear()
            'Imposto il sag
            Dim imp As dcSagImpExp = New dcSagImpExp
            Dim d = imp.Import(sag)
            If d IsNot Nothing Then
                For i = 0 To d.Layers.Count - 1
                    For j = 0 To d.Layers(i).Elements.Count - 1
                        ' Each element is copied with the target document and layer as arguments
                        ' rather than moved from the temporary document d. Elements from every
                        ' layer of d land in this one layer.
                        lay.Elements.Add(d.Layers(i).Elements(j).Copy(mProject, lay))
                    Next
                Next
            End If
            ' Applied to new and refilled layers alike, so passing lock False also unlocks a
            ' previously locked layer.
            lay.Locked = lock
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        Finally
            mProject.CmdEngine.EndExternalOperation()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Each successful branch follows the same order: replace mProject, CheckPolygons, Center, push
    ''' an undo snapshot, raise Imported. An unknown type, a missing file or a Nothing result
    ''' returns False, and caught exceptions also give False.
    ''' </summary>
    Public Function Import(ByVal str As String, ByVal tp As ImportExportTypes) As Boolean
        Try
            mIsForSer = False
            Select Case tp
                Case ImportExportTypes.Json
                    Dim imp As dcCadImpExp = New dcCadImpExp


                    ' For Json the file path itself is handed to the importer; for Txt the file
                    ' text is read here first.
                    If IO.File.Exists(str) Then
                        Dim d = imp.Import(str)

                        If d IsNot Nothing Then
                            mProject = d
                            mProject.CheckPolygons()
                            Center()
                            mUndoRedo.Push(d, "Nuova Importazione")
                            RaiseEvent Imported(Me, EventArgs.Empty)
                            Return True

                        End If
                    End If
                Case ImportExportTypes.Dxf
                    Return ImportDXF(str)
                Case ImportExportTypes.Txt
                    Dim imp As dcTxtImpExp = New dcTxtImpExp
                    If IO.File.Exists(str) Then
                        Dim d = imp.Import(IO.File.ReadAllText(str))
                        If d IsNot Nothing Then
                            mProject = d
                            mProject.CheckPolygons()
                            Center()
                            mUndoRedo.Push(d, "Nuova Importazione")
                            RaiseEvent Imported(Me, EventArgs.Empty)
                            Return True

                        End If
                    End If
                Case ImportExportTypes.Sag
                    Dim imp As dcSagImpExp = New dcSagImpExp
                    Dim d = imp.Import(str)
                    If d IsNot Nothing Then
                        mProject = d
                        mProject.CheckPolygons()
                        Center()
                        mUndoRedo.Push(d, "Nuova Importazione")
                        RaiseEvent Imported(Me, EventArgs.Empty)
                        Return True
                    End If
                Case ImportExportTypes.SagSer
                    ' Blank text resets Zoom to 10 before importing. pCenter changes Zoom only
                    ' when the bounds have width and height, so a drawing without such bounds
                    ' keeps that 10 after Center.
                    mIsForSer = True
                    If Me.mPainter IsNot Nothing Then
                        If str.Trim.Length = 0 Then Me.mPainter.Zoom = 10
                    End If
                    Dim imp As dcSagSerImpExp = New dcSagSerImpExp
                    Dim d = imp.Import(str)
                    If d IsNot Nothing Then
                        mProject = d
                        mProject.CheckPolygons()
                        Center()
                        mUndoRedo.Push(d, "Nuova Importazione")
                        RaiseEvent Imported(Me, EventArgs.Empty)
                        Return True
                    End If
                Case Else
                    Return False
            End Select
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Merges the polylines of the shape text into layer 0 of the current document instead of
    ''' replacing it, and skips elements of other types. No undo snapshot is pushed and no repaint
    ''' is requested here.
    ''' </summary>
    Public Function addESag(ByVal sagoma As String) As Boolean
        Dim impExp = New dcSagImpExp()
        Dim d = impExp.Import(sagoma)
        If d IsNot Nothing Then
            Dim layer = Project.getLayer0()
            For Each element In d.GetElemets()
                If TypeOf element Is dcPolyline Then
                    layer.Elements.Add(element)
                    element.SetLayer(layer)
                End If
            Next
            mProject.CheckPolygons()
            Return True
        End If
        Return False
    End Function
#Region "Printing"
    ''' <summary>
    ''' WithEvents, so each new PrintDocument assigned in Print gets the PrintPage and
    ''' QueryPageSettings handlers below attached.
    ''' </summary>
    Dim WithEvents mDocument As Printing.PrintDocument
    Public Function Print() As Boolean
        Return Print(False, False)
    End Function
    ''' <summary>
    ''' preview takes priority over printdirect, and printdirect prints at once without a dialog.
    ''' The panel is locked while a dialog is open and unlocked with DoEvents afterwards. True means
    ''' a document was set up, even if the user cancelled the dialog. False means no painter or
    ''' project, or an exception that was shown with MsgBox.
    ''' </summary>
    Public Function Print(ByVal preview As Boolean, ByVal printdirect As Boolean) As Boolean
        Try
            If mPainter IsNot Nothing AndAlso Project IsNot Nothing Then
                mDocument = New Printing.PrintDocument
                If preview Then
                    Lock()
                    Try
                        Using p As PrintPreviewDialog = New PrintPreviewDialog
                            p.Document = mDocument
                            p.ShowDialog(Me)
                        End Using
                    Finally
                        Unlock(True)
                    End Try
                Else
                    If printdirect Then
                        mDocument.Print()
                    Else
                        Lock()
                        Try
                            Using d As PrintDialog = New PrintDialog
                                d.Document = mDocument
                                If d.ShowDialog(Me) = DialogResult.OK Then
                                    mDocument.Print()
                                End If
                            End Using
                        Finally
                            Unlock(True)
                        End Try
                    End If
                End If
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return False
    End Function

    'Salva l'immagine
    Function saveImage(ByVal filename As String, ByVal w As Integer, ByVal h As Integer, ByVal backcolor As Integer) As Boolean
        ' Renders the whole drawing fitted into a w×h bitmap through drawToGraphics. An existing
        ' file is deleted first, so a later failure leaves no file. backcolor is a packed ARGB
        ' value: &HFFFFFFFF is opaque white, and an alpha of 0 gives a transparent background. Any
        ' exception, including a zero or negative size, returns False.
        Try
            If IO.File.Exists(filename) Then IO.File.Delete(filename)
            Using b As New Bitmap(w, h)
                Dim r As RectangleF = New RectangleF(0, 0, w, h)
                Using g = Graphics.FromImage(b)
                    g.Clear(Color.FromArgb(backcolor))
                    drawToGraphics(g, r)
                End Using
                b.Save(filename)
            End Using

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fits the drawing into the page's margin area and always prints a single page.
    ''' </summary>
    Private Sub mDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles mDocument.PrintPage
        Dim r As RectangleF = New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, e.MarginBounds.Width, e.MarginBounds.Height)
        drawToGraphics(e.Graphics, r)
        e.HasMorePages = False
    End Sub


#End Region


    ''' <summary>
    ''' Does nothing if the painter is missing or not a dcPainter, because the exception is
    ''' swallowed.
    ''' </summary>
    Public Sub setShowArcMeasure(value As Boolean)
        Try
            If mPainter IsNot Nothing Then DirectCast(mPainter, dcPainter).showArcMeasure = value
        Catch ex As Exception
        End Try
    End Sub
    ''Disegna utilizzando un'identica area di disegno
    Public Sub drawToGraphics(ByVal g As Graphics, ByVal dest As RectangleF)
        ' Works on the painter returned by CreatePrintPainter. pCenter fits the whole drawing (All
        ' True) into dest's size, then the offsets are shifted by dest's top-left corner. A margin
        ' at (100, 100) therefore moves everything 100 units right and down.
        Dim painter = mPainter.CreatePrintPainter
        Dim size As SizeF = New SizeF(dest.Width, dest.Height)
        pCenter(painter, size, New RectangleF, Project, True)
        painter.Offsetx += dest.Left
        painter.Offsety += dest.Top
        painter.Paint(size, g, Project)
    End Sub
    ''' <summary>
    ''' Every page is requested in landscape orientation.
    ''' </summary>
    Private Sub mDocument_QueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles mDocument.QueryPageSettings
        e.PageSettings.Landscape = True
    End Sub

    ''' <summary>
    ''' Zoom is anchored at the cursor. The pointer is converted to drawing coordinates before and
    ''' after Zoom changes, and the offsets move by the difference times the new Zoom, so the same
    ''' drawing point stays under the pointer. Zoom is pixels per drawing unit (see pCenter), so a
    ''' forward wheel (Delta &gt; 0) divides by 1.1 and shrinks the drawing: 2 becomes about 1.82. A
    ''' backward turn turns 2 into 2.2. The Y correction flips sign when InvertiY is set.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If mLock Then Return
        MyBase.OnMouseWheel(e)
        If mPainter IsNot Nothing Then
            Dim p As PointF = e.Location
            Dim p1 As PointF = e.Location
            p1 = mPainter.Convert(p1)
            If e.Delta > 0 Then
                mPainter.Zoom = mPainter.Zoom / 1.1
            Else
                mPainter.Zoom = mPainter.Zoom * 1.1
            End If
            p = mPainter.Convert(p)
            mPainter.Offsetx += (p.X - p1.X) * mPainter.Zoom
            If (DirectCast(mPainter, dcPainter).InvertiY) Then
                mPainter.Offsety -= (p.Y - p1.Y) * mPainter.Zoom
            Else
                mPainter.Offsety += (p.Y - p1.Y) * mPainter.Zoom
            End If
        End If
        Refresh()

    End Sub
    Public Sub zoomOut()
        If mPainter IsNot Nothing Then

            ' Anchored at the centre of the panel. The Y correction changes sign with the
            ' InvertiY setting, as in OnMouseWheel.
            Dim p, p1 As PointF
            p.X = Me.Width / 2
            p.Y = Me.Height / 2
            p1 = mPainter.Convert(p)
            ' Divides Zoom by 1.1, so 4.5 becomes about 4.09 and the drawing appears smaller.
            mPainter.Zoom = mPainter.Zoom / 1.1
            p = mPainter.Convert(p)
            mPainter.Offsetx += (p.X - p1.X) * mPainter.Zoom
            If (DirectCast(mPainter, dcPainter).InvertiY) Then
                mPainter.Offsety -= (p.Y - p1.Y) * mPainter.Zoom
            Else
                mPainter.Offsety += (p.Y - p1.Y) * mPainter.Zoom
            End If
        End If
        Refresh()

    End Sub
    ''' <summary>
    ''' Same steps as zoomOut, anchored at the panel centre, but Zoom is multiplied by 1.1, so 4.5
    ''' becomes 4.95.
    ''' </summary>
    Public Sub zoomIn()
        If mPainter IsNot Nothing Then

            Dim p, p1 As PointF
            p.X = Me.Width / 2
            p.Y = Me.Height / 2
            p1 = mPainter.Convert(p)
            mPainter.Zoom = mPainter.Zoom * 1.1
            p = mPainter.Convert(p)
            mPainter.Offsetx += (p.X - p1.X) * mPainter.Zoom
            If (DirectCast(mPainter, dcPainter).InvertiY) Then
                mPainter.Offsety -= (p.Y - p1.Y) * mPainter.Zoom
            Else
                mPainter.Offsety += (p.Y - p1.Y) * mPainter.Zoom
            End If
        End If
        Refresh()

    End Sub

    ''' <summary>
    ''' Center(All) passes All on to the project's GetBounds, while Center() always uses True. Both
    ''' pass an empty rectangle to pCenter, so the project's bounds are used.
    ''' </summary>
    Public Sub Center(ByVal All As Boolean)
        On Error Resume Next
        pCenter(mPainter, New SizeF(Width, Height), New RectangleF, Project, All)
        Refresh()
    End Sub
    Function Center() As Boolean
        On Error Resume Next
        pCenter(mPainter, New SizeF(Width, Height), New RectangleF, Project, True)
        Refresh()

    End Function

    ''' <summary>
    ''' Fits rectangle bd into clientsize, or the project's bounds when bd lacks a positive width or
    ''' height. A 20-pixel margin is taken off, the scale is the smaller fit ratio times 0.9, and
    ''' the rectangle is then centred. Example: a 520×320 panel and 100×50 bounds at (0, 0) give w
    ''' 500, h 300, pw 5, ph 6 and Zoom 4.5. Then Offsetx is (500 − 450) / 2 = 25 and, without
    ''' InvertiY, Offsety is (300 − 225) / 2 = 37.5.
    ''' </summary>
    Private Shared Sub pCenter(ByVal painter As IPainter, ByVal clientsize As SizeF, ByVal bd As RectangleF, ByVal prj As IProject, ByVal All As Boolean)
        If painter IsNot Nothing Then
            If prj IsNot Nothing Then
                Dim w As Single = clientsize.Width
                Dim h As Single = clientsize.Height
                Dim r As RectangleF
                If bd.Width <= 0 OrElse bd.Height <= 0 Then
                    r = prj.GetBounds(All)
                Else
                    r = bd
                End If

                ' Suppose the panel has no area or the bounds lack width or height, as with a
                ' single horizontal line. Then the current Zoom is kept and the margin is not
                ' subtracted, but the offsets below are still recomputed.
                If w > 0 AndAlso h > 0 AndAlso r.Width > 0 AndAlso r.Height > 0 Then
                    w -= 20
                    h -= 20
                    Dim pw As Single = w / r.Width
                    Dim ph As Single = h / r.Height
                    If pw < ph Then
                        painter.Zoom = pw * 0.9
                    Else
                        painter.Zoom = ph * 0.9
                    End If
                End If
                painter.Offsetx = (w - r.Width * painter.Zoom) / 2 - r.X * painter.Zoom
                If DirectCast(painter, dcPainter).InvertiY Then
                    ' With InvertiY set, the scaled r.Y and r.Height are added rather than r.Y
                    ' subtracted. For the example above this gives 37.5 + 0 + 225 = 262.5.
                    painter.Offsety = (h - r.Height * painter.Zoom) / 2 + r.Y * painter.Zoom + r.Height * painter.Zoom
                Else
                    painter.Offsety = (h - r.Height * painter.Zoom) / 2 - r.Y * painter.Zoom
                End If
            Else
                ' With no project the offsets reset to zero and Zoom is left as it is.
                painter.Offsetx = 0
                painter.Offsety = 0
            End If
        End If
    End Sub
    Public ReadOnly Property showBorder As Boolean
        Get
            Return DirectCast(mPainter, dcPainter).showBorder
        End Get
    End Property
    ''' <summary>
    ''' Drag threshold state. OnMouseDown and OnMouseDoubleClick set it and OnMouseMove reads it.
    ''' </summary>
    Dim mMouseDownTime As Integer
    Dim mMouseDownPos As Point
    Dim mNoEntry As Boolean
    Dim mLastMouseMove As Integer = 0
    ''' <summary>
    ''' Timing and position are captured before the lock check, so the drag threshold restarts even
    ''' for clicks made while locked. The pressed point goes to the engine in drawing coordinates
    ''' together with the Ctrl, Shift and Alt states. Select gives the panel keyboard focus.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        mMouseDownTime = Environment.TickCount
        mMouseDownPos = e.Location
        mNoEntry = False
        If mLock Then Return
        Me.Select()
        mMDown = e.Location
        If e.Button <> 0 Then
            Dim p = mPainter.Convert(e.Location)
            Project.CmdEngine.MouseDown(p, mPainter.GetScreenRect(Me.Size), Project.CmdEngine.GetChecker(mPainter.Zoom, showBorder), e.Button, My.Computer.Keyboard.CtrlKeyDown, My.Computer.Keyboard.ShiftKeyDown, My.Computer.Keyboard.AltKeyDown)
        End If
        Refresh()
        Try
            ' Length >= 0 holds for any non-null string, so the document's message is cleared on
            ' every press.
            If mProject.Message.Length >= 0 Then
                mProject.Message = String.Empty
                Refresh()
            End If
            ' Kept in drawing coordinates for the context menu, and used by Ruota to pick the
            ' element point nearest to it.
            mPointDown = Painter.Convert(e.Location)
            If e.Button = MouseButtons.Right AndAlso mContextMenuManager IsNot Nothing Then
                mContextMenuManager.show(Me, e.Location, mPointDown)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        MyBase.OnMouseDown(e)
    End Sub
    Dim mPointDown As PointF
    Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next

        mLastMouseMove = Environment.TickCount

        If Not mNoEntry Then
            ' Moves are dropped for 300 ms after the last mouse down and until the pointer leaves
            ' a 10-pixel box around its point, so a click with a little jitter does not start a
            ' drag. Once a move gets past both, mNoEntry stays set until the next mouse down or
            ' double click resets it.
            If dcGlob.elapsedSince(mMouseDownTime) < 300 OrElse (Math.Abs(mMouseDownPos.X - e.Location.X) <= 10 AndAlso Math.Abs(mMouseDownPos.Y - e.Location.Y) <= 10) Then
                Return
            End If
        End If

        mNoEntry = True
        If mLock Then Return


        Dim p1 As PointF = e.Location
        ' Screen position kept for OnPaint, which converts and snaps it on each repaint.
        mMousePoint = p1
        Dim p As PointF
        'Best Fit per stabilire la posizione? Se no perdo l'offset con il mouse per gli input
        If mPainter IsNot Nothing Then
            If e.Button = 0 Then
                'Move
                p = mPainter.Convert(e.Location)
                Project.CmdEngine.MouseMove(p, mPainter.GetScreenRect(Me.Size), Project.CmdEngine.GetChecker(mPainter.Zoom, showBorder), e.Button, My.Computer.Keyboard.CtrlKeyDown, My.Computer.Keyboard.ShiftKeyDown, My.Computer.Keyboard.AltKeyDown)
            Else
                ' p starts at (0, 0), so it becomes the screen delta since the previous move.
                ' mMDown then advances, so the next delta is measured from here.
                p.X += (e.Location.X - mMDown.X)
                p.Y += (e.Location.Y - mMDown.Y)
                mMDown = e.Location
                'Move
                If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
                    p = mPainter.Convert(e.Location)
                    Project.CmdEngine.MouseMove(p, mPainter.GetScreenRect(Me.Size), Project.CmdEngine.GetChecker(mPainter.Zoom, showBorder), e.Button, My.Computer.Keyboard.CtrlKeyDown, My.Computer.Keyboard.ShiftKeyDown, My.Computer.Keyboard.AltKeyDown)
                Else
                    ' Any non-left drag pans the view by that raw pixel delta. A move from (100,
                    ' 100) to (105, 98) adds 5 to Offsetx and −2 to Offsety.
                    mPainter.Offsetx += p.X
                    mPainter.Offsety += p.Y
                End If
            End If
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Swaps in the document the stack returns, rechecks its polygons, and raises UndoRedo and
    ''' SelectionChanged. Errors are ignored and the result is always True.
    ''' </summary>
    Public Function Undo() As Boolean
        On Error Resume Next
        mProject = mUndoRedo.Undo(mProject)
        mProject.CheckPolygons()
        Refresh()
        RaiseEvent UndoRedo(Me, EventArgs.Empty)
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        Return True
    End Function
    ''' <summary>
    ''' Mirror of Undo using the stack's redo side.
    ''' </summary>
    Public Function Redo() As Boolean
        On Error Resume Next
        mProject = mUndoRedo.Redo(mProject)
        mProject.CheckPolygons()
        Refresh()
        RaiseEvent UndoRedo(Me, EventArgs.Empty)
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        Return True
    End Function

    ''' <summary>
    ''' Picks the editor. A polyline while HasNewElement is set gets FrmPolyInput: OK continues
    ''' drawing with AddNext, and Ignore falls back to FrmInput. A fixed polyline returns at once,
    ''' without the repaint and refocus. A polyline whose selected vertex is an arc gets DialogR,
    ''' and every other case gets FrmInput.
    ''' </summary>
    Public Sub showFormInput(ByVal el As IdcElement)
        If TypeOf el Is dcPolyline AndAlso mProject.CmdEngine.HasNewElement Then
            Dim f As FrmPolyInput = New FrmPolyInput
            Dim res = f.ShowDialog(Me, Me, Project, DirectCast(el, dcPolyline))
            If res = DialogResult.OK Then
                mProject.CmdEngine.AddNext(DirectCast(el, dcPolyline))
            ElseIf res = DialogResult.Ignore Then
                Dim f2 As FrmInput = New FrmInput
                f2.ShowDialog(Me, Me, Project, el)
            End If
        ElseIf TypeOf el Is dcPolyline Then
            'Limite!
            If DirectCast(el, dcPolyline).isFixed Then Return
            Dim p = DirectCast(el, dcPolyline)
            ' A negative Index1 or a non-arc point type sends the polyline to FrmInput.
            If p.Selected.Index1 >= 0 AndAlso p.PointType(p.Selected.Index1) = PointTypes.Arc Then
                Dim f As DialogR = New DialogR
                f.ShowDialog(Me, Me, Project, p)
            Else
                Dim f As FrmInput = New FrmInput
                f.ShowDialog(Me, Me, Project, el)
            End If

        Else
            Dim f As FrmInput = New FrmInput
            f.ShowDialog(Me, Me, Project, el)
        End If
        Refresh()
        Focus()
    End Sub

    ''' <summary>
    ''' Toggles InvertiY and refits the whole drawing; the plain Y key toggles the same flag without
    ''' refitting.
    ''' </summary>
    Public Function switchAsseY() As Boolean
        If mPainter IsNot Nothing Then
            DirectCast(mPainter, dcPainter).InvertiY = Not DirectCast(mPainter, dcPainter).InvertiY
            Center(True)
            Refresh()
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Key map: Ctrl+Y redoes, plain Y toggles InvertiY, and Ctrl+Z undoes. Escape leaves the
    ''' current edit, and Space/Enter edits the element being created, or else the first selected
    ''' one. Delete removes the first selected element, Ctrl+C or Ctrl+Insert copies, plain C
    ''' refits, Ctrl+V or Shift+Insert pastes, and M cycles smoothing. Every other key goes to the
    ''' engine. Z without Ctrl is consumed and does nothing. mLock is not checked, and exceptions
    ''' appear in a message box.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
        Try
            Select Case e.KeyCode
                Case Keys.Y 'Inv y
                    If e.Control Then
                        Redo()
                    Else
                        DirectCast(mPainter, dcPainter).InvertiY = Not DirectCast(mPainter, dcPainter).InvertiY
                        Refresh()
                    End If

                Case Keys.Z
                    If e.Control Then
                        Undo()
                    End If
                Case Keys.Escape
                    Project.CmdEngine.ExitEdit()
                    Refresh()
                Case Keys.Space, Keys.Enter
                    Dim el = mProject.getNewItem
                    If el Is Nothing Then el = mProject.GetFirstSelected
                    If el IsNot Nothing Then
                        If EnabledEditElement Then
                            editElement(el)
                            Refresh()
                        Else
                            RaiseEvent ElementEdit(Me, el)
                            Refresh()
                        End If
                    End If


                Case Keys.Delete, Keys.Cancel
                    Dim el = mProject.GetFirstSelected
                    If el IsNot Nothing Then
                        mProject.CmdEngine.Remove(el)
                    End If
                    Refresh()
                Case Keys.C
                    If e.Control Then
                        mProject.CmdEngine.Copy()
                    Else
                        Center()
                    End If
                Case Keys.Insert
                    If e.Control Then
                        mProject.CmdEngine.Copy()
                    ElseIf e.Shift Then
                        mProject.CmdEngine.Paste()
                        Refresh()
                    End If
                Case Keys.V
                    If e.Control Then
                        mProject.CmdEngine.Paste()
                        Refresh()
                    End If
                Case Keys.M
                    ' The cycle runs AntiAlias → Default → HighQuality → HighSpeed → None →
                    ' AntiAlias; any other value restarts at Default.
                    Select Case smode
                        Case Drawing2D.SmoothingMode.AntiAlias
                            smode = Drawing2D.SmoothingMode.Default
                        Case Drawing2D.SmoothingMode.Default
                            smode = Drawing2D.SmoothingMode.HighQuality
                        Case Drawing2D.SmoothingMode.HighQuality
                            smode = Drawing2D.SmoothingMode.HighSpeed
                        Case Drawing2D.SmoothingMode.HighSpeed
                            smode = Drawing2D.SmoothingMode.None
                        Case Drawing2D.SmoothingMode.None
                            smode = Drawing2D.SmoothingMode.AntiAlias
                        Case Else
                            smode = Drawing2D.SmoothingMode.Default
                    End Select
                    Refresh()
                    ' The mode name is drawn directly over the panel after the repaint, so it
                    ' stays visible only until the next paint.
                    Using g = CreateGraphics()
                        Dim s As StringFormat = New StringFormat
                        s.Alignment = StringAlignment.Center
                        s.LineAlignment = StringAlignment.Center
                        g.DrawString(System.Enum.GetName(GetType(Drawing2D.SmoothingMode), smode), Font, Brushes.Black, New Rectangle(0, 0, Width, Height), s)
                        s.Dispose()
                    End Using

                Case Else

                    mProject.CmdEngine.KeyDown(e.KeyCode, e.Control, e.Shift, Project.CmdEngine.GetChecker(mPainter.Zoom, showBorder))
                    Refresh()
            End Select

            MyBase.OnKeyDown(e)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A guide circle gets a radius prompt. A guide line not yet in its layer's elements goes to
    ''' the engine's showEdit, while a placed guide line gets a rotation prompt. Any other element
    ''' goes to showFormInput. Exceptions are shown and give False.
    ''' </summary>
    Public Function editElement(el As IdcElement) As Boolean

        Try
            CreateZALSALINCtrl()
            If el IsNot Nothing Then
                If TypeOf el Is dcGuidecircle Then
                    Dim r As Single
                    ' The default text uses en-US, so a radius of 25 shows as "25.0". The degree
                    ' sign is stripped, str2mis converts the rest, and only radii above 0 are
                    ' applied.
                    Dim numbuf As String = dcGlob.InputBox("Raggio cerchio", "Imposta", DirectCast(el, dcGuidecircle).Radius.ToString("0.0", sEnUs))
                    numbuf = numbuf.Replace("°", String.Empty)
                    If numbuf.Length > 0 Then
                        r = dcGlob.str2mis(numbuf)
                        If r > 0 Then
                            DirectCast(el, dcGuidecircle).Radius = r
                            Project.CmdEngine.acceptAdd(el)
                            Refresh()
                        End If
                    End If
                ElseIf TypeOf el Is dcGuideline Then
                    If Not el.Layer.Elements.Contains(el) Then
                        mProject.CmdEngine.showEdit(DirectCast(el, dcGuideline))
                    Else
                        'Ruota
                        Dim r As Single
                        Dim numbuf As String = dcGlob.InputBox("Ruota di...", "Ruota", "0.0°")
                        numbuf = numbuf.Replace("°", String.Empty)
                        ' The angle is in degrees with '.' as decimal point and is rotated about
                        ' the element's first point: 90 becomes 90 / 180 × π ≈ 1.571 radians.
                        ' Empty or unparsable input does nothing.
                        If numbuf.Length > 0 AndAlso Single.TryParse(numbuf, System.Globalization.NumberStyles.Any, sEnUs, r) Then
                            Dim pointBase As PointF = el.Point(0)
                            mProject.CmdEngine.Rotate(pointBase, el, r / 180 * Math.PI)
                            mProject.CmdEngine.acceptAdd(el)
                            Refresh()
                        End If
                    End If
                Else
                    showFormInput(el)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' The engine gets the release point without the Alt state, unlike MouseDown and MouseMove.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
        If mLock Then Return
        mMDown.X = 0
        mMDown.Y = 0
        If mPainter IsNot Nothing Then
            Dim p = mPainter.Convert(e.Location)
            Project.CmdEngine.MouseUp(p, mPainter.GetScreenRect(Me.Size), Project.CmdEngine.GetChecker(mPainter.Zoom, showBorder), e.Button, My.Computer.Keyboard.CtrlKeyDown, My.Computer.Keyboard.ShiftKeyDown)
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub mProject_AfterElementAdded(ByVal sender As Object, ByVal el As IdcElement, ByVal isNew As Boolean) Handles mProject.AfterElementAdded

    End Sub

    ''' <summary>
    ''' Relays the document's selection change as this panel's SelectionChanged.
    ''' </summary>
    Private Sub mProject_SelectionChanged(sender As Object, e As System.EventArgs) Handles mProject.SelectionChanged
        raiseSelectionChanged()
    End Sub

    Private Sub mProject_SelectionCommandRequest(sender As Object, rc As dcSelection) Handles mProject.SelectionCommandRequest
        Try
            Select Case rc.cmd
                Case dcSelection.SelectionCmds.Zoom
                    ' The two corners are normalised into a rectangle, which pCenter fits into the
                    ' panel. Corners (10, 40) and (30, 20) give the rectangle at (10, 20) with
                    ' size 20×20.
                    Dim x1 As Single = Math.Min(rc.Point(0).X, rc.Point(1).X)
                    Dim y1 As Single = Math.Min(rc.Point(0).Y, rc.Point(1).Y)
                    Dim x2 As Single = Math.Max(rc.Point(0).X, rc.Point(1).X)
                    Dim y2 As Single = Math.Max(rc.Point(0).Y, rc.Point(1).Y)
                    Dim r As New RectangleF(x1, y1, x2 - x1, y2 - y1)
                    pCenter(mPainter, New SizeF(Width, Height), r, mProject, True)
                    Refresh()
                ' The panel is locked while prompting. A non-empty answer is converted with CSng
                ' in the current culture, the image is scaled, and a snapshot is pushed after the
                ' scaling. Every path, including exceptions, unlocks.
                Case dcSelection.SelectionCmds.ScalaXImg
                    Lock()
                    Dim f As FrmInput = New FrmInput
                    Dim numbuf As String = InputBox(dcGlob.trad("Misura di riferimento"), dcGlob.trad("Scala X"), dcGlob.mis2str(1000))
                    If numbuf.Length > 0 Then
                        mProject.CmdEngine.scalaXImage(rc, CSng(numbuf))
                        pushContext(dcGlob.trad("Scala X"))
                        Refresh()
                        Unlock()

                    Else
                        Unlock()
                    End If

            End Select
            ' Reached for any command, listed or not, so the cursor goes back to the plain cross.
            Me.Cursor = dcCadCursor.CrossCursor
        Catch

            Unlock()
        End Try
    End Sub

    ''' <summary>
    ''' Previous mouse position in screen pixels while dragging; OnMouseMove measures pan deltas
    ''' from it and OnMouseUp zeroes it.
    ''' </summary>
    Dim mMDown As PointF
    Dim mMousePoint As PointF 'point per l'ultima posizione del mouse
    ''' <summary>
    ''' Pushes the current document onto the undo stack with a label. It is public, so callers
    ''' outside the class can record a step too.
    ''' </summary>
    Public Sub pushContext(ByVal msg As String)
        mUndoRedo.Push(mProject, msg)
    End Sub
    ''' <summary>
    ''' Each Before* handler below pushes a labelled snapshot of the current document when the
    ''' document raises the event, so a later Undo can return to it.
    ''' </summary>
    Private Sub mProject_BeforeBooleana(sender As Object, e As System.EventArgs) Handles mProject.BeforeBooleana
        mUndoRedo.Push(mProject, "Booleana")
    End Sub
    Private Sub mProject_BeforeElementAdded(sender As Object, el As IdcElement) Handles mProject.BeforeElementAdded
        mUndoRedo.Push(mProject, "Nuovo elemento: " & el.ToString)
    End Sub

    Private Sub mProject_BeforeElementCut(sender As Object, el As IdcElement) Handles mProject.BeforeElementCut
        mUndoRedo.Push(mProject, "Taglia")
    End Sub

    Private Sub mProject_BeforeElementEdited(sender As Object, el As IdcElement) Handles mProject.BeforeElementEdited
        mUndoRedo.Push(mProject, "Modifica")
    End Sub

    Private Sub mProject_BeforeElementMirrored(sender As Object, el As IdcElement) Handles mProject.BeforeElementMirrored
        mUndoRedo.Push(mProject, "Specchia")
    End Sub

    Private Sub mProject_BeforeElementMoved(sender As Object, el As IdcElement) Handles mProject.BeforeElementMoved
        mUndoRedo.Push(mProject, "Sposta")
    End Sub

    Private Sub mProject_BeforeElementRemoved(sender As Object, el As IdcElement) Handles mProject.BeforeElementRemoved
        mUndoRedo.Push(mProject, "Cancella")
    End Sub

    Private Sub mProject_BeforeElementRotated(sender As Object, el As IdcElement) Handles mProject.BeforeElementRotated
        mUndoRedo.Push(mProject, "Ruota")
    End Sub

    Private Sub mProject_BeforeExternalOperation(sender As Object, e As System.EventArgs) Handles mProject.BeforeExternalOperation
        mUndoRedo.Push(mProject, "Comando Esterno")
    End Sub

    Private Sub mProject_BeforeInflate(sender As Object, el As IdcElement) Handles mProject.BeforeInflate
        mUndoRedo.Push(mProject, "Clona sagoma")
    End Sub

    Private Sub mProject_BeforeRaccorda(sender As Object, el As IdcElement) Handles mProject.BeforeRaccorda
        mUndoRedo.Push(mProject, "Raccorda: " & el.ToString)
    End Sub

    ''' <summary>
    ''' A cleared document is reported to the host as Imported, the same event that imports raise.
    ''' </summary>
    Private Sub mProject_ClearElements(sender As Object, e As System.EventArgs) Handles mProject.ClearElements
        RaiseEvent Imported(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Restores the plain cross cursor after the Add* and Start* commands switched it.
    ''' </summary>
    Private Sub mProject_DoExitEdit(sender As Object, e As System.EventArgs) Handles mProject.DoExitEdit
        Me.Cursor = dcCadCursor.CrossCursor
    End Sub

    Private Sub mProject_LayerClear(sender As Object, lay As dcLayer) Handles mProject.LayerClear
        mUndoRedo.Push(mProject, "Pulisci layer: " & lay.Name)
    End Sub

    Private Sub mProject_RepaintRequest(sender As Object, e As System.EventArgs) Handles mProject.RepaintRequest
        Refresh()
    End Sub
    ''Aggiunge cerchio di riferimento
    Public Function AddGuideCircle() As Boolean

        ' Each Add* and Start* command here starts the matching engine command and switches to the
        ' line cursor. False only means there is no document.
        If mProject IsNot Nothing Then
            mProject.CmdEngine.AddGuideCircle()
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function
    Public Function AddGuideLine() As Boolean
        If mProject IsNot Nothing Then
            mProject.CmdEngine.AddGuideLine()
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function

    ''zoom a finestra
    Public Function StartZoom() As Boolean
        If mProject IsNot Nothing Then
            ' A selection carrying the Zoom command is handled in
            ' mProject_SelectionCommandRequest, which fits the dragged rectangle into the panel.
            mProject.CmdEngine.StartSelection(dcSelection.SelectionCmds.Zoom)
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function
    Public Function StartScalaImage() As Boolean
        If mProject IsNot Nothing Then
            mProject.CmdEngine.StartSelection(dcSelection.SelectionCmds.ScalaXImg)
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function
    ''Comandi di disegno sagoma
    Function AddAngularDimension() As Boolean
        If mProject IsNot Nothing Then
            mProject.CmdEngine.AddAngularDimension()
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function
    Function AddLinearDimension(ByVal hover As Boolean) As Boolean

        If mProject IsNot Nothing Then
            mProject.CmdEngine.AddLinearDimension(hover)
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function
    Public Function AddReferenceDimension(ByVal tx As String, ByVal isRadius As Boolean) As Boolean
        If mProject IsNot Nothing Then
            mProject.CmdEngine.AddReferenceDimension(tx, isRadius)
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function
    Public Function AddNote(ByVal title As String, ByVal tx As String) As Boolean
        If mProject IsNot Nothing Then
            mProject.CmdEngine.AddNote(title, tx)
            Cursor = dcCadCursor.CrossLineCursor
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rotates about the element point nearest to the last mouse-down position, with the angle
    ''' typed in degrees and '.' as decimal point. Unlike editElement it does not call acceptAdd.
    ''' With no element it only shows a notice.
    ''' </summary>
    Public Sub Ruota(obj As IdcElement)
        If obj IsNot Nothing Then
            'ruota
            Dim r As Single
            Dim numbuf As String = dcGlob.InputBox("Ruota di...", "Ruota", "0.0°")
            numbuf = numbuf.Replace("°", String.Empty)
            If numbuf.Length > 0 AndAlso Single.TryParse(numbuf, System.Globalization.NumberStyles.Any, sEnUs, r) Then
                Dim pointBase = obj.GetPointNear(mPointDown)
                mProject.CmdEngine.Rotate(pointBase, obj, r / 180 * Math.PI)
                Refresh()
            End If
        Else
            System.Windows.Forms.MessageBox.Show("Selezionare prima un elemento", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Stored on the context menu manager. With no manager the getter gives False and the setter
    ''' does nothing.
    ''' </summary>
    Public Property ExportScriptEnabled As Boolean
        Get
            If mContextMenuManager IsNot Nothing Then
                Return mContextMenuManager.exportScriptEnabled
            End If
            Return False

        End Get
        Set(value As Boolean)
            If mContextMenuManager IsNot Nothing Then
                mContextMenuManager.exportScriptEnabled = value
            End If

        End Set
    End Property


    Public Event NewPointText(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Reads ComponentType of mCurrentPointTextObj. With no current point it gives an empty string,
    ''' and SetCurrentPointText gives False.
    ''' </summary>
    Public Function GetCurrentPointText() As String
        If mCurrentPointTextObj Is Nothing Then Return String.Empty
        Return mCurrentPointTextObj.ComponentType
    End Function
    Public Function SetCurrentPointText(ByVal value As String) As Boolean
        If mCurrentPointTextObj IsNot Nothing Then
            ' The snapshot is pushed before the text changes, so Undo restores the old text;
            ' Nothing becomes an empty string.
            mUndoRedo.Push(mProject, "Imposta testo:" & value)
            If value Is Nothing Then value = String.Empty
            mCurrentPointTextObj.ComponentType = value
            Refresh()
            Return True
        End If
        Return False
    End Function
    Dim mCurrentPointTextObj As dcPoint = Nothing
    ''' <summary>
    ''' A middle double-click refits the view regardless of the lock. Other buttons restart the drag
    ''' threshold like OnMouseDown, and a left double-click goes to the engine. When the engine
    ''' reports True, the base handler, and with it the MouseDoubleClick event, is skipped.
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(e As System.Windows.Forms.MouseEventArgs)

        If e.Button = MouseButtons.Middle Then
            Center()
        Else
            mMouseDownTime = Environment.TickCount
            mMouseDownPos = e.Location
            mNoEntry = False
            If mLock Then Return
            Me.Select()
            mMDown = e.Location
            If e.Button = MouseButtons.Left Then
                Dim p = mPainter.Convert(e.Location)
                If Project.CmdEngine.MouseDoubleClick(p, mPainter.GetScreenRect(Me.Size), Project.CmdEngine.GetChecker(mPainter.Zoom, showBorder), e.Button, My.Computer.Keyboard.CtrlKeyDown, My.Computer.Keyboard.ShiftKeyDown) Then
                    Return
                End If
            End If
            MyBase.OnMouseDoubleClick(e)
        End If
    End Sub

    ''' <summary>
    ''' Public raisers so code outside the class can fire these events with the panel as sender.
    ''' </summary>
    Public Sub raiseScriptToolStripMenuItemClickEvent()
        RaiseEvent ScriptToolStripMenuItemClick(Me, EventArgs.Empty)
    End Sub
    Public Sub raiseNewPointTextEvent()
        RaiseEvent NewPointText(Me, EventArgs.Empty)
    End Sub
    Public Sub raiseRebingEvent()
        RaiseEvent RebindElements(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Pushes a snapshot labelled Pulisci when the document raises BeforeClearElements.
    ''' </summary>
    Private Sub mProject_BeforeClearElements(sender As Object, e As System.EventArgs) Handles mProject.BeforeClearElements
        pushContext("Pulisci")
    End Sub

    Private Sub mProject_EditBorderRequest(sender As Object, el As IdcElement) Handles mProject.EditBorderRequest
        RaiseEvent EditBorderRequest(Me, el)
    End Sub

End Class

' Hosts a CadPanel drawing surface in a modal editor form. A caller passes in a shape, either as a
' sag string or as a stored jcad file, edits it with toolbar and menu commands, and reads the
' edited shape back through ByRef arguments once the form closes. The two public ShowDialog
' overloads load the project, configure the panel, call MyBase.ShowDialog and then export the
' project back to the caller; the Shared loadSag holds the loading steps so any CadPanel can be
' filled the same way. Most command handlers bracket their work with CadPanel.Lock and
' Unlock(True) and report exceptions through dcGlob.messageBox. Sub-dialogs are cached in fields,
' rebuilt through createDialog when missing or disposed, and closed in FormClosing, while
' bindSelection hands the current panel and project to the property editors after each change.
Imports TorvoVex

Public Class FrmCad2


#Region " Componentes design "

    ''' <summary>
    ''' Forwards path and language unchanged to Crea2.forceExternalTrads; the form adds no checks or
    ''' state of its own here.
    ''' </summary>
    Public Sub forceExternalTrads(ByVal path As String, ByVal lang As String)
        Crea2.forceExternalTrads(path, lang)
    End Sub

    ''' <summary>
    ''' Same pass-through pattern as forceExternalTrads: path and language go straight to
    ''' Crea2.dumpLanguage.
    ''' </summary>
    Public Sub DumpLanguage(ByVal path As String, ByVal lang As String)

        Crea2.dumpLanguage(path, lang)
    End Sub

#End Region

#Region " dll "

    ''' <summary>
    ''' Assigned from percorsoJCad by the first ShowDialog overload before the project is loaded.
    ''' </summary>
    Private mPercorso As String
    ''' <summary>
    ''' The panel is created in the constructor rather than by the designer. Because the field is
    ''' WithEvents, assigning it there is what binds the EditBorderRequest, ElementEdit and
    ''' SelectionChanged handlers below.
    ''' </summary>
    Friend WithEvents CadPanel As CadPanel

    ''' <summary>
    ''' Fills the given panel and returns the jcad path built from percorsoJCad and codsagoma, even
    ''' when that file does not exist, so the caller can later write the edited project there.
    ''' Example: Path.Combine("dir", "A1" &amp; ".jcad") gives "dir\A1.jcad". If codsagoma is
    ''' non-empty and that file exists, it is imported as Json; otherwise the sagoma string is
    ''' imported as Sag. Being Shared, it touches no form state.
    ''' </summary>
    Public Shared Function loadSag(ByVal cad As CadPanel, ByRef codsagoma As String, ByRef sagoma As String, ByRef infoSag As String, _
                                    ByVal percorsoJCad As String, ByVal percorsoBordi As String, ByVal bordi As String, _
                                    ByVal flag As ShowFlags, ByVal hiquality As Boolean) As String


        ' Nothing is turned into an empty string so the Length test and Path.Combine below cannot
        ' throw. Because codsagoma, sagoma and infoSag are ByRef, the caller's own variables are
        ' normalised as well.
        If codsagoma Is Nothing Then codsagoma = String.Empty
        If sagoma Is Nothing Then sagoma = String.Empty
        If percorsoJCad Is Nothing Then percorsoJCad = String.Empty
        If percorsoBordi Is Nothing Then percorsoBordi = String.Empty
        If bordi Is Nothing Then bordi = String.Empty
        If infoSag Is Nothing Then infoSag = String.Empty

        Dim impexp As New dcSagImpExp

        'carico la sagoma
        Dim filename As String = System.IO.Path.Combine(percorsoJCad, codsagoma & ".jcad")

        Dim jcadImpExp As New dcCadImpExp
        ' AndAlso short-circuits, so File.Exists is only asked when a code was given; a blank code
        ' always falls through to the Sag string import.
        If codsagoma.Length > 0 AndAlso System.IO.File.Exists(filename) Then
            cad.Import(filename, RenteZa.CadPanel.ImportExportTypes.Json)
        Else
            cad.Import(sagoma, RenteZa.CadPanel.ImportExportTypes.Sag)
        End If
        ' Runs after either import branch, so infoSag is attached to whichever project the import
        ' produced.
        impexp.AssociaInfo(cad.Project, infoSag, True, Nothing)
        Return filename
    End Function


    ''' <summary>
    ''' The order matters. First the preconfiguration manager and borders are set up, then the flags
    ''' are applied, then loadSag fills the panel, and only then is the form shown modally. After it
    ''' closes, the project is exported back into sagoma whatever the DialogResult, so a caller that
    ''' wants to discard a cancelled edit must keep its own copy of the string. The result is
    ''' returned so the caller can decide.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef codsagoma As String, ByRef sagoma As String, ByRef infoSag As String, _
                                    ByVal percorsoJCad As String, ByVal percorsoBordi As String, ByVal bordi As String, _
                                    ByVal flag As ShowFlags, ByVal hiquality As Boolean) As System.Windows.Forms.DialogResult

        If codsagoma Is Nothing Then codsagoma = String.Empty
        If sagoma Is Nothing Then sagoma = String.Empty
        If percorsoJCad Is Nothing Then percorsoJCad = String.Empty
        If percorsoBordi Is Nothing Then percorsoBordi = String.Empty
        If bordi Is Nothing Then bordi = String.Empty
        If infoSag Is Nothing Then infoSag = String.Empty

        mPercorso = percorsoJCad

        ' btnLavorazioni and the configuration menu both read mPreConfigManager, so it must exist
        ' before the form is shown. It is built from the same folder that holds the jcad files.
        mPreConfigManager = New PreConfigManager(percorsoJCad)
        ' Loads the border set named by percorsoBordi and bordi into the painter's border manager.
        ' DialogBorderExplorer in CadPanel_EditBorderRequest later browses this same manager.
        Me.CadPanel.Painter.borderManager.load(percorsoBordi, bordi)
        loadPrecofig()


        mPercorso = percorsoJCad

        ' Bit tests on the flag value. With flag = Lavs Or Border = 3: 3 And 1 = 1 shows the
        ' button, and 3 And 2 = 2 turns borders on. With flag = Border = 2: 2 And 1 = 0 hides both
        ' the button and the configuration menu item.
        btnLavorazioni.Visible = (flag And ShowFlags.Lavs) <> 0
        Me.CadPanel.Painter.showBorder = (flag And ShowFlags.Border) <> 0
        ConfigurazioneToolStripMenuItem.Visible = (flag And ShowFlags.Lavs) <> 0

        ' Receives the jcad path even when no file was read, so the Try block below creates or
        ' overwrites that file with the edited drawing.
        Dim filename As String = loadSag(Me.CadPanel, codsagoma, sagoma, infoSag, percorsoJCad, percorsoBordi, bordi, flag, hiquality)
        ' Blocks until the form actually closes; FormClosing can cancel a user close, so the
        ' export below only runs after a close that went through.
        Dim ret As System.Windows.Forms.DialogResult = MyBase.ShowDialog


        'save sagoma
        Dim impexp As New dcSagImpExp
        ' hiquality only chooses POLY_FORMAT_HI or POLY_FORMAT_LOW for the polyline points in the
        ' exported string; infoSag is written back alongside in both cases.
        If hiquality Then
            sagoma = impexp.Export(Me.CadPanel.Project, True, dcPolyline.POLY_FORMAT_HI, Nothing, infoSag, False)
        Else
            sagoma = impexp.Export(Me.CadPanel.Project, True, dcPolyline.POLY_FORMAT_LOW, Nothing, infoSag, False)
        End If

        'salvo il file jcad
        Try
            ' Any exception while writing the jcad file is swallowed, so the caller still gets the
            ' updated sagoma string and the DialogResult.
            Dim jcadImpExp As New dcCadImpExp
            jcadImpExp.Export(Me.CadPanel.Project, filename)
        Catch ex As Exception

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Reacts when the panel asks to edit the border of one segment. Nothing happens unless a
    ''' segment index is selected (Index1 &gt;= 0). The element is treated as a dcPolyline, and any
    ''' exception, including a failed cast, is caught and ends the handler quietly. On OK, the
    ''' chosen border key is stored for that segment index, the panel is repainted, and the editors
    ''' are rebound so they show the new label.
    ''' </summary>
    Private Sub CadPanel_EditBorderRequest(ByVal sender As Object, ByVal el As IdcElement) Handles CadPanel.EditBorderRequest

        Try

            If el.Selected.Index1 < 0 Then Return
            Dim poly As dcPolyline = el

            ' Unlike the cached editing dialogs, the border explorer is created per request and
            ' disposed by Using when the block ends.
            Using dlg As New DialogBorderExplorer(Me.CadPanel.Painter.borderManager)

                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                poly.BrColorLabel(el.Selected.Index1) = dlg.selectedBorder.key
                Me.CadPanel.Refresh()
                bindSelection()
            End Using

        Catch ex As Exception
            Return
        End Try

    End Sub
#End Region

#Region " ElementEdit "

    ''' <summary>
    ''' Cached dialog instances reused between commands. A form shown with ShowDialog is hidden, not
    ''' disposed, when it closes, so the same instance is shown again until createDialog reports it
    ''' gone; FormClosing closes them all.
    ''' </summary>
    Private mDialogXY As DialogXY

    Dim mDialogPolygon As DialogPolygon
    Private mDialogCircle As DialogCircle
    Dim mDialogRectangle As DialogRectangle

    ''' <summary>
    ''' Specialised editing for a polyline that already belongs to its layer. It returns True when
    ''' it handled the element, even if the user cancelled the sub-dialog, so the caller skips the
    ''' generic editor. It returns False when neither the circle nor the rectangle case applies,
    ''' which makes CadPanel_ElementEdit fall back to CadPanel.editElement.
    ''' </summary>
    Private Function editPolylineAdded(ByVal poly As dcPolyline) As Boolean

        Dim W, H As Single

        If poly.baseType = dcPolyline.PolyBaseTypes.Circle Then

            If createDialog(mDialogCircle) Then mDialogCircle = New DialogCircle
            ' The circle dialog opens with the current radius. On OK the polyline is regenerated
            ' around its existing origin with the new radius, so the centre is kept and only the
            ' size changes.
            If mDialogCircle.showDialog(Me, poly.getCircleRadius) = Windows.Forms.DialogResult.OK Then
                poly.generateAsCircle(poly.origin.X, poly.origin.Y, mDialogCircle.radius)
            End If

            Return True

        ElseIf poly.baseType = dcPolyline.PolyBaseTypes.Rect AndAlso poly.Selected.sType = ContainsResult.SelType.All AndAlso poly.isRectangle() Then

            'DialogRectangle

            If createDialog(mDialogRectangle) Then mDialogRectangle = New DialogRectangle

            ' W and H are filled ByRef with the current size so the dialog opens showing the
            ' existing measurements.
            poly.getRectangleMis(W, H)
            If mDialogRectangle.showDialog(Me, W, H) = Windows.Forms.DialogResult.OK Then
                W = mDialogRectangle.rectWidth
                H = mDialogRectangle.rectHeight
                ' The anchor uses vertex 0's X and vertex 1's Y, read before generateAsRect
                ' replaces the points with the new W by H rectangle.
                poly.generateAsRect(poly.Point(0).X, poly.Point(1).Y, W, H)
            End If
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' The panel stays locked while any editing dialog is up, and every path out of this handler,
    ''' including both early returns and the catch, calls Unlock(True). An element not yet in its
    ''' layer's Elements list gets the coordinate dialog DialogXY. A polyline already in its layer
    ''' first gets editPolylineAdded. Everything else is unlocked and then passed to
    ''' CadPanel.editElement.
    ''' </summary>
    Private Sub CadPanel_ElementEdit(ByVal sender As Object, ByVal el As IdcElement) Handles CadPanel.ElementEdit


        Try

            Me.CadPanel.Lock()

            If TypeOf el Is dcPolyline Then

                ' The Contains test tells an element still being placed, not yet in its layer,
                ' from one already committed; only the former gets the coordinate dialog.
                If Not el.Layer.Elements.Contains(el) Then

                    If createDialog(mDialogXY) Then mDialogXY = New DialogXY

                    mDialogXY.ShowDialog(Me.CadPanel, el)

                    Me.CadPanel.Unlock(True)
                    Return

                Else

                    Dim poly As dcPolyline = el
                    If editPolylineAdded(poly) Then

                        Me.CadPanel.Unlock(True)
                        Return

                    End If
                End If

            ElseIf TypeOf el Is dcGuidecircle Then

                ' Guide circles get the same coordinate dialog while still being placed; once
                ' committed they go straight to the generic editor.
                If Not el.Layer.Elements.Contains(el) Then

                    If createDialog(mDialogXY) Then mDialogXY = New DialogXY

                    mDialogXY.ShowDialog(Me.CadPanel, el)

                    Me.CadPanel.Unlock(True)
                    Return

                End If
            End If

            Me.CadPanel.Unlock(True)

            ' editElement is called after the unlock, so the generic editor runs with the panel
            ' unlocked.
            Me.CadPanel.editElement(el)

        Catch ex As Exception
            Me.CadPanel.Unlock(True)
        End Try


    End Sub

#End Region

#Region " Layer "
    ''' <summary>
    ''' Adds a layer named name inside a BeginExternalOperation/EndExternalOperation pair on the
    ''' command engine. A name already used, compared case-insensitively, shows a notice and returns
    ''' Nothing, as does any exception. Callers must therefore handle a Nothing result.
    ''' </summary>
    Private Function AddLayer(ByVal name As String) As dcLayer

        Try

            Dim prj As dcDocument = Me.CadPanel.Project
            prj.CmdEngine.BeginExternalOperation()

            Dim max As Integer = 0
            For i As Integer = 0 To prj.Layers.Count - 1
                If prj.Layers(i).Name.Equals(name, StringComparison.InvariantCultureIgnoreCase) Then
                    dcGlob.messageBox(Me, "Il layer esiste già", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    prj.CmdEngine.EndExternalOperation()
                    Return Nothing
                End If
                ' Tracks the highest existing layer ID while scanning for duplicates, so the name
                ' check and the ID calculation share one pass.
                max = Math.Max(max, prj.Layers(i).ID)
            Next

            ' New IDs start above 99. Examples: existing IDs 0, 1 and 5 give Max(99, 5) + 1 = 100;
            ' existing IDs 0 and 150 give 151; an empty layer list also gives 100.
            max = Math.Max(99, max)
            max += 1


            Dim layer As New dcLayer(name, max)


            prj.Layers.Add(layer)
            prj.CmdEngine.EndExternalOperation()

            Return layer

        Catch

        End Try
        Return Nothing

    End Function

#End Region

#Region " ShowDialog exp "

    Private mPreConfigManager As PreConfigManager
    ''' <summary>
    ''' The skin listener raises changeFont and changeIcon, which the skin region handles to adjust
    ''' fonts and swap toolbar icons.
    ''' </summary>
    Private WithEvents mSkin As New SkinListener

    ''' <summary>
    ''' Editor variant that draws a reference rectangle. The sagoma string is imported as Sag,
    ''' UseOpenSag is passed to the command engine, and a locked "Ghost" layer gets four lines
    ''' tracing the ghost rectangle. After the modal show, the project is always exported in
    ''' high-quality format with empty info and the same useopensag value. On Error Resume Next
    ''' makes any failing statement be skipped, so the form is still shown even if an earlier step
    ''' fails.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef sagoma As String, ByVal ghost As RectangleF, _
                                          ByVal percorso As String, ByVal useopensag As Boolean) As System.Windows.Forms.DialogResult

        On Error Resume Next
        mPreConfigManager = New PreConfigManager(percorso)
        loadPrecofig()


        If sagoma Is Nothing Then sagoma = String.Empty
        If percorso Is Nothing Then percorso = String.Empty


        Dim impexp As New dcSagImpExp
        Me.CadPanel.Import(sagoma, RenteZa.CadPanel.ImportExportTypes.Sag)

        Me.CadPanel.Project.CmdEngine.UseOpenSag = useopensag

        Dim ghostLayer As dcLayer = AddLayer("Ghost")

        ' The layer is marked Locked before its outline lines are added.
        ghostLayer.Locked = True

        ' The four lines go clockwise in coordinate order. Example: X=10, Y=20, Width=100,
        ' Height=50 gives (10,20)→(110,20)→(110,70)→(10,70) and back to (10,20).
        ghostLayer.Elements.Add(New dcLine(New PointF(ghost.X + 0, ghost.Y + 0), New PointF(ghost.X + ghost.Width, ghost.Y + 0), ghostLayer))
        ghostLayer.Elements.Add(New dcLine(New PointF(ghost.X + ghost.Width, ghost.Y + 0), New PointF(ghost.X + ghost.Width, ghost.Y + ghost.Height), ghostLayer))
        ghostLayer.Elements.Add(New dcLine(New PointF(ghost.X + ghost.Width, ghost.Y + ghost.Height), New PointF(ghost.X + 0, ghost.Y + ghost.Height), ghostLayer))
        ghostLayer.Elements.Add(New dcLine(New PointF(ghost.X + 0, ghost.Y + ghost.Height), New PointF(ghost.X + 0, ghost.Y + 0), ghostLayer))

        Dim ret As System.Windows.Forms.DialogResult = MyBase.ShowDialog

        'save sagoma

        sagoma = impexp.Export(Me.CadPanel.Project, True, dcPolyline.POLY_FORMAT_HI, Nothing, String.Empty, useopensag)

        Return ret
    End Function

#End Region

#Region " import/export "


    ''' <summary>
    ''' Path of the last jcad file opened or saved. import resets it, and only a jcad import sets it
    ''' again, so Save writes back only to a jcad source and otherwise prompts like Save As.
    ''' </summary>
    Private mFilename As String = String.Empty

    ''' <summary>
    ''' OpenFileDialog and SaveFileDialog filters are pairs of description|pattern.
    ''' </summary>
    Public Const JCAD_FILTER As String = "jcad|*.jcad"
    Public Const TXT_FILTER As String = "txt|*.txt"
    Public Const DXF_FILTER As String = "dxf|*.dxf"

    ''' <summary>
    ''' Clears the command engine (passing True) and repaints. bindSelection sits outside the Try so
    ''' the editors are rebound even when clearing fails.
    ''' </summary>
    Private Sub ToolStripButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNew.Click
        Try
            Me.CadPanel.Project.CmdEngine.Clear(True)
            Me.CadPanel.Refresh()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        bindSelection()
    End Sub

#Region " import "

    Private Sub SagomeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SagomeToolStripMenuItem.Click
        import(JCAD_FILTER)
    End Sub

    Private Sub TextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextToolStripMenuItem.Click
        import(TXT_FILTER)
    End Sub

    Private Sub DxfToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DxfToolStripMenuItem1.Click
        import(DXF_FILTER)
    End Sub

    ''' <summary>
    ''' Lets the user pick a file and chooses the importer by extension, case-insensitively: .txt
    ''' goes through Txt, .jcad through Json (and its path is remembered for Save), and anything
    ''' else is treated as DXF. Errors are shown rather than thrown, so the rebind and unlock after
    ''' the Try always run.
    ''' </summary>
    Private Sub import(ByVal filter As String)

        Me.CadPanel.Lock()
        ' The working directory is captured because the DXF branch changes it with ChDir; the
        ' Finally block restores it on every path.
        Dim lastDir As String = CurDir()


        Try

            ' Cleared before the dialog, so after a cancelled or non-jcad import Save behaves like
            ' Save As.
            mFilename = String.Empty

            Dim dlg As New OpenFileDialog
            dlg.Filter = filter
            dlg.RestoreDirectory = True
            Dim curDirectory As String = My.Computer.FileSystem.CurrentDirectory
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                If dlg.FileName.EndsWith(".txt", StringComparison.InvariantCultureIgnoreCase) Then
                    Me.CadPanel.Import(dlg.FileName, RenteZa.CadPanel.ImportExportTypes.Txt)

                ElseIf dlg.FileName.EndsWith(".jcad", StringComparison.InvariantCultureIgnoreCase) Then

                    Me.CadPanel.Import(dlg.FileName, RenteZa.CadPanel.ImportExportTypes.Json)
                    mFilename = dlg.FileName

                Else

                    ' A DXF file can either replace the drawing or be added as a ghost. Any answer
                    ' other than Yes switches the working directory to the folder of the assembly
                    ' containing CadPanel, so relative paths used by CreateDxfDocument and Import
                    ' resolve there, then builds a new DXF document and imports into it. Yes keeps
                    ' the current shapes and loads the file through ImportGhostDXF.
                    If dcGlob.messageBox(Me, "Mantenere le sagome? ", "Domanda", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        ChDir(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(GetType(CadPanel)).Location))
                        Me.CadPanel.CreateDxfDocument()
                        Me.CadPanel.Import(dlg.FileName, RenteZa.CadPanel.ImportExportTypes.Dxf)
                    Else
                        Me.CadPanel.ImportGhostDXF(dlg.FileName)
                    End If

                    ' Puts back the directory saved before the dialog opened; the Finally ChDir
                    ' then restores lastDir as well.
                    My.Computer.FileSystem.CurrentDirectory = curDirectory

                End If
            End If
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ChDir(lastDir)
        End Try

        bindSelection()
        Me.CadPanel.Unlock(True)

    End Sub

#End Region

#Region " Export "


    ''' <summary>
    ''' Passing an empty name makes saveAs always prompt for a target.
    ''' </summary>
    Private Sub SagomaComeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SagomaComeToolStripMenuItem.Click
        saveAs(String.Empty)
    End Sub

    ''' <summary>
    ''' mFilename is empty until a jcad import or save has happened, and in that case this also
    ''' prompts.
    ''' </summary>
    Private Sub SagomaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SagomaToolStripMenuItem.Click
        saveAs(mFilename)
    End Sub

    ''' <summary>
    ''' A non-empty filename is exported directly as jcad and remembered. An empty one opens a Save
    ''' dialog, and cancelling leaves mFilename as it was. The unlock follows the caught Try, so the
    ''' panel is released even after an export error.
    ''' </summary>
    Private Sub saveAs(ByVal filename As String)

        Me.CadPanel.Lock()

        Try
            If filename.Length > 0 Then
                Dim impexp As New dcCadImpExp
                impexp.Export(Me.CadPanel.Project, filename)
                mFilename = filename
            Else
                Dim dlg As New SaveFileDialog
                dlg.Filter = JCAD_FILTER
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim impexp As New dcCadImpExp
                    impexp.Export(Me.CadPanel.Project, dlg.FileName)
                    mFilename = dlg.FileName
                End If
            End If
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.CadPanel.Unlock(True)

    End Sub


    ''' <summary>
    ''' Exports the project as text and writes it with File.WriteAllText, which replaces an existing
    ''' file of the same name.
    ''' </summary>
    Private Sub TextToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextToolStripMenuItem1.Click

        Me.CadPanel.Lock()
        Try

            Dim dlg As New SaveFileDialog
            dlg.Filter = TXT_FILTER

            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim impexp As New dcTxtImpExp
                Dim content As String = impexp.Export(Me.CadPanel.Project)
                System.IO.File.WriteAllText(dlg.FileName, content)
            End If
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.CadPanel.Unlock(True)

    End Sub

    ''' <summary>
    ''' Copies the text export to the clipboard. Lock is inside the Try but Unlock is after it, so
    ''' the panel is released on both success and error.
    ''' </summary>
    Private Sub TextSulClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextSulClipboardToolStripMenuItem.Click

        Try

            Me.CadPanel.Lock()
            Dim impexp As New dcTxtImpExp
            Dim content As String = impexp.Export(Me.CadPanel.Project)
            ' Clipboard.SetText throws on an empty string, so an empty export gets a notice
            ' instead of a clipboard write.
            If content.Length > 0 Then
                My.Computer.Clipboard.SetText(content)
                dcGlob.messageBox(Me, "Sagoma copiata nel clipboard", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                dcGlob.messageBox(Me, "Nessun dato da salvare nel clipboard", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.CadPanel.Unlock(True)

    End Sub

    ''' <summary>
    ''' The Boolean returned by ExportDxf is not used here; ExportDxf already shows any error
    ''' itself.
    ''' </summary>
    Private Sub DxfToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DxfToolStripMenuItem.Click

        Dim dlg As New SaveFileDialog
        dlg.Filter = DXF_FILTER
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ExportDxf(dlg.FileName)
        End If

    End Sub

    ''' <summary>
    ''' Returns the exporter's result, or False after showing the error message. The Finally block
    ''' runs even when Return leaves from inside the Try, so the panel is always unlocked. A fresh
    ''' DXF document is requested from the panel on every call.
    ''' </summary>
    Public Function ExportDxf(ByVal filename As String) As Boolean
        Try

            Me.CadPanel.Lock()
            Dim dxfExp As New dcDxfImpExp
            Return dxfExp.Export(filename, Me.CadPanel.Project, Me.CadPanel.CreateDxfDocument)

        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            Me.CadPanel.Unlock(True)
        End Try

    End Function

    ''' <summary>
    ''' Same lock, export, unlock pattern as ExportDxf, using dcSagDxfExp, which takes the project
    ''' first and then the file name.
    ''' </summary>
    Public Function ExportDxfSag(ByVal filename As String) As Boolean
        Try

            Me.CadPanel.Lock()
            Dim sagExp As New dcSagDxfExp
            Return sagExp.export(Me.CadPanel.Project, filename)

        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            Me.CadPanel.Unlock(True)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Saves the current drawing as a .cpre preconfiguration in the manager's script folder, with a
    ''' translated dialog title. It needs mPreConfigManager, which only the ShowDialog overloads
    ''' create; errors go to dcExceptionManager rather than a message box. loadPrecofig runs
    ''' afterwards whether or not the save succeeded.
    ''' </summary>
    Private Sub ConfigurazioneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurazioneToolStripMenuItem.Click
        Me.CadPanel.Lock()

        Try

            Dim dlg As New SaveFileDialog

            dlg.InitialDirectory = mPreConfigManager.GetScriptDir()
            dlg.Title = dcGlob.trad("Salva nuova lavorazione")
            dlg.Filter = "cpre|*.cpre"

            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                mPreConfigManager.export(dlg.FileName, Me.CadPanel, Me.CadPanel.Project)
            End If

        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try

        loadPrecofig()
        Me.CadPanel.Unlock(True)
    End Sub

    ''' <summary>
    ''' Writes the drawing as an EMF file. The exporter takes the panel as well as the project.
    ''' </summary>
    Private Sub EmfToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmfToolStripMenuItem.Click
        Try
            Me.CadPanel.Lock()

            Dim dlg As New SaveFileDialog
            dlg.Filter = "Emf|*.emf"
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim emp As New dcEmfExport
                emp.Export(Me.CadPanel, Me.CadPanel.Project, dlg.FileName)
            End If

        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.CadPanel.Unlock(True)
    End Sub

    ''' <summary>
    ''' The three print entries differ only in the two Boolean arguments passed to CadPanel.Print.
    ''' </summary>
    Private Sub PreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewToolStripMenuItem.Click
        Me.CadPanel.Print(True, False)
    End Sub

    Private Sub StampaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StampaToolStripMenuItem.Click
        Me.CadPanel.Print(False, False)
    End Sub

    Private Sub StampaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StampaToolStripMenuItem1.Click
        Me.CadPanel.Print(False, True)
    End Sub

    Private Sub loadPrecofig()

    End Sub

    Private Sub ToolStripButtonUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUndo.Click

        Try
            Me.CadPanel.Undo()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub ToolStripButtonRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRedo.Click
        Try
            Me.CadPanel.Redo()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ToolStripButtonZoompiu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoompiu.Click
        Try
            Me.CadPanel.zoomOut()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ToolStripButtonZoommeno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoommeno.Click
        Try
            Me.CadPanel.zoomIn()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub ToolStripButtonCentra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCentra.Click
        Try
            Me.CadPanel.StartZoom()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ToolStripButtonInquadra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonInquadra.Click
        Try
            Me.CadPanel.Center()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub InvertiAsseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InvertiAsseToolStripMenuItem.Click
        Me.CadPanel.switchAsseY()
    End Sub

    ''' <summary>
    ''' Copies the current grid, axis, origin and snap states into the menu checks each time the
    ''' menu opens. mLoadingSettings is raised around the copy so the toggle handlers ignore any
    ''' click that arrives while the checks are being set.
    ''' </summary>
    Private Sub ToolStripButtonSettings_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSettings.DropDownOpening
        mLoadingSettings = True
        GrigliaToolStripMenuItem.Checked = Me.CadPanel.Project.CmdEngine.ShowGrid
        AsseGuidaToolStripMenuItem.Checked = Me.CadPanel.Painter.ShowAsse
        OrigineToolStripMenuItem.Checked = Me.CadPanel.Painter.ShowOrigine
        SnapToolStripMenuItem.Checked = Me.CadPanel.snapEnabled
        mLoadingSettings = False
    End Sub

    Private mLoadingSettings As Boolean = False

    ''' <summary>
    ''' Toggles the grid in the command engine, then reads the value back into the check so the menu
    ''' mirrors the engine rather than its own click state.
    ''' </summary>
    Private Sub GrigliaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrigliaToolStripMenuItem.Click
        Try
            If mLoadingSettings Then Return

            Me.CadPanel.Project.CmdEngine.ShowGrid = Not Me.CadPanel.Project.CmdEngine.ShowGrid
            GrigliaToolStripMenuItem.Checked = Me.CadPanel.Project.CmdEngine.ShowGrid
            Me.CadPanel.Refresh()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle pattern for the guide axis, held by the painter instead of the command engine.
    ''' </summary>
    Private Sub AsseGuidaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsseGuidaToolStripMenuItem.Click
        Try
            If mLoadingSettings Then Return
            Me.CadPanel.Painter.ShowAsse = Not Me.CadPanel.Painter.ShowAsse
            AsseGuidaToolStripMenuItem.Checked = Me.CadPanel.Painter.ShowAsse
            Me.CadPanel.Refresh()
            Me.CadPanel.Refresh()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle pattern for the origin marker.
    ''' </summary>
    Private Sub OrigineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrigineToolStripMenuItem.Click
        Try
            If mLoadingSettings Then Return
            Me.CadPanel.Painter.ShowOrigine = Not Me.CadPanel.Painter.ShowOrigine
            OrigineToolStripMenuItem.Checked = Me.CadPanel.Painter.ShowOrigine
            Me.CadPanel.Refresh()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the cached dialog must be rebuilt: the field is Nothing, the form is
    ''' already disposed, or it is being disposed. Callers follow the pattern "If createDialog(x)
    ''' Then x = New …", so a dialog closed by the user but not disposed is reused with its previous
    ''' values.
    ''' </summary>
    Private Function createDialog(ByVal frm As System.Windows.Forms.Form) As Boolean
        If frm Is Nothing OrElse frm.IsDisposed OrElse frm.Disposing Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Closes a cached dialog that is still alive; Nothing or a disposed form is ignored.
    ''' </summary>
    Private Sub closeDialog(ByVal frm As System.Windows.Forms.Form)
        If frm Is Nothing OrElse frm.IsDisposed OrElse frm.Disposing Then Return
        frm.Close()
        frm = Nothing
    End Sub

#End Region

#Region " Selection "

    Private Sub CadPanel_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CadPanel.SelectionChanged
        bindSelection()
    End Sub

    ''' <summary>
    ''' Gives each property editor the current project and panel so it can show the selected
    ''' elements. It is called at construction, on every SelectionChanged, and after New, import and
    ''' border edits. GenericEditor1 takes the project first and the panel second; every other
    ''' editor takes the panel first.
    ''' </summary>
    Private Sub bindSelection()
        Me.GenericEditor1.setSelection(Me.CadPanel.Project, Me.CadPanel)
        Me.SagomaEditor1.setSelection(Me.CadPanel, Me.CadPanel.Project)
        Me.QuotaEditor1.setSelection(Me.CadPanel, Me.CadPanel.Project)
        Me.GCircleEditor1.setSelection(Me.CadPanel, Me.CadPanel.Project)
        Me.GlineEditor1.setSelection(Me.CadPanel, Me.CadPanel.Project)
        Me.ImageEditor.setSelection(Me.CadPanel, Me.CadPanel.Project)
        Me.NoteEditor1.setSelection(Me.CadPanel, Me.CadPanel.Project)
    End Sub


#End Region

#Region " Dimension "

    ''' <summary>
    ''' Asks for the label text, defaulting to "Riferimento"; an empty reply adds no dimension.
    ''' </summary>
    Private Sub dbtnQuotaRiferimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbtnQuotaRiferimento.Click
        Me.CadPanel.Lock()
        Try
            Dim txt As String = dcGlob.InputBox("Testo:", "Input", "Riferimento")
            If txt.Length > 0 Then
                Me.CadPanel.AddReferenceDimension(txt, False)
            End If
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.CadPanel.Unlock(True)

    End Sub

    ''' <summary>
    ''' Focus goes back to the panel after the toolbar click so keyboard input reaches the drawing
    ''' while the dimension is placed.
    ''' </summary>
    Private Sub dbtnQuotaLineare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbtnQuotaLineare.Click
        Try
            Me.CadPanel.AddLinearDimension(False)
            Me.CadPanel.Focus()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the linear dimension button, but passes True to AddLinearDimension.
    ''' </summary>
    Private Sub ZalsalinButtonHoVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButtonHoVer.Click
        Try
            Me.CadPanel.AddLinearDimension(True)
            Me.CadPanel.Focus()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dbnAngolare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbnAngolare.Click
        Try
            Me.CadPanel.AddAngularDimension()
            Me.CadPanel.Focus()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region " Design "

    ''' <summary>
    ''' Starts the guide-line command in the engine and switches to the cross-line cursor so the
    ''' user can place it on the panel.
    ''' </summary>
    Private Sub btnLineaGuida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineaGuida.Click
        Try
            Me.CadPanel.Project.CmdEngine.AddGuideLine()
            Me.CadPanel.Cursor = dcCadCursor.CrossLineCursor
            Me.CadPanel.Focus()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Guide-circle counterpart of btnLineaGuida, using the same cursor.
    ''' </summary>
    Private Sub btnCerchioGuida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerchioGuida.Click
        Try
            Me.CadPanel.Project.CmdEngine.AddGuideCircle()
            Me.CadPanel.Cursor = dcCadCursor.CrossLineCursor
            Me.CadPanel.Focus()
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSagoma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSagoma.Click
        Me.CadPanel.Project.CmdEngine.AddPolyline()
        Me.CadPanel.Cursor = dcCadCursor.CrossPolyCursor
        Me.CadPanel.Focus()
    End Sub

    ''' <summary>
    ''' The polygon is created at the origin (0, 0) from the dialog's length and count; isRadius
    ''' tells AddPolyFigure how to read length. It is then selected and repainted so the editors
    ''' pick it up.
    ''' </summary>
    Private Sub btnPoligono_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPoligono.Click
        Me.CadPanel.Lock()

        If createDialog(mDialogPolygon) Then mDialogPolygon = New DialogPolygon
        If mDialogPolygon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim length As Single = mDialogPolygon.length
            Dim count As Integer = mDialogPolygon.number
            Dim o As dcPolyline = Me.CadPanel.Project.CmdEngine.AddPolyFigure(0, 0, length, count, False, False, mDialogPolygon.isRadius)
            Me.CadPanel.Project.CmdEngine.SelectElement(o)
            Me.CadPanel.Refresh()
            Me.CadPanel.Focus()
        End If

        Me.CadPanel.Unlock(True)
    End Sub

#Region " lavorazione "


    Private mDialogExplorer As DialogPreExplorer
    Private mDialogPreconf As DialogPreconfig

    ''' <summary>
    ''' Lets the user pick a preconfigured script and turns it into geometry. The explorer receives
    ''' mPreConfigManager only when it is built, so a cached explorer keeps the manager it was
    ''' created with. Scripts with variables go through DialogPreconfig first, and cancelling there
    ''' adds nothing. Scripts without variables are resolved immediately. The script name becomes
    ''' the job key on the generated shape.
    ''' </summary>
    Private Sub btnLavorazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLavorazioni.Click


        Try

            Me.CadPanel.Lock()

            If createDialog(mDialogExplorer) Then mDialogExplorer = New DialogPreExplorer(mPreConfigManager)

            If mDialogExplorer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then


                Dim script As dcScript = mDialogExplorer.selectedScript

                If createDialog(mDialogPreconf) Then mDialogPreconf = New DialogPreconfig


                If script.GetVariables.Count > 0 Then

                    If mDialogPreconf.showDialog(Me, script) = Windows.Forms.DialogResult.OK Then
                        GeneraDaScript(script.Name, script.Resolve())
                    End If

                Else
                    GeneraDaScript(script.Name, script.Resolve())

                End If

            End If

        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me.CadPanel.Unlock(True)
    End Sub

    ''' <summary>
    ''' Parses a resolved script and hands the resulting shape to the command engine. Lines are
    ''' split on CR after LF is removed, so "a" &amp; CRLF &amp; "b" becomes "a" &amp; CR &amp; "b",
    ''' then {"a", "b"}. Only lines starting with "!" after leading spaces are read, and the first
    ''' comma field, with spaces removed and upper-cased, selects the command. Nothing is generated
    ''' unless the project has a layer flagged IsLayer0; when several are, the last one in the list
    ''' is used.
    ''' </summary>
    Private Sub GeneraDaScript(ByVal key As String, ByVal script As String)

        Try
            Dim lines() As String = script.Replace(ChrW(10), "").Split(ChrW(13))

            Dim line As String
            Dim layer As dcLayer = Nothing

            Dim resList As New List(Of dcPolyline)

            If Me.CadPanel.Project IsNot Nothing Then

                For i As Integer = 0 To Me.CadPanel.Project.Layers.Count - 1
                    If Me.CadPanel.Project.Layers(i).IsLayer0 Then layer = Me.CadPanel.Project.Layers(i)
                Next

                If layer IsNot Nothing Then

                    ' Holds a pending boolean operation set by !UNIONE/!UNION or
                    ' !SOTTRAI/!SUBTRACT. It applies to the next !SAGOMA line and is then cleared,
                    ' so an operator must appear between the two shapes it combines.
                    Dim nextLogic As DcCmdEngine.WaitingCommands = DcCmdEngine.WaitingCommands.None

                    For i As Integer = 0 To lines.Length - 1
                        line = lines(i).TrimStart
                        If Not line.StartsWith("!") Then Continue For

                        Dim items() As String = line.Split(","c)

                        Dim pointList As New List(Of List(Of dcPointF))


                        Select Case items(0).Replace(" ", "").ToUpper
                            Case "!SAGOMA"


                                pointList.Clear()

                                Dim typeList As New List(Of Boolean)
                                Dim isOpenList As New List(Of Boolean)

                                ' Reads the shape data starting at field 1, filling parallel
                                ' lists: point lists, a hole flag per shape and an open flag per
                                ' shape, indexed alike by jj.
                                dcSagImpExp.ReadString(False, items, 1, pointList, typeList, isOpenList)


                                For jj As Integer = 0 To pointList.Count - 1


                                    Dim poly As New dcPolyline(pointList(jj).ToArray, layer)

                                    poly.IsForo = typeList(jj)
                                    poly.isOpen = isOpenList(jj)

                                    ' A polyline is accepted when it has at least three points or
                                    ' is open, and Exit For keeps only the first accepted polyline
                                    ' from each !SAGOMA line.
                                    If poly.PointsCount >= 3 OrElse poly.isOpen Then

                                        poly.CheckOrentationDblPoints()
                                        resList.Add(poly)
                                        Exit For

                                    End If

                                Next
                                If nextLogic = DcCmdEngine.WaitingCommands.None Then Continue For


                                ' Example: "!SAGOMA,…", "!SOTTRAI", "!SAGOMA,…" leaves two
                                ' polylines in resList when the second shape is read.
                                ' booleane(last, second-last, Subtract) then runs, and its result
                                ' replaces both. If booleane returns Nothing or an empty list,
                                ' both operands stay as they were.
                                If resList.Count > 1 Then

                                    Dim poly1 As dcPolyline = resList(resList.Count - 2)
                                    Dim poly As dcPolyline
                                    Dim booleanList As List(Of dcPolyline)

                                    poly = resList(resList.Count - 1)

                                    booleanList = DcCmdEngine.booleane(poly, poly1, nextLogic)
                                    If Not booleanList Is Nothing AndAlso booleanList.Count > 0 Then
                                        resList.RemoveAt(resList.Count - 1)
                                        resList.RemoveAt(resList.Count - 1)
                                        resList.AddRange(booleanList.ToArray)
                                    End If

                                End If

                                nextLogic = DcCmdEngine.WaitingCommands.None

                            Case "!UNIONE", "!UNION"
                                nextLogic = DcCmdEngine.WaitingCommands.Union

                            Case "!SOTTRAI", "!SUBTRACT"
                                nextLogic = DcCmdEngine.WaitingCommands.Subtract


                            ' The dimension commands are recognised and skipped without adding
                            ' anything.
                            Case "!QUOTALINEARE"

                            Case "!QUOTARIFERIMENTO"

                            Case "!QUOTAANGOLARE"

                        End Select

                    Next
                End If
            End If

            ' Of the collected results, only the first is marked not-added, fixed, tagged with the
            ' job key, flagged as a hole and passed to startPoly.
            For i As Integer = 0 To resList.Count - 1

                Dim el As IdcElement = resList(i)
                el.IsAdded = False
                If TypeOf el Is dcPolyline Then
                    Dim poly As dcPolyline = el
                    poly.isFixed = True
                    poly.jobKey = key
                    poly.IsForo = True
                End If


                Me.CadPanel.Project.CmdEngine.startPoly(el)
                Exit For    'attacco solo il primo foro

            Next

        Catch ex As Exception
            dcExceptionManager.Manage(ex)
        End Try
        Me.CadPanel.Refresh()


    End Sub


#End Region

    ''' <summary>
    ''' On a user close, if the project has more than one positive shape, the user must confirm that
    ''' only the first is kept; No cancels the close and leaves the cached dialogs open. Otherwise
    ''' the cached sub-dialogs are closed. On Error Resume Next keeps any failure here from stopping
    ''' the close.
    ''' </summary>
    Private Sub FrmCad2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing


        On Error Resume Next

        e.Cancel = False

        If e.CloseReason = CloseReason.UserClosing Then
            If Me.CadPanel.Project.hasMultiSag Then
                If dcGlob.messageBox(Me, "Sono presenti più sagome positive, continuare utilizzando solo la prima?", "Avviso", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                    Return
                End If
            End If
        End If

        'close dialogs
        closeDialog(mDialogPolygon)
        closeDialog(mDialogCircle)
        closeDialog(mDialogRectangle)
        closeDialog(mDialogXY)
        closeDialog(mDialogExplorer)
        closeDialog(mDialogPreconf)


    End Sub


    ''' <summary>
    ''' Creates a circle of the chosen radius at the origin, selects it and repaints. The same
    ''' cached circle dialog is shared with the ellipse button and the circle editor.
    ''' </summary>
    Private Sub btnCerchio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerchio.Click


        Me.CadPanel.Lock()

        If createDialog(mDialogCircle) Then mDialogCircle = New DialogCircle
        If mDialogCircle.showDialog(Me) = Windows.Forms.DialogResult.OK Then


            Dim R As Single = mDialogCircle.radius
            Dim o As dcPolyline = Me.CadPanel.Project.CmdEngine.AddPolyCircle(0, 0, R, False, False)
            Me.CadPanel.Project.CmdEngine.SelectElement(o)
            Me.CadPanel.Refresh()
            Me.CadPanel.Focus()
        End If

        Me.CadPanel.Unlock(True)

    End Sub

    ''' <summary>
    ''' Starts the point command; any exception is swallowed.
    ''' </summary>
    Private Sub btnPunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPunto.Click
        Try
            Me.CadPanel.Project.CmdEngine.AddPoint()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a W by H rectangle at the origin with 0 passed as the corner value, then selects and
    ''' repaints it.
    ''' </summary>
    Private Sub btnRettangolo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRettangolo.Click

        Me.CadPanel.Lock()

        If createDialog(mDialogRectangle) Then mDialogRectangle = New DialogRectangle
        If mDialogRectangle.showDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim W As Single = mDialogRectangle.rectWidth
            Dim H As Single = mDialogRectangle.rectHeight
            Dim out As dcPolyline = Me.CadPanel.Project.CmdEngine.AddPolyRect(0, 0, W, H, 0, False, False)
            Me.CadPanel.Project.CmdEngine.SelectElement(out)
            Me.CadPanel.Refresh()
            Me.CadPanel.Focus()
        End If

        Me.CadPanel.Unlock(True)

    End Sub


    ''' <summary>
    ''' Runs the boolean recomputation over the whole project rather than over the current
    ''' selection.
    ''' </summary>
    Private Sub ToolStripButtonBool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBool.Click
        Me.CadPanel.Project.CmdEngine.booleane(Me.CadPanel.Project)
    End Sub


    ''' <summary>
    ''' The first filter entry joins all supported image types so the user can see them all at once;
    ''' the others narrow to one type.
    ''' </summary>
    Private Sub ImagineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImagineToolStripMenuItem.Click
        Try
            Dim dlg As New OpenFileDialog
            dlg.Filter = "All|*.tif;*.png;*.jpg;*.bmp;*.emf|tif|*.tif|png|*.png|jpg|*.jpg|bmp|*.bmp|emf|*.emf"
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Me.CadPanel.Project.CmdEngine.AddImage(dlg.FileName)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses the True overload of the shared circle dialog and reads both radius and radius2, which
    ''' become the two radii of the ellipse created at the origin.
    ''' </summary>
    Private Sub ZalsalinButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton1.Click

        Me.CadPanel.Lock()

        If createDialog(mDialogCircle) Then mDialogCircle = New DialogCircle
        If mDialogCircle.showDialog(Me, True) = Windows.Forms.DialogResult.OK Then


            Dim R As Single = mDialogCircle.radius
            Dim R2 As Single = mDialogCircle.radius2
            Dim o As dcPolyline = Me.CadPanel.Project.CmdEngine.AddPolyElipse(0, 0, R, R2, False, True)
            Me.CadPanel.Project.CmdEngine.SelectElement(o)
            Me.CadPanel.Refresh()
            Me.CadPanel.Focus()
        End If

        Me.CadPanel.Unlock(True)
    End Sub

    ''' <summary>
    ''' Like btnRettangolo, but the dialog's rectRadius is passed where the plain rectangle passes
    ''' 0.
    ''' </summary>
    Private Sub btnRectSmuss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRectSmuss.Click

        Me.CadPanel.Lock()

        If createDialog(mDialogRectangle) Then mDialogRectangle = New DialogRectangle
        If mDialogRectangle.showDialog(Me, True) = Windows.Forms.DialogResult.OK Then
            Dim W As Single = mDialogRectangle.rectWidth
            Dim H As Single = mDialogRectangle.rectHeight
            Dim R As Single = mDialogRectangle.rectRadius
            Dim out As dcPolyline = Me.CadPanel.Project.CmdEngine.AddPolyRect(0, 0, W, H, R, False, False)
            Me.CadPanel.Project.CmdEngine.SelectElement(out)
            Me.CadPanel.Refresh()
            Me.CadPanel.Focus()
        End If

        Me.CadPanel.Unlock(True)
    End Sub

    ''' <summary>
    ''' Copies the item's Checked state into snapEnabled instead of toggling the panel value, so the
    ''' menu check is the source of truth here.
    ''' </summary>
    Private Sub SnapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SnapToolStripMenuItem.Click
        Me.CadPanel.snapEnabled = SnapToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Adds a reference dimension whose text is dcGlob.mis2str(0), passing True where the text
    ''' reference button passes False.
    ''' </summary>
    Private Sub dbnRaggio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbnRaggio.Click
        Me.CadPanel.Lock()
        Try
            Me.CadPanel.AddReferenceDimension(dcGlob.mis2str(0), True)
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.CadPanel.Unlock(True)
    End Sub

    Private Sub EsportaDxfDagomaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EsportaDxfDagomaToolStripMenuItem.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = TXT_FILTER
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ExportDxfSag(dlg.FileName)
        End If
    End Sub
#End Region

#Region " skin "

    ''' <summary>
    ''' Turns any bold font the skin proposes into a regular font of the same family and size,
    ''' returned through the ByRef value. If the Font constructor fails, for example when the family
    ''' has no regular style, the skin's font is left unchanged; handled is not set either way.
    ''' </summary>
    Private Sub mSkin_changeFont(ByVal version As Integer, ByVal control As Object, ByVal propname As String, ByRef value As System.Drawing.Font, ByRef handled As Boolean) Handles mSkin.changeFont
        If value.Bold Then
            Try
                value = New Font(value.FontFamily, value.Size, FontStyle.Regular)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Replaces the skin's icon for known toolbar controls, matched by reference with Is, using
    ''' this project's resources, and sets handled to True. When the control or image is Nothing, or
    ''' the control is not listed, handled ends up False so the skin keeps its own icon.
    ''' </summary>
    Private Sub mSkin_changeIcon(ByVal version As Integer, ByVal control As Object, ByVal propname As String, ByRef value As System.Drawing.Image, ByRef handled As Boolean) Handles mSkin.changeIcon
        If Not control Is Nothing AndAlso Not value Is Nothing Then
            handled = True
            If control Is ApriToolStripButton Then
                value = My.Resources.apri2 : Return
            End If

            If control Is ToolStripButtonNew Then
                value = My.Resources.nuovo2 : Return
            End If

            If control Is SalvaToolStripButton Then
                value = My.Resources.salva2 : Return
            End If

            If control Is ToolStripButtonInquadra Then
                value = My.Resources.adattaSchermo2 : Return
            End If
            If control Is ToolStripButtonCentra Then
                value = My.Resources.zoomAll2 : Return
            End If
            If control Is ToolStripButtonZoompiu Then
                value = My.Resources.zoomMeno2 : Return
            End If
            If control Is ToolStripButtonZoommeno Then
                value = My.Resources.zoompiu2 : Return
            End If
            If control Is ToolStripButtonUndo Then
                value = My.Resources.annulla2 : Return
            End If
            If control Is ToolStripButtonRedo Then
                value = My.Resources.ripristina2 : Return
            End If
            If control Is ToolStripButtonBool Then
                value = My.Resources.ricalcolaBool2 : Return
            End If
            If control Is ToolStripButtonSettings Then
                value = My.Resources.viste2 : Return
            End If
            If control Is ToolStripButtonStampa Then
                value = My.Resources.stampa2 : Return
            End If
            If control Is btnRectSmuss Then
                value = My.Resources.rettsmuss2 : Return
            End If
            If control Is ZalsalinButton1 Then
                value = My.Resources.elisse2 : Return
            End If
            If control Is btnRettangolo Then
                value = My.Resources.rettangolo2 : Return
            End If
            If control Is btnLavorazioni Then
                value = My.Resources.lavorazioni2 : Return
            End If
            If control Is btnSagoma Then
                value = My.Resources.sagoma2 : Return
            End If
            If control Is btnPoligono Then
                value = My.Resources.poligono2 : Return
            End If
            If control Is btnPunto Then
                value = My.Resources.puntorif2 : Return
            End If
            If control Is btnCerchio Then
                value = My.Resources.cerchio2 : Return
            End If
            If control Is btnLineaGuida Then
                value = My.Resources.GLinea2 : Return
            End If
            If control Is btnCerchioGuida Then
                value = My.Resources.GCerchio2 : Return
            End If
            If control Is btnNota Then
                value = My.Resources.iconNoteSagomeLight : Return
            End If
            If control Is dbnRaggio Then
                value = My.Resources.QtRaggio2 : Return
            End If
            If control Is dbtnQuotaRiferimento Then
                value = My.Resources.QtRif2 : Return
            End If
            If control Is dbnAngolare Then
                value = My.Resources.quotaang2 : Return
            End If
            If control Is dbtnQuotaLineare Then
                value = My.Resources.QtLineare2 : Return
            End If
            If control Is ZalsalinButtonHoVer Then
                value = My.Resources.QtLineareVerticale2 : Return
            End If


            ' Reached only when no listed control matched, undoing the handled = True set above.
            handled = False
        Else
            handled = False
        End If

    End Sub

#End Region

#Region " nota "

    ''' <summary>
    ''' Adds a note with placeholder title and text, leaving editing to the note editor that
    ''' bindSelection feeds.
    ''' </summary>
    Private Sub btnNota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNota.Click
        Me.CadPanel.Lock()
        Try
            Me.CadPanel.AddNote("Title", "Text")
        Catch ex As Exception
            dcGlob.messageBox(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.CadPanel.Unlock(True)
    End Sub

#End Region

#Region " nuovo costruttore "

    ''' <summary>
    ''' The panel must be created after InitializeComponent, because SplitContainer2 has to exist
    ''' before the panel is docked into it. Assigning the WithEvents field hooks the panel's event
    ''' handlers, and bindSelection then gives the editors the panel's starting project. The context
    ''' menu manager is installed on the panel before the skin is applied to its menu.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.CadPanel = New CadPanel
        Me.CadPanel.BackColor = Color.White
        Me.CadPanel.Dock = DockStyle.Fill
        Me.SplitContainer2.Panel1.Controls.Add(Me.CadPanel)

        bindSelection()

        Me.CadPanel.pushContext(dcGlob.trad("Nuovo"))
        Dim ctxMgr As New Cad2ContextMenuManager
        Me.CadPanel.ContextMenuManager = ctxMgr

        TorvoVex.Skin.setSkin(ctxMgr.Menu, True)
    End Sub
#End Region

    ''' <summary>
    ''' Bit flags combined with Or. Lavs shows the operations button and configuration menu, Border
    ''' turns on border painting, and None hides both.
    ''' </summary>
    Public Enum ShowFlags As Integer
        None = 0
        Lavs = 1
        Border = 2
    End Enum

End Class

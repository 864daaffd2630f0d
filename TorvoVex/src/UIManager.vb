' Attaches to a form and, on its Load, optionally applies a skin, translates the visible text of
' the control tree, and restores saved splitter positions and grid column layouts; on FormClosing
' it saves those positions and layouts back. Translation walks controls, menus and tool strip
' items recursively, passing each string through Settings.translate and then the onTranslate
' event. mJustTranslated records each control or strip already handled so it is not translated
' twice, and it is cleared at both load and close. mSplitList and mGridsList are filled during
' Load and reused at close, so saving only covers containers found when the form loaded.
Imports System.Windows.Forms

Public Class UIManager
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Raised for every translated string; because text is ByRef and TranslateText returns the same
    ''' variable it passed, a handler can replace the final text.
    ''' </summary>
    Public Event onTranslate(sender As Object, ByRef text As String)

    ''' <summary>
    ''' WithEvents lets the Load and FormClosing handlers below attach to whichever form is assigned
    ''' through the Form property.
    ''' </summary>
    Private WithEvents mForm As Form
    ''' <summary>
    ''' Defaults to a UILangStyleManager; setting Settings to Nothing leaves text as given apart
    ''' from onTranslate handlers, leaves splitter distances unchanged and skips all saving.
    ''' </summary>
    Private mSettings As IUILangStyleManager = New UILangStyleManager
    ''' <summary>
    ''' Only the keys matter, as the stored Boolean is always True; tool strip items are never
    ''' added, only controls and strips.
    ''' </summary>
    Private mJustTranslated As New Dictionary(Of Control, Boolean)


    Public Property Form As System.Windows.Forms.Form
        Get
            Return mForm
        End Get
        Set(value As System.Windows.Forms.Form)
            mForm = value
        End Set
    End Property

    ''' <summary>
    ''' Saving uses the lists built at Load, so it runs before anything is cleared;
    ''' toTranslateToClip is called only when UILangStyleManager.inDebug is set.
    ''' </summary>
    Private Sub mForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles mForm.FormClosing
        Me.SaveSplitter(Me.mForm)
        Me.SaveGrids(mForm)
        mJustTranslated.Clear()
        If UILangStyleManager.inDebug Then
            UILangStyleManager.toTranslateToClip()
        End If
    End Sub

    ''' <summary>
    ''' The skin is applied first, then text is translated, and the saved splitter distances and
    ''' column layouts are applied last.
    ''' </summary>
    Private Sub mForm_Load(sender As System.Object, e As System.EventArgs) Handles mForm.Load
        mJustTranslated.Clear()
        If Me.setSkin Then
            'All'avvio della form cambio lo skin
            Skin.setSkin(mForm, True)
        End If

        Me.Translate(mForm)
        LoadSplitter(Me.mForm)
        LoadGrids(mForm)
    End Sub

    'indico se cambiare la skin in automatico al FormLoad
    Public Property setSkin As Boolean = True

    ''' <summary>
    ''' A context menu shared by several controls is translated once, because the strip itself is
    ''' recorded in mJustTranslated.
    ''' </summary>
    Private Sub OnTranslateContextMenuStrip(item As ContextMenuStrip)
        If mJustTranslated.ContainsKey(item) Then Return
        mJustTranslated.Add(item, True)
        item.Text = Me.TranslateText(item.Text)
        For j As Integer = 0 To item.Items.Count - 1
            Me.OnTranslateToolStripItem(item.Items(j))
        Next
    End Sub

    ''' <summary>
    ''' Marking the MenuStrip as done means that when the same strip is later reached as a child
    ''' control of the form, it is skipped.
    ''' </summary>
    Private Sub OnTranslateMenuStrip(item As MenuStrip)
        If mJustTranslated.ContainsKey(item) Then Return
        mJustTranslated.Add(item, True)
        item.Text = Me.TranslateText(item.Text)
        For j As Integer = 0 To item.Items.Count - 1
            Me.OnTranslateToolStripItem(item.Items(j))
        Next
    End Sub

    ''' <summary>
    ''' Items are not tracked in mJustTranslated; each call translates the item text and recurses
    ''' into dropdown items at any depth.
    ''' </summary>
    Private Sub OnTranslateToolStripItem(item As ToolStripItem)
        item.Text = Me.TranslateText(item.Text)
        If TypeOf item Is ToolStripDropDownItem Then
            Dim ti As ToolStripDropDownItem = item
            For j As Integer = 0 To ti.DropDownItems.Count - 1
                Me.OnTranslateToolStripItem(ti.DropDownItems(j))
            Next
        ElseIf TypeOf item Is ToolStripDropDownButton Then
            Dim ti As ToolStripDropDownButton = item
            For j As Integer = 0 To ti.DropDownItems.Count - 1
                Me.OnTranslateToolStripItem(ti.DropDownItems(j))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Goes through the same mJustTranslated check, so a control already translated since the last
    ''' Load or FormClosing is left unchanged.
    ''' </summary>
    Public Sub TranslateControl(ctrl As Control)
        OnTranslateControl(ctrl)
    End Sub

    Private Sub OnTranslateControl(ctrl As Control)
        If mJustTranslated.ContainsKey(ctrl) Then Return
        mJustTranslated.Add(ctrl, True)


        ' The context menu is handled before the type checks, so it is translated even for the
        ' types that return early.
        If Not ctrl.ContextMenuStrip Is Nothing Then OnTranslateContextMenuStrip(ctrl.ContextMenuStrip)

        ' Only the Text of the listed types is translated; other control types keep their Text,
        ' but their children are still visited by the loop at the end.
        If TypeOf ctrl Is Label Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is CheckBox Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is RadioButton Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is Button Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is GroupBox Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is PictureBox Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is DataGridView Then
            Dim grid As DataGridView = ctrl
            For j As Integer = 0 To grid.Columns.Count - 1
                grid.Columns(j).HeaderText = Me.TranslateText(grid.Columns(j).HeaderText)
            Next
        ElseIf TypeOf ctrl Is ZALSALINOnOff Then
            Dim onoff As ZALSALINOnOff = ctrl
            onoff.onText = Me.TranslateText(onoff.onText)
            onoff.offText = Me.TranslateText(onoff.offText)
        ElseIf TypeOf ctrl Is UserControl Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is Panel AndAlso Not TypeOf ctrl Is TabPage Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is SplitContainer Then
            Dim sc As SplitContainer = DirectCast(ctrl, SplitContainer)
            OnTranslateControl(sc.Panel1)
            OnTranslateControl(sc.Panel2)
            Return
        ElseIf TypeOf ctrl Is TabControl Then
            Dim tc As TabControl = DirectCast(ctrl, TabControl)
            For i As Integer = 0 To tc.TabPages.Count - 1
                Dim tp As TabPage = tc.TabPages(i)
                tp.Text = Me.TranslateText(tp.Text)
                Me.OnTranslateControl(tp)
            Next
            Return
        ElseIf TypeOf ctrl Is ToolStrip Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
            Dim ts As ToolStrip = DirectCast(ctrl, ToolStrip)
            For i As Integer = 0 To ts.Items.Count - 1
                Me.OnTranslateToolStripItem(ts.Items(i))
            Next
            Return
        ElseIf TypeOf ctrl Is StatusStrip Then
            ctrl.Text = Me.TranslateText(ctrl.Text)
            Dim ts As StatusStrip = DirectCast(ctrl, StatusStrip)
            For i As Integer = 0 To ts.Items.Count - 1
                Me.OnTranslateToolStripItem(ts.Items(i))
            Next
            Return
        ElseIf TypeOf ctrl Is Form Then
            ' The form's Text and its MainMenuStrip are translated here, and the loop below still
            ' visits all of the form's controls.
            Dim form As Form = DirectCast(ctrl, Form)
            form.Text = Me.TranslateText(form.Text)
            If Not form.MainMenuStrip Is Nothing Then Me.OnTranslateMenuStrip(form.MainMenuStrip)
        End If

        For Each c As Control In ctrl.Controls
            OnTranslateControl(c)
        Next

    End Sub

    Public Property Settings As IUILangStyleManager
        Get
            Return mSettings
        End Get
        Set(value As IUILangStyleManager)
            mSettings = value
        End Set
    End Property

    ''' <summary>
    ''' With no Settings, the text passes only through onTranslate handlers; otherwise translate
    ''' runs first and the handlers see its result.
    ''' </summary>
    Private Function TranslateText(tx As String) As String
        If mSettings Is Nothing Then
            RaiseEvent onTranslate(Me, tx)
            Return tx
        End If
        Dim r As String = mSettings.translate(tx)
        RaiseEvent onTranslate(Me, r)
        Return r
    End Function

    Private Sub Translate(form As Form)
        OnTranslateControl(form)
    End Sub

    ''' <summary>
    ''' Carica tutto tutte le posizioni dello splitter (per ora)
    ''' </summary>
    ''' <param name="form"></param>
    ''' <remarks></remarks>
    Private Sub LoadSplitter(form As Form)
        ' Rebuilt from the current form on every Load, so the keys match those SaveSplitter writes
        ' at close.
        mSplitList.Clear()
        form.SuspendLayout()
        'Bisogna vedere quale è inizializzato prima!!! è un casino!
        LoadSplitterContainer(form.Name, form)

        ' Without a store, the containers stay collected in mSplitList but no distance is changed.
        If mSettings Is Nothing Then
            form.ResumeLayout(False)
            Return
        End If
        mSettings.beginRead()

        'Qui congelo tutto
        For i As Integer = 0 To mSplitList.Count - 1
            ' Every container and both of its panels are suspended before any distance changes, so
            ' layout does not run after each change; all are resumed together afterwards.
            Try
                Dim sc As SplitContainer = mSplitList(i).splitcontainer
                sc.SuspendLayout()
                sc.Panel1.SuspendLayout()
                sc.Panel2.SuspendLayout()
            Catch
            End Try
        Next

        For i As Integer = 0 To mSplitList.Count - 1
            ' An exception from reading or setting the distance is swallowed, and that container
            ' keeps its current distance.
            Try
                Dim sc As SplitContainer = mSplitList(i).splitcontainer
                Dim val As Single = -1.0!
                ' Distances are stored as a fraction of the height when horizontal, otherwise of
                ' the width: distance 150 of height 600 gives 0.25, and reading 0.25 back with a
                ' height of 800 sets distance 200.
                If sc.Orientation = Orientation.Horizontal AndAlso sc.Height > 0 Then
                    ' The current fraction is passed as the default, so a missing key leaves the
                    ' splitter where it is.
                    val = CSng(sc.SplitterDistance / sc.Height)
                    'Leggo il valore
                    val = mSettings.read(mSplitList(i).name, val)
                    ' Stored values of 2 or more are ignored, leaving the distance unchanged.
                    If val < 2.0! Then
                        sc.SplitterDistance = CInt(val * sc.Height)
                    End If
                Else
                    If sc.Width > 0 Then
                        val = CSng(sc.SplitterDistance / sc.Width)
                        'Leggo il nuovo valore
                        val = mSettings.read(mSplitList(i).name, val)
                        If val < 2.0! Then
                            sc.SplitterDistance = CInt(val * sc.Width)
                        End If
                    End If
                End If
            Catch
            End Try
        Next

        ' Panels resume without a layout pass, then each container resumes with layout so one pass
        ' positions its contents.
        For i As Integer = 0 To mSplitList.Count - 1
            Try
                Dim sc As SplitContainer = mSplitList(i).splitcontainer
                sc.Panel1.ResumeLayout(False)
                sc.Panel2.ResumeLayout(False)
                sc.ResumeLayout(True)
            Catch
            End Try
        Next

        mSettings.endRead()
        form.ResumeLayout(False)
    End Sub

    Private Sub LoadGrids(form As Form)
        ' Like the splitter list, this list is rebuilt at each Load and reused by SaveGrids at
        ' close.
        mGridsList.Clear()
        LoadGrids(form.Name, form)

        For i As Integer = 0 To mGridsList.Count - 1
            Try
                Dim name As String = mGridsList(i).name
                Dim grid As DataGridView = mGridsList(i).grid

                ' Keys append _w_ or _di_ plus the column Name to the grid key, e.g.
                ' F1.F1.g1_w_Col1, and the current width and display index serve as defaults.
                For j As Integer = 0 To grid.ColumnCount - 1
                    Dim col As DataGridViewColumn = grid.Columns(j)
                    ' Each column is wrapped separately, so one failed read or assignment does not
                    ' stop the remaining columns.
                    Try
                        col.Width = mSettings.read(name & "_w_" & col.Name, col.Width)
                        col.DisplayIndex = mSettings.read(name & "_di_" & col.Name, col.DisplayIndex)
                    Catch
                    End Try
                Next j
            Catch
            End Try
        Next i
    End Sub

    ''' <summary>
    ''' Builds each grid's key from the names on its path; reaching a grid ends the descent, so the
    ''' grid's own child controls are not visited.
    ''' </summary>
    Private Sub LoadGrids(parentname As String, ctrl As Control)

        If TypeOf ctrl Is DataGridView Then
            mGridsList.Add(New GridContainerItem(parentname & "." & ctrl.Name, ctrl))
            Return
        End If

        ' Tab pages receive the TabControl's name appended, and each page then appends its own
        ' name when looping over its controls.
        If TypeOf ctrl Is TabControl Then
            Dim tcont As TabControl = ctrl
            Dim i As Integer = 0
            While i < tcont.TabPages.Count
                Dim ct As TabPage = tcont.TabPages(i)
                LoadGrids(parentname & "." & ctrl.Name, ct)
                i += 1
            End While
            Return
        End If

        ' The suffixes .1 and .2 give grids in the two panels of the same container distinct keys.
        If TypeOf ctrl Is SplitContainer Then

            Dim sc As SplitContainer = ctrl
            LoadGrids(parentname & "." & ctrl.Name & ".1", sc.Panel1)
            LoadGrids(parentname & "." & ctrl.Name & ".2", sc.Panel2)
            Return
        End If

        ' The root call passes both the form name and the form, so the name appears twice: grid g1
        ' placed directly on form F1 gets key F1.F1.g1.
        For Each ct As Control In ctrl.Controls
            LoadGrids(parentname & "." & ctrl.Name, ct)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same naming as LoadGrids, but a SplitContainer is recorded and its panels are still
    ''' searched, so nested containers each get an entry, e.g. F1.F1.sc1 and, inside its first
    ''' panel, a key starting F1.F1.sc1.1.
    ''' </summary>
    Private Sub LoadSplitterContainer(ByVal parentname As String, ByVal ctrl As Control)


        If TypeOf ctrl Is SplitContainer Then
            Dim sc As SplitContainer = ctrl
            mSplitList.Add(New SplitContainerItem(parentname & "." & ctrl.Name, ctrl))
            LoadSplitterContainer(parentname & "." & ctrl.Name & ".1", sc.Panel1)
            LoadSplitterContainer(parentname & "." & ctrl.Name & ".2", sc.Panel2)
            Return
        End If

        If TypeOf ctrl Is TabControl Then
            Dim tcont As TabControl = ctrl
            Dim i As Integer = 0
            While i < tcont.TabPages.Count
                Dim ct As TabPage = tcont.TabPages(i)
                LoadSplitterContainer(parentname & "." & ctrl.Name, ct)
                i += 1
            End While
            Return
        End If

        For Each ct As Control In ctrl.Controls
            LoadSplitterContainer(parentname & "." & ctrl.Name, ct)
        Next
    End Sub

    Private mSplitList As New List(Of SplitContainerItem)
    Private mGridsList As New List(Of GridContainerItem)

    ''' <summary>
    ''' Pairs a split container with the key under which its distance fraction is stored.
    ''' </summary>
    Protected Class SplitContainerItem
        Public Sub New(ByVal name As String, ByVal splitcont As SplitContainer)
            Me.name = name
            splitcontainer = splitcont
        End Sub

        Public name As String
        Public splitcontainer As SplitContainer

    End Class

    ''' <summary>
    ''' Pairs a grid with the key prefix under which its column widths and display indexes are
    ''' stored.
    ''' </summary>
    Protected Class GridContainerItem
        Public Sub New(ByVal name As String, ByVal grid As DataGridView)
            Me.name = name
            Me.grid = grid
        End Sub

        Public name As String
        Public grid As DataGridView
    End Class

    ''' <summary>
    ''' Writes the width and DisplayIndex of every column of each grid collected at Load in one
    ''' beginWrite/endWrite batch; an exception skips only the remaining columns of that grid.
    ''' </summary>
    Private Sub SaveGrids(form As Form)
        If mSettings Is Nothing Then Return
        mSettings.beginWrite()
        For i As Integer = 0 To mGridsList.Count - 1
            Try
                Dim name As String = mGridsList(i).name
                Dim grid As DataGridView = mGridsList(i).grid
                For j As Integer = 0 To grid.ColumnCount - 1
                    Dim col As DataGridViewColumn = grid.Columns(j)
                    mSettings.save(name & "_w_" & col.Name, col.Width)
                    mSettings.save(name & "_di_" & col.Name, col.DisplayIndex)
                Next
            Catch
            End Try


        Next
        mSettings.endWrite()

    End Sub

    ''' <summary>
    ''' Saves the same fractions LoadSplitter reads, using Single division so distance 150 of height
    ''' 600 is stored as 0.25.
    ''' </summary>
    Private Sub SaveSplitter(form As Form)

        If mSettings Is Nothing Then Return
        mSettings.beginWrite()
        For i As Integer = 0 To mSplitList.Count - 1
            Try
                Dim sc As SplitContainer = mSplitList(i).splitcontainer
                Dim val As Single = -1.0!
                If sc.Orientation = Orientation.Horizontal AndAlso sc.Height > 0 Then
                    val = CSng(sc.SplitterDistance) / CSng(sc.Height)
                    mSettings.save(mSplitList(i).name, val)
                Else
                    ' When the width branch is reached with a zero width, nothing is written for
                    ' that container.
                    If sc.Width > 0 Then
                        val = CSng(sc.SplitterDistance) / CSng(sc.Width)
                        mSettings.save(mSplitList(i).name, val)
                    End If
                End If
            Catch
            End Try
        Next
        mSettings.endWrite()
    End Sub

End Class

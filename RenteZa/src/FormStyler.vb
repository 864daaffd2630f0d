' Applies a skin, translates texts and restores splitter positions and grid column layouts on a
' WinForms form, then stores those layouts again when the form closes. Load handling runs in a
' fixed order: skin, translation, splitters, grids. Both layout passes walk the control tree to
' fill lists of containers, each keyed by a dotted path that starts with the form name. The
' closing handler saves from those same lists. All translating, reading and saving goes through
' the executor held in mSettings, and a dictionary of visited controls and strips keeps any item
' from being translated twice.
Imports System.Linq
Imports TorvoVex.Skin
Imports System.Windows.Forms
Imports System.ComponentModel
Imports TorvoVex

Public Class FormStyler
    Inherits Component
    '
    '
    Protected Class SplitContainerItem
        ''' <summary>
        ''' Settings key for this container, built from the form name and the names of the controls
        ''' above it, such as "Main.Main.pnl.split1" for split1 inside panel pnl on form Main.
        ''' </summary>
        Public name As String
        Public splitcontainer As SplitContainer
        Public Sub New(ByVal name As String, ByVal splitcont As SplitContainer)
            Me.name = name
            splitcontainer = splitcont
        End Sub
    End Class
    '
    Protected Class GridContainerItem
        ''' <summary>
        ''' Key prefix for this grid; each column's settings key adds "_w_" or "_di_" and the column
        ''' name to it.
        ''' </summary>
        Public name As String
        Public grid As DataGridView
        Public Sub New(ByVal name As String, ByVal grid As DataGridView)
            Me.name = name
            Me.grid = grid
        End Sub
    End Class
    '
    Private WithEvents mForm As Form
    ''' <summary>
    ''' Every translation, read and save goes through this executor; each use of it is skipped while
    ''' it is Nothing, except in LoadGrids.
    ''' </summary>
    Private mSettings As IFormStylerExecutor = New FormStylerExecutor()
    ''' <summary>
    ''' Controls and strips already translated since the last load or close, so shared context
    ''' menus, the main menu strip and repeated calls are translated only once.
    ''' </summary>
    Private mJustTranslated As New Dictionary(Of Control, Boolean)
    ''' <summary>
    ''' Filled by LoadSplitter when the form loads and read again by SaveSplitter when it closes, so
    ''' the same containers are saved under the same keys.
    ''' </summary>
    Private mSplitList As New List(Of SplitContainerItem)
    Private mGridsList As New List(Of GridContainerItem)
    '
    Public Property Form() As Form
        Get
            Return mForm
        End Get
        Set(ByVal Value As Form)
            mForm = Value
        End Set
    End Property
    ''' <summary>
    ''' Saves from the lists built at load; if the form never loaded, both lists are empty and
    ''' nothing is saved.
    ''' </summary>
    Private Sub mForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles mForm.FormClosing

        SaveSplitter(mForm)
        SaveGrids(mForm)
        mJustTranslated.Clear()
        FormStylerExecutor.toTranslateToClip()

    End Sub

    ''' <summary>
    ''' The visited set is cleared before translating so that a reloaded form is translated again.
    ''' Splitters and grids are restored after translation and skinning.
    ''' </summary>
    Private Sub mForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles mForm.Load

        Call setSkin(mForm, True)
        mJustTranslated.Clear()
        Translate(mForm)
        LoadSplitter(mForm)
        LoadGrids(mForm)

    End Sub
    '
    Private Sub OnTranslateContextMenuStrip(ByVal item As ContextMenuStrip)

        ' Translates the strip's own text, then each top-level item, which recurses into its
        ' submenus.
        item.Text = TranslateText(item.Text)
        Dim t As ToolStripItem
        For i As Integer = 0 To item.Items.Count - 1
            t = item.Items(i)
            OnTranslateToolStripItem(t)
        Next

    End Sub
    Private Sub OnTranslateMenuStrip(ByVal item As MenuStrip)

        item.Text = TranslateText(item.Text)
        Dim t As ToolStripItem
        For i As Integer = 0 To item.Items.Count - 1
            t = item.Items(i)
            OnTranslateToolStripItem(t)
        Next

    End Sub
    Private Sub OnTranslateToolStripItem(ByVal item As ToolStripItem)

        ' Recurses through drop-down children, so menus of any depth are translated.
        item.Text = TranslateText(item.Text)

        If TypeOf item Is ToolStripDropDownItem Then
            Dim d As ToolStripDropDownItem = item
            Dim t As ToolStripItem
            For i As Integer = 0 To d.DropDownItems.Count - 1
                t = d.DropDownItems(i)
                OnTranslateToolStripItem(t)
            Next
        ElseIf TypeOf item Is ToolStripDropDownButton Then
            Dim d As ToolStripDropDownButton = item
            Dim t As ToolStripItem
            For i As Integer = 0 To d.DropDownItems.Count - 1
                t = d.DropDownItems(i)
                OnTranslateToolStripItem(t)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Entry point for controls added after load; it shares the visited set, so controls already
    ''' translated since load are skipped, with their children.
    ''' </summary>
    Public Sub TranslateControl(ByVal ctrl As Control)

        OnTranslateControl(ctrl)

    End Sub
    Private Sub OnTranslateControl(ByVal ctrl As Control)

        ' Marking the control before recursing also stops any later path from reaching it again.
        If mJustTranslated.ContainsKey(ctrl) Then
            Exit Sub
        End If
        mJustTranslated.Add(ctrl, True)
        '
        If Not (ctrl.ContextMenuStrip Is Nothing) AndAlso Not mJustTranslated.ContainsKey(ctrl.ContextMenuStrip) Then
            ' A context menu shared by several controls is marked here, so it is translated only
            ' for the first of them.
            mJustTranslated.Add(ctrl.ContextMenuStrip, True)
            OnTranslateContextMenuStrip(ctrl.ContextMenuStrip)
        End If
        '
        If TypeOf ctrl Is Label Then
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is CheckBox Then
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is RadioButton Then
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is Button Then
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is GroupBox Then
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is PictureBox Then
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is DataGridView Then
            Dim grid As DataGridView = ctrl
            For colindx As Integer = 0 To grid.Columns.Count - 1
                grid.Columns(colindx).HeaderText = TranslateText(grid.Columns(colindx).HeaderText)
            Next
        ElseIf TypeOf ctrl Is ZALSALINOnOff Then
            Dim c As ZALSALINOnOff = ctrl
            c.onText = TranslateText(c.onText)
            c.offText = TranslateText(c.offText)
        ElseIf TypeOf ctrl Is UserControl Then
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is Panel AndAlso Not TypeOf ctrl Is TabPage Then
            ' TabPage is a Panel but is left out here, because the TabControl branch has already
            ' translated its text before recursing into it.
            ctrl.Text = TranslateText(ctrl.Text)
        ElseIf TypeOf ctrl Is SplitContainer Then
            ' Each panel is walked on its own, and Exit Sub skips the general child loop because
            ' the panels are the container's only relevant children.
            Dim cont As SplitContainer = ctrl
            OnTranslateControl(cont.Panel1)
            OnTranslateControl(cont.Panel2)
            Exit Sub
        ElseIf TypeOf ctrl Is TabControl Then
            Dim tab As TabControl = ctrl
            For i As Integer = 0 To tab.TabPages.Count - 1
                Dim page As TabPage = tab.TabPages(i)
                ' The tab caption is translated here; the recursive call below then translates
                ' only the page's contents.
                page.Text = TranslateText(page.Text)
                OnTranslateControl(page)
            Next
            Exit Sub
        ElseIf TypeOf ctrl Is ToolStrip Then
            ' Toolbar items are not Controls, so they are reached through Items rather than the
            ' child loop.
            ctrl.Text = TranslateText(ctrl.Text)
            Dim tool As ToolStrip = ctrl
            For i As Integer = 0 To tool.Items.Count - 1
                Dim t As ToolStripItem
                t = tool.Items(i)
                OnTranslateToolStripItem(t)
            Next
            Exit Sub
        ElseIf TypeOf ctrl Is StatusStrip Then
            ctrl.Text = TranslateText(ctrl.Text)
            Dim tool As StatusStrip = ctrl
            For i As Integer = 0 To tool.Items.Count - 1
                Dim t As ToolStripItem
                t = tool.Items(i)
                OnTranslateToolStripItem(t)
            Next
            Exit Sub
        Else
            If TypeOf ctrl Is Form Then
                Dim f As Form = ctrl
                ' The main menu is marked here, so when the child loop reaches it as an ordinary
                ' child it is skipped.
                If Not (f.MainMenuStrip Is Nothing) AndAlso Not mJustTranslated.ContainsKey(f.MainMenuStrip) Then
                    mJustTranslated.Add(f.MainMenuStrip, True)
                    OnTranslateMenuStrip(f.MainMenuStrip)
                End If
            End If
        End If
        Dim child As Control
        ' Labels, buttons, panels, user controls and other containers fall through to here, so
        ' their children are translated as well.
        For Each child In ctrl.Controls
            OnTranslateControl(child)
        Next

    End Sub
    Private Function TranslateText(ByVal tx As String) As String

        ' Without an executor the text comes back unchanged.
        If Not (mSettings Is Nothing) Then
            Return mSettings.translate(tx)
        End If
        Return tx

    End Function
    Private Sub Translate(ByVal form As Form)

        OnTranslateControl(form)

    End Sub

    Private Sub LoadSplitter(ByVal form As Form)

        ' The list is rebuilt on each load, so SaveSplitter later works on exactly the containers
        ' found now.
        mSplitList.Clear()
        form.SuspendLayout()
        LoadSplitterContainer(form.Name, form)
        If Not (mSettings Is Nothing) Then
            mSettings.beginRead()
            Dim s As SplitContainer
            '
            For i As Integer = 0 To mSplitList.Count - 1
                ' All containers are suspended before any distance is set, so layout runs once per
                ' container at the end and not after each change.
                Try
                    s = mSplitList.Item(i).splitcontainer
                    s.SuspendLayout()
                    s.Panel1.SuspendLayout()
                    s.Panel2.SuspendLayout()
                Catch
                End Try
            Next
            '
            Dim v As Single
            For i As Integer = 0 To mSplitList.Count - 1
                Try
                    s = mSplitList.Item(i).splitcontainer
                    ' The stored value is a fraction of the container size, not pixels: at 150 of
                    ' 600 pixels the ratio is 0.25, and read back into a height of 800 it gives
                    ' 200.
                    v = -1
                    If s.Orientation = System.Windows.Forms.Orientation.Horizontal AndAlso s.Height > 0 Then
                        v = s.SplitterDistance / s.Height
                        v = mSettings.read(mSplitList.Item(i).name, v)
                        ' A ratio read back of 2 or more is not applied, and the container keeps
                        ' its designed distance.
                        If v < 2 Then
                            s.SplitterDistance = v * s.Height
                        End If
                    ElseIf s.Width > 0 Then
                        v = s.SplitterDistance / s.Width
                        ' If setting SplitterDistance throws, for example because the value is out
                        ' of range, the Catch leaves that container as it was and the loop moves
                        ' on to the next.
                        v = mSettings.read(mSplitList.Item(i).name, v)
                        If v < 2 Then
                            s.SplitterDistance = v * s.Width
                        End If
                    End If

                Catch
                End Try
            Next
            '
            For i As Integer = 0 To mSplitList.Count - 1
                Try
                    s = mSplitList.Item(i).splitcontainer
                    ' Panels resume without layout; only the container itself lays out, once,
                    ' after every distance is set.
                    s.Panel1.ResumeLayout(False)
                    s.Panel2.ResumeLayout(False)
                    s.ResumeLayout(True)
                Catch
                End Try
            Next
            '
            mSettings.endRead()
        End If
        form.ResumeLayout(False)

    End Sub
    Private Sub LoadGrids(ByVal form As Form)

        mGridsList.Clear()
        ' The overload below fills mGridsList, which this loop then reads and SaveGrids reuses
        ' when the form closes.
        LoadGrids(form.Name, form)
        Dim grid As DataGridView
        Dim col As DataGridViewColumn
        Dim name As String
        '
        For i As Integer = 0 To mGridsList.Count - 1
            Try
                name = mGridsList.Item(i).name
                grid = mGridsList.Item(i).grid
                For colindx As Integer = 0 To grid.ColumnCount - 1
                    col = grid.Columns(colindx)
                    ' A column that fails, such as one whose DisplayIndex is out of range, is
                    ' skipped without stopping the rest of the grid.
                    Try
                        col.Width = mSettings.read(name & "_w_" & col.Name, col.Width)
                        col.DisplayIndex = mSettings.read(name & "_di_" & col.Name, col.DisplayIndex)
                    Catch
                    End Try
                Next
            Catch
            End Try
        Next

    End Sub
    Private Sub LoadGrids(ByVal parentname As String, ByVal ctrl As Control)
        If TypeOf ctrl Is DataGridView Then
            ' A grid directly on form Main as "dgv" gets the key "Main.Main.dgv", since the walk
            ' starts with the form name and adds the form's own name at the first level.
            mGridsList.Add(New GridContainerItem(parentname & "." & ctrl.Name, ctrl))
            Exit Sub
        ElseIf TypeOf ctrl Is TabControl Then
            Dim t As TabControl = ctrl
            Dim p As TabPage
            For i As Integer = 0 To t.TabPages.Count - 1
                p = t.TabPages(i)
                LoadGrids(parentname & "." & ctrl.Name, p)
            Next
            Exit Sub
        ElseIf TypeOf ctrl Is SplitContainer Then
            Dim s As SplitContainer = ctrl
            ' The ".1" and ".2" suffixes keep grids in the two panels apart even when the names
            ' below them match.
            LoadGrids(parentname & "." & ctrl.Name & ".1", s.Panel1)
            LoadGrids(parentname & "." & ctrl.Name & ".2", s.Panel2)
            Exit Sub
        End If
        '
        Dim child As Control
        For Each child In ctrl.Controls
            LoadGrids(parentname & "." & ctrl.Name, child)
        Next

    End Sub
    Private Sub LoadSplitterContainer(ByVal parentname As String, ByVal ctrl As Control)

        If TypeOf ctrl Is SplitContainer Then
            Dim s As SplitContainer = ctrl
            ' Nested containers are recorded too, so each splitter inside a panel gets its own
            ' key, ending in ".1" or ".2" for the side it sits on.
            mSplitList.Add(New SplitContainerItem(parentname & "." & ctrl.Name, ctrl))
            LoadSplitterContainer(parentname & "." & ctrl.Name & ".1", s.Panel1)
            LoadSplitterContainer(parentname & "." & ctrl.Name & ".2", s.Panel2)
            Exit Sub
        End If
        If TypeOf ctrl Is TabControl Then
            Dim t As TabControl = ctrl
            Dim p As TabPage
            For i As Integer = 0 To t.TabPages.Count - 1
                p = t.TabPages(i)
                LoadSplitterContainer(parentname & "." & ctrl.Name, p)
            Next
            Exit Sub
        End If
        '
        Dim child As Control
        For Each child In ctrl.Controls
            LoadSplitterContainer(parentname & "." & ctrl.Name, child)
        Next

    End Sub
    Private Sub SaveGrids(ByVal form As Form)

        If Not (mSettings Is Nothing) Then
            Dim grid As DataGridView
            Dim col As DataGridViewColumn
            Dim name As String
            mSettings.beginWrite()
            ' The executor's write is bracketed by beginWrite and endWrite, and one Try per grid
            ' means a column that fails drops the rest of that grid only.
            For i As Integer = 0 To mGridsList.Count - 1
                Try
                    name = mGridsList.Item(i).name
                    grid = mGridsList.Item(i).grid
                    For colindx As Integer = 0 To grid.ColumnCount - 1
                        col = grid.Columns(colindx)
                        mSettings.save(name & "_w_" & col.Name, col.Width)
                        mSettings.save(name & "_di_" & col.Name, col.DisplayIndex)
                    Next
                Catch
                End Try
            Next
            mSettings.endWrite()

        End If

    End Sub
    Private Sub SaveSplitter(ByVal form As Form)
        If Not (mSettings Is Nothing) Then
            Dim s As SplitContainer
            mSettings.beginWrite()
            Dim v As Single
            For i As Integer = 0 To mSplitList.Count - 1
                Try
                    s = mSplitList.Item(i).splitcontainer
                    v = -1
                    If s.Orientation = System.Windows.Forms.Orientation.Horizontal AndAlso s.Height > 0 Then
                        ' CSng makes the ratio a Single before dividing; 150 of 600 pixels is
                        ' stored as 0.25, the same ratio LoadSplitter reads back and scales.
                        v = CSng(s.SplitterDistance) / s.Height
                        mSettings.save(mSplitList.Item(i).name, v)
                    ElseIf s.Width > 0 Then
                        v = CSng(s.SplitterDistance) / s.Width
                        mSettings.save(mSplitList.Item(i).name, v)
                    End If
                Catch
                End Try
            Next
            mSettings.endWrite()
        End If
    End Sub
End Class

Imports RenteZa

''' <summary>
''' Shared helpers: a temporary folder per test, and closing a modal dialog once it has been shown,
''' so a test can go through ShowDialog as the host does.
''' </summary>
Public Module Helpers
    Public Function TempDir() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "rz" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    Public Sub CloseWhenShown(ByVal f As Form, Optional ByVal act As Action = Nothing)
        AddHandler f.Shown, Sub()
                                f.BeginInvoke(Sub()
                                                  If act IsNot Nothing Then act()
                                                  f.Close()
                                              End Sub)
                            End Sub
    End Sub

    ''' <summary>
    ''' Answers message and input boxes with their default button, so a path that shows one can run.
    ''' </summary>
    Public Function AnswerMessageBoxes() As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   ' Mono's input box is a plain Form.
                                   If f.GetType.Name.Contains("MessageBox") OrElse f.GetType Is GetType(Form) Then
                                       Dim ok = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "OK" OrElse b.Text = "Yes")
                                       If f.AcceptButton IsNot Nothing Then
                                           f.AcceptButton.PerformClick()
                                       ElseIf ok IsNot Nothing Then
                                           ok.PerformClick()
                                       Else
                                           f.Close()
                                       End If
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Public Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>
    ''' A canvas holding the shape string, as the editor imports it.
    ''' </summary>
    Public Function Canvas(ByVal sagoma As String) As CadPanel
        Dim cad As New CadPanel With {.Size = New Size(400, 300)}
        Assert.True(cad.Import(sagoma, CadPanel.ImportExportTypes.Sag))
        Return cad
    End Function

    ''' <summary>
    ''' A left click at p (drawing units), as the canvas hands it to its command engine.
    ''' </summary>
    Public Sub Click(ByVal cad As CadPanel, ByVal p As PointF)
        Dim chk = cad.Project.CmdEngine.GetChecker(cad.Painter.Zoom, False)
        Dim r As New RectangleF(-1000, -1000, 2000, 2000)
        cad.Project.CmdEngine.MouseMove(p, r, chk, MouseButtons.None, False, True, False)
        cad.Project.CmdEngine.MouseDown(p, r, chk, MouseButtons.Left, False, True, False)
        cad.Project.CmdEngine.MouseUp(p, r, chk, MouseButtons.Left, False, True)
    End Sub

    Public Function Polylines(ByVal doc As dcDocument) As List(Of dcPolyline)
        Dim res As New List(Of dcPolyline)
        Dim en As New dcEnumerator(doc)
        While en.Read(True, True, True, True)
            If TypeOf en.Current Is dcPolyline Then res.Add(en.Current)
        End While
        Return res
    End Function
End Module

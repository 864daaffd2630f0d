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

    Public Function Polylines(ByVal doc As dcDocument) As List(Of dcPolyline)
        Dim res As New List(Of dcPolyline)
        Dim en As New dcEnumerator(doc)
        While en.Read(True, True, True, True)
            If TypeOf en.Current Is dcPolyline Then res.Add(en.Current)
        End While
        Return res
    End Function
End Module

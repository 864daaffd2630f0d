' Records a CadPanel drawing into an EMF+ dual metafile on disk, using the panel's screen device
' context as the reference device. The shorter overload supplies a fixed 2000 by 1125 rectangle.
' Errors are shown to the user and reported as False.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class dcEmfExport

    Public Function Export(ByVal cad As CadPanel, ByVal doc As dcDocument, ByVal filename As String) As Boolean
        Dim rect As New RectangleF(0, 0, 2000, 1125)
        Return Export(cad, doc, filename, rect)
    End Function

    Public Function Export(ByVal cad As CadPanel, ByVal doc As dcDocument, ByVal filename As String, ByVal rect As RectangleF) As Boolean
        Dim g As Graphics = cad.CreateGraphics()
        Dim hdc As IntPtr = g.GetHdc()
        Dim ok As Boolean = True
        Try


            Using mt As New System.Drawing.Imaging.Metafile(hdc, Imaging.EmfType.EmfPlusDual, filename)
                Using g2 As Graphics = Graphics.FromImage(mt)

                    g2.SmoothingMode = SmoothingMode.HighQuality

                    ' Draws the image to the Metafile.
                    cad.drawToGraphics(g2, rect)
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ok = False
        Finally
            ' The device context must be released before the panel Graphics is disposed, so this
            ' runs in Finally even when creating the metafile throws.
            g.ReleaseHdc(hdc)
        End Try
        g.Dispose()
        Return ok
    End Function

End Class

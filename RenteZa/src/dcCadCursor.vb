''' <summary>
''' Builds all cursor images once, in the shared constructor, the first time the class is used. Each
''' image is a 32 by 32 bitmap turned into a cursor through GetHicon. The second image adds a green
''' plus sign to the first design, and four of the named cursors reuse that one object.
''' </summary>
Public Class dcCadCursor
    Public Shared CrossCursor As Cursor
    Public Shared CrossArcoCursor As Cursor
    Public Shared CrossPolyCursor As Cursor
    Public Shared CrossLineCursor As Cursor
    Public Shared CrossMirrorCursor As Cursor
    Public Shared CrossNewCursor As Cursor
    Shared Sub New()
        Dim oBitmap As New Bitmap(32, 32)
        ' The margin sets both the length of the edge ticks and the inset of the square, which
        ' spans 6 to 26 on both axes. The plus sign is also placed by multiples of it, so changing
        ' it moves every shape.
        Dim lMargin As Integer = 6
        Dim p2 As New Pen(Color.LightSeaGreen, 2.5)
        Dim p1 As New Pen(Color.FromArgb(180, Color.Blue), 1.0)
        Dim p3 As New Pen(Color.FromArgb(180, Color.Black), 1.0)

        Using g As Graphics = Graphics.FromImage(oBitmap)
            g.DrawLine(p3, oBitmap.Width \ 2, 0, oBitmap.Width \ 2, lMargin)
            g.DrawLine(p3, oBitmap.Width \ 2, oBitmap.Height - lMargin, oBitmap.Width \ 2, oBitmap.Height)
            g.DrawRectangle(p1, lMargin, lMargin, oBitmap.Width - lMargin - lMargin, oBitmap.Height - lMargin - lMargin)
            g.DrawLine(p3, 0, oBitmap.Height \ 2, lMargin, oBitmap.Height \ 2)
            g.DrawLine(p3, oBitmap.Width - lMargin, oBitmap.Height \ 2, oBitmap.Width, oBitmap.Height \ 2)
        End Using
        CrossCursor = New Cursor(oBitmap.GetHicon)

        oBitmap = New Bitmap(32, 32)
        Using g As Graphics = Graphics.FromImage(oBitmap)
            g.DrawLine(p3, oBitmap.Width \ 2, 0, oBitmap.Width \ 2, lMargin)
            g.DrawLine(p3, oBitmap.Width \ 2, oBitmap.Height - lMargin, oBitmap.Width \ 2, oBitmap.Height)
            g.DrawRectangle(p1, lMargin, lMargin, oBitmap.Width - lMargin - lMargin, oBitmap.Height - lMargin - lMargin)
            g.DrawLine(p3, 0, oBitmap.Height \ 2, lMargin, oBitmap.Height \ 2)
            g.DrawLine(p3, oBitmap.Width - lMargin, oBitmap.Height \ 2, oBitmap.Width, oBitmap.Height \ 2)
            ' With width 32 and margin 6 this is a stroke from (20, 6) to (32, 6). The next line
            ' is a vertical stroke at x 26 from y 0 to 12, so the two cross at (26, 6) in the
            ' top-right corner.
            g.DrawLine(p2, oBitmap.Width - lMargin - lMargin - lMargin + lMargin, lMargin * 2 - lMargin, oBitmap.Width - lMargin + lMargin, lMargin * 2 - lMargin)
            g.DrawLine(p2, oBitmap.Width - lMargin * 2 + lMargin, lMargin - lMargin, oBitmap.Width - lMargin * 2 + lMargin, lMargin + lMargin + lMargin - lMargin)
        End Using
        CrossNewCursor = New Cursor(oBitmap.GetHicon)
        ' These four fields point to the same Cursor object as CrossNewCursor, so disposing it
        ' through any one name affects all five.
        CrossArcoCursor = CrossNewCursor
        CrossPolyCursor = CrossNewCursor
        CrossLineCursor = CrossNewCursor
        CrossMirrorCursor = CrossNewCursor

        ' The pens are no longer needed once both images are drawn and turned into icons.
        p2.Dispose()
        p1.Dispose()
        p3.Dispose()
    End Sub
End Class

' Recolours a Windows Forms ToolStrip and its menus by overriding the professional renderer's
' paint hooks with flat fills, borders and text colours taken from the public colour properties.
' Each hook paints in the item's own coordinates, starting at Point.Empty with the item's size,
' and most hooks choose between a selected and a normal look from Item.Selected. Unselected
' buttons, split buttons and drop-down buttons fall back to the base renderer, while item and
' menu-item backgrounds and the strip border are always painted here.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class Skin2ToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    ''' <summary>
    ''' The colours are read on every paint, so changing one takes effect on the next repaint of the
    ''' strip.
    ''' </summary>
    Public Property MenuBackColor() As Color = Color.FromArgb(55, 59, 62)
    Public Property SeparatorBackColor() As Color = Color.FromArgb(&HFFF0F0F0)
    Public Property SelectedBackColor() As Color = Color.FromArgb(&HFFB9A176)
    Public Property SelectedBorderColor() As Color = Color.FromArgb(&HFFB9A176)
    Public Property SelectedForeColor() As Color = Color.Black
    Public Property ForeColor() As Color = Color.FromArgb(&HFFE1E1E1)
    Public Property DisableForeColor() As Color = Color.FromArgb(136, 136, 136)


    Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)

        ' Item graphics use local coordinates, so the rectangle starts at the origin rather than
        ' at the item's Bounds location.
        Dim r As New Rectangle(Point.Empty, e.Item.Size)

        If e.Item.Selected Then
            Using b As New SolidBrush(SelectedBackColor)
                e.Graphics.FillRectangle(b, r)
            End Using
        Else
            MyBase.OnRenderButtonBackground(e)
        End If
    End Sub

    Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)

        Dim r As New Rectangle(Point.Empty, e.Item.Size)

        Using b As New SolidBrush(MenuBackColor)
            e.Graphics.FillRectangle(b, r)
        End Using

        Using p As New Pen(SeparatorBackColor, 1)
            ' A separator wider than tall gets a horizontal line across its vertical middle, e.g.
            ' 100 by 6 gives a line from (1,3) to (98,3); a taller one gets a vertical line down
            ' its centre.
            If r.Width > r.Height Then
                e.Graphics.DrawLine(p, r.X + 1, r.Y + r.Height \ 2, r.Width - 2, r.Y + r.Height \ 2)
            Else
                e.Graphics.DrawLine(p, r.X + r.Width \ 2, r.Y + 1, r.X + r.Width \ 2, r.Height - 2)
            End If
        End Using
    End Sub

    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)

        ' Disabled wins over selected, so a disabled item keeps the dimmed colour even when
        ' highlighted; the base call does the actual text drawing with the colour chosen here.
        If e.Item.Enabled Then
            If e.Item.Selected Then
                e.TextColor = SelectedForeColor
                MyBase.OnRenderItemText(e)
            Else
                e.TextColor = ForeColor
                MyBase.OnRenderItemText(e)
            End If
        Else
            e.TextColor = DisableForeColor
            MyBase.OnRenderItemText(e)
        End If
    End Sub

    Protected Overrides Sub OnRenderSplitButtonBackground(e As ToolStripItemRenderEventArgs)

        If e.Item.Selected Then

            Dim r As New Rectangle(Point.Empty, e.Item.Size)

            Using b As New SolidBrush(SelectedBackColor)
                e.Graphics.FillRectangle(b, r)
            End Using

            Using p As New Pen(SelectedBorderColor)
                e.Graphics.DrawRectangle(p, r)
            End Using
        Else
            MyBase.OnRenderSplitButtonBackground(e)
        End If
    End Sub

    Protected Overrides Sub OnRenderDropDownButtonBackground(e As ToolStripItemRenderEventArgs)

        If e.Item.Selected Then

            Dim r As New Rectangle(Point.Empty, e.Item.Size)

            Using b As New SolidBrush(SelectedBackColor)
                e.Graphics.FillRectangle(b, r)
            End Using

            Using p As New Pen(SelectedBorderColor)
                e.Graphics.DrawRectangle(p, r)
            End Using
        Else
            MyBase.OnRenderDropDownButtonBackground(e)
        End If
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)

        ' Overpaints the base border with a 4-pixel pen in the menu colour, centred on the
        ' rectangle's edges so it covers about two pixels either side of them; the rectangle is
        ' moved up one pixel first.
        Using p As New Pen(MenuBackColor, 4)
            Dim r As Rectangle = e.AffectedBounds

            r.Y -= 1

            e.Graphics.DrawRectangle(p, r)
        End Using
    End Sub

    Protected Overrides Sub OnRenderItemBackground(e As ToolStripItemRenderEventArgs)

        Dim r As New Rectangle(Point.Empty, e.Item.Size)

        ' Always fills with the menu colour and never calls the base, so selection has no effect
        ' here.
        Using b As New SolidBrush(MenuBackColor)
            e.Graphics.FillRectangle(b, r)
        End Using
    End Sub

    Protected Overrides Sub OnRenderArrow(e As ToolStripArrowRenderEventArgs)

        If e.Item.Selected Then
            ' Only the colour is chosen here; the base call draws the arrow.
            e.ArrowColor = SelectedForeColor
        Else
            e.ArrowColor = ForeColor
        End If

        MyBase.OnRenderArrow(e)
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)

        Dim r As New Rectangle(Point.Empty, e.Item.Size)

        If e.Item.Selected Then

            Using b As New SolidBrush(SelectedBackColor)
                e.Graphics.FillRectangle(b, r)
            End Using

            Using p As New Pen(SelectedBorderColor)
                e.Graphics.DrawRectangle(p, r)
            End Using
        Else
            Using b As New SolidBrush(MenuBackColor)
                e.Graphics.FillRectangle(b, r)
            End Using
        End If
    End Sub
End Class

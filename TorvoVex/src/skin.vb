Imports System.Drawing.Drawing2D

Public MustInherit Class RoundedRectangle
    '''<summary>
    '''Specifies corners of a rectangle
    '''</summary>
   Public Enum RectangleCorners
      ''' <summary>
      ''' The values are bit flags meant to be combined with Or. All is 1+2+4+8 = 15.
      ''' </summary>
      None = 0
      TopLeft = 1
      TopRight = 2
      BottomLeft = 4
      BottomRight = 8
      All = 15
   End Enum

   #Region "Create"

   ''' <summary>
   ''' Builds one closed figure clockwise from the top-left, with an arc or a square corner at each
   ''' corner and straight edges between them. For x=0, y=0, width=100, height=50, radius=10:
   ''' dif=20, lxc=90, lyc=40, xdc=80, ydc=30, so the top-right arc sits in the 20x20 box at (80,0).
   ''' </summary>
   Public Shared Function Create(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal radius As Integer, ByVal corners As RectangleCorners) As GraphicsPath
      Dim lx As Integer = x + width
      Dim ly As Integer = y + height
      ' AddArc takes a bounding box, so the box side is twice the radius.
      Dim dif As Integer = radius * 2
      Dim lxc As Integer = lx - radius
      Dim lyc As Integer = ly - radius
      Dim xc As Integer = x + radius
      Dim yc As Integer = y + radius
      Dim xdc As Integer = lx - dif
      Dim ydc As Integer = ly - dif

      Dim result As GraphicsPath = New GraphicsPath()
      result.StartFigure()

      'upper left corner
      If (corners And RectangleCorners.TopLeft) = RectangleCorners.TopLeft Then
         result.AddArc(x, y, dif, dif, 180, 90)
      Else
         ' A square corner is two lines through the corner point. They start and end where an arc
         ' would, so the straight edges join the same way either way.
         result.AddLine(x, yc, x, y)
         result.AddLine(x, y, xc, y)
      End If

      result.AddLine(xc, y, lxc, y)

      'upper right corner
      If (corners And RectangleCorners.TopRight) = RectangleCorners.TopRight Then
         result.AddArc(xdc, y, dif, dif, 270, 90)
      Else
         result.AddLine(lxc, y, lx, y)
         result.AddLine(lx, y, lx, yc)
      End If

      result.AddLine(lx, yc, lx, lyc)

      'lower right corner
      If (corners And RectangleCorners.BottomRight) = RectangleCorners.BottomRight Then
         result.AddArc(xdc, ydc, dif, dif, 0, 90)
      Else
         result.AddLine(lx, lyc, lx, ly)
         result.AddLine(lx, ly, lxc, ly)
      End If

      result.AddLine(lxc, ly, xc, ly)

      'lower left corner
      If (corners And RectangleCorners.BottomLeft) = RectangleCorners.BottomLeft Then
         result.AddArc(x, ydc, dif, dif, 90, 90)
      Else
         result.AddLine(xc, ly, x, ly)
         result.AddLine(x, ly, x, lyc)
      End If

      result.AddLine(x, lyc, x, yc)

      result.CloseFigure()

      Return result
   End Function


      '''<summary>
    '''Creates a RoundedRectangle with specified bounding box and corner radius
    '''</summary>
   Public Shared Function Create(ByVal rect As Rectangle, ByVal radius As Integer, ByVal c As RectangleCorners) As GraphicsPath
      Return Create(rect.X, rect.Y, rect.Width, rect.Height, radius, c)
   End Function

   '''<summary>
   '''Creates a RoundedRectangle with specified bounding box and corner radius
   '''</summary>
   Public Shared Function Create(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal radius As Integer) As GraphicsPath
      Return Create(x, y, width, height, radius, RectangleCorners.All)
   End Function

   '''<summary>
   '''Creates a RoundedRectangle with specified bounding box and corner radius
   '''</summary>
   Public Shared Function Create(ByVal rect As Rectangle, ByVal radius As Integer) As GraphicsPath
      Return Create(rect.X, rect.Y, rect.Width, rect.Height, radius)
   End Function

   '''<summary>
   '''Creates a RoundedRectangle with specified bounding box and corner radius = 5
   '''</summary>
   Public Shared Function Create(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As GraphicsPath
      Return Create(x, y, width, height, 5)
   End Function

      '''<summary>
   '''Creates a RoundedRectangle with specified bounding box and corner radius = 5
   '''</summary>
   Public Shared Function Create(ByVal rect As Rectangle) As GraphicsPath
      Return Create(rect.X, rect.Y, rect.Width, rect.Height)
   End Function

   #End Region
End Class

''' <summary>
''' Classe di servizio per il ritorno dei skin
''' </summary>
Public Class Skin 
   Public Const SKIN_1 As Integer = 1
   Public Const SKIN_2 As Integer = 2

   Private Shared sSkinVersion As Integer = 1
   ''' <summary>
   ''' Version 1 is the default, and its loader leaves every colour, font and icon as it is.
   ''' </summary>
   Private Shared sLoader As SkinLoader = New Skin1Loader()

   ''' <summary>
   ''' Ritorna la versione dei skin in uso
   ''' </summary>
   Public Shared Function getVersion() As Integer
      Return sSkinVersion
   End Function

   ''' <summary>
   ''' Imposta la versione da utilizzare
   ''' </summary>
   Public Shared Sub setVersion(value As Integer)
      ' The raw value is stored, so getVersion returns whatever was passed, even though any value
      ' other than SKIN_2 selects the version 1 loader.
      sSkinVersion = value
      Select Case value
         Case SKIN_2
            ' A new loader replaces the old one. Listeners added before a version change stay on
            ' the discarded loader and must be added again after setVersion.
            sLoader = New Skin2Loader
         Case Else
            sLoader = New Skin1Loader
      End Select
   End Sub

   ''' <summary>
   ''' Ritorna il colore del skin in base al colore standard
   ''' </summary>
   Public Shared ReadOnly Property skinColor(ByVal color As Color) As Color
      Get
         ' Uses the loader's default property.
         Return sLoader(color)
      End Get
   End Property   

   ''' <summary>
   ''' Gestisce i color cambio colore per il controllo passato e per tutti i suoi figli se recursive = true
   ''' E' possibile specificare un solo figlio direttamente
   ''' </summary>
   Public Shared Sub setSkin(ByVal ctrl As Object, ByVal recursive As Boolean)
      ' Layout stays suspended while the whole subtree is skinned and is resumed at the end. An
      ' object that is not a Control is handled without it, and a type matching no branch gets no
      ' change.
      If TypeOf ctrl Is Control Then
         CType(ctrl, Control).SuspendLayout()
      End If
      ' The first matching TypeOf wins, so a type must be tested before any of its base types.
      ' Moving a branch can send a control to a less specific setSkin.
      If TypeOf ctrl Is ZalsalinButton Then         
         Dim button As ZalsalinButton = CType(ctrl, ZalsalinButton)
         'gestisce i colori
         sLoader.setSkin(button)
         ' Image is a property passed ByRef, so whatever the loader leaves in value is written
         ' back to button.Image. The string tells the loader which image is being offered.
         sLoader.changeIcon(button, "ZalsalinButton.Image", button.Image) 
      ElseIf TypeOf ctrl Is TradTextBox Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, TradTextBox))
      ElseIf TypeOf ctrl Is ZALSALINTabControl Then
         ' Only the children of each tab page are visited. The TabPage objects themselves are not
         ' passed to setSkin.
         sLoader.setSkin(CType(ctrl, ZALSALINTabControl))
         If recursive Then
            For Each page As TabPage In CType(ctrl, ZALSALINTabControl).TabPages
               For Each c As Control In page.Controls
                  setSkin(c, recursive)
               Next
            Next
         End If
      ElseIf TypeOf ctrl Is ZALSALINTrackBar Then   
         sLoader.setSkin(CType(ctrl, ZALSALINTrackBar))   
      ElseIf TypeOf ctrl Is ZALSALINOnOff Then   
         sLoader.setSkin(CType(ctrl, ZALSALINOnOff))   
      ElseIf TypeOf ctrl Is Form Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, Form))
         If recursive Then
            ' The main menu gets colours here but no icon change. If it is also in Controls, the
            ' loop below handles it again as a ToolStrip.
            If CType(ctrl, Form).MainMenuStrip IsNot Nothing Then
               sLoader.setSkin(CType(CType(ctrl, Form).MainMenuStrip, ToolStrip))
            End If
            For Each c As Control In CType(ctrl, Form).Controls
               setSkin(c, recursive)
            Next
         End If
      ElseIf TypeOf ctrl Is Label Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, Label))
      ElseIf TypeOf ctrl Is ContextMenuStrip Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, ContextMenuStrip))
         changeIcon(CType(ctrl, ToolStrip))
      ElseIf TypeOf ctrl Is ToolStrip Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, ToolStrip))
         ' Colours are set first. Then every item's image is offered to the loader, including menu
         ' items down to their deepest sub-items.
         changeIcon(CType(ctrl, ToolStrip))
      ElseIf TypeOf ctrl Is CheckBox Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, CheckBox))
      ElseIf TypeOf ctrl Is RadioButton Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, RadioButton))
      ElseIf TypeOf ctrl Is Panel Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, Panel))
         If recursive Then
            For Each c As Control In CType(ctrl, Panel).Controls
               setSkin(c, recursive)
            Next
         End If
      ElseIf TypeOf ctrl Is UserControl Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, UserControl))
         If recursive Then
            For Each c As Control In CType(ctrl, UserControl).Controls
               setSkin(c, recursive)
            Next
         End If
      ElseIf TypeOf ctrl Is GroupBox Then
         'gestisce i colori
         sLoader.setSkin(CType(ctrl, GroupBox))
         If recursive Then
            For Each c As Control In CType(ctrl, GroupBox).Controls
               setSkin(c, recursive)
            Next
         End If
      ElseIf TypeOf ctrl Is SplitContainer Then
         sLoader.setSkin(CType(ctrl, SplitContainer))
         If recursive Then
            For Each c As Control In CType(ctrl, SplitContainer).Panel1.Controls
               setSkin(c, recursive)
            Next
            For Each c As Control In CType(ctrl, SplitContainer).Panel2.Controls
               setSkin(c, recursive)
            Next
         End If
      End If

      ' A control's own ContextMenuStrip gets colours only, not icons, and only when recursive is
      ' True.
      If recursive AndAlso TypeOf ctrl Is Control AndAlso CType(ctrl, Control).ContextMenuStrip IsNot Nothing Then
         sLoader.setSkin(CType(ctrl, Control).ContextMenuStrip)
      End If
      If TypeOf ctrl Is Control Then
         CType(ctrl, Control).ResumeLayout()
      End If
   End Sub

    ''' <summary>
    ''' Gestisce il cambio delle icone
    ''' </summary>
    Public Shared Sub changeIcon(ByVal toolstrip As ToolStrip)
        For Each c As ToolStripItem In toolstrip.Items
            ' c.Image is written back after the call, so the loader swaps the image by changing
            ' value.
            sLoader.changeIcon(c, "ToolStripItem.Image", c.Image)

            ' Only menu items have sub-items to walk. Other items are handled by the call above
            ' alone.
            If TypeOf c Is ToolStripMenuItem Then
                changeIcon(CType(c, ToolStripMenuItem))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gestisce il cambio delle icone
    ''' </summary>
    Public Shared Sub changeIcon(ByVal toolitem As ToolStripDropDown)
        ' Same walk as for a ToolStrip, applied to the items of a drop-down.
        For Each c As ToolStripItem In toolitem.Items
            sLoader.changeIcon(c, "ToolStripItem.Image", c.Image)

            If TypeOf c Is ToolStripMenuItem Then
                changeIcon(CType(c, ToolStripMenuItem))
            End If
        Next
    End Sub

   ''' <summary>
   ''' Gestisce il cambio delle icone
   ''' </summary>
   Public Shared Sub changeIcon(ByVal toolitem As ToolStripMenuItem)
      For Each c As ToolStripItem In toolitem.DropDownItems
         sLoader.changeIcon(c, "ToolStripItem.Image", c.Image)

         If TypeOf c Is ToolStripMenuItem Then
            changeIcon(CType(c, ToolStripMenuItem))
         End If
      Next
   End Sub

   ''' <summary>
   ''' Aggiunge un Listener per la gestione delle icone
   ''' </summary>
   Public Shared Sub addSkinIconListener(listener As SkinListener) 
      ' The listener goes to the loader active now. The version 1 loader ignores it.
      sLoader.addSkinIconListener(listener)
   End Sub

   ''' <summary>
   ''' Rimuove un Listener per la gestione delle icone
   ''' </summary>
   Public Shared Sub removeSkinIconListener(listener As SkinListener) 
      sLoader.removeSkinIconListener(listener)
   End Sub

End Class

''' <summary>
''' Loader per la gestione del colori con la versione 1
''' </summary>
Public Class Skin1Loader
   Inherits SkinLoader

   ''' <summary>
   ''' Cambia lo skin al ZalsalinButton
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As ZalsalinButton) 
   End Sub


   ''' <summary>
   ''' Cambia lo skin al ZALSALINOnOff
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As ZALSALINOnOff) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al ZALSALINTabControl
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As ZALSALINTabControl) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al ZALSALINTrackBar
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As ZALSALINTrackBar) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin alla TradTextBox
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As TradTextBox) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al ContextMenuStrip
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As ContextMenuStrip) 
   End Sub

   ''' <summary>
   ''' Gestisce i color cambio colore alla form
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As Form) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al Label
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As Label) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al toolstrip
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As ToolStrip) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al CheckBox
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As CheckBox) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al Panel
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As Panel) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al RadioButton
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As RadioButton) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al splitcontainer
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As SplitContainer) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al groupbox
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As GroupBox) 
    End Sub

   ''' <summary>
   ''' Aggiunge un Listener per la gestione delle icone
   ''' </summary>
   Public Overrides Sub addSkinIconListener(listener As SkinListener) 
   End Sub

   ''' <summary>
   ''' Rimuove un Listener per la gestione delle icone
   ''' </summary>
   Public Overrides Sub removeSkinIconListener(listener As SkinListener) 
   End Sub

   ''' <summary>
   ''' Cambia lo skin al UserControl
   ''' </summary>
   Public Overloads Overrides Sub setSkin(ByVal ctrl As UserControl)
   End Sub

   ''' <summary>
   ''' Ritorna il colore del skin in base al colore standard
   ''' </summary>
   Default Public Overrides ReadOnly Property skinColor(ByVal color As Color) As Color
      Get
         ' In version 1 every colour maps to itself.
         Return color
      End Get
   End Property

   ''' <summary>
   ''' Cambia uno specifico parametro del colore
   ''' </summary>
   Public Overrides Function changeColor(ByVal control As Object, ByVal propname As String, ByRef value As Color) As Boolean 
      ' Version 1 returns False for every property and leaves value untouched.
      Return False
   End Function

   ''' <summary>
   ''' Cambia uno specifico parametro del font
   ''' </summary>
   Public Overrides Function changeFont(ByVal control As Object, ByVal propname As String, ByRef value As Font) As Boolean 
      Return False
   End Function

   ''' <summary>
   ''' Cambia una specifica icona
   ''' </summary>
   Public Overrides Function changeIcon(ByVal control As Object, ByVal propname As String, ByRef value As Image) As Boolean 
      Return False
   End Function

End Class

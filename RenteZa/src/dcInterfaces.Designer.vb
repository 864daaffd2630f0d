Public Enum PainterModes

    ' Descrizione:
    '   painter per lo schermo
    Screen


    ' Descrizione:
    '   painter per la stampante
    Printer

End Enum

Public Interface IProject


    ' Descrizione:
    '   Calcola il bounds  relative al layout
    ' Parametri:
    '   All - se true:
    '       restituisce il rettangolo che contiene tutti gli oggeti del
    '       layout, altrimenti solo gli oggetti visibili
    ' Restituisce:
    '   il rettangolo sottoforma di coordinate reali
    Function GetBounds(ByVal All As Boolean) As RectangleF

    Function getNewItem() As IdcElement
End Interface


Public Enum PointTypes

    ' Descrizione:
    '   Punto normale
    Point

    ' Descrizione: 
    '   Punto di un arco
    Arc

End Enum

Public Interface IPainter


    Function CreatePrintPainter() As IPainter
    Sub Paint(ByVal RealMousePoint As PointF, ByVal DestSize As SizeF, ByVal g As Graphics, ByVal prj As IProject)
    Sub Paint(ByVal DestSize As SizeF, ByVal g As Graphics, ByVal prj As IProject)

    ReadOnly Property Mode() As PainterModes

    ' Distanza, in coordinate reali, tra gli oggetti e il bordo sinistro
    Property Offsetx() As Single

    ' Distanza, in coordinate reali, tra gli oggetti e il bordo inferiore
    Property Offsety() As Single

    Property Zoom() As Single


    Function GetScreenRect(ByVal sz As Size) As RectangleF

    ' dato un punto in coordinate reali, restituisce il punto in coordinate pixel
    Function Convert(ByVal p As PointF) As PointF


    ' dato un punto in coordinate reali, restituisce il punto in coordinate pixel
    Function Convert(ByVal X As Single, ByVal Y As Single) As PointF

    Function InvConvert(ByVal p As PointF) As System.Drawing.PointF

    Function Scala(ByVal p As PointF) As PointF

End Interface

''' <summary>
''' Contract every drawing element meets so the document can select, edit, copy, snap and
''' serialize it without knowing its type.
''' </summary>
Public Interface IdcElement

    ''' <summary>
    ''' indica se il disegno è appena stato aggiunto al documento
    ''' </summary>
    Property IsAdded As Boolean

    ''' <summary>
    ''' Hilight and Selected each hold a SelectionContext instead of a plain flag.
    ''' </summary>
    Property Hilight() As SelectionContext
    Property Selected() As SelectionContext

    ReadOnly Property PointsCount() As Integer
    ReadOnly Property Point(ByVal index As Integer) As PointF
    ReadOnly Property PointType(ByVal index As Integer) As PointTypes

    Property BrColorLabel(ByVal index As Integer) As String
    Property BrColor(ByVal index As Integer) As System.Drawing.Color

    ''' <summary>
    ''' The layer is read-only here. Changing it goes through SetLayer, which may refuse by
    ''' returning false.
    ''' </summary>
    ReadOnly Property Layer() As dcLayer


    Function GetBounds() As RectangleF

    Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean

    Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean


    ' sposta il punto, se index>=0 sposta il punto con indice index, se index<0 sposta l'oggetto
    ' restituisce true se è possibile spostare
    Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean

    ' restituisce ContainsResult.Polygon se contiene il poligono 
    ' restituisce ContainsResult.Point se contiene il punto
    ' negli altri casi ContainsResult.None
    Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult

    ''' <summary>
    ''' The target document and layer are passed in, so a copy can be attached to a different
    ''' document or layer than the original.
    ''' </summary>
    Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement

    ' Descrizione:
    '   Restituisce il centro eventuale di due punti
    Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As PointF

    ' Descrizione:
    '   restituisce il punto dell'oggetto più vicino a p
    Function GetPointNear(ByVal p As PointF) As PointF

    ''' <summary>
    ''' Mette in specchio gli elementi rispetto ad un asse passante dai due punti
    ''' </summary>
    Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean

    ''' <summary>
    ''' Returns a Boolean that tells the caller whether p snapped while moving.
    ''' </summary>
    Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean

    ' false, se non è possibile cambiare layer
    Function SetLayer(ByVal lay As dcLayer) As Boolean

    ' Descrizione: 
    '   indica se l oggetto è lockato
    ' Osservazioni:
    '   il layer deve essere lockato
    Property Locked() As Boolean


    Function isSnapPoint(ByVal index As Integer) As Boolean

    ''' <summary>
    ''' Writes under the given parent serializer and returns a serializer. Deserialize reports
    ''' success as a Boolean.
    ''' </summary>
    Function Serialize(ByVal parent As dcSerializer) As dcSerializer

    Function Deserialize(ByVal ser As dcSerializer) As Boolean

End Interface

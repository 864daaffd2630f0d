''' <summary>
''' Models a single-point element that can only be placed and translated. Move adds the offset to
''' the stored point and SetPoint replaces it. Point, GetCenter and GetPointNear return that point
''' whatever index or input they get, and GetCenter reports no center. PointsCount is 1, and that
''' point's type is Point. Other members are inert: setters discard values; Copy, Serialize, Layer,
''' Hilight and Selected return Nothing; Deserialize, Mirror, Rotate and SetLayer return False;
''' GetBounds is empty and the color is black. Contains has no Return, so it yields ContainsResult's
''' default value.
''' </summary>
Public Class dcAxes
  Implements IdcElement
  Private mPoint As PointF

  Public Property BrColor(ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
    Get
      Return Drawing.Color.Black
    End Get
    Set(ByVal value As System.Drawing.Color)
    End Set
  End Property

  Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
    Return True
  End Function

  Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
    Get
      Return String.Empty
    End Get
    Set(ByVal value As String)
    End Set
  End Property

  Public Function Contains(ByVal p As System.Drawing.PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
  End Function

  Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
    Return Nothing
  End Function

  Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
    Return False
  End Function

  Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
    Return System.Drawing.RectangleF.Empty
  End Function

  Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
    hasCenter = False
    Return mPoint
  End Function

  Public Function GetPointNear(ByVal p As System.Drawing.PointF) As System.Drawing.PointF Implements IdcElement.GetPointNear
    Return mPoint
  End Function

  Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
    Get
      Return Nothing
    End Get
    Set(ByVal value As SelectionContext)
    End Set
  End Property

  Public Property IsAdded() As Boolean Implements IdcElement.IsAdded
    Get
      Return False
    End Get
    Set(ByVal value As Boolean)
    End Set
  End Property

  Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
    Get
      Return Nothing
    End Get
  End Property

  Public Property Locked() As Boolean Implements IdcElement.Locked
    Get
      Return False
    End Get
    Set(ByVal value As Boolean)
    End Set
  End Property

  Public Function Mirror(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) As Boolean Implements IdcElement.Mirror
    Return False
  End Function

  Public Function Move(ByVal mc As MoveContext, ByVal offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move
    mPoint.X += offset.X
    mPoint.Y += offset.Y
    Return True
  End Function

  Public ReadOnly Property Point(ByVal index As Integer) As System.Drawing.PointF Implements IdcElement.Point
    Get
      Return mPoint
    End Get
  End Property

  Public ReadOnly Property PointsCount() As Integer Implements IdcElement.PointsCount
    Get
      Return 1
    End Get
  End Property

  Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
    Get
      Return PointTypes.Point
    End Get
  End Property

  Public Function Rotate(ByVal refpoint As System.Drawing.PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
    Return False
  End Function

  Public Property Selected() As SelectionContext Implements IdcElement.Selected
    Get
      Return Nothing
    End Get
    Set(ByVal value As SelectionContext)
    End Set
  End Property

  Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
    Return Nothing
  End Function

  Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
    Return False
  End Function

  Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SetPoint
    mPoint = p
    Return True
  End Function

  Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
    Return True
  End Function
End Class

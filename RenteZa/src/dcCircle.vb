''' <summary>
''' A plain circle element, as DXF CIRCLE entities come in. It has the geometry of a guide circle
''' and hands every operation to one it holds, but it is not a guide: the painter, the guide
''' intersections and the type-name serialization tell the two apart.
''' </summary>
Public Class dcCircle
    Implements IdcElement

    ''' <summary>
    ''' The guide circle that holds all of this element's geometry and state. Every member below
    ''' hands its work to it, so the circle has no state of its own.
    ''' </summary>
    Private mShape As dcGuidecircle

    ''' <summary>
    ''' Builds the held guide circle from the given center, radius and layer.
    ''' </summary>
    Public Sub New(ByVal center As PointF, ByVal radius As Single, ByVal lay As dcLayer)
        mShape = New dcGuidecircle(center, radius, lay)
    End Sub

    ''' <summary>
    ''' Builds the held guide circle from the layer alone. Copy uses this and then replaces the held
    ''' shape at once, so this shape's geometry is never read.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        mShape = New dcGuidecircle(lay)
    End Sub

    ''' <summary>
    ''' Center and Radius read straight from the held shape, so they follow any Move, Rotate, Mirror
    ''' or SetPoint made through this element.
    ''' </summary>
    Public ReadOnly Property Center As PointF
        Get
            Return mShape.Center
        End Get
    End Property

    Public ReadOnly Property Radius As Single
        Get
            Return mShape.Radius
        End Get
    End Property

    ''' <summary>
    ''' A fixed string that does not depend on the center or the radius.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Cerchio"
    End Function

    ''' <summary>
    ''' Setting IsAdded, Locked, Hilight or Selected here changes the held guide circle. Reading
    ''' them back gives the held circle's values.
    ''' </summary>
    Public Property IsAdded As Boolean Implements IdcElement.IsAdded
        Get
            Return mShape.IsAdded
        End Get
        Set(ByVal value As Boolean)
            mShape.IsAdded = value
        End Set
    End Property

    Public Property Locked As Boolean Implements IdcElement.Locked
        Get
            Return mShape.Locked
        End Get
        Set(ByVal value As Boolean)
            mShape.Locked = value
        End Set
    End Property

    Public Property Hilight As SelectionContext Implements IdcElement.Hilight
        Get
            Return mShape.Hilight
        End Get
        Set(ByVal value As SelectionContext)
            mShape.Hilight = value
        End Set
    End Property

    Public Property Selected As SelectionContext Implements IdcElement.Selected
        Get
            Return mShape.Selected
        End Get
        Set(ByVal value As SelectionContext)
            mShape.Selected = value
        End Set
    End Property

    ''' <summary>
    ''' The point count and the valid index range for Point, PointType, BrColor and BrColorLabel are
    ''' whatever the guide circle defines.
    ''' </summary>
    Public ReadOnly Property PointsCount As Integer Implements IdcElement.PointsCount
        Get
            Return mShape.PointsCount
        End Get
    End Property

    Public ReadOnly Property Point(ByVal index As Integer) As PointF Implements IdcElement.Point
        Get
            Return mShape.Point(index)
        End Get
    End Property

    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mShape.PointType(index)
        End Get
    End Property

    Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mShape.BrColorLabel(index)
        End Get
        Set(ByVal value As String)
            mShape.BrColorLabel(index) = value
        End Set
    End Property

    Public Property BrColor(ByVal index As Integer) As Color Implements IdcElement.BrColor
        Get
            Return mShape.BrColor(index)
        End Get
        Set(ByVal value As Color)
            mShape.BrColor(index) = value
        End Set
    End Property

    ''' <summary>
    ''' The layer lives in the held shape, so SetLayer below changes what this property returns.
    ''' </summary>
    Public ReadOnly Property Layer As dcLayer Implements IdcElement.Layer
        Get
            Return mShape.Layer
        End Get
    End Property

    ''' <summary>
    ''' The bounds are the guide circle's bounds, because the two have the same geometry.
    ''' </summary>
    Public Function GetBounds() As RectangleF Implements IdcElement.GetBounds
        Return mShape.GetBounds
    End Function

    ''' <summary>
    ''' Rotate, Move, SetPoint and Mirror change the held shape and return its own success flag
    ''' unchanged.
    ''' </summary>
    Public Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Return mShape.Rotate(refpoint, angle)
    End Function

    Public Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean Implements IdcElement.Move
        Return mShape.Move(mc, offset)
    End Function

    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint
        Return mShape.SetPoint(mc, p)
    End Function

    Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Return mShape.Contains(p, cc)
    End Function

    ''' <summary>
    ''' New dcCircle(lay) first builds a guide circle that is thrown away. The initializer then puts
    ''' in a copy of the held shape made for doc and lay. The result is still a dcCircle, so a
    ''' copied circle is not turned into a guide.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Return New dcCircle(lay) With {.mShape = mShape.Copy(doc, lay)}
    End Function

    ''' <summary>
    ''' GetCenter sets hasCenter through the held shape's own ByRef argument.
    ''' </summary>
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As PointF Implements IdcElement.GetCenter
        Return mShape.GetCenter(index1, index2, hasCenter)
    End Function

    Public Function GetPointNear(ByVal p As PointF) As PointF Implements IdcElement.GetPointNear
        Return mShape.GetPointNear(p)
    End Function

    Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean Implements IdcElement.Mirror
        Return mShape.Mirror(p1, p2)
    End Function

    ''' <summary>
    ''' Snapping tests run against the guide circle's points.
    ''' </summary>
    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return mShape.SnapPointOnMove(chk, p)
    End Function

    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        Return mShape.SetLayer(lay)
    End Function

    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return mShape.isSnapPoint(index)
    End Function

    ''' <summary>
    ''' The node is written entirely by the held guide circle. Nothing specific to dcCircle is added
    ''' here.
    ''' </summary>
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Return mShape.Serialize(parent)
    End Function

    ''' <summary>
    ''' Reads into the existing held shape and returns its result. A False return leaves this
    ''' element with whatever the guide circle kept.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Return mShape.Deserialize(ser)
    End Function
End Class

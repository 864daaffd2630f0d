''' <summary>
''' The two-click rectangle behind "Zoom finestra" and the image's "Scala X". The command engine
''' draws it as its new element: the first click fixes corner 0, the second corner 1. It is never
''' stored in a layer or a file.
''' </summary>
Public Class dcSelection
    Implements IdcElement

    ''' <summary>
    ''' The command that uses the rectangle. This class only stores it and carries it into Copy.
    ''' </summary>
    Public Enum SelectionCmds
        Zoom
        ScalaXImg
    End Enum

    Public Property cmd As SelectionCmds
    ''' <summary>
    ''' SetPoint reads this flag. While it is False, placing corner 0 drags corner 1 along with it.
    ''' </summary>
    Public Property IsAdded As Boolean Implements IdcElement.IsAdded
    Public Property Locked As Boolean Implements IdcElement.Locked
    Public Property Hilight As SelectionContext Implements IdcElement.Hilight
    Public Property Selected As SelectionContext Implements IdcElement.Selected
    ''' <summary>
    ''' Holds exactly two corners, indexes 0 and 1. The array is cloned in Copy so that copies do
    ''' not share corners.
    ''' </summary>
    Private mPoint(1) As PointF

    Public ReadOnly Property PointsCount As Integer Implements IdcElement.PointsCount
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' Any index other than 0 or 1 throws IndexOutOfRangeException, because there is no range check
    ''' here.
    ''' </summary>
    Public ReadOnly Property Point(ByVal index As Integer) As PointF Implements IdcElement.Point
        Get
            Return mPoint(index)
        End Get
    End Property

    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return PointTypes.Point
        End Get
    End Property

    Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property BrColor(ByVal index As Integer) As Color Implements IdcElement.BrColor
        Get
            Return Color.Black
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Public ReadOnly Property Layer As dcLayer Implements IdcElement.Layer
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The corners are ordered so that any drag direction gives a non-negative size. For example,
    ''' corners (5,8) and (2,3) give left 2, top 3, right 5, bottom 8, which is a width of 3 and a
    ''' height of 5.
    ''' </summary>
    Public Function GetBounds() As RectangleF Implements IdcElement.GetBounds
        Return RectangleF.FromLTRB(Math.Min(mPoint(0).X, mPoint(1).X), Math.Min(mPoint(0).Y, mPoint(1).Y), Math.Max(mPoint(0).X, mPoint(1).X), Math.Max(mPoint(0).Y, mPoint(1).Y))
    End Function

    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint
        ' Indexes outside 0..1 are rejected with False and no change is made.
        If mc.Index < 0 OrElse mc.Index > 1 Then Return False
        ' The corner is stored after the context's rounding, not as the raw mouse point.
        mPoint(mc.Index) = mc.RoundPoint(p)
        ' Until the first corner is fixed, both corners follow the mouse.
        If Not IsAdded AndAlso mc.Index = 0 Then mPoint(1) = mPoint(0)
        Return True
    End Function

    ''' <summary>
    ''' The rectangle cannot be rotated, moved, mirrored, snapped or moved to a layer. Each of these
    ''' returns False.
    ''' </summary>
    Public Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Return False
    End Function

    Public Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean Implements IdcElement.Move
        Return False
    End Function

    ''' <summary>
    ''' Index1 and Index2 of -1 mean the point never hits this element.
    ''' </summary>
    Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Return New ContainsResult With {.Index1 = -1, .Index2 = -1}
    End Function

    ''' <summary>
    ''' doc and lay are ignored, since the rectangle belongs to no layer.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim c As New dcSelection With {.cmd = cmd, .IsAdded = IsAdded}
        c.mPoint = CType(mPoint.Clone, PointF())
        Return c
    End Function

    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As PointF Implements IdcElement.GetCenter
        hasCenter = False
        Return PointF.Empty
    End Function

    Public Function GetPointNear(ByVal p As PointF) As PointF Implements IdcElement.GetPointNear
        Return p
    End Function

    Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean Implements IdcElement.Mirror
        Return False
    End Function

    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return False
    End Function

    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        Return False
    End Function

    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return False
    End Function

    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        ' Returns an empty node that shares the parent's log, so nothing of the rectangle is
        ' saved.
        Return dcSerializer.create(parent)
    End Function

    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        ' Nothing is read, and the rectangle always reports that loading failed.
        Return False
    End Function
End Class

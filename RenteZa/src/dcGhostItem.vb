''' <summary>
''' Holds the data of a temporary shape: three points and a type tag that starts as None. Nothing
''' here draws or checks the points.
''' </summary>
Public Class dcGhostItem
    Private mGhostType As GhostItemTypes = GhostItemTypes.None
    Public Enum GhostItemTypes As Integer
        None = 0 : GLine = 1 : Arrow = 2 : Rectangle = 3 : Angle = 4
    End Enum

    Public Property Point1() As PointF
    Public Property Point2() As PointF
    Public Property Point3() As PointF
    Public Property GhostType() As GhostItemTypes
        Get
            Return mGhostType
        End Get
        Set(ByVal value As GhostItemTypes)
            mGhostType = value
        End Set
    End Property

End Class

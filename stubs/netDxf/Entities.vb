' Stand-in for the outside netDxf library (see README): the drawing entities RenteZa reads and
' writes. Every entity lies on a layer, "0" unless set, and has an extrusion normal (0,0,1).
Imports netDxf.Tables

Namespace Entities
    Public Interface IEntityObject
        Property Layer As Layer
    End Interface

    Public MustInherit Class EntityObject
        Implements IEntityObject
        Public Property Layer As Layer = New Layer("0") Implements IEntityObject.Layer
        Public Property Normal As Vector3 = Vector3.UnitZ
    End Class

    Public Class Line
        Inherits EntityObject
        Public Property StartPoint As Vector3
        Public Property EndPoint As Vector3
    End Class

    Public Class Circle
        Inherits EntityObject
        Public Property Center As Vector3
        Public Property Radius As Double
    End Class

    Public Class Arc
        Inherits Circle
        ''' <summary>Angles in degrees, counterclockwise from start to end.</summary>
        Public Property StartAngle As Double
        Public Property EndAngle As Double
    End Class

    Public Class LwPolylineVertex
        Public Property Location As Vector3
        Public Property Bulge As Double

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal bulge As Double)
            Location = New Vector3(x, y, 0)
            Me.Bulge = bulge
        End Sub
    End Class

    Public Class LwPolyline
        Inherits EntityObject
        Public Property Vertexes As List(Of LwPolylineVertex)
        Public Property Elevation As Double
        Public Property IsClosed As Boolean

        Public Sub New(ByVal vertexes As List(Of LwPolylineVertex), ByVal closed As Boolean)
            Me.Vertexes = vertexes
            IsClosed = closed
        End Sub
    End Class

    Public Class PolylineVertex
        Public Property Location As Vector3
    End Class

    ''' <summary>A 3D polyline.</summary>
    Public Class Polyline
        Inherits EntityObject
        Public ReadOnly Property Vertexes As New List(Of PolylineVertex)
        Public Property IsClosed As Boolean
    End Class
End Namespace

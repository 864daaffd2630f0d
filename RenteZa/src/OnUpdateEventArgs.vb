''' <summary>
''' Empty class with no members, so an instance carries no data.
''' </summary>
Public Class OnUpdateEventArgs


End Class

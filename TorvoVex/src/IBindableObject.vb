''' <summary>
''' Index-based access to a set of items: a count, plus a header text, a value, a settable value and
''' a BindableControl for each index.
''' </summary>
Public Interface IBindableObject
    Function Count() As Integer
    Function GetHeaderText(ByVal index As Integer) As Object
    Function GetValue(ByVal index As Integer) As Object
    Function SetValue(ByVal index As Integer, ByVal value As Object) As Boolean
    Function ResolveCtrl(ByVal index As Integer) As BindableControl
End Interface

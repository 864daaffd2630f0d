''' <summary>
''' Contract for the store UIManager uses: begin/end calls bracket batches of keyed Integer or
''' Single reads and saves, where reads take a default value, and translate maps UI text.
''' </summary>
Public Interface IUILangStyleManager


    Function beginRead() As Boolean
    Function endRead() As Boolean
    Function beginWrite() As Boolean
    Function endWrite() As Boolean
    Function read(ByVal key As String, ByVal defvalue As Integer) As Integer
    Function read(ByVal key As String, ByVal defvalue As Single) As Single
    Function save(ByVal key As String, ByVal value As Integer) As Boolean
    Function save(ByVal key As String, ByVal value As Single) As Boolean

    Function translate(ByVal str As String) As String


End Interface

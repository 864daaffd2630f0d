''' <summary>
''' One cell of the preset browser: a script, a folder, or the ".." parent folder.
''' </summary>
Public Class dcScriptExplorerItem
    Private ReadOnly mFullname As String
    Private ReadOnly mIsDirectory As Boolean
    Private ReadOnly mIsParent As Boolean
    Private ReadOnly mScript As dcScript

    Public Sub New(ByVal fullname As String, ByVal isDirectory As Boolean, ByVal isParent As Boolean)
        mFullname = fullname
        mIsDirectory = isDirectory
        mIsParent = isParent
        If Not isDirectory Then mScript = New dcScript(fullname)
    End Sub

    Public ReadOnly Property fullname As String
        Get
            Return mFullname
        End Get
    End Property

    Public ReadOnly Property name As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(mFullname)
        End Get
    End Property

    Public ReadOnly Property isDirectory As Boolean
        Get
            Return mIsDirectory
        End Get
    End Property

    Public ReadOnly Property isParent As Boolean
        Get
            Return mIsParent
        End Get
    End Property

    ''' <summary>
    ''' Kept for the item's life, so edited values stay while browsing.
    ''' </summary>
    Public ReadOnly Property script As dcScript
        Get
            Return mScript
        End Get
    End Property

    ''' <summary>
    ''' The preview, or Nothing. The file is read into memory so it is not kept locked.
    ''' </summary>
    Public ReadOnly Property image As Bitmap
        Get
            If mScript Is Nothing OrElse Not IO.File.Exists(mScript.ImageFileName) Then Return Nothing
            Try
                Using ms As New IO.MemoryStream(IO.File.ReadAllBytes(mScript.ImageFileName)), img As Image = Image.FromStream(ms)
                    Return New Bitmap(img)
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
End Class

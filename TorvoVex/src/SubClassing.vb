''' <summary>
''' Attaches to an existing window handle and, while SubClass is true, raises CallBackProc with each
''' message by reference before default processing, so handlers may alter it.
''' </summary>
Public Class SubClassing
    Inherits System.Windows.Forms.NativeWindow

    Public Event CallBackProc(ByRef m As System.Windows.Forms.Message)
  
 Private m_Subclassed As Boolean = False
  Public Sub New(handle As IntPtr)
        AssignHandle(handle)
  End Sub
    
  Public Property SubClass() As Boolean
    Get
      Return m_Subclassed
    End Get
    Set
      m_Subclassed = Value
    End Set
  End Property
  
  Protected Overrides Sub WndProc(ByRef m As Message)
    If m_Subclassed Then
      RaiseEvent CallBackProc(m)
    End If
    MyBase.WndProc(m)
  End Sub
End Class

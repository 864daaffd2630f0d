''' <summary>
''' Grid column whose cells are HostDataViewGridCell. It holds a column-wide ComboList. Its cells
''' read that list when their own list is empty, and it can turn Text cells into combo or button
''' cells. The column also holds one hidden checkbox control and one button control, and its cells
''' reuse them to render their images.
''' </summary>
Public Class HostDataViewGridColumn
    Inherits Windows.Forms.DataGridViewColumn

    Friend PaintCheckBoxControl As CheckBoxEditingControl = New CheckBoxEditingControl()
    Friend PaintButtonControl As ButtonEditingControl = New ButtonEditingControl()

    Public Sub New()
        MyBase.New(New HostDataViewGridCell())
    End Sub

    Private _ComboList As String = String.Empty
    Public Property ComboList() As String
        Get
            Return _ComboList
        End Get
        Set(ByVal Value As String)
            _ComboList = Value
        End Set
    End Property

    Public Overrides Property CellTemplate() As Windows.Forms.DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal Value As Windows.Forms.DataGridViewCell)
            If Value IsNot Nothing AndAlso Not Value.[GetType]().IsAssignableFrom(GetType(HostDataViewGridCell)) Then
                Throw New InvalidCastException("Must be a CalendarCell")
            End If
            MyBase.CellTemplate = Value
        End Set
    End Property

End Class

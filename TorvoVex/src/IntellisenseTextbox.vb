''' <summary>
''' Editable combo box that suggests completions from its own items. AddCurrent moves the current
''' text to the top of the list, first removing its earliest existing copy through DeleteCurrent.
''' DeleteCurrent reports whether a match was found and removed.
''' </summary>
Public Class IntellisenseTextbox
    Inherits Windows.Forms.ComboBox

    Public Sub New()
        DropDownStyle = ComboBoxStyle.DropDown
        AutoCompleteMode = AutoCompleteMode.Suggest
        AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    Public Function AddCurrent() As Boolean
        Dim s As String = Text
        DeleteCurrent()
        Items.Insert(0, s)
        Return True
    End Function

    Public Function DeleteCurrent() As Boolean
        Dim s As String = Text
        Dim index As Integer = -1

        For x = 0 To Items.Count - 1
            If Items.Item(x) = s Then
                index = x
                Exit For
            End If
        Next x

        If index >= 0 Then
            Items.RemoveAt(index)
            Return True
        End If
        Return False
    End Function
End Class

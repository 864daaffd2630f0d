' Wraps an inner ListBox behind a small list API (add, indexed read and write, clear, count,
' selected index) and implements IZalsalinControl by storing two translation ids. Every list call
' goes straight to the inner ListBox's Items collection or SelectedIndex. Its SelectedIndexChanged
' is re-raised with this control as sender, so subscribers only deal with the wrapper.
Option Strict On

Imports System.ComponentModel

Public Class ZALSALINListBox
    Implements IZalsalinControl

#Region "Property generiche"
    Private mTradIdText As Integer = 0
    Private mTradIdTooltip As Integer = 0

    '
    ' Traduce il controllo ZALSALIN con il valore della proprietà TradeIdText e TradIdTooltip
    '
    Public Function TradControl(ByVal te As TradEngine) As Boolean Implements IZalsalinControl.TradControl
        ' Assigning to the function name sets the return value: it reports True, and neither the
        ' engine nor the stored ids are read here.
        TradControl = True
    End Function

    <CategoryAttribute("Traduzioni"), _
    DescriptionAttribute("Rappresenta l'id per la traduzione della proprietà text")> _
    Public Property TradIdText() As Integer Implements IZalsalinControl.TradIdText
        Get
            Return mTradIdText
        End Get
        Set(ByVal value As Integer)
            mTradIdText = value
        End Set
    End Property

    <CategoryAttribute("Traduzioni"), _
    DescriptionAttribute("Rappresenta l'id per la traduzione della proprietà tooltip")> _
    Public Property TradIdToolTip() As Integer Implements IZalsalinControl.TradIdToolTip
        Get
            Return mTradIdTooltip
        End Get
        Set(ByVal value As Integer)
            mTradIdTooltip = value
        End Set
    End Property

    <CategoryAttribute("Traduzioni"), _
    DescriptionAttribute("A True se sta traducendo il controllo")> _
    Public ReadOnly Property TradWorking() As Boolean Implements IZalsalinControl.TradWorking
        Get
            ' Fixed at False; nothing in the class tracks a working state.
            Return False
        End Get
    End Property
#End Region

#Region "Property ListBox"
    Public Sub AddItem(ByVal str As String)
        With ListBox
            .Items.Add(str)
        End With
    End Sub

    ''' <summary>
    ''' Default property, so callers can write box(i). Reads go through CStr, which suits the
    ''' strings added by AddItem. An index outside 0 to ListCount - 1 throws
    ''' ArgumentOutOfRangeException from the Items collection.
    ''' </summary>
    Default Public Property List(ByVal index As Integer) As String
        Get
            With ListBox
                Return CStr(.Items(index))
            End With
        End Get
        Set(ByVal value As String)
            With ListBox
                .Items(index) = value
            End With
        End Set
    End Property

    Public Sub Clear()
        With ListBox
            .Items.Clear()
        End With
    End Sub

    Public Function ListCount() As Integer
        With ListBox
            Return .Items.Count
        End With
    End Function

    Public Property ListIndex() As Integer
        Get
            With ListBox
                ' Returns -1 when nothing is selected.
                Return .SelectedIndex

            End With
        End Get
        Set(ByVal value As Integer)
            With ListBox
                ' Setting -1 clears the selection. When the index actually changes, the inner
                ' list's SelectedIndexChanged reaches the handler below.
                .SelectedIndex = value
            End With
        End Set
    End Property
#End Region

#Region "Evento SelectedIndexChanged"
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub ListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox.SelectedIndexChanged
        ' Sender is replaced with Me so handlers see the wrapper, not the inner list; the event
        ' args pass through unchanged.
        RaiseEvent SelectedIndexChanged(Me, e)
    End Sub
#End Region

End Class

' Contract for controls that take part in translation: integer translation ids for their text and
' tooltip, a read-only flag reporting translation in progress, and TradControl, which takes a
' TradEngine and returns a Boolean.
Imports System.ComponentModel

Public Interface IZalsalinControl
    <Description("Rappresenta l'id per la traduzione della proprietà text"), Category("Traduzioni")>
    Property TradIdText As Integer
    <Description("Rappresenta l'id per la traduzione della proprietà tooltip"), Category("Traduzioni")>
    Property TradIdToolTip As Integer
    <Category("Traduzioni"), Description("A True se sta traducendo il controllo")>
    ReadOnly Property TradWorking As Boolean
    Function TradControl(ByVal te As TradEngine) As Boolean
End Interface

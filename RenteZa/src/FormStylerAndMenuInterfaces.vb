Imports TorvoVex
#If noGPU Then
Imports System.Drawing.Drawing2D
#Else
Imports gpl
#End If

''' <summary>
''' Contract for storing form settings under string keys and translating form texts. read takes
''' a default value to return.
''' </summary>
Public Interface IFormStylerExecutor


    ''' <summary>
    ''' Opens a read session. The existing comments pair it with endRead, and likewise
    ''' beginWrite with endWrite.
    ''' </summary>
    Function beginRead() As Boolean


    ''' <summary>
    ''' Termina la lettura di valori
    ''' </summary>
    ''' <returns>true</returns>
    Function endRead() As Boolean

    ''' <summary>
    ''' Comincia il salvataggio
    ''' </summary>
    ''' <returns>true</returns>
    Function beginWrite() As Boolean


    ''' <summary>
    ''' Termina il salvataggio
    ''' </summary>
    ''' <returns>true</returns>
    Function endWrite() As Boolean

    ''' <summary>
    ''' Legge un intero
    ''' </summary>
    ''' <param name="key">chiave per memorizzare il valore nello store</param>
    ''' <param name="defvalue">valore di default</param>
    ''' <returns>valore letto</returns>
    Function read(ByVal key As String, ByVal defvalue As Integer) As Integer


    ''' <summary>
    ''' Legge un valore decimale
    ''' </summary>
    ''' <param name="key">chiave per memorizzare il valore nello store</param>
    ''' <param name="defvalue">valore di default</param>
    ''' <returns>Valore letto</returns>
    Function read(ByVal key As String, ByVal defvalue As Single) As Single


    ''' <summary>
    ''' Salva un intero
    ''' </summary>
    ''' <param name="key">chiave per memorizzare il valore</param>
    ''' <param name="value">valore intero</param>
    ''' <returns>true: sempre</returns>
    Function save(ByVal key As String, ByVal value As Integer) As Boolean

    ''' <summary>
    ''' Salva un valore decimale
    ''' </summary>
    ''' <param name="key">chiave per valore</param>
    ''' <param name="value">valore da salvare</param>
    ''' <returns>true: sempre</returns>
    Function save(ByVal key As String, ByVal value As Single) As Boolean

    ''' <summary>
    ''' Traduce una stringa, in modo che possa essere lavorato il form
    ''' </summary>
    Function translate(ByVal str As String) As String
End Interface
''' <summary>
''' Contract for showing a context menu over a CadPanel.
''' </summary>
Public Interface IContextMenuManager

    ''' <summary>
    ''' Receives the click both as an integer Point and as a PointF named realLocation, so the
    ''' menu can work in either coordinate space.
    ''' </summary>
    Function show(ByVal owner As CadPanel,
                  ByVal location As Point,
                  ByVal realLocation As PointF) As Boolean

    Property exportScriptEnabled As Boolean
End Interface

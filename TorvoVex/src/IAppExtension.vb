Imports System.Drawing
Imports System.Windows.Forms
''' <summary>
''' Decides where a tool is offered: batch applications or the window menu.
''' </summary>
Public Enum AppExtensionTypes
    ''' <summary>
    ''' Lo strumento sarà inserito nelle applicazioni batch
    ''' </summary>
    ''' <remarks></remarks>
    Batch
    ''' <summary>
    ''' Lo strumento sarà inserito nel menù del forse finestra MDI
    ''' </summary>
    ''' <remarks></remarks>
    Window

End Enum
''' <summary>
''' Plug-in tool: supplies its menu icon and text, and runs through Execute with an owner window.
''' </summary>
Public Interface IAppExtension
    Function GetMenuIcon() As Bitmap
    Function GetMenuText() As String
    ReadOnly Property ExtensionType As AppExtensionTypes

    Function Execute(owner As IWin32Window, ByVal ambient As IAppAmbient) As Boolean

    Sub setData(ByVal params() As Object)
End Interface
''' <summary>
''' The environment that the program loading an extension hands to Execute.
''' </summary>
Public Interface IAppAmbient
End Interface

' Shows the values of an IBindableObject as a vertical stack of editor rows, one per index, and
' reports accepted edits through a ValueChanged event. BindableObjectViewer.Bind asks the object
' for a control per index, wraps that index in a BindableItem, gives the item to the control and
' docks it into pnlItems. Each row reads and writes through its BindableItem, which forwards to
' the object and calls the viewer's OnValueChanged when the object accepts a change.
' BindableControl adds Up and Down arrow movement between sibling rows.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public MustInherit Class BindableControl

    Inherits System.Windows.Forms.Control

#Region "Structures"

    ''' <summary>
    ''' Receives each message PeekMessage removes; the contents are never read, but the layout has
    ''' to match what the API writes.
    ''' </summary>
    Private Structure MSG

        Public hwnd As IntPtr

        Public message As Integer

        Public wParam As IntPtr

        Public lParam As IntPtr

        Public time As Integer

        Public pt_x As Integer

        Public pt_y As Integer

    End Structure 'MSG

#End Region 'Structures

#Region "APIs"

    Private Declare Auto Function PeekMessage Lib "user32.dll" (ByRef lpMsg As MSG, ByVal hWnd As IntPtr, _
ByVal wMsgFilterMin As Int32, ByVal wMsgFilterMax As Int32, _
ByVal wRemoveMsg As Int32) As Boolean

#End Region 'APIs

#Region "Members"

    ''' <summary>
    ''' Set by BindableObjectViewer.Bind before the subclass's Bind runs, and Nothing until then, so
    ''' handlers that use it assume the row is bound.
    ''' </summary>
    Private mBindableItem As BindableItem

#End Region 'Members

#Region "Properties"
    Public Property BindableItem() As BindableItem
        Get
            Return Me.mBindableItem
        End Get
        Friend Set(ByVal Value As BindableItem)
            Me.mBindableItem = Value
        End Set
    End Property

#End Region 'Properties


#Region "Methods"

    ''' <summary>
    ''' Builds key arguments from WParam combined with the current modifier keys for every message
    ''' except 258, 262 and 646; only 256 and 260 reach TrappedKeyDown.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        Dim e As KeyEventArgs = Nothing

        If m.Msg <> 258 AndAlso m.Msg <> 262 AndAlso m.Msg <> 646 Then
            e = New KeyEventArgs(CType(CInt(m.WParam) Or CInt(Control.ModifierKeys), System.Windows.Forms.Keys))
            If m.Msg = 256 OrElse m.Msg = 260 Then
                Me.TrappedKeyDown(e)
            End If

            ' A suppressed key also drops any already queued 258, 262 or 646 messages, so the
            ' keystroke yields nothing further for the focused editor.
            If e.SuppressKeyPress Then
                Me.RemovePendingMessages(258, 258)
                Me.RemovePendingMessages(262, 262)
                Me.RemovePendingMessages(646, 646)

            End If

            ' Setting SuppressKeyPress also sets Handled, so arrow keys consumed by TrappedKeyDown
            ' return True here and skip the base preview.
            If e.Handled Then
                Return e.Handled
            End If
        End If

        Return MyBase.ProcessKeyPreview(m)
    End Function 'ProcessKeyPreview

    Private Sub RemovePendingMessages(ByVal msgMin As Integer, ByVal msgMax As Integer)
        ' Should not remove messages from Control if disposed because it's handle is
        ' destroyed already.
        If Me.IsDisposed = True Then
            Return
        End If

        Dim m As MSG = New MSG
        Dim hwnd As IntPtr = Me.Handle
        Try
            ' Each call passes 1 as the last argument so a found message is taken off the queue;
            ' the loop ends once none in the range remains.
            Do While PeekMessage(m, New HandleRef(Me, hwnd), msgMin, msgMax, 1)
            Loop
        Catch ex As EntryPointNotFoundException
            ' Mono has no user32 queue to drain; the key is still kept from the base handler.
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus between sibling rows with wrap-around. Bind adds rows last-to-first with Dock
    ''' Top, so the next higher collection index is the row above. Up goes to IndexOf+1, wrapping to
    ''' 0 past the end, and Down goes to IndexOf-1, wrapping to the last index; with 3 siblings, Up
    ''' from 2 goes to 0 and Down from 0 goes to 2. Both keys are suppressed even without a parent.
    ''' </summary>
    Private Sub TrappedKeyDown(ByVal e As KeyEventArgs)
        Dim idx As Integer = 0
        Select Case (e.KeyCode)
            Case Keys.Up
                If Not Me.Parent Is Nothing Then
                    idx = Me.Parent.Controls.IndexOf(Me) + 1
                    If idx > Me.Parent.Controls.Count - 1 AndAlso (Me.Parent.Controls.Count > 0) Then
                        ' if we have gone beyond the last item and still have items...got to top
                        idx = 0
                    End If
                    If idx >= 0 And idx < Me.Parent.Controls.Count Then
                        Me.Parent.Controls(idx).Focus()
                    End If
                End If
                e.SuppressKeyPress = True
                Return
            Case Keys.Down
                If Not Me.Parent Is Nothing Then
                    idx = Me.Parent.Controls.IndexOf(Me) - 1
                    If idx < 0 Then
                        idx = Me.Parent.Controls.Count - 1
                    End If
                    If idx >= 0 Then
                        Me.Parent.Controls(idx).Focus()
                    End If
                End If
                e.SuppressKeyPress = True
                Return
        End Select
    End Sub
#End Region 'Methods


#Region "constructor / initialization / destruction"

        Public Sub New()
            MyBase.New()
        End Sub 'New

#End Region 'constructor / initialization / destruction

#Region "Abstract Methods"
    Public MustOverride Sub SetHeader(ByVal w As Integer, ByVal tx As String)
    Public MustOverride Sub Bind(ByVal item As BindableItem)
#End Region 'Abstract Methods
End Class 'BindableControl

''' <summary>
''' Links one index of a bound object to its editor control and to the viewer that must hear about
''' accepted changes.
''' </summary>
Public Class BindableItem


#Region "Members"

    Private mControl As BindableControl
    Private mBindableObject As IBindableObject
    Private mContainer As BindableObjectViewer
    Private _Index As Integer

#End Region 'Members

#Region "Properties"

    Public ReadOnly Property Control() As BindableControl
        Get
            Return Me.mControl
        End Get
    End Property 'Control

    Friend Property Index() As Integer
        Get
            Return Me._Index
        End Get
        Set(ByVal Value As Integer)
            Me._Index = Value
        End Set
    End Property 'Index

    Public ReadOnly Property BindableObject() As IBindableObject
        Get
            Return Me.mBindableObject
        End Get
    End Property 'BindableObject

#End Region 'Properties

#Region "Methods"

    Public Function GetValue() As Object
        Return Me.mBindableObject.GetValue(Me.Index)
    End Function 'GetValue

    ''' <summary>
    ''' ValueChanged fires only when the object's SetValue returns True, so rejected values raise no
    ''' event; exceptions from the object reach the caller.
    ''' </summary>
    Public Sub SetValue(ByVal value As Object)
        If Me.mBindableObject.SetValue(Me.Index, value) = True Then
            Me.mContainer.OnValueChanged(Me)
        End If
    End Sub 'SetValue

#End Region 'Methods

#Region "constructor / initialization / destruction"

    Public Sub New(ByVal container As BindableObjectViewer, ByVal index As Integer, ByVal obj As IBindableObject, ByVal ctrl As BindableControl)
        Me.Index = index
        Me.mBindableObject = obj
        Me.mControl = ctrl
        Me.mContainer = container
    End Sub 'New()

#End Region 'constructor / initialization / destruction

End Class 'BindableItem


Public Class BindableObjectViewer
    Inherits System.Windows.Forms.UserControl


#Region "Members"

    Private mObject As IBindableObject

#End Region 'Members


#Region "Events"
    Public Event ValueChanged(ByVal sender As Object, ByVal item As BindableItem)
#End Region 'Events

#Region "APIs"


    Private Const WM_SETREDRAW As Int32 = 11

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal handle As System.IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

#End Region 'APIs

#Region "Properties"

    Public Property BindableObject() As IBindableObject
        Get
            Return Me.mObject
        End Get
        Set(ByVal Value As IBindableObject)
            Me.mObject = Value
            ' Assigning always rebuilds every row, even when the same object is assigned again.
            Me.Bind()
        End Set
    End Property 'BindableObject

#End Region 'Properties
    ''' <summary>
    ''' Nesting depth of redraw suspension; painting resumes only when it drops back to zero.
    ''' </summary>
    Private mLook As Integer = 0

  
#Region "Methods"
    Private Sub LookGraphic()
        mLook = mLook + 1
        SendMessage(Me.Handle, WM_SETREDRAW, 0, 0)
    End Sub

    ''' <summary>
    ''' Redraw is re-enabled with a nonzero wParam and the control refreshed only at the outermost
    ''' release, so nested suspend and resume pairs paint once.
    ''' </summary>
    Private Sub UnlookGraphics()
        mLook = mLook - 1
        If mLook <= 0 Then
            SendMessage(Me.Handle, WM_SETREDRAW, -1, 0)
            Me.Refresh()
        End If
    End Sub


    Friend Sub OnValueChanged(ByVal item As BindableItem)

        RaiseEvent ValueChanged(Me, item)


    End Sub 'OnValueChanged

    ''' <summary>
    ''' Even positions get the darker shade, odd ones the lighter: 0 gives 210,210,255 and 1 gives
    ''' 230,230,255.
    ''' </summary>
    Public Function GetBkColor(ByVal index As Integer) As System.Drawing.Color
        If index Mod 2 = 1 Then Return System.Drawing.Color.FromArgb(255, 230, 230, 255)
        Return System.Drawing.Color.FromArgb(255, 210, 210, 255)
    End Function

    ''' <summary>
    ''' Walks indexes from Count-1 down to 0, skipping any where ResolveCtrl returns Nothing. Each
    ''' row gets its BindableItem before SetHeader and Bind so Bind can read through it. Colour uses
    ''' the panel count before the add, so shades alternate over rows actually added even when
    ''' indexes are skipped; TabIndex i+1 keeps tab order in index order despite the reverse
    ''' insertion.
    ''' </summary>
    Public Sub Bind()

        LookGraphic()
        Try
            pnlItems.Controls.Clear()
            If Me.mObject Is Nothing = False Then
                Dim ctrl As BindableControl

                For i As Integer = Me.mObject.Count - 1 To 0 Step -1
                    ctrl = Me.mObject.ResolveCtrl(i)

                    If ctrl Is Nothing = False Then
                        ' sortir la donnee de l'objet et assigner tous
                        Dim item As New BindableItem(Me, i, Me.mObject, ctrl)
                        ctrl.BindableItem = item
                        ctrl.SetHeader(160, CStr(Me.mObject.GetHeaderText(i)))
                        ctrl.Bind(item)
                        ctrl.Dock = DockStyle.Top
                        ctrl.TabStop = True
                        ctrl.TabIndex = i + 1
                        ctrl.BackColor = Me.GetBkColor(pnlItems.Controls.Count)
                        pnlItems.Controls.Add(ctrl)

                    End If

                Next i
            End If

            UnlookGraphics()
        Catch ex As Exception
            ' Redraw is released on the failure path too, so a failing ResolveCtrl or Bind does
            ' not leave the viewer unpainted before the exception is rethrown.
            Me.UnlookGraphics()
            Throw ex
        End Try
    End Sub 'Bind

#End Region 'Methods

End Class 'BindableObjectViewer

' Keeps snapshot copies of a document for undo and redo. Push takes a copy of the current document
' and clears the redo stack. Undo and Redo each return a stored snapshot in place of the document
' passed in, after saving a copy of that document on the opposite stack.
Imports System.Collections.Generic
Public Class UndoRedoStack

    Public Class UndoRedoItem

        Public Property Document() As dcDocument
        Public Property Time() As DateTime

    End Class

    Private mIndex As Integer

    Private mStackUndo As New Stack(Of UndoRedoItem)
    Private mStackRedo As New Stack(Of UndoRedoItem)

    Public Sub Push(ByVal doc As dcDocument, ByVal Message As String)

        Dim ur As New UndoRedoItem()
        ur.Document = doc.Copy
        ur.Time = Now
        ' Trimming happens once 31 items are held: indexes 25 down to 0 are pushed back, so 26 are
        ' kept and the stack holds 27 after the new item.
        If (mStackUndo.Count > 30) Then
            Dim tempArr As UndoRedoItem() = mStackUndo.ToArray()
            mStackUndo.Clear()
            ' tempArr is ordered newest first: drop the 5 oldest and push back oldest first
            For index = tempArr.Length - 6 To 0 Step -1
                mStackUndo.Push(tempArr(index))

            Next

        End If
        mStackUndo.Push(ur)
        mStackRedo.Clear()

    End Sub

    ''' <summary>
    ''' With nothing to undo, the same ddoc instance is returned and no stack changes.
    ''' </summary>
    Public Function Undo(ByVal ddoc As dcDocument) As dcDocument

        If (mStackUndo.Count > 0) Then

            Dim ur As UndoRedoItem = mStackUndo.Pop()
            Dim currentDoc As New UndoRedoItem()
            currentDoc.Document = ddoc.Copy()
            currentDoc.Time = Now

            mStackRedo.Push(currentDoc)
            Return ur.Document
        End If
        Return ddoc
    End Function

    Public Function Redo(ByVal ddoc As dcDocument) As dcDocument

        If (mStackRedo.Count > 0) Then

            Dim ur As UndoRedoItem = mStackRedo.Pop()
            Dim udoc As New UndoRedoItem()
            udoc.Document = ddoc.Copy
            udoc.Time = Now

            mStackUndo.Push(udoc)
            Return ur.Document
        End If

        Return ddoc
    End Function

End Class

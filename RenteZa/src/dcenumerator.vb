''' <summary>
''' Walks a dcDocument element by element, layer by layer, returning through Current only the
''' elements that match the requested lock and selection filters. The layer and element indexes
''' persist between Read calls, so each call resumes just after the last element it returned. Once
''' every layer is passed, Read keeps returning False until Reset or a new enumerator starts the
''' walk again.
''' </summary>
Public Class dcEnumerator

    Private mDocument As dcDocument
    Private mLayerIndex As Integer
    Private mElementIndex As Integer

    Public Sub New(dc As dcDocument)
        mDocument = dc
        mLayerIndex = 0
        mElementIndex = 0
        mLayCount = 0
    End Sub

    Public Sub Reset()
        mLayerIndex = 0
        mElementIndex = 0
        mLayCount = 0
    End Sub

    Private mCurrent As IdcElement
    Private lay As dcLayer = Nothing, el As IdcElement = Nothing
    Private lokstate As Boolean, selstate As Boolean
    Private mLayCount As Integer

    Public Function Read() As Boolean
        Return Read(True, True, True, True)
    End Function


    ''' <summary>
    ''' Passes fixed filters, so it yields every unlocked element, selected or not.
    ''' </summary>
    Public Function Read(NoLocked As Boolean) As Boolean
        Return Read(True, True, False, True)
    End Function


    Public Function Read(Selected As Boolean, NotSelected As Boolean, Locked As Boolean, NoLocked As Boolean) As Boolean
        While mLayerIndex < mDocument.Layers.Count
            lay = mDocument.Layers(mLayerIndex)
            ' Skips the whole layer when its own lock state is not wanted; for example, a locked
            ' layer is skipped when Locked is False.
            If Not ((Locked AndAlso lay.Locked) OrElse (NoLocked AndAlso Not lay.Locked)) Then
                mLayerIndex += 1
                mElementIndex = 0
                Continue While
            End If
            mLayCount = lay.Elements.Count
            While mElementIndex < mLayCount
                el = lay.Elements(mElementIndex)
                ' Advanced before the filters are tested, so the next Read starts after this
                ' element even when this one is returned.
                mElementIndex += 1
                ' An element in a locked layer counts as locked even if its own flag is clear.
                lokstate = (lay.Locked OrElse el.Locked)
                If (Locked AndAlso lokstate) OrElse (NoLocked AndAlso Not lokstate) Then
                    selstate = (el.Selected.Enabled = True)
                    If (Selected AndAlso selstate) OrElse (NotSelected AndAlso Not selstate) Then
                        mCurrent = el
                        Return True
                    End If
                End If
            End While
            mLayerIndex += 1
            mElementIndex = 0
            mLayCount = 0
        End While
        ' Cleared so Current is Nothing once no more elements match.
        mCurrent = Nothing
        Return False
    End Function


    Public ReadOnly Property Current As IdcElement
        Get
            Return mCurrent
        End Get
    End Property


End Class

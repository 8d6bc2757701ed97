' Hands out MsgHandler objects and broadcasts messages to them. MsgManager gives each handler the
' next ID and keeps it in a shared collection, and SendMessage raises MessageReceived on each
' registered handler in the order they were added. A handler stops receiving once it is passed to
' RemoveHandler.
Namespace MessageClasses
Public Class MsgHandler
    Private wID As Integer
    Public Event MessageReceived(ByVal Msg As Messages)
    Public Sub RaiseMessage(ByVal Msg As Messages)
        RaiseEvent MessageReceived(Msg)
    End Sub

    Public Sub New(ByVal ID As Integer)
        Me.wID = ID
    End Sub


    Public ReadOnly Property ID() As Integer
        Get
            Return Me.wID
        End Get
    End Property

End Class


Public Class MsgManager
    Private Shared objCollection As New Collection
    Private Shared IDCounter As Integer = &HC0000000

    Public Shared Function CreateNewHandler() As MsgHandler
        Dim objReturn As New MsgHandler(IDCounter)
        IDCounter += 1
        ' The key is the Str text of the ID, the same text RemoveHandler looks up.
        objCollection.Add(objReturn, Str(objReturn.ID))
        Return objReturn
    End Function

    Public Shared Sub [RemoveHandler](ByRef wObj As MsgHandler)
        Try
            ' Removing a handler that is not in the collection throws here, and the empty Catch
            ' ignores it.
            objCollection.Remove(Str(wObj.ID))
        Catch ex As Exception

        End Try

    End Sub

    Public Shared Sub SendMessage(ByVal Msg As Messages)
        Dim wHandler As MsgHandler
        For Each wHandler In objCollection
            wHandler.RaiseMessage(Msg)
        Next
    End Sub

End Class
End Namespace

''' <summary>
''' Tracks effects applied through BASS in a shared list, so that setting an effect type on a
''' channel replaces the one this class set there before. ChannelSetFX finds the old effect through
''' GetFXHandle, removes it with RemoveFX, applies the new one and records it under a counter key.
''' Every lookup is a linear scan of that list.
''' </summary>
Public Class BassFX_Manager

    Private Class FXInfo
        Public FXHandle As Integer
        Public Priority As Integer
        Public FXType As Integer
        Public ChannelHandle As Integer
        Public key As Integer
    End Class

    Private Shared KeyCounter As Integer = 0

    Public Shared Function ChannelSetFX(ByVal handle As Integer, ByVal FXtype As Integer, ByVal Priority As Integer) As Integer

        RemoveFX(handle, FXtype)

        Dim h As Integer = BASS_ChannelSetFX(handle, FXtype, Priority)

        If h <> 0 Then
            Dim t As New FXInfo
            t.FXHandle = h
            t.ChannelHandle = handle
            t.Priority = Priority
            t.FXType = FXtype
            t.key = KeyCounter
            ' The integer counter becomes the string key of the Collection entry, and RemoveFX
            ' removes the entry by CStr of the same number.
            FXList.Add(t, KeyCounter)
            KeyCounter += 1
        End If

        ChannelSetFX = h

    End Function

    Public Shared Sub RemoveFX(ByVal ChannelHandle As Integer, ByVal FXType As Integer)
        Dim fxH As Integer = GetFXHandle(ChannelHandle, FXType)
        If fxH Then
            RemoveFX(fxH)
        End If
    End Sub

    Public Shared Sub RemoveFX(ByVal FXhandle As Integer)

        Dim t As FXInfo
        ' -1 means not found, because keys start at 0. After Exit For, t still refers to the
        ' matched entry.
        Dim key As Integer = -1
        For Each t In FXList
            If t.FXHandle = FXhandle Then
                key = t.key
                Exit For
            End If
        Next

        If key <> -1 Then
            BASS_ChannelRemoveFX(t.ChannelHandle, t.FXHandle)
            FXList.Remove(CStr(key))

        End If

    End Sub

    Public Shared Function GetFXHandle(ByVal ChannelHandle As Integer, ByVal FXType As Integer) As Integer
        Dim t As FXInfo
        For Each t In FXList
            If t.ChannelHandle = ChannelHandle AndAlso t.FXType = FXType Then
                Return t.FXHandle
            End If
        Next

        'return 0 if failure
        Return 0

    End Function

    Private Shared FXList As New Collection
End Class

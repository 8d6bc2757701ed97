''' <summary>
''' Describes one run of characters in a line of tab text, as a 1-based start position, a length and
''' a highlight category; each read of Color looks the category up in the tab colour settings.
''' </summary>
Public Class Special_CharList_Class
    Public CharN As Integer
    Public Length As Integer
    Public CharType As Special_Chars_Enum
    Public Property EndChar() As Integer
        Get
            Return Me.CharN + Me.Length
        End Get
        Set(ByVal value As Integer)
            ' Takes an inclusive last position, so CharN 5 with EndChar set to 7 gives Length 3,
            ' covering positions 5, 6 and 7.
            Me.Length = value - Me.CharN + 1
        End Set
    End Property
    Public ReadOnly Property Color() As Color
        Get
            Select Case Me.CharType
                Case Special_Chars_Enum.Bar
                    Return Settings.AppSettings.TabColors.Bar
                Case Special_Chars_Enum.Chord
                    Return Settings.AppSettings.TabColors.Chord
                Case Special_Chars_Enum.Dash
                    Return Settings.AppSettings.TabColors.Dash
                Case Special_Chars_Enum.Default
                    Return Settings.AppSettings.TabColors.Default
                Case Special_Chars_Enum.Number
                    Return Settings.AppSettings.TabColors.Number
                Case Special_Chars_Enum.Slash
                    Return Settings.AppSettings.TabColors.Slash
            End Select
        End Get
    End Property
End Class

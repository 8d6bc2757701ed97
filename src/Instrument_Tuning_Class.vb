' Turns a string and fret into a note by adding the fret to that string's base value in
' StringTuning. GetNoteAtFret reduces the sum modulo 12 to a NotesEnum pitch class.
' GetMidiNoteAtFret adds AddNote instead, giving an absolute note number.
Option Strict Off
Option Explicit On

Public Class Instrument_Tuning_Class
	Public ID As String

    Public ReadOnly Property TranslatedName() As String
        Get
            Return MultiLNG_Class.GetCaption("Tuning." & MultiLNG_Class.FixControlName(InstrumentID) & "." & MultiLNG_Class.FixControlName(ID), ID, "", "", "", "")
        End Get
    End Property

    Public StringTuning() As Integer
	Public AddNote As Integer
	Public InstrumentID As String
	
    Public Sub New()

    End Sub
    Public Sub New(ByVal IsSafe As Boolean)
        pIsSafe = IsSafe
    End Sub
    Public pIsSafe As Boolean
    Public ReadOnly Property IsSafe() As Boolean
        Get
            Return pIsSafe
        End Get
    End Property
    Public Sub ClearIsSafe_Flag()
        pIsSafe = False
    End Sub

    ''' <summary>
    ''' StringN indexes StringTuning directly, so it is zero-based. For example, base 4 at fret 10
    ''' gives 14 Mod 12 = 2.
    ''' </summary>
    Public Function GetNoteAtFret(ByVal StringN As Integer, ByVal FretN As Integer) As NotesEnum
        Dim wTot As Integer = StringTuning(StringN) + FretN
        Return wTot Mod 12
    End Function
    Public Function GetMidiNoteAtFret(ByVal StringN As Integer, ByVal FretN As Integer) As Integer
        Dim wTot As Integer = StringTuning(StringN) + FretN + AddNote
        Return wTot
    End Function
End Class

''' <summary>
''' Holds one fretboard position (string and fret number) with its note and, optionally, its MIDI
''' note number, and turns the note into display text through NotesStuffModule.GetNoteCaption.
''' </summary>
Public Class FretInfo_Class

    Public StringN As Integer
    Public FretN As Integer
    Public MidiNoteN As Integer
    Public NoteN As NotesEnum
    ''' <summary>
    ''' Recomputed from NoteN on every read, so assigning NoteN changes the caption at once.
    ''' </summary>
    Public ReadOnly Property Caption() As String
        Get
            Return NotesStuffModule.GetNoteCaption(Me.NoteN, AccidentalsEnum.Both)
        End Get
    End Property


    ''' <summary>
    ''' Caption always uses AccidentalsEnum.Both; here the caller picks the accidental style.
    ''' </summary>
    Public Function GetFixedCaption(ByVal Mode As AccidentalsEnum) As String
        Return NotesStuffModule.GetNoteCaption(Me.NoteN, Mode)
    End Function

    Public Par1 As Integer


    ''' <summary>
    ''' Leaves every field at its default of 0.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' MidiNoteN stays 0 with this constructor.
    ''' </summary>
    Public Sub New(ByVal StringN As Integer, ByVal FretN As Integer, ByVal NoteN As NotesEnum)
        ' Me. is required because the parameters shadow the fields of the same name.
        Me.StringN = StringN
        Me.FretN = FretN
        Me.NoteN = NoteN
    End Sub
    Public Sub New(ByVal StringN As Integer, ByVal FretN As Integer, ByVal NoteN As NotesEnum, ByVal MidiNoteN As Integer)
        Me.StringN = StringN
        Me.FretN = FretN
        Me.NoteN = NoteN
        Me.MidiNoteN = MidiNoteN
    End Sub

End Class

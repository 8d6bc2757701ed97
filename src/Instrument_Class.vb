' Describes one fretted instrument: its string and fret counts, an optional starting fret per
' string for banjo-style necks, its display setup, and the DLS patch used to sound it.
' Get_StringsStartFretN and IsValidFret treat any string past the end of StringsStartFretN as
' starting at fret zero. PatchID resolves the three patch fields through Global_Synth.
Option Strict Off
Option Explicit On

Imports selviZo.PrivateClasses

Public Class Instrument_Class
    Public ID As String

    Public TotalStringsN As Integer
    Public TotalFretsN As Integer
    Public FirstFretSize As Integer 'used to determina the fret color
    Public FirstStringHeight As Integer


    Public LastTuningID As String
    Public BanjoStyleFretboard As Boolean = False
    Public StringsStartFretN() As Integer 'SE NON VIENE DICHIARTO QUESTO VUOL DIRE CHE OGNI STRING PARTE DAL TASTO ZERO



    Public VisualSetup As Instrument_VisualSetup_Class

    Public ReadOnly Property TranslatedName() As String
        Get
            ' The lookup key is "Instrument." followed by ID after FixControlName, and the raw ID
            ' is passed to GetCaption as well.
            Return MultiLNG_Class.GetCaption("Instrument." & MultiLNG_Class.FixControlName(ID), ID, "", "", "", "")
        End Get
    End Property

    ''' <summary>
    ''' Index is zero-based, and any index outside the array's bounds returns 0. For example, a
    ''' 4-element array asked for index 6 returns 0.
    ''' </summary>
    Public Function Get_StringsStartFretN(ByVal Index As Integer) As Integer
        If StringsStartFretN Is Nothing = False Then
            Dim LOW As Integer = StringsStartFretN.GetLowerBound(0)
            Dim HIG As Integer = StringsStartFretN.GetUpperBound(0)

            If Index >= LOW And Index <= HIG Then
                Return StringsStartFretN(Index)
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' StringN is 1-based here, and frets run from 0 to TotalFretsN inclusive. With the banjo flag
    ''' set and StringsStartFretN(4)=5, IsValidFret(5, 3) checks slot 4 and returns False, while
    ''' IsValidFret(5, 7) returns True.
    ''' </summary>
    Public Function IsValidFret(ByVal StringN As Integer, ByVal FretN As Integer) As Boolean
        StringN -= 1  'BECAUSE THE 1 string has index=0

        ' Without the banjo flag, the per-string start frets are ignored completely and only the
        ' string and fret ranges are checked.
        If BanjoStyleFretboard = True And StringsStartFretN Is Nothing = False Then
            Dim LOW As Integer = StringsStartFretN.GetLowerBound(0)
            Dim HIG As Integer = StringsStartFretN.GetUpperBound(0)

            If (StringN >= 0 And StringN <= (TotalStringsN - 1)) And (FretN >= 0 And FretN <= TotalFretsN) Then
                If StringN >= LOW And StringN <= HIG Then
                    If FretN >= StringsStartFretN(StringN) Then
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Else
            If (StringN >= 0 And StringN <= (TotalStringsN - 1)) Then
                If (FretN >= 0 And FretN <= TotalFretsN) Then Return True
            End If
        End If

        Return False
    End Function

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

    Public Patch_DLSFileName As String
    Public Patch_BankN As Integer
    Public Patch_InstN As Integer

    Public ReadOnly Property PatchID() As Integer
        Get
            ' An empty file name counts as no patch and returns 0 without asking the synth.
            If Patch_DLSFileName = "" Then Return 0

            Return Global_Synth.GetInstrument_ID_byPatchN(Patch_BankN, Patch_InstN, False, Patch_DLSFileName, False)
        End Get
    End Property
End Class

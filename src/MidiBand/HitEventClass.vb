Imports System.Xml

''' <summary>
''' One drum hit of a pattern: beat BeatN, step DivN of DivFactor steps in that beat, GM drum note
''' SoundN, Volume 0-100.
''' </summary>
Public Class HitEventClass
    Public ID As Integer
    Public BeatN As Integer
    Public DivFactor As Integer = 1
    Public DivN As Integer
    Public SoundN As Integer
    Public Volume As Integer = 100

    Public Sub New(ByVal ID As Integer)
        Me.ID = ID
    End Sub

    ''' <summary>
    ''' xml stands on the hit's start element; reads its children up to the end element named
    ''' EndElementString.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal xml As XmlTextReader, ByVal EndElementString As String)
        Me.ID = ID
        If xml.IsEmptyElement Then Exit Sub

        Do While xml.Read() = True
            If xml.NodeType = XmlNodeType.Element Then
                Select Case LCase(xml.Name)
                    Case "beatn" : BeatN = CInt(xml.ReadString)
                    Case "divfactor" : DivFactor = CInt(xml.ReadString)
                    Case "divn" : DivN = CInt(xml.ReadString)
                    Case "soundn" : SoundN = CInt(xml.ReadString)
                    Case "volume" : Volume = CInt(xml.ReadString)
                End Select
            ElseIf xml.NodeType = XmlNodeType.EndElement AndAlso LCase(xml.Name) = LCase(EndElementString) Then
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Position in beats from the start of the bar.
    ''' </summary>
    Public ReadOnly Property MidiBeatN() As Double
        Get
            Return BeatN + DivN / DivFactor
        End Get
    End Property

    ''' <summary>
    ''' Moves the hit to Value beats. The division factor changes only when the fraction cannot be
    ''' written with the current one (0.5 with factor 3 becomes 1/2).
    ''' </summary>
    Public Sub SetBeatN(ByVal Value As Double)
        BeatN = Int(Value)
        Dim Fraction As Double = Value - BeatN

        For Each wFactor As Integer In New Integer() {DivFactor, 2, 3, 4, 6, 8, 12}
            If Math.Abs(Fraction * wFactor - Math.Round(Fraction * wFactor)) < 0.001 Then
                DivFactor = wFactor
                Exit For
            End If
        Next

        DivN = Math.Round(Fraction * DivFactor)
        If DivN >= DivFactor Then
            BeatN += 1
            DivN = 0
        End If
    End Sub

    ''' <summary>
    ''' Writes the children of the HitEvent element; the caller writes the element itself.
    ''' </summary>
    Public Sub SaveToXML(ByVal xml As XmlTextWriter)
        xml.WriteElementString("BeatN", CStr(BeatN))
        xml.WriteElementString("DivFactor", CStr(DivFactor))
        xml.WriteElementString("DivN", CStr(DivN))
        xml.WriteElementString("SoundN", CStr(SoundN))
        xml.WriteElementString("Volume", CStr(Volume))
    End Sub
End Class

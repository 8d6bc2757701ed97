' Holds the colors and per-fret mark kinds used to draw a fretboard, and serializes them to XML by
' hand through IXmlSerializable. WriteXml emits one element per color as "A,R,G,B" text, followed
' by numbered elements Mark0, Mark1, … and StringColorArray0, StringColorArray1, …. ReadXml
' matches element names case-insensitively, grows the arrays as numbered elements arrive, and
' trims each array to the highest index seen. The copy constructor copies every field except ID.
Imports System.Xml.Serialization

Namespace PrivateClasses
Public Class Instrument_VisualSetup_Class
    Implements System.Xml.Serialization.IXmlSerializable

    Public ID As String '(id del tuning)
	Public DefaultStringColor As System.Drawing.Color
    Public StringColorArray() As Drawing.Color


	Public BackgroundColor1 As System.Drawing.Color
    Public BackgroundColor2 As System.Drawing.Color
    Public HeadBackgroundColor1 As System.Drawing.Color
    Public HeadBackgroundColor2 As System.Drawing.Color


	Public Marks() As FretboardMarks_Enum ' index = tasto
	Public MarkBorder As System.Drawing.Color
    Public MarkBackground As System.Drawing.Color

    Public Sub New()

    End Sub

    Public Sub New(ByVal SrcObj As Instrument_VisualSetup_Class)
        DefaultStringColor = SrcObj.DefaultStringColor
        BackgroundColor1 = SrcObj.BackgroundColor1
        BackgroundColor2 = SrcObj.BackgroundColor2
        HeadBackgroundColor1 = SrcObj.HeadBackgroundColor1
        HeadBackgroundColor2 = SrcObj.HeadBackgroundColor2
        MarkBorder = SrcObj.MarkBorder
        MarkBackground = SrcObj.MarkBackground

        ' Both arrays hold value types and are copied element by element, so later edits to the
        ' copy do not reach SrcObj.
        If SrcObj.StringColorArray Is Nothing = False Then
            ReDim StringColorArray(SrcObj.StringColorArray.GetUpperBound(0))
            For I As Integer = SrcObj.StringColorArray.GetLowerBound(0) To SrcObj.StringColorArray.GetUpperBound(0)
                StringColorArray(I) = SrcObj.StringColorArray(I)
            Next
        End If

        If SrcObj.Marks Is Nothing = False Then
            ReDim Marks(SrcObj.Marks.GetUpperBound(0))
            For I As Integer = SrcObj.Marks.GetLowerBound(0) To SrcObj.Marks.GetUpperBound(0)
                Marks(I) = SrcObj.Marks(I)
            Next
        End If
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim Cont As Integer = 0
        Dim C2 As Integer = 0
        ' Both arrays start as Nothing, so an array whose elements are missing from the XML stays
        ' Nothing instead of keeping earlier contents.
        Marks = Nothing
        StringColorArray = Nothing
        ' This is the wrapper element's depth. The loop ends when the reader returns to this depth
        ' on the wrapper's end tag, and one more Read moves past that tag so the caller's reader
        ' continues with the next sibling.
        Dim CurDepth As Integer = reader.Depth
        While reader.EOF = False
            If reader.Read = False Then Exit While

            If reader.NodeType = Xml.XmlNodeType.Element Then
                Dim NAME As String = LCase(reader.Name)

                If NAME = LCase("ID") Then
                    ID = reader.ReadString
                ElseIf NAME = LCase("DefaultStringColor") Then
                    DefaultStringColor = util_GetColorFromString(reader.ReadString)

                ElseIf NAME = LCase("BackgroundColor1") Then
                    BackgroundColor1 = util_GetColorFromString(reader.ReadString)
                ElseIf NAME = LCase("BackgroundColor2") Then
                    BackgroundColor2 = util_GetColorFromString(reader.ReadString)
                ElseIf NAME = LCase("HeadBackgroundColor1") Then
                    HeadBackgroundColor1 = util_GetColorFromString(reader.ReadString)
                ElseIf NAME = LCase("HeadBackgroundColor2") Then
                    HeadBackgroundColor2 = util_GetColorFromString(reader.ReadString)
                ElseIf NAME = LCase("MarkBorder") Then
                    MarkBorder = util_GetColorFromString(reader.ReadString)
                ElseIf NAME = LCase("MarkBackground") Then
                    MarkBackground = util_GetColorFromString(reader.ReadString)
                Else
                    ' Only names other than the fixed ones above reach this point, so MarkBorder
                    ' and MarkBackground never get here. For example, Mark12 fills Marks(12) and
                    ' raises Cont to 12.
                    If LCase(Mid(reader.Name, 1, 4)) = "mark" Then
                        Dim NN As String = reader.Name
                        Dim I As Integer = CInt(Microsoft.VisualBasic.Right(NN, Microsoft.VisualBasic.Len(NN) - 4))
                        If I > Cont Then Cont = I
                        ' Marks starts with slots 0 to 1000 and is trimmed once reading ends.
                        If Marks Is Nothing Then ReDim Marks(1000)
                        Marks(I) = reader.ReadString
                    End If

                    If StrComp(Mid(reader.Name, 1, 16), "StringColorArray", CompareMethod.Text) = 0 Then
                        ' The rest of the name after "StringColorArray" is the index, so
                        ' StringColorArray11 fills slot 11.
                        Dim I As Integer = CInt(Mid(reader.Name, 17))
                        If I > C2 Then C2 = I
                        ' The array starts with 11 slots and grows when a larger index arrives.
                        ' For example, StringColorArray14 grows it to 0..14.
                        If StringColorArray Is Nothing Then ReDim StringColorArray(10)
                        If I > StringColorArray.GetUpperBound(0) Then ReDim Preserve StringColorArray(I)
                        StringColorArray(I) = util_GetColorFromString(reader.ReadString)
                    End If
                End If
            End If

            If reader.Depth <= CurDepth Then
                reader.Read()
                Exit While
            End If
        End While

        ' Reading Mark0 to Mark21 leaves Marks(0 To 21). Any index in that range without an
        ' element keeps its default value.
        If Marks Is Nothing = False Then ReDim Preserve Marks(Cont)
        If StringColorArray Is Nothing = False Then ReDim Preserve StringColorArray(C2)
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString("ID", ID)
        writer.WriteElementString("DefaultStringColor", util_ConvertColorToString(DefaultStringColor))

        writer.WriteElementString("BackgroundColor1", util_ConvertColorToString(BackgroundColor1))
        writer.WriteElementString("BackgroundColor2", util_ConvertColorToString(BackgroundColor2))
        writer.WriteElementString("HeadBackgroundColor1", util_ConvertColorToString(HeadBackgroundColor1))
        writer.WriteElementString("HeadBackgroundColor2", util_ConvertColorToString(HeadBackgroundColor2))
        writer.WriteElementString("MarkBorder", util_ConvertColorToString(MarkBorder))
        writer.WriteElementString("MarkBackground", util_ConvertColorToString(MarkBackground))

        If Marks Is Nothing = False Then
            For I As Integer = 0 To Marks.GetUpperBound(0)
                writer.WriteElementString("Mark" & I, Marks(I))
            Next
        End If

        If StringColorArray Is Nothing = False Then
            For I As Integer = 0 To StringColorArray.GetUpperBound(0)
                writer.WriteElementString("StringColorArray" & I, util_ConvertColorToString(StringColorArray(I)))
            Next
        End If
    End Sub

    Private Function util_ConvertColorToString(ByVal wColor As System.Drawing.Color) As String
        ' For example, opaque pure red becomes "255,255,0,0", which util_GetColorFromString reads
        ' back unchanged.
        Return wColor.A & "," & wColor.R & "," & wColor.G & "," & wColor.B
    End Function
    Private Function util_GetColorFromString(ByVal wString As String) As System.Drawing.Color
        Dim colors() As String = Split(wString, ",")
        Dim wColor As Color

        ' Exactly four comma-separated parts are needed, in the order alpha, red, green, blue;
        ' "255,0,128,64" gives A=255, R=0, G=128, B=64. A wrong part count, or a part that
        ' FromArgb rejects such as a non-number or a value above 255, yields black.
        If colors.GetUpperBound(0) = 3 Then
            Try
                wColor = Color.FromArgb(colors(0), colors(1), colors(2), colors(3))
            Catch ex As Exception
                wColor = Color.Black
            End Try

        Else
            Return Color.Black
        End If

        Return wColor
    End Function


End Class
End Namespace

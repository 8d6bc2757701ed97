''' <summary>
''' Collects the controls of one form container whose Tag reads as name:index into one array slot
''' per index, so a form can address them as a numbered control array. The constructor walks the
''' given ControlCollection and reads the Tag of each Button, Label, ComboBox or RadioButton. It
''' splits that Tag on the colon with Util_TagSplitter and stores the control at the index when the
''' name part matches ControlTag. LBound and UBound report the lowest and highest index found, and
''' the typed getters read slots back by index.
''' </summary>
Public Class Util_ControlArrayClass

    Private ControlsArray(20) As Object
    Private wLbound As Integer
    Private wUbound As Integer
    '
    Public ReadOnly Property UBound() As Integer
        Get
            Return wUbound
        End Get
    End Property
    Public ReadOnly Property LBound() As Integer
        Get
            Return wLbound
        End Get
    End Property
    Public Sub New(ByVal ControlsCollection As Control.ControlCollection, ByVal ControlTag As String)
        Dim wTag As String
        ' Starting UBound below LBound makes a For LBound To UBound loop run zero times when no
        ' control matches.
        wUbound = -1
        wLbound = 1000000
        ' Only direct children are visited; controls inside panels or group boxes sit in their
        ' container's own collection.
        For Each Obj As Object In ControlsCollection
            wTag = ""
            If TypeOf (Obj) Is Button Then
                Dim fo As Button
                fo = Obj
                wTag = fo.Tag
            End If
            If TypeOf (Obj) Is Label Then
                Dim fo As Label
                fo = Obj
                wTag = fo.Tag
            End If
            If TypeOf (Obj) Is ComboBox Then
                Dim fo As ComboBox
                fo = Obj
                wTag = fo.Tag
            End If
            If TypeOf (Obj) Is RadioButton Then
                Dim fo As RadioButton
                fo = Obj
                wTag = fo.Tag
            End If
            '
            If wTag <> "" Then
                Dim ST As New Util_TagSplitter(wTag, ":")
                ' The name part is trimmed and both sides are lowercased, so a Tag of "Note:3"
                ' matches ControlTag "NOTE".
                If LCase(Trim(ST.Par1)) = LCase(ControlTag) Then
                    Dim wIndex As Integer
                    ' The index part goes through an implicit string-to-Integer conversion; a Tag
                    ' without a colon or with a non-numeric index throws here, and a negative
                    ' index throws at the array store.
                    wIndex = Trim(ST.Par2)
                    If wIndex > ControlsArray.GetUpperBound(0) Then
                        ' The array starts with slots 0 to 20 and grows to the index plus 10, e.g.
                        ' index 25 gives slots 0 to 35; unused slots stay Nothing.
                        ReDim Preserve ControlsArray(wIndex + 10)
                    End If
                    If wIndex > wUbound Then wUbound = wIndex
                    If wIndex < wLbound Then wLbound = wIndex
                    ' A later control with the same index replaces the earlier one.
                    ControlsArray(wIndex) = Obj
                End If
            End If
        Next
    End Sub
    Public Function GetObject(ByVal Index As Integer) As Object
        Return ControlsArray(Index)
    End Function
    ''' <summary>
    ''' The typed getters return Nothing for an empty slot and fail when the stored control has
    ''' another type or the index is past the array.
    ''' </summary>
    Public Function GetButton(ByVal Index As Integer) As Button
        Return ControlsArray(Index)
    End Function
    Public Function GetComboBox(ByVal Index As Integer) As ComboBox
        Return ControlsArray(Index)
    End Function
    Public Function GetLabel(ByVal Index As Integer) As Label
        Return ControlsArray(Index)
    End Function
    Public Function GetRadioButton(ByVal Index As Integer) As RadioButton
        Return ControlsArray(Index)
    End Function
End Class


Class Util_TagSplitter

    Private wPar1, wPar2, wPar3, wPar4, wPar5 As String
    Private wValid As Boolean = False

    ' Usage SplitString(Tag, Delimiter As String (not zero len), NumberOfParams to check (Optional, -1=Satisfy not required)
    Public Sub New(ByVal wTag As String, ByVal Delimiter As String, Optional ByVal NumberOfParameters As Integer = -1)
        If Delimiter = "" Then
            Throw New ArgumentException("Invalid delimiter")
        End If
        ' Parts beyond the fifth are dropped, and missing parts leave the matching Par property
        ' Nothing.
        Dim Par() As String = Split(wTag, Delimiter)
        Dim NumberFound As Integer = Par.GetUpperBound(0) + 1

        If NumberFound > 0 Then wPar1 = Par(0)
        If NumberFound > 1 Then wPar2 = Par(1)
        If NumberFound > 2 Then wPar3 = Par(2)
        If NumberFound > 3 Then wPar4 = Par(3)
        If NumberFound > 4 Then wPar5 = Par(4)
        '
        If NumberOfParameters <> -1 Then
            If NumberFound = NumberOfParameters Then wValid = True
        Else
            wValid = True
        End If
    End Sub
    '
    Public ReadOnly Property Par1() As String
        Get
            Return wPar1
        End Get
    End Property
    Public ReadOnly Property Par2() As String
        Get
            Return wPar2
        End Get
    End Property
    Public ReadOnly Property Par3() As String
        Get
            Return wPar3
        End Get
    End Property
    Public ReadOnly Property Par4() As String
        Get
            Return wPar4
        End Get
    End Property
    Public ReadOnly Property Par5() As String
        Get
            Return wPar5
        End Get
    End Property
End Class

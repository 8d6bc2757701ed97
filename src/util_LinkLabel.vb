' Gives ordinary Labels link-like mouse feedback: an underline on hover, an optional hover color,
' a press color while the button is down, and the original look restored afterward. AddLabel
' records each label's starting color and font in a ControlInfo, stores it in a keyed Collection,
' and attaches the mouse and ParentChanged handlers. Every handler finds its entry by label
' reference and does nothing for a label it does not know. When a label loses its parent, its
' entries and handlers are removed. For labels added with RaiseEvents set, the mouse events are
' raised again through this class's own events.
Imports System.Windows.Forms

Public Class util_LinkLabel
    Private Class ControlInfo
        Public ForeColor As Color = Color.Black
        Public PrevColor As Color = Color.Black

        Public wLabel As Label
        Public MouseOverColor As Color = Color.DodgerBlue
        Public MouseClick As Color = Color.Blue
        Public Font As Font
        Public HoverFont As Font

        ''' <summary>
        ''' The initializer reads the shared counter before the constructor body increments it, so
        ''' the first instance gets 0 and the next gets 1, which gives each entry its own key.
        ''' </summary>
        Public ID As Integer = IDCounter
        Private Shared IDCounter As Integer

        Public RaiseEvents As Boolean
        Public MouseOverHighlight As Boolean

        Public Sub New()
            IDCounter += 1
        End Sub
    End Class


    Public Event MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    Private ControlsCol As New Collection
    Public Sub AddLabel(ByVal wLabel As Label, ByVal RaiseEvents As Boolean, Optional ByVal MouseOverHighlight As Boolean = False)
        Dim c As New ControlInfo
        c.wLabel = wLabel
        c.ForeColor = wLabel.ForeColor
        c.Font = wLabel.Font
        c.RaiseEvents = RaiseEvents
        c.MouseOverHighlight = MouseOverHighlight
        ' The ID text is the key that label_Removed uses to remove the entry. Adding the same
        ' label twice creates two entries and attaches two sets of handlers.
        ControlsCol.Add(c, CStr(c.ID))


        AddHandler wLabel.ParentChanged, AddressOf label_ParentChanged
        AddHandler wLabel.MouseEnter, AddressOf label_MouseEnter
        AddHandler wLabel.MouseLeave, AddressOf label_MouseLeave
        AddHandler wLabel.MouseDown, AddressOf label_MouseDown
        AddHandler wLabel.MouseUp, AddressOf label_MouseUp
    End Sub

    ''' <summary>
    ''' Searches by reference in insertion order and returns the first match, or Nothing.
    ''' </summary>
    Private Function GetInfoObj(ByVal Sender As Object) As ControlInfo
        For Each c As ControlInfo In ControlsCol
            If c.wLabel Is Sender Then Return c
        Next
        Return Nothing
    End Function

    Private Sub label_Removed(ByVal sender As Object, ByVal e As ControlEventArgs)
        Dim c As ControlInfo = GetInfoObj(sender)
        If c Is Nothing = False Then
            ControlsCol.Remove(CStr(c.ID))
        End If
    End Sub

    ''' <summary>
    ''' Reacts only when the parent becomes Nothing. Each pass of the loop removes one entry and one
    ''' set of handlers, matching one AddLabel call, so a label that was added twice is fully
    ''' detached.
    ''' </summary>
    Private Sub label_ParentChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim wLabel As Label = sender
        If wLabel.Parent IsNot Nothing Then Exit Sub
        Do While GetInfoObj(sender) IsNot Nothing
            label_Removed(sender, Nothing)
            RemoveHandler wLabel.ParentChanged, AddressOf label_ParentChanged
            RemoveHandler wLabel.MouseEnter, AddressOf label_MouseEnter
            RemoveHandler wLabel.MouseLeave, AddressOf label_MouseLeave
            RemoveHandler wLabel.MouseDown, AddressOf label_MouseDown
            RemoveHandler wLabel.MouseUp, AddressOf label_MouseUp
        Loop
    End Sub

    Private Sub label_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As ControlInfo = GetInfoObj(sender)
        If c Is Nothing Then Exit Sub

        Dim wLabel As Label = sender
        If c.MouseOverHighlight Then
            wLabel.ForeColor = c.MouseOverColor
        End If
        ' Bold is kept when the underline is added, but other styles such as italic are not
        ' carried over.
        Dim style As FontStyle = FontStyle.Regular
        If wLabel.Font.Bold Then style = FontStyle.Bold

        ' The label is given the new hover font before the previous one is disposed, so the label
        ' never holds a disposed font.
        Dim oldHover As Font = c.HoverFont
        c.HoverFont = New Font(wLabel.Font, FontStyle.Underline Or style)
        wLabel.Font = c.HoverFont
        If oldHover IsNot Nothing Then oldHover.Dispose()

        If c.RaiseEvents Then
            RaiseEvent MouseEnter(sender, e)
        End If
    End Sub

    Private Sub label_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As ControlInfo = GetInfoObj(sender)
        If c Is Nothing Then Exit Sub

        Dim wLabel As Label = sender
        ' Puts back the color and font captured in AddLabel, then disposes the hover font because
        ' nothing uses it any more.
        wLabel.ForeColor = c.ForeColor
        wLabel.Font = c.Font
        If c.HoverFont IsNot Nothing Then
            c.HoverFont.Dispose()
            c.HoverFont = Nothing
        End If

        If c.RaiseEvents Then
            RaiseEvent MouseLeave(sender, e)
        End If
    End Sub

    Private Sub label_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim c As ControlInfo = GetInfoObj(sender)
        If c Is Nothing Then Exit Sub

        Dim wLabel As Label = sender
        ' Saves the current color, which may be the hover color, so that MouseUp returns to it
        ' rather than to the base color.
        c.PrevColor = wLabel.ForeColor
        wLabel.ForeColor = c.MouseClick

        If c.RaiseEvents Then
            RaiseEvent MouseDown(sender, e)
        End If
    End Sub

    Private Sub label_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim c As ControlInfo = GetInfoObj(sender)
        If c Is Nothing Then Exit Sub

        Dim wLabel As Label = sender
        wLabel.ForeColor = c.PrevColor

        If c.RaiseEvents Then
            RaiseEvent MouseUp(sender, e)
        End If
    End Sub
End Class

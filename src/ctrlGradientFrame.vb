''' <summary>
''' Paints a vertical two-color gradient with a one-pixel border and, when ShowText is set, the Text
''' string near the top-left; the ParentControlDesigner attribute lets it host child controls at
''' design time. The color, text and font setters invalidate the control so Paint redraws with the
''' new values. With HandleDPI on, the first Resize at a DPI other than 96 repositions every child
''' control once.
''' </summary>
<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
Public Class ctrlGradientFrame
    Inherits System.Windows.Forms.UserControl
    Dim Dpi As New CDPI_Class
    Dim wHandleDPI As Boolean
    ''' <summary>
    ''' Set after the one-time child reposition in Resize; nothing here clears it, so later resizes
    ''' or DPI changes never reposition again.
    ''' </summary>
    Dim DpiScaled As Boolean
    Dim pvBackColor1 As Color
    Dim pvBackColor2 As Color
    Dim pvBorderColor As Color
    Dim pvText As String
    Dim pvShowText As Boolean
    Dim UpdateRegion As Boolean = True
    Dim wFont As Font = New Font("Times new roman", 12, FontStyle.Regular)

    Public Property ShowText() As Boolean
        Get
            Return Me.pvShowText
        End Get
        Set(ByVal value As Boolean)
            Me.pvShowText = value
            UpdateRegion = True
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Kept in pvText rather than passed to the base Text; the Browsable and serialization
    ''' attributes make the designer show and save it.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> Public Overrides Property Text() As String
        Get
            Return Me.pvText
        End Get
        Set(ByVal value As String)
            Me.pvText = value
            UpdateRegion = True
            Invalidate()
        End Set
    End Property


    Public Property TextFont() As Font
        Get
            Return wFont
        End Get
        Set(ByVal value As Font)
            wFont = value
            Invalidate()
        End Set
    End Property
    Public Property HandleDPI() As Boolean
        Get
            Return wHandleDPI
        End Get
        Set(ByVal value As Boolean)
            wHandleDPI = value
        End Set
    End Property

    Public Property BackColor1() As Color
        Get
            Return Me.pvBackColor1
        End Get
        Set(ByVal value As Color)
            Me.pvBackColor1 = value
            Invalidate()
        End Set
    End Property

    Public Property BackColor2() As Color
        Get
            Return Me.pvBackColor2
        End Get
        Set(ByVal value As Color)
            Me.pvBackColor2 = value
            Invalidate()
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return Me.pvBorderColor
        End Get
        Set(ByVal value As Color)
            Me.pvBorderColor = value
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Defaults are set before InitializeComponent so any designer-assigned colors overwrite them.
    ''' </summary>
    Public Sub New()
        pvBackColor1 = System.Drawing.Color.White
        pvBackColor2 = System.Drawing.Color.DodgerBlue

        pvBorderColor = System.Drawing.Color.DarkBlue

        InitializeComponent()

    End Sub

    Private Sub ctrlGradientFrame_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim Rect As New Rectangle(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Dim iLen As Integer = 0
        ' Both points share x = 0, so the blend is vertical: BackColor1 at the top row and
        ' BackColor2 at the client height, e.g. 0 to 100 for a 100-pixel-high control.
        Dim gradbrush As New Drawing2D.LinearGradientBrush(New Point(0, iLen), New Point(0, Me.ClientRectangle.Height), pvBackColor1, pvBackColor2)

        e.Graphics.FillRectangle(gradbrush, Rect)
        gradbrush.Dispose()

        Using borderPen As New Pen(pvBorderColor)
            ' A one-pixel pen outlines width+1 by height+1 pixels, so subtracting one keeps the
            ' right and bottom edges visible; a 200x100 client gets an outline from (0,0) to
            ' (199,99).
            e.Graphics.DrawRectangle( _
                borderPen, 0, iLen, _
                Me.ClientRectangle.Width - 1, _
                Me.ClientRectangle.Height - (iLen + 1))
        End Using

        If ShowText Then
            Using textBrush As New SolidBrush(Me.ForeColor)
                e.Graphics.DrawString(pvText, wFont, textBrush, 2, 2)
            End Using
        End If

    End Sub

    Private Sub ctrlGradientFrame_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ctrlGradientFrame_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        UpdateRegion = True


        If wHandleDPI AndAlso Not DpiScaled AndAlso Dpi.GetDpiX <> 96 Then
            ' DPI aware dialog


            For Each ctrl As Control In Me.Controls
                ctrl.Top = Dpi.ScaleY(ctrl.Top)
                ctrl.Left = Dpi.ScaleY(ctrl.Left)
            Next
            DpiScaled = True


        End If

    End Sub


End Class

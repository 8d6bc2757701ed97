' Holds the shared color presets and plain data records for items and barres drawn on a fretboard.
' Initialize builds six ctrlFretboard_Item_Color_Class presets, and until it runs every shared
' preset field is Nothing. The barre and item records each create an empty color object and an
' empty rectangle per instance, alongside text, tooltip and a clickable flag.
Imports selviZo.PrivateClasses
Public Class ctrlFretboard_Item_Colors
    Public Shared DefaultItemColor As ctrlFretboard_Item_Color_Class
    Public Shared NewItemColor As ctrlFretboard_Item_Color_Class
    Public Shared RootItemColor As ctrlFretboard_Item_Color_Class
    Public Shared BarreItemColor As ctrlFretboard_Item_Color_Class
    Public Shared BarreBarColor As ctrlFretboard_Item_Color_Class
    Public Shared TextOnlyItemColor As ctrlFretboard_Item_Color_Class

    ''' <summary>
    ''' Must run before any preset is read. Each call creates new objects, so references taken from
    ''' an earlier call keep the old instances. Every preset except TextOnlyItemColor shares the
    ''' DodgerBlue highlight border.
    ''' </summary>
    Public Shared Sub Initialize()
        DefaultItemColor = New ctrlFretboard_Item_Color_Class
        DefaultItemColor.Backround = Color.LightYellow
        DefaultItemColor.Border = Color.Orange
        DefaultItemColor.Foreground = Color.Black
        DefaultItemColor.HighlightBorder = Color.DodgerBlue
        DefaultItemColor.HighlightBackground = Color.Aqua

        RootItemColor = New ctrlFretboard_Item_Color_Class
        RootItemColor.Backround = Color.Orange
        RootItemColor.Border = Color.Red
        RootItemColor.Foreground = Color.Black
        RootItemColor.HighlightBorder = Color.DodgerBlue
        RootItemColor.HighlightBackground = Color.Aqua

        NewItemColor = New ctrlFretboard_Item_Color_Class
        NewItemColor.Backround = Color.White
        NewItemColor.Border = Color.LightGray
        NewItemColor.Foreground = Color.Gray
        NewItemColor.HighlightBorder = Color.DodgerBlue
        NewItemColor.HighlightBackground = Color.Aqua

        BarreBarColor = New ctrlFretboard_Item_Color_Class
        BarreBarColor.Backround = Color.LightYellow
        BarreBarColor.Border = Color.Red
        BarreBarColor.Foreground = Color.Black
        BarreBarColor.HighlightBorder = Color.DodgerBlue
        BarreBarColor.HighlightBackground = Color.Aqua

        BarreItemColor = New ctrlFretboard_Item_Color_Class
        ' The Transparent background leaves only the orange border and dark blue text visible, and
        ' highlighting switches the background to White rather than the Aqua most other presets
        ' use.
        BarreItemColor.Backround = Color.Transparent
        BarreItemColor.Border = Color.Orange
        BarreItemColor.Foreground = Color.DarkBlue
        BarreItemColor.HighlightBorder = Color.DodgerBlue
        BarreItemColor.HighlightBackground = Color.White

        ' Everything but the foreground is Transparent, highlighted or not, so only yellow text
        ' shows.
        TextOnlyItemColor = New ctrlFretboard_Item_Color_Class
        TextOnlyItemColor.Backround = Color.Transparent
        TextOnlyItemColor.Border = Color.Transparent
        TextOnlyItemColor.Foreground = Color.Yellow
        TextOnlyItemColor.HighlightBorder = Color.Transparent
        TextOnlyItemColor.HighlightBackground = Color.Transparent
    End Sub


End Class

Public Class ctrlFretboard_Barre_Class
    Public FretN As Integer
    Public StartString As Integer
    Public EndString As Integer
    ''' <summary>
    ''' Each barre gets its own color object, whose fields stay Color.Empty until assigned.
    ''' </summary>
    Public Colors As New ctrlFretboard_Item_Color_Class
    Public Text As String
    Public ToolTip As String
    Public Clickable As Boolean
    Public Rect As New Rectangle

End Class

Public Class ctrlFretboard_Item_Class
    Public ID As UInteger
    Public FretObj As FretInfo_Class
    Public Text As String
    Public FontBold As Boolean

    Public Clickable As Boolean

    Public DrawMode As PrivateTypes.ctrlFretboard_DrawMode_Enum
    Public Colors As New ctrlFretboard_Item_Color_Class
    Public ToolTip As String

    Public Rect As New Rectangle
End Class

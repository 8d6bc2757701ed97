' Plain record of the five colors for one fretboard item or barre.
Namespace PrivateClasses

Public Class ctrlFretboard_Item_Color_Class
    Public Foreground As Color
    Public Backround As Color
    Public Border As Color
    Public HighlightBorder As Color
    Public HighlightBackground As Color
End Class

End Namespace

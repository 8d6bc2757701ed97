Public Class ctrlFretboard
    Inherits System.Windows.Forms.UserControl
    Public Event FretClicked(ByVal fret As FretInfo_Class)
    Public Event ItemClicked(ByVal item As ctrlFretboard_Item_Class)
    Public Enum SaveToBitmap_Options_Enum
        [Default]
        WhiteBackground
    End Enum
End Class

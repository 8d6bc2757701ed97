Namespace MessageClasses

''' <summary>
''' Values are implicit from 0, so inserting a member renumbers every later one.
''' </summary>
Public Enum Messages
    ScaleList_Changed

    ChordList_Changed
    Instrument_Changed
    Tunning_Changed
    TabFolderList_Changed
    DLSList_Changed

    'WHEN TO USE:
    'FormMain Focus gotten by ChildForm:
    'SubMDI for EXERCISE
    MainForm_Focus
    MainForm_LostFocus
    Exercise_Finished

    EnterSetup
    LeaveSetup

    FretboardHandMode_Changed
    SaveFretboardToBitmapMODE_Changed
End Enum

End Namespace

' Holds the application's saved settings as plain XML-serializable classes, and the AppSettings
' module keeps one shared instance of each. LoadAppSettings fills these instances from files under
' My.Settings.SettingsPath, and SaveAppSettings writes them back. Array-backed collections go
' through Util_WriteArrayToXML and Util_ReadArrayFromXML, which report failure as False instead of
' throwing; a failed read leaves the existing in-memory data as it was. Audio is read from
' AudioSettings.xml, but NextRun_Audio is what gets written to that file, so edits to
' NextRun_Audio apply only after the next load.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization


Namespace Settings

Public Class TabColors_Class
    Public Dash As Color = Color.Gray
    Public Chord As Color = Color.Green
    Public Bar As Color = Color.DarkRed
    Public [Default] As Color = Color.Black
    Public Number As Color = Color.Blue
    Public Slash As Color = Color.DarkBlue

End Class


''' <summary>
''' A most-recent-first list of strings: index 0 is the newest entry and the last index is the
''' oldest.
''' </summary>
Public Class LRU_Class
    Private wList As New List(Of String)

    Public MaxItems = 20

    ''' <summary>
    ''' A duplicate is moved to the front rather than added twice, and the match is case-sensitive.
    ''' For example, [a, b, c] plus b gives [b, a, c]. When the list is full, a new string drops the
    ''' last entry first, so Count stays at MaxItems.
    ''' </summary>
    Public Sub AddItem(ByVal text As String)


        If wList.Contains(text) Then
            'move to most recent
            wList.Remove(text)
        ElseIf wList.Count >= MaxItems Then
            'remove least recent
            wList.RemoveAt(wList.Count - 1)
        End If

        wList.Insert(0, text)

    End Sub

    ''' <summary>
    ''' An index outside 0 to Count-1 returns an empty string instead of throwing, so callers can
    ''' ask for slots that are not filled.
    ''' </summary>
    Public Function GetItem(ByVal index As Integer) As String
        If index >= 0 And index < wList.Count Then
            Return wList(index)
        Else
            Return ""
        End If
    End Function

End Class


''' <summary>
''' Per-file settings; AppSettings stores these in TabFileSettings keyed by the lower-cased
''' FileName.
''' </summary>
Public Class TabFileSettings_Class

    Public FileName As String
    Public Length As Integer
    Public SelectedInstrumentID As String
    Public SelectedTuningID As String
    Public PlaybackSpeed As Single
    Public Patch_Bank As Integer
    Public Patch_Number As Integer
    Public Patch_DLS As String

End Class

Public Class frmFindReplaceSettings_Class
    Public MatchCase As Boolean
    Public MatchWholeWord As Boolean
    Public SearchUp As Boolean
    Public FindString As String
    Public ReplaceString As String
End Class

''' <summary>
''' A flat list of string settings identified by the pair Owner and SettingName, searched linearly
''' on every get and set.
''' </summary>
Public Class FormSettings_Class
    Public SettingsList As New List(Of Item_Class)

    Public Class Item_Class
        Public Owner As String
        Public SettingName As String
        Public Value As String
    End Class

    ''' <summary>
    ''' The first matching pair wins. A missing pair returns ifEmptyReturnValue, so a caller cannot
    ''' tell a missing setting from one stored with that same value.
    ''' </summary>
    Public Function GetValue(ByVal Owner As String, ByVal SettingName As String, _
                             Optional ByVal ifEmptyReturnValue As String = "") As String
        For Each Item As Item_Class In SettingsList
            If StrComp(Item.Owner, Owner) = 0 AndAlso _
               StrComp(Item.SettingName, SettingName) = 0 Then
                Return Item.Value
            End If
        Next Item
        Return ifEmptyReturnValue
    End Function

    ''' <summary>
    ''' Uses the form's Name as the owner, so two forms with the same Name read and write the same
    ''' settings.
    ''' </summary>
    Public Function GetValue(ByVal Owner As Form, ByVal SettingName As String, _
                             Optional ByVal ifEmptyReturnValue As String = "") As String

        Return GetValue(Owner.Name, SettingName, ifEmptyReturnValue)
    End Function

    ''' <summary>
    ''' Updates the first matching pair in place, or appends a new one. Entries added only through
    ''' this method therefore stay unique per Owner and SettingName.
    ''' </summary>
    Public Sub SetValue(ByVal Owner As String, ByVal SettingName As String, ByVal Value As String)

        Dim NewItem As Item_Class
        For Each Item As Item_Class In SettingsList
            If StrComp(Item.Owner, Owner) = 0 AndAlso _
               StrComp(Item.SettingName, SettingName) = 0 Then
                Item.Value = Value
                Exit Sub
            End If
        Next Item
        NewItem = New Item_Class
        NewItem.Owner = Owner
        NewItem.SettingName = SettingName
        NewItem.Value = Value
        SettingsList.Add(NewItem)
    End Sub

    Public Sub SetValue(ByVal Owner As Form, ByVal SettingName As String, ByVal Value As String)

        SetValue(Owner.Name, SettingName, Value)
    End Sub

End Class


Public Class WindowSizeSettings_Class
    Public WindowsList As New List(Of WindowSize)

    Public Class WindowSize
        Public ID As String
        Public Width As Integer
        Public Height As Integer
    End Class

    ''' <summary>
    ''' Returns the stored object itself, so changing its fields changes the saved size. Returns
    ''' Nothing when no entry has this ID, and callers must check for that.
    ''' </summary>
    Public Function GetWindowsSize(ByVal ID As String) As WindowSize


        For Each Items As WindowSize In WindowsList
            If StrComp(ID, Items.ID) = 0 Then
                Return Items
            End If
        Next Items

        Return Nothing

    End Function

    ''' <summary>
    ''' Updates the width and height of an existing ID, or appends a new entry, keeping one entry
    ''' per ID.
    ''' </summary>
    Public Sub SetWindowsSize(ByVal ID As String, ByVal Width As Integer, ByVal Height As Integer)

        Dim newItem As WindowSize

        For Each Items As WindowSize In WindowsList
            If StrComp(ID, Items.ID) = 0 Then
                Items.Width = Width
                Items.Height = Height
                Exit Sub
            End If
        Next Items

        newItem = New WindowSize
        newItem.ID = ID
        newItem.Width = Width
        newItem.Height = Height
        WindowsList.Add(newItem)

    End Sub

End Class

Public Class JamBandSettings_Class

    Public ExportBitRate As Integer = 128000

End Class
''' <summary>
''' DefaultInstrumentID here is copied to and from the module-level DefaultInstrumentID by
''' LoadAppSettings and SaveAppSettings.
''' </summary>
Public Class GlobalSettings_Class

    Public DefaultAccidental As AccidentalsEnum = AccidentalsEnum.Both
    Public TabFontSize As Integer = 12
    Public TabLineDefaultLength As Integer = 60
    Public DefaultInstrumentID As String
    Public FirstRun As Boolean = True
    Public RunCounter As Integer
    Public LastHelpRun As Integer
    Public LeftHandedFretboard As Boolean = False
    Public JamBandinsideMDI As Boolean = True
    Public SaveFretboardToBitmapMode As ctrlFretboard.SaveToBitmap_Options_Enum = ctrlFretboard.SaveToBitmap_Options_Enum.Default

End Class

Public Class AudioSettings_Class

    Public UseDxMidi As Boolean = False
    ''' <summary>
    ''' Runtime-only flag that XmlSerializer skips, so it is never read from or written to
    ''' AudioSettings.xml.
    ''' </summary>
    <XmlIgnore()> Public BassAvailable As Boolean
    ''' <summary>
    ''' Derived from UseDxMidi. Because it is read-only, XmlSerializer does not write it.
    ''' </summary>
    ReadOnly Property UseBass() As Boolean
        Get
            Return Not UseDxMidi
        End Get
    End Property
    Public BassDevice As String
    Public MidiDevice As String
    Public InputDevice As String
    Public EcoInput As Boolean = False
    Public UseOldPitchAlgo As Boolean = False

    ''' <summary>
    ''' Goes through BASS recording devices from index 0 until BASS_RecordGetDeviceInfo returns 0,
    ''' and returns the first index whose name matches InputDevice, ignoring case; -1 means no
    ''' match. For example, with devices "Mic" and "Line In" and InputDevice "line in", the result
    ''' is 1.
    ''' </summary>
    ReadOnly Property InputDeviceIndex() As Integer
        Get
            Dim Index As Integer
            Dim Info As BASSMain.BASS_DEVICEINFO
            Dim DevName As String

            Index = 0
            While BASSMain.BASS_RecordGetDeviceInfo(Index, Info) <> 0
                ' The device name comes back as a pointer to an ANSI string, so it is converted
                ' before the comparison.
                DevName = Marshal.PtrToStringAnsi(Info.name)
                If StrComp(DevName, InputDevice, CompareMethod.Text) = 0 Then
                    Return Index
                End If
                Index = Index + 1
            End While

            Return -1
        End Get
    End Property
End Class

Public Module AppSettings

#Region "Declare AppSettings storage"

    'global appsettings
    Public TabColors As New TabColors_Class

    Public TabsLRU As New LRU_Class
    ''' <summary>
    ''' Keyed by lower-cased file name, with TabFileSettings_Class items; Load_TabSettingsCol relies
    ''' on that key to drop duplicates.
    ''' </summary>
    Public TabFileSettings As New Collection

    Public DLS_List As New List(Of String)

    'store custom colors
    Public CustomColorsArray() As Integer
    Public TabFileFoldersCOL As New Collection
    Public WindowsSize As New WindowSizeSettings_Class
    Public FormsSettings As New FormSettings_Class
    Public [Global] As New GlobalSettings_Class
    Public frmFindReplaceSettings As New frmFindReplaceSettings_Class
    Public JamBand As New JamBandSettings_Class
    Public Audio As New AudioSettings_Class
    ''' <summary>
    ''' Written to AudioSettings.xml in place of Audio, so changes to it take effect on the next
    ''' start.
    ''' </summary>
    Public NextRun_Audio As New AudioSettings_Class

#End Region

    ''' <summary>
    ''' Loads the collections first, then the object files, then the DLS list. Each Load_ helper
    ''' leaves its data as it was when its file cannot be read.
    ''' </summary>
    Public Sub LoadAppSettings()

        Load_VisualSetupCol()
        Load_InstrumentCol()
        Load_TuningCol()
        Load_TabSettingsCol()
        Load_TabFileFoldersCol()

        Load_ScalesCol()
        Load_ChordsCol()

        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "JamBand.xml"), JamBand)
        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "Global.xml"), [Global])

        ' Overrides the module-level DefaultInstrumentID only when a non-empty value was saved;
        ' otherwise its current value stays.
        If [Global].DefaultInstrumentID <> "" Then
            DefaultInstrumentID = [Global].DefaultInstrumentID
        End If

        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "WindowsSize.xml"), WindowsSize)
        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "FormsSettings.xml"), FormsSettings)
        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "ExHistory.xml"), Exercises.ExModule.History)
        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "AudioSettings.xml"), Audio)

        Load_DLSList()

    End Sub

    Public Sub SaveAppSettings()

        ' Must run before Global is serialized below, or Global.xml would hold the previous
        ' instrument ID.
        [Global].DefaultInstrumentID = DefaultInstrumentID

        Save_VisualSetupCol()
        Save_TuningCol()
        Save_InstrumentCol()
        Save_TabSettingsCol()
        Save_TabFileFoldersCol()

        Save_ScalesCol()
        Save_ChordsCol()

        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "JamBand.xml"), JamBand)
        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "Global.xml"), [Global])
        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "WindowsSize.xml"), WindowsSize)
        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "FormsSettings.xml"), FormsSettings)
        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "ExHistory.xml"), Exercises.ExModule.History)
        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "AudioSettings.xml"), NextRun_Audio)

        Save_DLSList()

    End Sub

    ''' <summary>
    ''' Rebuilds DLS_List from the synth's loaded DLS files before writing. When Global_Synth is
    ''' Nothing, an empty list is written over the previous file.
    ''' </summary>
    Private Sub Save_DLSList()
        Dim DLS_COL As Collection
        Dim DLS As DLS.DLS_Collection_Class

        DLS_List.Clear()
        If Global_Synth IsNot Nothing Then

            DLS_COL = Global_Synth.GetDLSList

            For Each DLS In DLS_COL
                DLS_List.Add(DLS.FilePath)
            Next DLS

        End If

        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "Dls.xml"), DLS_List)

    End Sub

    Private Sub Load_DLSList()

        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "Dls.xml"), DLS_List)

    End Sub

#Region "Scales and Chords"

    ''' <summary>
    ''' Writes only scales whose isSafe is False; scales flagged isSafe are left out of Scales.xml.
    ''' </summary>
    Private Sub Save_ScalesCol()
        Dim wList As New List(Of ScaleClass)

        For Each Item As ScaleClass In ScalesCollection
            If Item.isSafe = False Then wList.Add(Item)
        Next

        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "Scales.xml"), wList)

    End Sub

    Private Sub Save_ChordsCol()

        Dim wList As New List(Of ChordClass)

        For Each Item As ChordClass In ChordsCollection
            If Item.IsSafe = False Then wList.Add(Item)
        Next

        util_Class.SerializeOBJ_ToFile(util_Class.GetPath(My.Settings.SettingsPath, "Chords.xml"), wList)

    End Sub

    ''' <summary>
    ''' Adds each saved scale to ScalesCollection keyed by Name and skips empty names. A name
    ''' already used as a key makes Collection.Add throw, so saved names must not clash with
    ''' existing ones.
    ''' </summary>
    Private Sub Load_ScalesCol()

        Dim wList As New List(Of ScaleClass)

        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "Scales.xml"), wList)

        For Each Item As ScaleClass In wList
            If Item.Name <> "" Then
                ScalesCollection.Add(Item, Item.Name)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same as Load_ScalesCol: saved chords are added keyed by Name, and empty names are skipped.
    ''' </summary>
    Private Sub Load_ChordsCol()

        Dim wList As New List(Of ChordClass)

        util_Class.DeSerializeOBJ_FromFile(util_Class.GetPath(My.Settings.SettingsPath, "Chords.xml"), wList)

        For Each Item As ChordClass In wList
            If Item.Name <> "" Then
                ChordsCollection.Add(Item, Item.Name)
            End If
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Copies the 1-based Collection into a 0-based array, so item x goes to slot x-1; for example,
    ''' the third item goes to slot 2.
    ''' </summary>
    Private Sub Save_TabSettingsCol()
        Dim wArray As Array = Array.CreateInstance(GetType(TabFileSettings_Class), TabFileSettings.Count)
        Dim item As TabFileSettings_Class


        For x As Integer = 1 To TabFileSettings.Count
            item = DirectCast(TabFileSettings.Item(x), TabFileSettings_Class)
            wArray.SetValue(item, x - 1)
        Next

        Util_WriteArrayToXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_TabFileSettingsCol), wArray)
    End Sub


    Private Sub Load_TabSettingsCol()

        ' The length of 10 only gives the serializer the element type; a successful read replaces
        ' the array with one of the file's own length.
        Dim wArray As Array = Array.CreateInstance(GetType(TabFileSettings_Class), 10)
        If Util_ReadArrayFromXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_TabFileSettingsCol), wArray) Then
            TabFileSettings.Clear()
            For x As Integer = 0 To wArray.GetUpperBound(0)
                Dim item As TabFileSettings_Class = DirectCast(wArray(x), TabFileSettings_Class)
                ' Drops entries whose lower-cased FileName is already present, so the first entry
                ' for a file wins regardless of case.
                If item IsNot Nothing AndAlso TabFileSettings.Contains(LCase(item.FileName)) = False Then
                    TabFileSettings.Add(item, LCase(item.FileName))
                End If
            Next
        End If

    End Sub

    Private Sub Save_TabFileFoldersCol()
        Dim wArray As Array = Array.CreateInstance(GetType(String), TabFileFoldersCOL.Count)
        Dim item As String


        For x As Integer = 1 To TabFileFoldersCOL.Count
            item = CStr(TabFileFoldersCOL.Item(x))
            wArray.SetValue(item, x - 1)
        Next

        Util_WriteArrayToXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_TabFoldersCol), wArray)
    End Sub

    Private Sub Load_TabFileFoldersCol()

        Dim wArray As Array = Array.CreateInstance(GetType(String), 10)
        If Util_ReadArrayFromXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_TabFoldersCol), wArray) Then
            ' Cleared only after a successful read, so a missing or broken file keeps the current
            ' folders.
            TabFileFoldersCOL.Clear()
            For x As Integer = 0 To wArray.GetUpperBound(0)
                TabFileFoldersCOL.Add(wArray(x))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Any instrument without a VisualSetup is given DefaultVisualSetupOBJ before writing. This
    ''' changes the live instrument too, not just the saved copy.
    ''' </summary>
    Private Sub Save_InstrumentCol()
        Dim wArray As Array = Array.CreateInstance(GetType(Instrument_Class), InstrumentsCollection.Count)
        Dim item As Instrument_Class

        For x As Integer = 1 To InstrumentsCollection.Count
            item = DirectCast(InstrumentsCollection.Item(x), Instrument_Class)
            If item.VisualSetup Is Nothing Then
                item.VisualSetup = DefaultVisualSetupOBJ
            End If

            wArray.SetValue(item, x - 1)
        Next

        Util_WriteArrayToXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_InstrumentsCol), wArray)
    End Sub

    ''' <summary>
    ''' Builds a new Collection from the non-empty slots and replaces InstrumentsCollection only
    ''' when at least one instrument was read. The new collection has no keys.
    ''' </summary>
    Private Sub Load_InstrumentCol()
        Dim wCollection As New Collection
        Dim wArray As Array = Array.CreateInstance(GetType(Instrument_Class), 10)

        If Util_ReadArrayFromXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_InstrumentsCol), wArray) Then
            wCollection.Clear()
            For x As Integer = 0 To wArray.GetUpperBound(0)
                If wArray(x) IsNot Nothing Then
                    wCollection.Add(wArray(x))
                End If
            Next
            If wCollection.Count > 0 Then
                InstrumentsCollection = wCollection
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the 1-based TuningCollection into a 0-based array, so item x goes to slot x-1.
    ''' </summary>
    Private Sub Save_TuningCol()
        Dim wArray As Array = Array.CreateInstance(GetType(Instrument_Tuning_Class), TuningCollection.Count)

        For x As Integer = 1 To TuningCollection.Count
            wArray.SetValue(TuningCollection(x), x - 1)
        Next

        Util_WriteArrayToXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_TuningCol), wArray)
    End Sub

    ''' <summary>
    ''' Like Load_InstrumentCol: TuningCollection is replaced only when the file yields at least one
    ''' non-empty tuning.
    ''' </summary>
    Private Sub Load_TuningCol()
        Dim wCollection As New Collection
        Dim wArray As Array = Array.CreateInstance(GetType(Instrument_Tuning_Class), 10)

        If Util_ReadArrayFromXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_TuningCol), wArray) Then
            wCollection.Clear()
            For x As Integer = 0 To wArray.GetUpperBound(0)
                If wArray(x) IsNot Nothing Then
                    wCollection.Add(wArray(x))
                End If
            Next
            If wCollection.Count > 0 Then
                TuningCollection = wCollection
            End If
        End If
    End Sub

    Private Sub Save_VisualSetupCol()
        Dim wArray As Array = Array.CreateInstance(GetType(PrivateClasses.Instrument_VisualSetup_Class), VisualSetupCollection.Count)

        For x As Integer = 1 To VisualSetupCollection.Count
            wArray.SetValue(VisualSetupCollection(x), x - 1)
        Next

        Util_WriteArrayToXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_VisualSetupCol), wArray)

    End Sub

    ''' <summary>
    ''' Unlike the instrument and tuning loads, this clears VisualSetupCollection in place. A
    ''' successful read of an empty file therefore leaves it empty.
    ''' </summary>
    Private Sub Load_VisualSetupCol()
        Dim wArray As Array = Array.CreateInstance(GetType(PrivateClasses.Instrument_VisualSetup_Class), 10)
        If Util_ReadArrayFromXML(util_Class.GetPath(My.Settings.SettingsPath, My.Settings.File_VisualSetupCol), wArray) Then
            VisualSetupCollection.Clear()
            For x As Integer = 0 To wArray.GetUpperBound(0)
                If wArray(x) IsNot Nothing Then
                    VisualSetupCollection.Add(wArray(x))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The serializer type comes from the array's runtime type, for example Instrument_Class(), so
    ''' the same routine serves every collection. Any exception becomes a return of False, and the
    ''' Save_ methods here do not check the result.
    ''' </summary>
    Private Function Util_WriteArrayToXML(ByVal Filename As String, ByVal wArray As Array) As Boolean
        Try
            Dim xmlFile As XmlWriter

            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True

            xmlFile = XmlWriter.Create(Filename, settings)
            ' Using disposes the writer even when Serialize throws.
            Using xmlFile
                Dim serializer As New XmlSerializer(wArray.GetType)
                serializer.Serialize(xmlFile, wArray)
                xmlFile.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' ByRef lets a successful read replace the caller's placeholder array. The placeholder's type
    ''' picks the serializer type, and its length does not matter.
    ''' </summary>
    Private Function Util_ReadArrayFromXML(ByVal Filename As String, ByRef wArray As Array) As Boolean
        Try
            Dim xmlFile As XmlReader
            xmlFile = XmlReader.Create(Filename)
            Using xmlFile
                Dim deserializer As New XmlSerializer(wArray.GetType)
                ' The assignment happens only after Deserialize returns, so when it throws, wArray
                ' still holds the placeholder and the function returns False.
                wArray = DirectCast(deserializer.Deserialize(xmlFile), Array)
                xmlFile.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
End Module

End Namespace

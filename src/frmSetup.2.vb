' Lets the user edit fretboard appearance, instruments, tunings, tab folders and audio/DLS choices
' on working objects, then commit them to the shared collections. Edits go to
' TestObjs.InstrumentOBJ and TestObjs.TuningOBJ, previewed in CtrlFretboard1 and PictureBox1, and
' are stored into InstrumentsCollection, TuningCollection and VisualSetupCollection. The FLAG_
' fields record which lists actually changed, so that Button1_Click broadcasts only the matching
' MsgManager messages; the Safe_ collections are snapshots that CancelChanges puts back. ComboBox3
' drives ComboBox4, whose selection loads a tuning and calls UpdateTuning to refresh the eight
' note controls and the staff drawing.
Imports selviZo.Settings
Imports selviZo.MessageClasses
Imports selviZo.Exercises.ExModule

Partial Public Class frmSetup
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Snapshot that CancelChanges assigns back to NotesStuffModule.InstrumentsCollection.
	''' </summary>
	Private Safe_InstrumentCOL As Collection ' per cancel changes
	Private Safe_TuningCOL As Collection ' per cancel changes
	''' <summary>
	''' DLS entries whose FilePath values CancelChanges reopens; any loaded DLS whose path is not
	''' listed here gets closed.
	''' </summary>
	Private Safe_DLSCol As Collection ' per cancel changes
	''' <summary>
	''' Copied to AppSettings.NextRun_Audio by Button1_Click only when FLAG_AudioSettingsChanged is
	''' set.
	''' </summary>
	Private newAudioSettings As Settings.AudioSettings_Class

	' messages flags, per fare sì che si scateni un messaggio SOLO
	' in caso di effettive modifiche.
	Dim FLAG_InstrumentListChanged As Boolean
	Dim FLAG_TuningListChanged As Boolean
	Dim FLAG_AudioSettingsChanged As Boolean
	Dim FLAG_DLSColChanged As Boolean
	''' <summary>
	''' Set only by Button1_Click just before Me.Close, so it tells an OK close apart from any other
	''' close.
	''' </summary>
	Dim FLAG_SetClicked As Boolean

	''' <summary>
	''' Unsaved-edit markers for the current tuning and instrument, kept in step with the visibility
	''' of Label20 and Label21.
	''' </summary>
	Dim FLAG_TuningChanged As Boolean
	Dim FLAG_InstrumentChanged As Boolean

	''' <summary>
	''' When set, Button1_Click also calls LoadTabFileList before sending TabFolderList_Changed.
	''' </summary>
	Dim FLAG_TabFoldersListChanged As Boolean

	Dim FLAG_ScaleListChanged As Boolean
	Dim FLAG_ChordListChanged As Boolean


	''' <summary>
	''' Impostazione dei colori per il fretboard
	''' </summary>
	''' <remarks></remarks>
	Private Sub Util_SetColor(ByVal buttonName As String, ByVal Color As System.Drawing.Color)
		' Drops the last character of the button name and compares the rest in lower case; that
		' last character then picks the target. For example "BtnStringColor3" gives
		' "btnstringcolor" with digit 3, and "btnFretColor2" gives "btnfretcolor" with digit 2.
		Select Case LCase(Microsoft.VisualBasic.Left(buttonName, Len(buttonName) - 1))
			Case "btnfretcolor"
				' Only digit "1" selects BackgroundColor1; every other digit goes to
				' BackgroundColor2.
				If Microsoft.VisualBasic.Right(buttonName, 1) = "1" Then
					TestObjs.InstrumentOBJ.VisualSetup.BackgroundColor1 = Color
				Else
					TestObjs.InstrumentOBJ.VisualSetup.BackgroundColor2 = Color
				End If
			Case "btnstringcolordef"
				TestObjs.InstrumentOBJ.VisualSetup.DefaultStringColor = Color
			Case "btnstringcolor"
				Dim Index As Integer
				' Button digits are offset by one, so BtnStringColor0 writes slot 1 and
				' BtnStringColor7 writes slot 8; this path never writes slot 0.
				Index = CInt(Microsoft.VisualBasic.Right(buttonName, 1)) + 1

				If Not TestObjs.InstrumentOBJ.VisualSetup.StringColorArray Is Nothing AndAlso Index >= TestObjs.InstrumentOBJ.VisualSetup.StringColorArray.GetLowerBound(0) AndAlso Index <= TestObjs.InstrumentOBJ.VisualSetup.StringColorArray.GetUpperBound(0) Then
					TestObjs.InstrumentOBJ.VisualSetup.StringColorArray(Index) = Color
				Else
					' Reached when the array is Nothing or Index is past its upper bound; ReDim
					' Preserve creates or grows it to Index while keeping earlier colours.
					ReDim Preserve TestObjs.InstrumentOBJ.VisualSetup.StringColorArray(Index)
					TestObjs.InstrumentOBJ.VisualSetup.StringColorArray(Index) = Color
				End If

		End Select

	End Sub

	''' <summary>
	''' Handles the paint of every colour button and draws a 20x20 swatch at (6,4) in the colour
	''' Util_GetColor returns for that button's name; the brush is disposed on each paint.
	''' </summary>
	Private Sub btnFretColor1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnFretColor1.Paint, btnFretColor2.Paint, btnStringColorDef0.Paint, BtnStringColor0.Paint, BtnStringColor1.Paint, BtnStringColor2.Paint, BtnStringColor3.Paint, BtnStringColor4.Paint, BtnStringColor5.Paint, BtnStringColor6.Paint, BtnStringColor7.Paint
		Dim Butt As Button
		Dim Color As System.Drawing.Color
		Butt = sender
		Color = Util_GetColor(Butt.Name)
		Using SwatchBrush As New SolidBrush(Color)
			e.Graphics.FillRectangle(SwatchBrush, 6, 4, 20, 20)
		End Using
	End Sub

	Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
		' Loads by the selected item's Tag, not its display text, then clears the unsaved marker
		' because a freshly loaded instrument has no edits.
		LoadInstrument(CType(ComboBox1.SelectedItem, StringObjClass).Tag)
		FLAG_InstrumentChanged = False
		Label21.Visible = False
	End Sub

	''' <summary>
	''' Each of the four radio buttons picks a marker layout, pushes the instrument to the preview
	''' and marks it as edited.
	''' </summary>
	Private Sub RadioButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.Click
		util_FillMarksArray(priv_MarksEnum.Standard)
		CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)
		util_SET_InstrumentChanged()
	End Sub

	Private Sub RadioButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
		util_FillMarksArray(priv_MarksEnum.LP)
		CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)
		util_SET_InstrumentChanged()
	End Sub

	Private Sub RadioButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.Click
		util_FillMarksArray(priv_MarksEnum.Banjo)
		CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)
		util_SET_InstrumentChanged()
	End Sub

	Private Sub RadioButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.Click
		util_FillMarksArray(priv_MarksEnum.None)
		CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)
		util_SET_InstrumentChanged()
	End Sub

	''' <summary>
	''' ReDim without Preserve replaces Marks with 25 slots (0 to 24) each time, so unassigned frets
	''' take the enum's default value; None sets Marks to Nothing, and any other mode leaves Marks
	''' as it was.
	''' </summary>
	Private Sub util_FillMarksArray(ByVal mode As priv_MarksEnum)
		Dim tmp As PrivateClasses.Instrument_VisualSetup_Class = TestObjs.InstrumentOBJ.VisualSetup
		Select Case mode

			Case priv_MarksEnum.None : tmp.Marks = Nothing

			' Single dots at 3, 5, 7, 9, 15, 17, 19 and 21, doubles at 12 and 24.
			Case priv_MarksEnum.Standard
				ReDim tmp.Marks(24)
				tmp.Marks(3) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(5) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(7) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(9) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(12) = PrivateClasses.FretboardMarks_Enum.DoubleMark
				tmp.Marks(15) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(17) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(19) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(21) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(24) = PrivateClasses.FretboardMarks_Enum.DoubleMark

			' Same ten positions as Standard, all with LesPaulMark.
			Case priv_MarksEnum.LP
				ReDim tmp.Marks(24)
				tmp.Marks(3) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(5) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(7) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(9) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(12) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(15) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(17) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(19) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(21) = PrivateClasses.FretboardMarks_Enum.LesPaulMark
				tmp.Marks(24) = PrivateClasses.FretboardMarks_Enum.LesPaulMark

			' Uses 10 instead of 9 and sets nothing beyond fret 17.
			Case priv_MarksEnum.Banjo
				ReDim tmp.Marks(24)
				tmp.Marks(3) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(5) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(7) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(10) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(12) = PrivateClasses.FretboardMarks_Enum.DoubleMark
				tmp.Marks(15) = PrivateClasses.FretboardMarks_Enum.SingleMark
				tmp.Marks(17) = PrivateClasses.FretboardMarks_Enum.SingleMark

		End Select
		tmp = Nothing
	End Sub

	''' <summary>
	''' Rebuilds the preset list from VisualSetupCollection IDs, in collection order.
	''' </summary>
	Private Sub util_Update_Combobox2()
		Dim tmp As PrivateClasses.Instrument_VisualSetup_Class
		ComboBox2.Items.Clear()
		For Each tmp In VisualSetupCollection
			ComboBox2.Items.Add(tmp.ID)
		Next
	End Sub

	''' <summary>
	''' Saves the current visual setup as a preset named by the trimmed ComboBox2 text; an entry
	''' with the same key is removed first because Collection.Add raises an error on a duplicate
	''' key.
	''' </summary>
	Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
		Dim tmp As PrivateClasses.Instrument_VisualSetup_Class
		tmp = util_Class.CloneOBJ(TestObjs.InstrumentOBJ.VisualSetup)
		tmp.ID = Trim(ComboBox2.Text)
		If VisualSetupCollection.Contains(tmp.ID) Then VisualSetupCollection.Remove(tmp.ID)
		VisualSetupCollection.Add(tmp, tmp.ID)
		util_Update_Combobox2()
	End Sub

	''' <summary>
	''' Matches the preset by case-insensitive trimmed name and applies only its two background
	''' colours, leaving string colours and marks as they are; the first match wins.
	''' </summary>
	Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
		Dim tmp As PrivateClasses.Instrument_VisualSetup_Class
		For Each tmp In VisualSetupCollection
			If LCase(tmp.ID) = LCase(Trim(ComboBox2.Text)) Then
				TestObjs.InstrumentOBJ.VisualSetup.BackgroundColor1 = tmp.BackgroundColor1
				TestObjs.InstrumentOBJ.VisualSetup.BackgroundColor2 = tmp.BackgroundColor2
				CtrlFretboard1.SetInstrument(TestObjs.InstrumentOBJ)
				TabPage1.Refresh()
				util_SET_InstrumentChanged()
				Exit For
			End If
		Next
	End Sub

	Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
		Dim ID As String
		Dim tmp As Instrument_Class
		Dim CNT As Integer
		Dim Tuning As Instrument_Tuning_Class

		ID = CType(ComboBox1.SelectedItem, StringObjClass).Tag

		' The last remaining instrument cannot be removed.
		If InstrumentsCollection.Count = 1 Then
			MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message15", "Add another instrument to delete this one", "", "", "", ""), MsgBoxStyle.Exclamation, "Setup")
			Exit Sub
		End If

		If MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message17", "Delete: ", "", "", "", "") & ID & " ?", Global.Microsoft.VisualBasic.MsgBoxStyle.YesNo + Global.Microsoft.VisualBasic.MsgBoxStyle.Question, MultiLNG_Class.GetCaption("frmSetup.Message19", "Confirm", "", "", "", "")) = MsgBoxResult.Yes Then
			tmp = GetInstrument_ByID(ID, False)
			If Not ID Is Nothing Then
				If tmp.IsSafe Then
					MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message20", "This is a default instrument and can't be deleted", "", "", "", ""))
				Else
					For CNT = 1 To InstrumentsCollection.Count
						tmp = InstrumentsCollection.Item(CNT)
						If LCase(tmp.ID) = LCase(ID) Then
							' Removal by position shifts later indices, so the loop stops right
							' after it.
							InstrumentsCollection.Remove(CNT)
							UpdateInstrumentsComboBox(True)
							' Changing the index raises ComboBox1_SelectedIndexChanged, which
							' loads the first instrument.
							ComboBox1.SelectedIndex = 0
							' non esco subito, penso a comodità di scrittura del codice
							Exit For
						End If
					Next

					' rimozione tutte le accordature relative
					Dim FLAG_DELETE As Boolean
					' Remove shifts indices while the For bound stays fixed, so each pass removes
					' at most one matching tuning and the scan restarts; with three tunings for
					' the instrument it runs four passes, the last finding none.
					Do
						FLAG_DELETE = False
						For CNT = 1 To TuningCollection.Count()
							Tuning = TuningCollection.Item(CNT)
							If LCase(Tuning.InstrumentID) = LCase(ID) Then
								TuningCollection.Remove(CNT)
								FLAG_DELETE = True
								Exit For
							End If
						Next
					Loop While FLAG_DELETE = True

					FLAG_InstrumentListChanged = True
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Saves under the trimmed ComboBox1 text; a blank name is refused.
	''' </summary>
	Private Sub SaveInstrument_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
		Dim ID As String
		Dim tmp As Instrument_Class
		Dim NewObj As Instrument_Class

		ID = Trim(ComboBox1.Text)

		If ID = "" Then
			MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message21", "Invalid name", "", "", "", ""), MsgBoxStyle.Exclamation, MultiLNG_Class.GetCaption("frmSetup.Message22", "Save instrument", "", "", "", ""))
			Exit Sub
		End If

		tmp = GetInstrument_ByID(ID, True)
		NewObj = util_Class.CloneOBJ(TestObjs.InstrumentOBJ)
		NewObj.ID = ID
		NewObj.ClearIsSafe_Flag()

		If Not tmp Is Nothing Then
			Dim tmpcol As New Collection
			Dim CNT As Integer

			' An existing entry keeps its stored ID, so typing the translated name still saves
			' under the real ID.
			NewObj.ID = tmp.ID
			Dim tmpOBJ As Instrument_Class

			''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
			' NB: le proprietà VisualSetup, FirstFretSize, FirstStringHeight, TotalFretsN
			' devono essere le ultime nel set del fretboard, per poter eseguire associazioni
			' al corretto tipo di fretboard, ossia: lasciare per ultima la proprietà  TotalFretsN
			''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

			If tmp.IsSafe Then
				' For default (IsSafe) instruments only the visual setup and fret geometry are
				' taken from the edit; every other property comes from the stored instrument.
				tmpOBJ = util_Class.CloneOBJ(tmp)
				tmpOBJ.VisualSetup = NewObj.VisualSetup
				tmpOBJ.FirstFretSize = NewObj.FirstFretSize ' per forza di cose lo cambio poiché non lo salvo da fretboard text
				tmpOBJ.FirstStringHeight = NewObj.FirstStringHeight
				tmpOBJ.TotalFretsN = NewObj.TotalFretsN
				tmpOBJ.ID = tmp.ID
				NewObj = tmpOBJ
			End If


			' Rebuilds the collection in its original order, replacing each entry whose ID or
			' TranslatedName matches case-insensitively; the rebuilt collection carries no keys.
			For CNT = 1 To InstrumentsCollection.Count
				tmpOBJ = InstrumentsCollection.Item(CNT)
				If LCase(tmpOBJ.ID) = LCase(ID) OrElse LCase(tmpOBJ.TranslatedName) = LCase(ID) Then
					tmpcol.Add(NewObj)
				Else
					tmpcol.Add(tmpOBJ)
				End If
			Next CNT
			InstrumentsCollection = tmpcol

		Else
			' No existing match, so the new instrument is appended.
			InstrumentsCollection.Add(NewObj)
		End If
		UpdateInstrumentsComboBox(True)
		ComboBox4.SelectedIndex = 0

		FLAG_InstrumentChanged = False
		Label21.Visible = False

		FLAG_InstrumentListChanged = True
	End Sub

	''' <summary>
	''' Cancella le modifiche ad uno strumento, non appena questo viene modificato
	''' </summary>
	''' <remarks></remarks>
	Private Sub CancelChanges()
		' Puts back the instrument and tuning snapshots, reopens every DLS in Safe_DLSCol, then
		' closes each listed DLS whose path has no case-insensitive match in the snapshot.
		NotesStuffModule.InstrumentsCollection = Safe_InstrumentCOL
		NotesStuffModule.TuningCollection = Safe_TuningCOL

		' spegnere le dls aggiunte ed accendere le dls cambellate
		Dim tmpList As Collection = Global_Synth.GetDLSList
		Dim TmpOBJ As DLS.DLS_Collection_Class
		Dim TmpOBJ2 As DLS.DLS_Collection_Class
		Dim Flag_Found As Boolean

		'' riaccendo le dls originali
		For Each TmpOBJ In Safe_DLSCol
			Global_Synth.Open_DLSFile(TmpOBJ.FilePath)
		Next

		''''spegnendo le dls aggiunte
		For Each TmpOBJ In tmpList
			Flag_Found = False
			For Each TmpOBJ2 In Safe_DLSCol
				If StrComp(TmpOBJ.FilePath, TmpOBJ2.FilePath, CompareMethod.Text) = 0 Then
					Flag_Found = True
					' Leaves the inner loop as soon as a match is found.
					GoTo Label1
				End If
			Next
Label1:
			If Flag_Found = False Then
				Global_Synth.Close_DLSFile(TmpOBJ.ID)
			End If
		Next
	End Sub

	Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
		Me.Close()
	End Sub

	''' <summary>
	''' OK button: instruments and tunings are saved first, then the tab folder list is replaced
	''' wholesale by the ListBox1 items.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
		' salvare tutto
		Util_Instrument_SaveChanges()
		Util_Tuning_SaveChanges()
		AppSettings.TabFileFoldersCOL.Clear()
		Dim tmp As String
		For Each tmp In ListBox1.Items
			AppSettings.TabFileFoldersCOL.Add(tmp)
		Next

		ExercisesAddNote = NumericUpDown1.Value
		' The sign comes from the radio buttons and the size from NumericUpDown1: a value of 3
		' with RadioButton10 checked stores -3.
		If RadioButton10.Checked = True Then
			ExercisesAddNote = ExercisesAddNote * -1
		End If

		If FLAG_TabFoldersListChanged = True Then
			LoadTabFileList()
			MsgManager.SendMessage(Messages.TabFolderList_Changed)
		End If

		If FLAG_InstrumentListChanged = True Then
			MsgManager.SendMessage(Messages.Instrument_Changed)
		End If

		' Tunning_Changed is sent only when Instrument_Changed was not sent.
		If FLAG_TuningListChanged = True And FLAG_InstrumentListChanged = False Then
			MsgManager.SendMessage(Messages.Tunning_Changed)
		End If

		If FLAG_DLSColChanged = True Then
			' mi sono assicurato che i dls vengano riaccessi
			MsgManager.SendMessage(Messages.DLSList_Changed)
		End If

		' Runs before the scale and chord flags are tested.
		Save_ChordScales_Changes()

		If FLAG_ScaleListChanged = True Then
			MsgManager.SendMessage(Messages.ScaleList_Changed)
		End If

		If FLAG_ChordListChanged = True Then
			MsgManager.SendMessage(Messages.ChordList_Changed)
		End If

		If FLAG_AudioSettingsChanged = True Then
			Settings.AppSettings.NextRun_Audio = newAudioSettings
		End If

		' The message goes out only when the checkbox differs from the stored setting.
		If CheckBox2.Checked <> AppSettings.[Global].LeftHandedFretboard Then
			AppSettings.[Global].LeftHandedFretboard = CheckBox2.Checked
			MsgManager.SendMessage(Messages.FretboardHandMode_Changed)
		End If


		' Stored as the inverse of CheckBox3.
		AppSettings.[Global].JamBandinsideMDI = Not CheckBox3.Checked ' duO inversioni rendono l'operazione coerente logicamente.. :-/
		FLAG_SetClicked = True
		Me.Close()

	End Sub

	''' <summary>
	''' Deletes the selected tuning only where both its ID (exact, case-sensitive) and its
	''' instrument (ComboBox3 Tag) match.
	''' </summary>
	Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
		Dim ID As String
		Dim CNT As Integer
		Dim tmpOBJ As Instrument_Tuning_Class

		If ComboBox4.SelectedItem Is Nothing Then Exit Sub
		ID = CType(ComboBox4.SelectedItem, StringObjClass).Tag

		If MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message23", "Delete: ", "", "", "", "") & ID & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, MultiLNG_Class.GetCaption("frmSetup.Message25", "Confirm", "", "", "", "")) = MsgBoxResult.Yes Then

			For CNT = 1 To TuningCollection.Count
				tmpOBJ = TuningCollection.Item(CNT)
				If tmpOBJ.ID = ID AndAlso StrComp(CType(ComboBox3.SelectedItem, StringObjClass).Tag, tmpOBJ.InstrumentID) = 0 Then

					If tmpOBJ.IsSafe Then
						MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message26", "This is a default tuning and can't be deleted", "", "", "", ""), MsgBoxStyle.Exclamation)
						' Refusing a default tuning exits before the list refresh and the change
						' flag.
						Exit Sub
					Else
						TuningCollection.Remove(CNT)
					End If

					Exit For
				End If
			Next
			util_Update_Combobox4()
			FLAG_TuningListChanged = True
		End If
	End Sub

	''' <summary>
	''' Selects the first tuning of the chosen instrument; if it has none, builds a "Standard" one
	''' first.
	''' </summary>
	Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
		util_Update_Combobox4()
		If ComboBox4.Items.Count > 0 Then
			ComboBox4.SelectedIndex = 0
		Else
			' mancano le accordature
			Dim tmpInst As Instrument_Class
			Dim tmpTUN As Instrument_Tuning_Class
			Dim CNT As Integer
			Dim INDEX As Integer

			INDEX = 40

			tmpInst = GetInstrument_ByID(CType(ComboBox3.SelectedItem, StringObjClass).Tag, False)
			tmpTUN = New Instrument_Tuning_Class
			tmpTUN.ID = "Standard"
			tmpTUN.InstrumentID = CType(ComboBox3.SelectedItem, StringObjClass).Tag
			ReDim tmpTUN.StringTuning(tmpInst.TotalStringsN)
			' Values run from the last string up, starting at 40 and adding 5: six strings give
			' string 6 = 40, 5 = 45, 4 = 50, 3 = 55, 2 = 60, 1 = 65; slot 0 stays unset.
			For CNT = tmpInst.TotalStringsN To 1 Step -1
				tmpTUN.StringTuning(CNT) = INDEX
				INDEX = INDEX + 5
			Next
			TuningCollection.Add(tmpTUN)

			util_Update_Combobox4()
			' Selecting the new entry raises ComboBox4_SelectedIndexChanged, which loads it.
			ComboBox4.SelectedIndex = 0
		End If
	End Sub

	''' <summary>
	''' Aggiorna la combobox delle accordature al tipo di strumento selezionato nell'altra combo
	''' </summary>
	''' <remarks></remarks>
	Private Sub util_Update_Combobox4()
		' Lists tunings whose InstrumentID equals the selected Tag under StrComp's default binary,
		' case-sensitive compare; items show TranslatedName and carry the ID in Tag.
		Dim ID As String
		Dim tmp As Instrument_Tuning_Class
		ID = CType(ComboBox3.SelectedItem, StringObjClass).Tag
		ComboBox4.Items.Clear()
		For Each tmp In TuningCollection
			If StrComp(ID, tmp.InstrumentID) = 0 Then
				ComboBox4.Items.Add(New StringObjClass(tmp.TranslatedName, tmp.ID))
			End If
		Next
	End Sub

	Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
		Dim ID As String
		Dim tuning_id As String
		Dim tmp As Instrument_Tuning_Class

		tuning_id = CType(ComboBox4.SelectedItem, StringObjClass).Tag
		ID = CType(ComboBox3.SelectedItem, StringObjClass).Tag
		' If no tuning is found, an error is shown and TuningOBJ keeps its previous value.
		tmp = GetInstrumentTuning_ByID(tuning_id, ID, False, False)
		If tmp Is Nothing Then
			MsgBox(MultiLNG_Class.GetCaption("frmSetup.Message28", "Error loading tuning", "", "", "", ""))
			Exit Sub
		End If
		TestObjs.TuningOBJ = util_Class.CloneOBJ(tmp)

		UpdateTuning()

		' Cleared after UpdateTuning, so a ValueChanged raised while the controls are filled does
		' not leave the tuning marked as edited.
		FLAG_TuningChanged = False
		Label20.Visible = False
	End Sub


	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' CostanteS relative al codice di disegno del disegno sul tab strip
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Const TuningStaff_mulX As Integer = 58
	Const TuningStaff_AddX As Integer = 60
	Const TuningStaff_AddY As Integer = 87
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

	Private Sub UpdateTuning()

		Dim strNum As Integer
		Dim tmp As Instrument_Class = GetInstrument_ByID(TestObjs.TuningOBJ.InstrumentID, False)
		If Not tmp Is Nothing Then
			' strNum is one more than the string count, and StringTuning is resized so that its
			' upper bound equals strNum, matching the GetUpperBound(0) - INDEX mapping in
			' NoteUpDownCtrl1_ValueChanged.
			strNum = tmp.TotalStringsN + 1

			If TestObjs.TuningOBJ.StringTuning.GetUpperBound(0) <> strNum Then
				ReDim Preserve TestObjs.TuningOBJ.StringTuning(strNum)
			End If
		Else
			' accordatura su strumento inesistente, questa è la migliore soluzione
			' per ripulire il pannello :-)
			strNum = 1
		End If

		' AddNote's sign selects the radio button and its magnitude goes to NumericUpDown2.
		If TestObjs.TuningOBJ.AddNote < 0 Then
			RadioButton11.Checked = True
		Else
			RadioButton12.Checked = True
		End If
		NumericUpDown2.Value = Math.Abs(TestObjs.TuningOBJ.AddNote)

		Dim CNT As Integer

		For CNT = 1 To 8
			Dim tmpCTRL As NoteUpDownCtrl
			tmpCTRL = TabPage2.Controls.Item("NoteUpDownCtrl" & CNT)
			If Not tmpCTRL Is Nothing Then
				If CNT < strNum Then
					tmpCTRL.Enabled = True
					Dim StartFretN As Integer = 0

					If tmp.BanjoStyleFretboard = True Then
						StartFretN = tmp.Get_StringsStartFretN(strNum - CNT - 1)
					End If
					Try
						' Control CNT shows slot strNum - CNT: for six strings (strNum 7) control
						' 1 shows slot 6, control 6 shows slot 1, and controls 7 and 8 are
						' disabled; banjo-style fretboards add that string's start fret.
						tmpCTRL.Value = TestObjs.TuningOBJ.StringTuning(strNum - CNT) + StartFretN
					Catch ex As Exception
						Throw New ApplicationException("Invalid string array")
					End Try
				Else
					tmpCTRL.Enabled = False
				End If
			End If
		Next

		PictureBox1.Refresh()
	End Sub

	Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
		Dim CNT As Integer
		Dim Y As Integer
		Dim X As Integer
		Dim tmpctrl As NoteUpDownCtrl

		If TestObjs.TuningOBJ Is Nothing Then Exit Sub
		For CNT = 1 To 8
			tmpctrl = TabPage2.Controls.Item("NoteUpDownCtrl" & CNT)
			If Not tmpctrl Is Nothing Then
				If tmpctrl.Enabled = True Then
					' Each GetNoteN step moves the note 7 pixels; with a height of 300 a value of
					' 21 gives Y = 300 - 87 + 1 = 214.
					Y = PictureBox1.ClientRectangle.Height - ((7 * (tmpctrl.GetNoteN() - 21) + TuningStaff_AddY)) + 1
					X = (TuningStaff_mulX * CNT) + TuningStaff_AddX
					e.Graphics.DrawImage(My.Resources.tuning_whole, New Point(X, Y))
					If tmpctrl.NoteIsSharp = True Then
						' The sharp sign is drawn 22 pixels left of and 5 above the note.
						e.Graphics.DrawImage(My.Resources.tuning_sharp, New Point(X - 22, Y - 5))
					End If
				End If
			End If
		Next

	End Sub

	''' <summary>
	''' The control's number comes from the last character of its name, so names must end in a
	''' single digit.
	''' </summary>
	Private Sub NoteUpDownCtrl1_ValueChanged(ByVal Sender As NoteUpDownCtrl) Handles NoteUpDownCtrl1.ValueChanged, NoteUpDownCtrl2.ValueChanged, NoteUpDownCtrl3.ValueChanged, NoteUpDownCtrl4.ValueChanged, NoteUpDownCtrl5.ValueChanged, NoteUpDownCtrl6.ValueChanged, NoteUpDownCtrl7.ValueChanged, NoteUpDownCtrl8.ValueChanged
		Dim INDEX As Integer
		Dim Y As Integer
		Dim X As Integer

		FLAG_TuningChanged = True
		Label20.Visible = True

		INDEX = Microsoft.VisualBasic.Right(Sender.Name, 1)
		Y = PictureBox1.ClientRectangle.Height - ((7 * (Sender.GetNoteN - 21) + TuningStaff_AddY)) + 1
		X = (TuningStaff_mulX * INDEX) + TuningStaff_AddX
		If Not TestObjs Is Nothing AndAlso Not TestObjs.TuningOBJ Is Nothing AndAlso Not TestObjs.TuningOBJ.StringTuning Is Nothing Then
			Dim StartFretN As Integer = 0
			Dim tmpInst As Instrument_Class = GetInstrument_ByID(TestObjs.TuningOBJ.InstrumentID, False)
			If Not tmpInst Is Nothing AndAlso tmpInst.BanjoStyleFretboard = True Then
				StartFretN = tmpInst.Get_StringsStartFretN(TestObjs.TuningOBJ.StringTuning.GetUpperBound(0) - INDEX - 1)
			End If
			' Inverse of UpdateTuning's mapping: the start fret added for display is subtracted,
			' and the value goes to slot UpperBound - INDEX.
			TestObjs.TuningOBJ.StringTuning(TestObjs.TuningOBJ.StringTuning.GetUpperBound(0) - INDEX) = Sender.Value - StartFretN
		End If
		' Only a 50x50 area around the note's new position is repainted.
		PictureBox1.Invalidate(New Rectangle(X - 22, Y - 20, 50, 50))
	End Sub

	' TEST
	Private Sub NoteUpDownCtrl1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

	End Sub
#Region "Controls defined in Designer"

	''' <summary>
	''' These WithEvents declarations let the Handles clauses above bind these controls' events.
	''' </summary>
	Friend WithEvents TabPage1 As TabPage
	Friend WithEvents TabPage2 As TabPage
	Friend WithEvents ComboBox1 As ComboBox
	Friend WithEvents CtrlFretboard1 As ctrlFretboard
	Friend WithEvents ComboBox2 As ComboBox
#End Region

End Class

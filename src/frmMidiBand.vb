' Declares the controls and state fields of a Windows Forms window for arranging MIDI band events,
' and releases the form's component container when the form is disposed. Controls are held in
' WithEvents fields so that handlers written with Handles clauses attach to whichever instance is
' assigned. The remaining fields hold the editor's state: the event list, a private clipboard,
' undo and redo stacks, transpose and timer flags, and the tempo limits, all starting at their
' type defaults.
Imports selviZo.MessageClasses
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMidiBand
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally ensures the base Form still releases its own resources even if disposing
        ' the component container throws.
        Try
            ' The disposing argument is False when the call comes from finalization, and then
            ' managed objects must not be touched. The components container stays Nothing when no
            ' container-owned components were created, which is why it is checked here.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on both paths, so the base class always sees the same disposing value this
            ' override received.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents fields, assigning a new instance detaches any Handles-bound
    ''' handlers from the old control and attaches them to the new one. Setting a field to Nothing
    ''' detaches them entirely.
    ''' </summary>
    Friend WithEvents EventListView As ctrlMidiBand_EventList
    Friend WithEvents EventListSmallView As ctrlMidiBand_SmallList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents lblTranspose As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInsertEvent As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnIncSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDecSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuTimeSig1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeSig2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeSig3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnIncTEMPO As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CheckCount As System.Windows.Forms.CheckBox
    Friend WithEvents BtnSmallZoomIN As System.Windows.Forms.Button
    Friend WithEvents BtnSmallZoomOUT As System.Windows.Forms.Button
    Friend WithEvents btnTap As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnDrumPattern_SelChord As System.Windows.Forms.Button
    Friend WithEvents btnDrumPattern_FirstChord As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSmallView_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TrkBar_GuitarReverb As System.Windows.Forms.TrackBar
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chk_DrumsCompress As System.Windows.Forms.CheckBox
    Friend WithEvents TrkBar_DrumsReverb As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chk_DrumsRealSamples As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These are the tempo bounds, 28 and 200. As constants they cannot change at run time, and any
    ''' range check built on them shifts if either value is edited.
    ''' </summary>
    Const MinBPM As Integer = 28
    Const MaxBPM As Integer = 200
#Region "Variables"
    ''' <summary>
    ''' Color is a structure, so this field starts as Color.Empty rather than Nothing until it is
    ''' assigned.
    ''' </summary>
    Dim RepeatButton_Color As Color

    ''' <summary>
    ''' These lists are declared without New, so they are Nothing until something assigns them. Code
    ''' must create them before calling Add or reading Count.
    ''' </summary>
    Dim DefaultGuitarPatches As List(Of PatchListITEM)
    Dim DefaultBassPatches As List(Of PatchListITEM)

    ''' <summary>
    ''' This field is Public, unlike the other state fields, which are Dim at class level and
    ''' therefore Private to the form.
    ''' </summary>
    Public Midi As Midi_Class
    Dim EventList As List(Of MidiBand.Event_Class)
    ''' <summary>
    ''' Inside this class, an unqualified Clipboard resolves to this field and not to
    ''' System.Windows.Forms.Clipboard. Reaching the system clipboard from here needs the fully
    ''' qualified name.
    ''' </summary>
    Dim Clipboard As List(Of MidiBand.Event_Class)
    ''' <summary>
    ''' This Integer starts at 0 until set.
    ''' </summary>
    Dim CurTransposeValue As Integer
    Dim ListBox2_Skip_SelectedIndexChanged As Boolean
    Dim Flag1 As Boolean
    Dim pVar1 As Object
    ''' <summary>
    ''' SyncLock throws on a Nothing reference, so this object must be assigned before any block
    ''' locks on it.
    ''' </summary>
    Dim ThreadLock As Object
    Dim SmallDisplay As Boolean
    ''' <summary>
    ''' These Boolean task flags start as False until set.
    ''' </summary>
    Dim TimerTask_UpdatePlaybackButtons As Boolean
    Dim TimerTask_UpdatePlaybackPos As Boolean
    Dim ResizingForm As Boolean
    ''' <summary>
    ''' This Integer starts at 0 until assigned.
    ''' </summary>
    Dim DPatternEditorControl1_EventID As Integer
    Dim ActiveProject As MidiBand.Project_Class

    ''' <summary>
    ''' This holds a single UndoClass snapshot, separate from the two stacks below.
    ''' </summary>
    Dim PrevState As UndoClass
    ''' <summary>
    ''' As stacks, these hand back the most recently pushed UndoClass first, so repeated undo or
    ''' redo steps come off in reverse order of pushing. Both are Nothing until created, so Push,
    ''' Pop and Count need them assigned first.
    ''' </summary>
    Dim UndoList As Stack(Of UndoClass)
    Dim RedoList As Stack(Of UndoClass)

#End Region

End Class

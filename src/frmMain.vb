' Declares the main window's controls and shared state as one part of a partial Form class. The
' controls include a status strip with a progress bar and labels, nested split containers holding
' a tab control of day pages and a tab control of race pages, right-click menus for closing those
' tabs, and sort-mode radio buttons with matching menu items. There are also label groups, timers
' and the AxJVLink ActiveX control. Every control field is declared WithEvents, so methods of this
' class can handle their events with Handles clauses. The class also declares two events of its
' own and keeps private flags and counters for a data retrieval in progress.
Imports System.Xml.XPath

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "frmMother"

    Friend WithEvents barMain As System.Windows.Forms.StatusStrip
    Friend WithEvents barLabelShare As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents barHelp As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlMenu As System.Windows.Forms.FlowLayoutPanel
    ''' <summary>
    ''' The Ax prefix marks an AxHost wrapper around an ActiveX control, so this field is hosted on
    ''' the form and its events are handled like any other control's.
    ''' </summary>
    Friend WithEvents JVLink As AxJVDTLabLib.AxJVLink
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents Spliter As System.Windows.Forms.SplitContainer
    Friend WithEvents tabDays As System.Windows.Forms.TabControl
    Friend WithEvents btnDays As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so tick handlers can update controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents tmrOpen As System.Windows.Forms.Timer
    Friend WithEvents barProg As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents barLabelProg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrClose As System.Windows.Forms.Timer
    Friend WithEvents tabDay As System.Windows.Forms.TabPage
    Friend WithEvents SpliterInner As System.Windows.Forms.SplitContainer
    Friend WithEvents tabRaces As System.Windows.Forms.TabControl
    Friend WithEvents tabRace As System.Windows.Forms.TabPage

#End Region

#Region " Windows Form デザイナで生成されたコード "

    Friend WithEvents btnJVSetKey As System.Windows.Forms.Button
    Friend WithEvents btnReget As System.Windows.Forms.Button
    Friend WithEvents btnDaysHide As System.Windows.Forms.Button
    Friend WithEvents mnuDaysRClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseThisDay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseOtherDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllDays As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRacesRClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseThisRace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseOtherRaces As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllRaces As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnThisWeek As System.Windows.Forms.Button
    Friend WithEvents tipMain As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblBabaCondition As System.Windows.Forms.Label
    Friend WithEvents lblDistance As System.Windows.Forms.Label
    Friend WithEvents lblRaceDay As System.Windows.Forms.Label
    Friend WithEvents lblHorseNum As System.Windows.Forms.Label
    Friend WithEvents grpSort As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnMining As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSortDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNo As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SortModeDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortModeMining As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortModeNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpHR As System.Windows.Forms.GroupBox
    Friend WithEvents lblUma As System.Windows.Forms.Label
    Friend WithEvents lblWaku As System.Windows.Forms.Label
    Friend WithEvents lblFuku1 As System.Windows.Forms.Label
    Friend WithEvents lblTan As System.Windows.Forms.Label
    Friend WithEvents lblWide3 As System.Windows.Forms.Label
    Friend WithEvents lblWide2 As System.Windows.Forms.Label
    Friend WithEvents lblUmatan As System.Windows.Forms.Label
    Friend WithEvents lblWide1 As System.Windows.Forms.Label
    Friend WithEvents lblSanrentan As System.Windows.Forms.Label
    Friend WithEvents lblSanrenpuku As System.Windows.Forms.Label
    Friend WithEvents lblFuku2 As System.Windows.Forms.Label
    Friend WithEvents lblFuku3 As System.Windows.Forms.Label
    Friend WithEvents btnMiningThisWeek As System.Windows.Forms.Button
    Friend WithEvents chkShowCalc As System.Windows.Forms.CheckBox
    Friend WithEvents rbtnSkill As System.Windows.Forms.RadioButton
    Friend WithEvents SortModeSkill As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkShowMining As System.Windows.Forms.CheckBox
    Friend WithEvents btnRangeKey As System.Windows.Forms.Button

    'フォームは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, where disposing is True.
        ' During finalization other managed objects may already be gone, so they are left alone.
        If disposing Then
            ' components stays Nothing when the designer created no container-owned components, so
            ' the check avoids calling Dispose on Nothing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the Form's own cleanup happens whether or not
        ' disposing is True.
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Subscribers must match the EndJVGettingEventHandler and CancelJVGettingEventHandler
    ''' signatures. In VB, RaiseEvent with no handlers attached does nothing.
    ''' </summary>
    Public Event EndJVGetting As EndJVGettingEventHandler
    Public Event CancelJVGetting As CancelJVGettingEventHandler

    Private Const INDENT_X As Integer = 300
    Private frmSplash As SplashScreen
    Private dcnt As Long
    Private rcnt As Long
    ''' <summary>
    ''' These Boolean fields start False when the form is created, because VB initializes fields to
    ''' their type defaults.
    ''' </summary>
    Private DLOnly As Boolean
    Private DLFinished As Boolean
    Private DLModeISCov As Boolean
    Private Canceled As Boolean
    Private JVNowRead As JVReadData
    Private NextGettingMode As GettingMode
    Private ErrGetting As Boolean
    Private IsReget As Boolean
    ''' <summary>
    ''' mRegetFromTime starts as Nothing until assigned, so code that reads it must allow for that.
    ''' </summary>
    Private mRegetFromTime As String

End Class

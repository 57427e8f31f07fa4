Partial Class Form1
    Inherits System.Windows.Forms.Form

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.lblMainDisplay = New System.Windows.Forms.Label()
        Me.txtZekken = New System.Windows.Forms.TextBox()
        Me.btnP1_Add = New System.Windows.Forms.Button()
        Me.btnP2_Add = New System.Windows.Forms.Button()
        Me.btnP1_Cancel = New System.Windows.Forms.Button()
        Me.btnP2_Cancel = New System.Windows.Forms.Button()
        Me.lstHistory = New System.Windows.Forms.ListBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.numPenalty1Sec = New System.Windows.Forms.NumericUpDown()
        Me.numPenalty2Sec = New System.Windows.Forms.NumericUpDown()
        Me.btnTentou = New System.Windows.Forms.Button()
        Me.btnSaveCSV = New System.Windows.Forms.Button()
        Me.flowP1Icons = New System.Windows.Forms.FlowLayoutPanel()
        Me.flowP2Icons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDisqualified = New System.Windows.Forms.Button()
        Me.btnResetHistory = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblBestDisplay = New System.Windows.Forms.Label()
        Me.FontDialog2 = New System.Windows.Forms.FontDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.この履歴を削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblNextIndicator = New System.Windows.Forms.Label()
        Me.lblMiss = New System.Windows.Forms.Label()
        Me.lblFlying = New System.Windows.Forms.Label()
        Me.lblZekken = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOpenConfig = New System.Windows.Forms.Button()
        Me.btnForm2 = New System.Windows.Forms.Button()
        Me.btnForm3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.flowP1NextIcons = New System.Windows.Forms.FlowLayoutPanel()
        Me.flowP2NextIcons = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlNextInfo = New System.Windows.Forms.Panel()
        Me.lblFoulNext = New System.Windows.Forms.Label()
        Me.lblDQNext = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnSplit = New System.Windows.Forms.Button()
        Me.lblBestSplit = New System.Windows.Forms.Label()
        Me.lblBestCarNo = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.picCurrentModeIcon = New System.Windows.Forms.PictureBox()
        Me.lblMeasureMode = New System.Windows.Forms.Label()
        Me.btnModeChange = New System.Windows.Forms.Button()
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnSpeech1 = New System.Windows.Forms.Button()
        Me.btnSpeech2 = New System.Windows.Forms.Button()
        Me.btnSpeech3 = New System.Windows.Forms.Button()
        Me.btnSpeech4 = New System.Windows.Forms.Button()
        Me.btnSpeech5 = New System.Windows.Forms.Button()
        Me.btnSpeech6 = New System.Windows.Forms.Button()
        Me.btnSpeech7 = New System.Windows.Forms.Button()
        Me.btnSpeech8 = New System.Windows.Forms.Button()
        Me.btnSpeech9 = New System.Windows.Forms.Button()
        Me.btnSpeech10 = New System.Windows.Forms.Button()
        Me.txtPhrase1 = New System.Windows.Forms.TextBox()
        Me.txtPhrase2 = New System.Windows.Forms.TextBox()
        Me.txtPhrase3 = New System.Windows.Forms.TextBox()
        Me.txtPhrase4 = New System.Windows.Forms.TextBox()
        Me.txtPhrase5 = New System.Windows.Forms.TextBox()
        Me.txtPhrase6 = New System.Windows.Forms.TextBox()
        Me.txtPhrase7 = New System.Windows.Forms.TextBox()
        Me.txtPhrase9 = New System.Windows.Forms.TextBox()
        Me.txtPhrase10 = New System.Windows.Forms.TextBox()
        Me.txtPhrase8 = New System.Windows.Forms.TextBox()
        Me.chkKaki = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkChaim = New System.Windows.Forms.CheckBox()
        Me.lblInputStatus = New System.Windows.Forms.Label()
        CType(Me.numPenalty1Sec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPenalty2Sec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlNextInfo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picCurrentModeIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.Black
        Me.btnStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStart.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.ForeColor = System.Drawing.Color.White
        Me.btnStart.Name = "btnStart"
        Me.btnStart.UseCompatibleTextRendering = True
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.Color.Black
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStop.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.ForeColor = System.Drawing.Color.White
        Me.btnStop.Name = "btnStop"
        Me.btnStop.UseCompatibleTextRendering = True
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'lblMainDisplay
        '
        Me.lblMainDisplay.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblMainDisplay, "lblMainDisplay")
        Me.lblMainDisplay.ForeColor = System.Drawing.Color.White
        Me.lblMainDisplay.Name = "lblMainDisplay"
        Me.lblMainDisplay.UseCompatibleTextRendering = True
        '
        'txtZekken
        '
        Me.txtZekken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtZekken, "txtZekken")
        Me.txtZekken.Name = "txtZekken"
        '
        'btnP1_Add
        '
        Me.btnP1_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP1_Add.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnP1_Add.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.btnP1_Add, "btnP1_Add")
        Me.btnP1_Add.ForeColor = System.Drawing.Color.White
        Me.btnP1_Add.Name = "btnP1_Add"
        Me.btnP1_Add.UseVisualStyleBackColor = False
        '
        'btnP2_Add
        '
        Me.btnP2_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP2_Add.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnP2_Add.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.btnP2_Add, "btnP2_Add")
        Me.btnP2_Add.ForeColor = System.Drawing.Color.White
        Me.btnP2_Add.Name = "btnP2_Add"
        Me.btnP2_Add.UseVisualStyleBackColor = False
        '
        'btnP1_Cancel
        '
        Me.btnP1_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP1_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnP1_Cancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.btnP1_Cancel, "btnP1_Cancel")
        Me.btnP1_Cancel.ForeColor = System.Drawing.Color.White
        Me.btnP1_Cancel.Name = "btnP1_Cancel"
        Me.btnP1_Cancel.UseVisualStyleBackColor = False
        '
        'btnP2_Cancel
        '
        Me.btnP2_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnP2_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnP2_Cancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.btnP2_Cancel, "btnP2_Cancel")
        Me.btnP2_Cancel.ForeColor = System.Drawing.Color.White
        Me.btnP2_Cancel.Name = "btnP2_Cancel"
        Me.btnP2_Cancel.UseVisualStyleBackColor = False
        '
        'lstHistory
        '
        Me.lstHistory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstHistory.FormattingEnabled = True
        resources.ApplyResources(Me.lstHistory, "lstHistory")
        Me.lstHistory.Name = "lstHistory"
        '
        'Timer1
        '
        Me.Timer1.Interval = 16
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'numPenalty1Sec
        '
        Me.numPenalty1Sec.BackColor = System.Drawing.Color.Black
        Me.numPenalty1Sec.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.numPenalty1Sec, "numPenalty1Sec")
        Me.numPenalty1Sec.ForeColor = System.Drawing.Color.White
        Me.numPenalty1Sec.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.numPenalty1Sec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPenalty1Sec.Name = "numPenalty1Sec"
        Me.numPenalty1Sec.ReadOnly = True
        Me.numPenalty1Sec.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'numPenalty2Sec
        '
        Me.numPenalty2Sec.BackColor = System.Drawing.Color.Black
        Me.numPenalty2Sec.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.numPenalty2Sec, "numPenalty2Sec")
        Me.numPenalty2Sec.ForeColor = System.Drawing.Color.White
        Me.numPenalty2Sec.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numPenalty2Sec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPenalty2Sec.Name = "numPenalty2Sec"
        Me.numPenalty2Sec.ReadOnly = True
        Me.numPenalty2Sec.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'btnTentou
        '
        Me.btnTentou.BackColor = System.Drawing.Color.Black
        Me.btnTentou.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnTentou, "btnTentou")
        Me.btnTentou.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnTentou.ForeColor = System.Drawing.Color.White
        Me.btnTentou.Name = "btnTentou"
        Me.btnTentou.UseCompatibleTextRendering = True
        Me.btnTentou.UseVisualStyleBackColor = False
        '
        'btnSaveCSV
        '
        resources.ApplyResources(Me.btnSaveCSV, "btnSaveCSV")
        Me.btnSaveCSV.BackColor = System.Drawing.Color.Black
        Me.btnSaveCSV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveCSV.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnSaveCSV.ForeColor = System.Drawing.Color.White
        Me.btnSaveCSV.Name = "btnSaveCSV"
        Me.btnSaveCSV.UseVisualStyleBackColor = False
        '
        'flowP1Icons
        '
        Me.flowP1Icons.BackColor = System.Drawing.Color.Transparent
        Me.flowP1Icons.BackgroundImage = My.Resources.Resource1.touch4
        resources.ApplyResources(Me.flowP1Icons, "flowP1Icons")
        Me.flowP1Icons.Name = "flowP1Icons"
        '
        'flowP2Icons
        '
        Me.flowP2Icons.BackColor = System.Drawing.Color.Transparent
        Me.flowP2Icons.BackgroundImage = My.Resources.Resource1.fall4
        resources.ApplyResources(Me.flowP2Icons, "flowP2Icons")
        Me.flowP2Icons.Name = "flowP2Icons"
        '
        'btnDisqualified
        '
        resources.ApplyResources(Me.btnDisqualified, "btnDisqualified")
        Me.btnDisqualified.BackColor = System.Drawing.Color.Black
        Me.btnDisqualified.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDisqualified.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnDisqualified.ForeColor = System.Drawing.Color.White
        Me.btnDisqualified.Name = "btnDisqualified"
        Me.btnDisqualified.UseVisualStyleBackColor = False
        '
        'btnResetHistory
        '
        resources.ApplyResources(Me.btnResetHistory, "btnResetHistory")
        Me.btnResetHistory.BackColor = System.Drawing.Color.Black
        Me.btnResetHistory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnResetHistory.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnResetHistory.ForeColor = System.Drawing.Color.White
        Me.btnResetHistory.Name = "btnResetHistory"
        Me.btnResetHistory.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblBestDisplay
        '
        resources.ApplyResources(Me.lblBestDisplay, "lblBestDisplay")
        Me.lblBestDisplay.BackColor = System.Drawing.Color.Transparent
        Me.lblBestDisplay.ForeColor = System.Drawing.Color.Gold
        Me.lblBestDisplay.Name = "lblBestDisplay"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.この履歴を削除ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'この履歴を削除ToolStripMenuItem
        '
        Me.この履歴を削除ToolStripMenuItem.Name = "この履歴を削除ToolStripMenuItem"
        resources.ApplyResources(Me.この履歴を削除ToolStripMenuItem, "この履歴を削除ToolStripMenuItem")
        '
        'lblNextIndicator
        '
        resources.ApplyResources(Me.lblNextIndicator, "lblNextIndicator")
        Me.lblNextIndicator.BackColor = System.Drawing.Color.Black
        Me.lblNextIndicator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNextIndicator.ForeColor = System.Drawing.Color.White
        Me.lblNextIndicator.Name = "lblNextIndicator"
        '
        'lblMiss
        '
        resources.ApplyResources(Me.lblMiss, "lblMiss")
        Me.lblMiss.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMiss.ForeColor = System.Drawing.Color.White
        Me.lblMiss.Name = "lblMiss"
        '
        'lblFlying
        '
        resources.ApplyResources(Me.lblFlying, "lblFlying")
        Me.lblFlying.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFlying.ForeColor = System.Drawing.Color.White
        Me.lblFlying.Name = "lblFlying"
        '
        'lblZekken
        '
        resources.ApplyResources(Me.lblZekken, "lblZekken")
        Me.lblZekken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblZekken.ForeColor = System.Drawing.Color.White
        Me.lblZekken.Name = "lblZekken"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.txtZekken)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Name = "Label2"
        '
        'btnOpenConfig
        '
        resources.ApplyResources(Me.btnOpenConfig, "btnOpenConfig")
        Me.btnOpenConfig.BackColor = System.Drawing.Color.Black
        Me.btnOpenConfig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOpenConfig.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOpenConfig.ForeColor = System.Drawing.Color.White
        Me.btnOpenConfig.Name = "btnOpenConfig"
        Me.btnOpenConfig.UseVisualStyleBackColor = False
        '
        'btnForm2
        '
        resources.ApplyResources(Me.btnForm2, "btnForm2")
        Me.btnForm2.BackColor = System.Drawing.Color.Black
        Me.btnForm2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnForm2.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnForm2.ForeColor = System.Drawing.Color.White
        Me.btnForm2.Name = "btnForm2"
        Me.btnForm2.UseVisualStyleBackColor = False
        '
        'btnForm3
        '
        resources.ApplyResources(Me.btnForm3, "btnForm3")
        Me.btnForm3.BackColor = System.Drawing.Color.Black
        Me.btnForm3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnForm3.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnForm3.ForeColor = System.Drawing.Color.White
        Me.btnForm3.Name = "btnForm3"
        Me.btnForm3.UseVisualStyleBackColor = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
        '
        'flowP1NextIcons
        '
        Me.flowP1NextIcons.BackColor = System.Drawing.Color.Black
        Me.flowP1NextIcons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.flowP1NextIcons, "flowP1NextIcons")
        Me.flowP1NextIcons.Name = "flowP1NextIcons"
        '
        'flowP2NextIcons
        '
        Me.flowP2NextIcons.BackColor = System.Drawing.Color.Black
        Me.flowP2NextIcons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.flowP2NextIcons, "flowP2NextIcons")
        Me.flowP2NextIcons.Name = "flowP2NextIcons"
        '
        'pnlNextInfo
        '
        Me.pnlNextInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlNextInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNextInfo.Controls.Add(Me.lblFoulNext)
        Me.pnlNextInfo.Controls.Add(Me.lblDQNext)
        Me.pnlNextInfo.Controls.Add(Me.Label8)
        Me.pnlNextInfo.Controls.Add(Me.Label7)
        Me.pnlNextInfo.Controls.Add(Me.lblNextIndicator)
        Me.pnlNextInfo.Controls.Add(Me.flowP1NextIcons)
        Me.pnlNextInfo.Controls.Add(Me.flowP2NextIcons)
        resources.ApplyResources(Me.pnlNextInfo, "pnlNextInfo")
        Me.pnlNextInfo.Name = "pnlNextInfo"
        '
        'lblFoulNext
        '
        resources.ApplyResources(Me.lblFoulNext, "lblFoulNext")
        Me.lblFoulNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFoulNext.Name = "lblFoulNext"
        '
        'lblDQNext
        '
        resources.ApplyResources(Me.lblDQNext, "lblDQNext")
        Me.lblDQNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDQNext.Name = "lblDQNext"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Name = "Label7"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.flowP2Icons)
        Me.Panel1.Controls.Add(Me.flowP1Icons)
        Me.Panel1.Controls.Add(Me.btnP2_Cancel)
        Me.Panel1.Controls.Add(Me.btnP1_Add)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.btnP2_Add)
        Me.Panel1.Controls.Add(Me.btnP1_Cancel)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.numPenalty1Sec)
        Me.Panel1.Controls.Add(Me.numPenalty2Sec)
        Me.Panel1.Controls.Add(Me.btnDisqualified)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Transparent
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Transparent
        Me.Label4.Name = "Label4"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Name = "Label9"
        '
        'btnSplit
        '
        Me.btnSplit.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSplit, "btnSplit")
        Me.btnSplit.ForeColor = System.Drawing.Color.White
        Me.btnSplit.Name = "btnSplit"
        Me.btnSplit.UseCompatibleTextRendering = True
        Me.btnSplit.UseVisualStyleBackColor = True
        '
        'lblBestSplit
        '
        resources.ApplyResources(Me.lblBestSplit, "lblBestSplit")
        Me.lblBestSplit.BackColor = System.Drawing.Color.Transparent
        Me.lblBestSplit.ForeColor = System.Drawing.Color.White
        Me.lblBestSplit.Name = "lblBestSplit"
        '
        'lblBestCarNo
        '
        Me.lblBestCarNo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblBestCarNo, "lblBestCarNo")
        Me.lblBestCarNo.ForeColor = System.Drawing.Color.Gold
        Me.lblBestCarNo.Name = "lblBestCarNo"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Gold
        Me.Label11.Name = "Label11"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImage = My.Resources.Resource1.time
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblMainDisplay)
        Me.Panel2.Name = "Panel2"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Name = "Label12"
        '
        'picCurrentModeIcon
        '
        resources.ApplyResources(Me.picCurrentModeIcon, "picCurrentModeIcon")
        Me.picCurrentModeIcon.Name = "picCurrentModeIcon"
        Me.picCurrentModeIcon.TabStop = False
        '
        'lblMeasureMode
        '
        resources.ApplyResources(Me.lblMeasureMode, "lblMeasureMode")
        Me.lblMeasureMode.ForeColor = System.Drawing.Color.White
        Me.lblMeasureMode.Name = "lblMeasureMode"
        '
        'btnModeChange
        '
        Me.btnModeChange.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnModeChange.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnModeChange, "btnModeChange")
        Me.btnModeChange.ForeColor = System.Drawing.Color.White
        Me.btnModeChange.Name = "btnModeChange"
        Me.btnModeChange.UseVisualStyleBackColor = True
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.Controls.Add(Me.PictureBox1)
        Me.pnlTitleBar.Controls.Add(Me.Label10)
        Me.pnlTitleBar.Controls.Add(Me.btnMinimize)
        Me.pnlTitleBar.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlTitleBar, "pnlTitleBar")
        Me.pnlTitleBar.Name = "pnlTitleBar"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resource1.icon
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Name = "Label10"
        '
        'btnMinimize
        '
        resources.ApplyResources(Me.btnMinimize, "btnMinimize")
        Me.btnMinimize.FlatAppearance.BorderSize = 0
        Me.btnMinimize.ForeColor = System.Drawing.Color.White
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnExpand
        '
        resources.ApplyResources(Me.btnExpand, "btnExpand")
        Me.btnExpand.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnExpand.ForeColor = System.Drawing.Color.White
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.UseVisualStyleBackColor = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 20
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Name = "Label13"
        '
        'btnSpeech1
        '
        resources.ApplyResources(Me.btnSpeech1, "btnSpeech1")
        Me.btnSpeech1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech1.ForeColor = System.Drawing.Color.White
        Me.btnSpeech1.Name = "btnSpeech1"
        Me.btnSpeech1.UseVisualStyleBackColor = False
        '
        'btnSpeech2
        '
        resources.ApplyResources(Me.btnSpeech2, "btnSpeech2")
        Me.btnSpeech2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech2.ForeColor = System.Drawing.Color.White
        Me.btnSpeech2.Name = "btnSpeech2"
        Me.btnSpeech2.UseVisualStyleBackColor = False
        '
        'btnSpeech3
        '
        resources.ApplyResources(Me.btnSpeech3, "btnSpeech3")
        Me.btnSpeech3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech3.ForeColor = System.Drawing.Color.White
        Me.btnSpeech3.Name = "btnSpeech3"
        Me.btnSpeech3.UseVisualStyleBackColor = False
        '
        'btnSpeech4
        '
        resources.ApplyResources(Me.btnSpeech4, "btnSpeech4")
        Me.btnSpeech4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech4.ForeColor = System.Drawing.Color.White
        Me.btnSpeech4.Name = "btnSpeech4"
        Me.btnSpeech4.UseVisualStyleBackColor = False
        '
        'btnSpeech5
        '
        resources.ApplyResources(Me.btnSpeech5, "btnSpeech5")
        Me.btnSpeech5.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech5.ForeColor = System.Drawing.Color.White
        Me.btnSpeech5.Name = "btnSpeech5"
        Me.btnSpeech5.UseVisualStyleBackColor = False
        '
        'btnSpeech6
        '
        resources.ApplyResources(Me.btnSpeech6, "btnSpeech6")
        Me.btnSpeech6.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech6.ForeColor = System.Drawing.Color.White
        Me.btnSpeech6.Name = "btnSpeech6"
        Me.btnSpeech6.UseVisualStyleBackColor = False
        '
        'btnSpeech7
        '
        resources.ApplyResources(Me.btnSpeech7, "btnSpeech7")
        Me.btnSpeech7.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech7.ForeColor = System.Drawing.Color.White
        Me.btnSpeech7.Name = "btnSpeech7"
        Me.btnSpeech7.UseVisualStyleBackColor = False
        '
        'btnSpeech8
        '
        resources.ApplyResources(Me.btnSpeech8, "btnSpeech8")
        Me.btnSpeech8.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech8.ForeColor = System.Drawing.Color.White
        Me.btnSpeech8.Name = "btnSpeech8"
        Me.btnSpeech8.UseVisualStyleBackColor = False
        '
        'btnSpeech9
        '
        resources.ApplyResources(Me.btnSpeech9, "btnSpeech9")
        Me.btnSpeech9.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech9.ForeColor = System.Drawing.Color.White
        Me.btnSpeech9.Name = "btnSpeech9"
        Me.btnSpeech9.UseVisualStyleBackColor = False
        '
        'btnSpeech10
        '
        resources.ApplyResources(Me.btnSpeech10, "btnSpeech10")
        Me.btnSpeech10.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSpeech10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSpeech10.ForeColor = System.Drawing.Color.White
        Me.btnSpeech10.Name = "btnSpeech10"
        Me.btnSpeech10.UseVisualStyleBackColor = False
        '
        'txtPhrase1
        '
        resources.ApplyResources(Me.txtPhrase1, "txtPhrase1")
        Me.txtPhrase1.Name = "txtPhrase1"
        '
        'txtPhrase2
        '
        resources.ApplyResources(Me.txtPhrase2, "txtPhrase2")
        Me.txtPhrase2.Name = "txtPhrase2"
        '
        'txtPhrase3
        '
        resources.ApplyResources(Me.txtPhrase3, "txtPhrase3")
        Me.txtPhrase3.Name = "txtPhrase3"
        '
        'txtPhrase4
        '
        resources.ApplyResources(Me.txtPhrase4, "txtPhrase4")
        Me.txtPhrase4.Name = "txtPhrase4"
        '
        'txtPhrase5
        '
        resources.ApplyResources(Me.txtPhrase5, "txtPhrase5")
        Me.txtPhrase5.Name = "txtPhrase5"
        '
        'txtPhrase6
        '
        resources.ApplyResources(Me.txtPhrase6, "txtPhrase6")
        Me.txtPhrase6.Name = "txtPhrase6"
        '
        'txtPhrase7
        '
        resources.ApplyResources(Me.txtPhrase7, "txtPhrase7")
        Me.txtPhrase7.Name = "txtPhrase7"
        '
        'txtPhrase9
        '
        resources.ApplyResources(Me.txtPhrase9, "txtPhrase9")
        Me.txtPhrase9.Name = "txtPhrase9"
        '
        'txtPhrase10
        '
        resources.ApplyResources(Me.txtPhrase10, "txtPhrase10")
        Me.txtPhrase10.Name = "txtPhrase10"
        '
        'txtPhrase8
        '
        resources.ApplyResources(Me.txtPhrase8, "txtPhrase8")
        Me.txtPhrase8.Name = "txtPhrase8"
        '
        'chkKaki
        '
        resources.ApplyResources(Me.chkKaki, "chkKaki")
        Me.chkKaki.BackColor = System.Drawing.Color.Black
        Me.chkKaki.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkKaki.FlatAppearance.BorderSize = 0
        Me.chkKaki.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.chkKaki.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.chkKaki.ForeColor = System.Drawing.Color.White
        Me.chkKaki.Image = My.Resources.Resource1.off
        Me.chkKaki.Name = "chkKaki"
        Me.chkKaki.UseVisualStyleBackColor = False
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Name = "Label15"
        '
        'chkChaim
        '
        resources.ApplyResources(Me.chkChaim, "chkChaim")
        Me.chkChaim.BackColor = System.Drawing.Color.Black
        Me.chkChaim.Checked = True
        Me.chkChaim.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkChaim.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkChaim.FlatAppearance.BorderSize = 0
        Me.chkChaim.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.chkChaim.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.chkChaim.ForeColor = System.Drawing.Color.White
        Me.chkChaim.Image = My.Resources.Resource1._on
        Me.chkChaim.Name = "chkChaim"
        Me.chkChaim.UseVisualStyleBackColor = False
        '
        'lblInputStatus
        '
        Me.lblInputStatus.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.lblInputStatus, "lblInputStatus")
        Me.lblInputStatus.ForeColor = System.Drawing.Color.Red
        Me.lblInputStatus.Name = "lblInputStatus"
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = My.Resources.Resource1.back
        Me.Controls.Add(Me.lblInputStatus)
        Me.Controls.Add(Me.chkChaim)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.chkKaki)
        Me.Controls.Add(Me.txtPhrase8)
        Me.Controls.Add(Me.txtPhrase10)
        Me.Controls.Add(Me.txtPhrase9)
        Me.Controls.Add(Me.txtPhrase7)
        Me.Controls.Add(Me.txtPhrase6)
        Me.Controls.Add(Me.txtPhrase5)
        Me.Controls.Add(Me.txtPhrase4)
        Me.Controls.Add(Me.txtPhrase3)
        Me.Controls.Add(Me.txtPhrase2)
        Me.Controls.Add(Me.txtPhrase1)
        Me.Controls.Add(Me.btnSpeech10)
        Me.Controls.Add(Me.btnSpeech9)
        Me.Controls.Add(Me.btnSpeech8)
        Me.Controls.Add(Me.btnSpeech7)
        Me.Controls.Add(Me.btnSpeech6)
        Me.Controls.Add(Me.btnSpeech5)
        Me.Controls.Add(Me.btnSpeech4)
        Me.Controls.Add(Me.btnSpeech3)
        Me.Controls.Add(Me.btnSpeech2)
        Me.Controls.Add(Me.btnSpeech1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.btnExpand)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.Controls.Add(Me.btnModeChange)
        Me.Controls.Add(Me.lblMeasureMode)
        Me.Controls.Add(Me.picCurrentModeIcon)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblBestCarNo)
        Me.Controls.Add(Me.lblBestSplit)
        Me.Controls.Add(Me.btnSplit)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlNextInfo)
        Me.Controls.Add(Me.btnForm3)
        Me.Controls.Add(Me.btnForm2)
        Me.Controls.Add(Me.btnOpenConfig)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.lblZekken)
        Me.Controls.Add(Me.lblFlying)
        Me.Controls.Add(Me.lblMiss)
        Me.Controls.Add(Me.lblBestDisplay)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnResetHistory)
        Me.Controls.Add(Me.btnSaveCSV)
        Me.Controls.Add(Me.btnTentou)
        Me.Controls.Add(Me.lstHistory)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Form1"
        CType(Me.numPenalty1Sec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPenalty2Sec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlNextInfo.ResumeLayout(False)
        Me.pnlNextInfo.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.picCurrentModeIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitleBar.ResumeLayout(False)
        Me.pnlTitleBar.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

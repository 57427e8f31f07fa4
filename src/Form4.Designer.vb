<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form4
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form4))
        Me.txtBestPhrase = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.numChata = New System.Windows.Forms.NumericUpDown()
        Me.btnMaximizeForm3 = New System.Windows.Forms.Button()
        Me.btnOpenForm3 = New System.Windows.Forms.Button()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.numDisplayTime = New System.Windows.Forms.NumericUpDown()
        Me.btnCloseForm3 = New System.Windows.Forms.Button()
        Me.btnOpenForm2 = New System.Windows.Forms.Button()
        Me.btnMaximizeForm2 = New System.Windows.Forms.Button()
        Me.btnCloseForm2 = New System.Windows.Forms.Button()
        Me.読上げ選択 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.rbSpeakOff = New System.Windows.Forms.RadioButton()
        Me.rbWindows = New System.Windows.Forms.RadioButton()
        Me.rbBouyomi = New System.Windows.Forms.RadioButton()
        Me.txtPhrase = New System.Windows.Forms.TextBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btnChangeEffectFont = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.chkSyncDQ = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.btnChangeFlyingFont = New System.Windows.Forms.Button()
        Me.btnChangeDQFont = New System.Windows.Forms.Button()
        Me.txtFlyingPhrase = New System.Windows.Forms.TextBox()
        Me.txtDQPhrase = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.btnTestChime = New System.Windows.Forms.Button()
        Me.chkUseCustomChime = New System.Windows.Forms.CheckBox()
        Me.txtCustomChime = New System.Windows.Forms.TextBox()
        Me.btnSelectChime = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.chkBestPhrase = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkSEEnabled = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkShowAlways = New System.Windows.Forms.CheckBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkSelectImage = New System.Windows.Forms.CheckBox()
        Me.chkInvertImage = New System.Windows.Forms.CheckBox()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtSplit = New System.Windows.Forms.TextBox()
        Me.btnDefo = New System.Windows.Forms.Button()
        Me.btnSaveKeys = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtP2Cancel = New System.Windows.Forms.TextBox()
        Me.txtP2Add = New System.Windows.Forms.TextBox()
        Me.txtP1Cancel = New System.Windows.Forms.TextBox()
        Me.txtP1Add = New System.Windows.Forms.TextBox()
        Me.txtDQ = New System.Windows.Forms.TextBox()
        Me.txtTentou = New System.Windows.Forms.TextBox()
        Me.txtStop = New System.Windows.Forms.TextBox()
        Me.txtStart = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.picModeDescription = New System.Windows.Forms.PictureBox()
        Me.chkMode3 = New System.Windows.Forms.CheckBox()
        Me.chkMode2 = New System.Windows.Forms.CheckBox()
        Me.chkMode1 = New System.Windows.Forms.CheckBox()
        Me.chkMode0 = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClose2 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        CType(Me.numChata, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDisplayTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.読上げ選択.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.picModeDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtBestPhrase
        '
        resources.ApplyResources(Me.txtBestPhrase, "txtBestPhrase")
        Me.txtBestPhrase.BackColor = System.Drawing.Color.Black
        Me.txtBestPhrase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBestPhrase.ForeColor = System.Drawing.Color.HotPink
        Me.txtBestPhrase.Name = "txtBestPhrase"
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = System.Drawing.Color.Black
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.ForeColor = System.Drawing.Color.White
        Me.TextBox8.Name = "TextBox8"
        '
        'numChata
        '
        Me.numChata.BackColor = System.Drawing.Color.Black
        Me.numChata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.numChata, "numChata")
        Me.numChata.ForeColor = System.Drawing.Color.White
        Me.numChata.Name = "numChata"
        Me.numChata.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'btnMaximizeForm3
        '
        Me.btnMaximizeForm3.BackColor = System.Drawing.Color.Black
        Me.btnMaximizeForm3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnMaximizeForm3, "btnMaximizeForm3")
        Me.btnMaximizeForm3.ForeColor = System.Drawing.Color.White
        Me.btnMaximizeForm3.Name = "btnMaximizeForm3"
        Me.btnMaximizeForm3.UseVisualStyleBackColor = False
        '
        'btnOpenForm3
        '
        Me.btnOpenForm3.BackColor = System.Drawing.Color.Black
        Me.btnOpenForm3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnOpenForm3, "btnOpenForm3")
        Me.btnOpenForm3.ForeColor = System.Drawing.Color.White
        Me.btnOpenForm3.Name = "btnOpenForm3"
        Me.btnOpenForm3.UseVisualStyleBackColor = False
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.Black
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.ForeColor = System.Drawing.Color.White
        Me.TextBox7.Name = "TextBox7"
        '
        'numDisplayTime
        '
        Me.numDisplayTime.BackColor = System.Drawing.Color.Black
        Me.numDisplayTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.numDisplayTime, "numDisplayTime")
        Me.numDisplayTime.ForeColor = System.Drawing.Color.White
        Me.numDisplayTime.Name = "numDisplayTime"
        Me.numDisplayTime.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'btnCloseForm3
        '
        Me.btnCloseForm3.BackColor = System.Drawing.Color.Black
        Me.btnCloseForm3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnCloseForm3, "btnCloseForm3")
        Me.btnCloseForm3.ForeColor = System.Drawing.Color.White
        Me.btnCloseForm3.Name = "btnCloseForm3"
        Me.btnCloseForm3.UseVisualStyleBackColor = False
        '
        'btnOpenForm2
        '
        Me.btnOpenForm2.BackColor = System.Drawing.Color.Black
        Me.btnOpenForm2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnOpenForm2, "btnOpenForm2")
        Me.btnOpenForm2.ForeColor = System.Drawing.Color.White
        Me.btnOpenForm2.Name = "btnOpenForm2"
        Me.btnOpenForm2.UseVisualStyleBackColor = False
        '
        'btnMaximizeForm2
        '
        Me.btnMaximizeForm2.BackColor = System.Drawing.Color.Black
        Me.btnMaximizeForm2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnMaximizeForm2, "btnMaximizeForm2")
        Me.btnMaximizeForm2.ForeColor = System.Drawing.Color.White
        Me.btnMaximizeForm2.Name = "btnMaximizeForm2"
        Me.btnMaximizeForm2.UseVisualStyleBackColor = False
        '
        'btnCloseForm2
        '
        Me.btnCloseForm2.BackColor = System.Drawing.Color.Black
        Me.btnCloseForm2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnCloseForm2, "btnCloseForm2")
        Me.btnCloseForm2.ForeColor = System.Drawing.Color.White
        Me.btnCloseForm2.Name = "btnCloseForm2"
        Me.btnCloseForm2.UseVisualStyleBackColor = False
        '
        '読上げ選択
        '
        Me.読上げ選択.BackColor = System.Drawing.Color.Black
        Me.読上げ選択.Controls.Add(Me.TextBox1)
        Me.読上げ選択.Controls.Add(Me.TextBox6)
        Me.読上げ選択.Controls.Add(Me.rbSpeakOff)
        Me.読上げ選択.Controls.Add(Me.rbWindows)
        Me.読上げ選択.Controls.Add(Me.rbBouyomi)
        Me.読上げ選択.Controls.Add(Me.txtPhrase)
        Me.読上げ選択.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.読上げ選択, "読上げ選択")
        Me.読上げ選択.Name = "読上げ選択"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Black
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.ForeColor = System.Drawing.Color.Silver
        Me.TextBox1.Name = "TextBox1"
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.Black
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.ForeColor = System.Drawing.Color.White
        Me.TextBox6.Name = "TextBox6"
        '
        'rbSpeakOff
        '
        resources.ApplyResources(Me.rbSpeakOff, "rbSpeakOff")
        Me.rbSpeakOff.BackColor = System.Drawing.Color.Black
        Me.rbSpeakOff.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbSpeakOff.ForeColor = System.Drawing.Color.White
        Me.rbSpeakOff.Name = "rbSpeakOff"
        Me.rbSpeakOff.TabStop = True
        Me.rbSpeakOff.UseVisualStyleBackColor = False
        '
        'rbWindows
        '
        resources.ApplyResources(Me.rbWindows, "rbWindows")
        Me.rbWindows.BackColor = System.Drawing.Color.Black
        Me.rbWindows.Checked = True
        Me.rbWindows.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbWindows.ForeColor = System.Drawing.Color.White
        Me.rbWindows.Name = "rbWindows"
        Me.rbWindows.TabStop = True
        Me.rbWindows.UseVisualStyleBackColor = False
        '
        'rbBouyomi
        '
        resources.ApplyResources(Me.rbBouyomi, "rbBouyomi")
        Me.rbBouyomi.BackColor = System.Drawing.Color.Black
        Me.rbBouyomi.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbBouyomi.ForeColor = System.Drawing.Color.White
        Me.rbBouyomi.Name = "rbBouyomi"
        Me.rbBouyomi.UseVisualStyleBackColor = False
        '
        'txtPhrase
        '
        Me.txtPhrase.BackColor = System.Drawing.Color.White
        Me.txtPhrase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtPhrase, "txtPhrase")
        Me.txtPhrase.ForeColor = System.Drawing.Color.Black
        Me.txtPhrase.Name = "txtPhrase"
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.Color.Black
        Me.btnApply.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.ForeColor = System.Drawing.Color.White
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.btnOpenForm2)
        Me.Panel5.Controls.Add(Me.btnMaximizeForm2)
        Me.Panel5.Controls.Add(Me.btnCloseForm3)
        Me.Panel5.Controls.Add(Me.btnCloseForm2)
        Me.Panel5.Controls.Add(Me.btnOpenForm3)
        Me.Panel5.Controls.Add(Me.btnMaximizeForm3)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'btnChangeEffectFont
        '
        Me.btnChangeEffectFont.BackColor = System.Drawing.Color.Black
        Me.btnChangeEffectFont.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnChangeEffectFont, "btnChangeEffectFont")
        Me.btnChangeEffectFont.ForeColor = System.Drawing.Color.White
        Me.btnChangeEffectFont.Name = "btnChangeEffectFont"
        Me.btnChangeEffectFont.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Black
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.読上げ選択)
        Me.TabPage1.Controls.Add(Me.Panel7)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.btnTestChime)
        Me.TabPage1.Controls.Add(Me.chkUseCustomChime)
        Me.TabPage1.Controls.Add(Me.txtCustomChime)
        Me.TabPage1.Controls.Add(Me.btnSelectChime)
        Me.TabPage1.Controls.Add(Me.PictureBox3)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.chkBestPhrase)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.chkSEEnabled)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.numChata)
        Me.TabPage1.Controls.Add(Me.TextBox8)
        Me.TabPage1.Controls.Add(Me.numDisplayTime)
        Me.TabPage1.Controls.Add(Me.TextBox7)
        Me.TabPage1.Controls.Add(Me.chkShowAlways)
        Me.TabPage1.Controls.Add(Me.Panel6)
        Me.TabPage1.Controls.Add(Me.Panel5)
        Me.TabPage1.Controls.Add(Me.btnApply)
        Me.TabPage1.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.ForeColor = System.Drawing.Color.Silver
        Me.Label16.Name = "Label16"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Black
        Me.Label10.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Label10.Name = "Label10"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.chkSyncDQ)
        Me.Panel7.Controls.Add(Me.Label35)
        Me.Panel7.Controls.Add(Me.TextBox3)
        Me.Panel7.Controls.Add(Me.TextBox4)
        Me.Panel7.Controls.Add(Me.TextBox2)
        Me.Panel7.Controls.Add(Me.btnChangeFlyingFont)
        Me.Panel7.Controls.Add(Me.btnChangeDQFont)
        Me.Panel7.Controls.Add(Me.txtFlyingPhrase)
        Me.Panel7.Controls.Add(Me.txtDQPhrase)
        Me.Panel7.Controls.Add(Me.btnChangeEffectFont)
        Me.Panel7.Controls.Add(Me.txtBestPhrase)
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.Name = "Panel7"
        '
        'chkSyncDQ
        '
        resources.ApplyResources(Me.chkSyncDQ, "chkSyncDQ")
        Me.chkSyncDQ.BackColor = System.Drawing.Color.Transparent
        Me.chkSyncDQ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkSyncDQ.FlatAppearance.BorderSize = 0
        Me.chkSyncDQ.ForeColor = System.Drawing.Color.White
        Me.chkSyncDQ.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.off
        Me.chkSyncDQ.Name = "chkSyncDQ"
        Me.chkSyncDQ.UseVisualStyleBackColor = False
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.Black
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.ForeColor = System.Drawing.Color.Silver
        Me.TextBox3.Name = "TextBox3"
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.Black
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.ForeColor = System.Drawing.Color.Silver
        Me.TextBox4.Name = "TextBox4"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.Black
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.ForeColor = System.Drawing.Color.Silver
        Me.TextBox2.Name = "TextBox2"
        '
        'btnChangeFlyingFont
        '
        Me.btnChangeFlyingFont.BackColor = System.Drawing.Color.Black
        Me.btnChangeFlyingFont.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnChangeFlyingFont, "btnChangeFlyingFont")
        Me.btnChangeFlyingFont.ForeColor = System.Drawing.Color.White
        Me.btnChangeFlyingFont.Name = "btnChangeFlyingFont"
        Me.btnChangeFlyingFont.UseVisualStyleBackColor = False
        '
        'btnChangeDQFont
        '
        Me.btnChangeDQFont.BackColor = System.Drawing.Color.Black
        Me.btnChangeDQFont.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnChangeDQFont, "btnChangeDQFont")
        Me.btnChangeDQFont.ForeColor = System.Drawing.Color.White
        Me.btnChangeDQFont.Name = "btnChangeDQFont"
        Me.btnChangeDQFont.UseVisualStyleBackColor = False
        '
        'txtFlyingPhrase
        '
        resources.ApplyResources(Me.txtFlyingPhrase, "txtFlyingPhrase")
        Me.txtFlyingPhrase.BackColor = System.Drawing.Color.Black
        Me.txtFlyingPhrase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFlyingPhrase.ForeColor = System.Drawing.Color.HotPink
        Me.txtFlyingPhrase.Name = "txtFlyingPhrase"
        '
        'txtDQPhrase
        '
        resources.ApplyResources(Me.txtDQPhrase, "txtDQPhrase")
        Me.txtDQPhrase.BackColor = System.Drawing.Color.Black
        Me.txtDQPhrase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDQPhrase.ForeColor = System.Drawing.Color.HotPink
        Me.txtDQPhrase.Name = "txtDQPhrase"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.ForeColor = System.Drawing.Color.Silver
        Me.Label30.Name = "Label30"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'btnTestChime
        '
        resources.ApplyResources(Me.btnTestChime, "btnTestChime")
        Me.btnTestChime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTestChime.Name = "btnTestChime"
        Me.btnTestChime.UseVisualStyleBackColor = True
        '
        'chkUseCustomChime
        '
        resources.ApplyResources(Me.chkUseCustomChime, "chkUseCustomChime")
        Me.chkUseCustomChime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkUseCustomChime.FlatAppearance.BorderSize = 0
        Me.chkUseCustomChime.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.off
        Me.chkUseCustomChime.Name = "chkUseCustomChime"
        Me.chkUseCustomChime.UseVisualStyleBackColor = True
        '
        'txtCustomChime
        '
        Me.txtCustomChime.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.txtCustomChime, "txtCustomChime")
        Me.txtCustomChime.ForeColor = System.Drawing.Color.Black
        Me.txtCustomChime.Name = "txtCustomChime"
        '
        'btnSelectChime
        '
        resources.ApplyResources(Me.btnSelectChime, "btnSelectChime")
        Me.btnSelectChime.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelectChime.Name = "btnSelectChime"
        Me.btnSelectChime.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.logo_white
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.icon_white
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label27.ForeColor = System.Drawing.Color.Gray
        Me.Label27.Name = "Label27"
        '
        'chkBestPhrase
        '
        resources.ApplyResources(Me.chkBestPhrase, "chkBestPhrase")
        Me.chkBestPhrase.Checked = True
        Me.chkBestPhrase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBestPhrase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkBestPhrase.Image = Global.GymkhanaLapTimer.My.Resources.Resource1._on
        Me.chkBestPhrase.Name = "chkBestPhrase"
        Me.chkBestPhrase.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Black
        Me.Label11.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Label11.Name = "Label11"
        '
        'chkSEEnabled
        '
        resources.ApplyResources(Me.chkSEEnabled, "chkSEEnabled")
        Me.chkSEEnabled.BackColor = System.Drawing.Color.Black
        Me.chkSEEnabled.Checked = True
        Me.chkSEEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSEEnabled.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkSEEnabled.FlatAppearance.BorderSize = 0
        Me.chkSEEnabled.ForeColor = System.Drawing.Color.White
        Me.chkSEEnabled.Image = Global.GymkhanaLapTimer.My.Resources.Resource1._on
        Me.chkSEEnabled.Name = "chkSEEnabled"
        Me.chkSEEnabled.UseVisualStyleBackColor = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Black
        Me.Label9.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Label9.Name = "Label9"
        '
        'chkShowAlways
        '
        resources.ApplyResources(Me.chkShowAlways, "chkShowAlways")
        Me.chkShowAlways.BackColor = System.Drawing.Color.Black
        Me.chkShowAlways.Checked = True
        Me.chkShowAlways.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAlways.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkShowAlways.FlatAppearance.BorderSize = 0
        Me.chkShowAlways.ForeColor = System.Drawing.Color.White
        Me.chkShowAlways.Image = Global.GymkhanaLapTimer.My.Resources.Resource1._on
        Me.chkShowAlways.Name = "chkShowAlways"
        Me.chkShowAlways.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label34)
        Me.Panel6.Controls.Add(Me.Label19)
        Me.Panel6.Controls.Add(Me.Label13)
        Me.Panel6.Controls.Add(Me.Label12)
        Me.Panel6.Controls.Add(Me.chkSelectImage)
        Me.Panel6.Controls.Add(Me.chkInvertImage)
        Me.Panel6.Controls.Add(Me.picPreview)
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.Name = "Panel6"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.Color.Silver
        Me.Label19.Name = "Label19"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Black
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Name = "Label13"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Black
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Name = "Label12"
        '
        'chkSelectImage
        '
        resources.ApplyResources(Me.chkSelectImage, "chkSelectImage")
        Me.chkSelectImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkSelectImage.FlatAppearance.BorderSize = 0
        Me.chkSelectImage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.chkSelectImage.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.off
        Me.chkSelectImage.Name = "chkSelectImage"
        Me.chkSelectImage.UseVisualStyleBackColor = True
        '
        'chkInvertImage
        '
        resources.ApplyResources(Me.chkInvertImage, "chkInvertImage")
        Me.chkInvertImage.BackColor = System.Drawing.Color.Black
        Me.chkInvertImage.Checked = True
        Me.chkInvertImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInvertImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkInvertImage.FlatAppearance.BorderSize = 0
        Me.chkInvertImage.ForeColor = System.Drawing.Color.White
        Me.chkInvertImage.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.off
        Me.chkInvertImage.Name = "chkInvertImage"
        Me.chkInvertImage.UseVisualStyleBackColor = True
        '
        'picPreview
        '
        Me.picPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picPreview, "picPreview")
        Me.picPreview.Name = "picPreview"
        Me.picPreview.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Black
        Me.TabPage2.Controls.Add(Me.Label37)
        Me.TabPage2.Controls.Add(Me.Label36)
        Me.TabPage2.Controls.Add(Me.PictureBox4)
        Me.TabPage2.Controls.Add(Me.Label28)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.txtSplit)
        Me.TabPage2.Controls.Add(Me.btnDefo)
        Me.TabPage2.Controls.Add(Me.btnSaveKeys)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.txtP2Cancel)
        Me.TabPage2.Controls.Add(Me.txtP2Add)
        Me.TabPage2.Controls.Add(Me.txtP1Cancel)
        Me.TabPage2.Controls.Add(Me.txtP1Add)
        Me.TabPage2.Controls.Add(Me.txtDQ)
        Me.TabPage2.Controls.Add(Me.txtTentou)
        Me.TabPage2.Controls.Add(Me.txtStop)
        Me.TabPage2.Controls.Add(Me.txtStart)
        Me.TabPage2.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.pelvivio
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label28.Name = "Label28"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label18.Name = "Label18"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtSplit
        '
        Me.txtSplit.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtSplit, "txtSplit")
        Me.txtSplit.Name = "txtSplit"
        Me.txtSplit.ReadOnly = True
        '
        'btnDefo
        '
        Me.btnDefo.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnDefo, "btnDefo")
        Me.btnDefo.ForeColor = System.Drawing.Color.White
        Me.btnDefo.Name = "btnDefo"
        Me.btnDefo.UseVisualStyleBackColor = True
        '
        'btnSaveKeys
        '
        Me.btnSaveKeys.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSaveKeys, "btnSaveKeys")
        Me.btnSaveKeys.ForeColor = System.Drawing.Color.White
        Me.btnSaveKeys.Name = "btnSaveKeys"
        Me.btnSaveKeys.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtP2Cancel
        '
        Me.txtP2Cancel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtP2Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtP2Cancel, "txtP2Cancel")
        Me.txtP2Cancel.Name = "txtP2Cancel"
        Me.txtP2Cancel.ReadOnly = True
        '
        'txtP2Add
        '
        Me.txtP2Add.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtP2Add.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtP2Add, "txtP2Add")
        Me.txtP2Add.Name = "txtP2Add"
        Me.txtP2Add.ReadOnly = True
        '
        'txtP1Cancel
        '
        Me.txtP1Cancel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtP1Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtP1Cancel, "txtP1Cancel")
        Me.txtP1Cancel.Name = "txtP1Cancel"
        Me.txtP1Cancel.ReadOnly = True
        '
        'txtP1Add
        '
        Me.txtP1Add.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtP1Add.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtP1Add, "txtP1Add")
        Me.txtP1Add.Name = "txtP1Add"
        Me.txtP1Add.ReadOnly = True
        '
        'txtDQ
        '
        Me.txtDQ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDQ.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtDQ, "txtDQ")
        Me.txtDQ.Name = "txtDQ"
        Me.txtDQ.ReadOnly = True
        '
        'txtTentou
        '
        Me.txtTentou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTentou.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtTentou, "txtTentou")
        Me.txtTentou.Name = "txtTentou"
        Me.txtTentou.ReadOnly = True
        '
        'txtStop
        '
        Me.txtStop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtStop.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtStop, "txtStop")
        Me.txtStop.Name = "txtStop"
        Me.txtStop.ReadOnly = True
        '
        'txtStart
        '
        Me.txtStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtStart.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.txtStart, "txtStart")
        Me.txtStart.ForeColor = System.Drawing.Color.Black
        Me.txtStart.Name = "txtStart"
        Me.txtStart.ReadOnly = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Black
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Controls.Add(Me.picModeDescription)
        Me.TabPage3.Controls.Add(Me.chkMode3)
        Me.TabPage3.Controls.Add(Me.chkMode2)
        Me.TabPage3.Controls.Add(Me.chkMode1)
        Me.TabPage3.Controls.Add(Me.chkMode0)
        Me.TabPage3.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.ForeColor = System.Drawing.Color.Silver
        Me.Label24.Name = "Label24"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.ForeColor = System.Drawing.Color.Silver
        Me.Label23.Name = "Label23"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.ForeColor = System.Drawing.Color.Silver
        Me.Label22.Name = "Label22"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.ForeColor = System.Drawing.Color.Silver
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'picModeDescription
        '
        resources.ApplyResources(Me.picModeDescription, "picModeDescription")
        Me.picModeDescription.Name = "picModeDescription"
        Me.picModeDescription.TabStop = False
        '
        'chkMode3
        '
        resources.ApplyResources(Me.chkMode3, "chkMode3")
        Me.chkMode3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkMode3.ForeColor = System.Drawing.Color.Gold
        Me.chkMode3.Name = "chkMode3"
        Me.chkMode3.UseVisualStyleBackColor = True
        '
        'chkMode2
        '
        resources.ApplyResources(Me.chkMode2, "chkMode2")
        Me.chkMode2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkMode2.ForeColor = System.Drawing.Color.Cyan
        Me.chkMode2.Name = "chkMode2"
        Me.chkMode2.UseVisualStyleBackColor = True
        '
        'chkMode1
        '
        resources.ApplyResources(Me.chkMode1, "chkMode1")
        Me.chkMode1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkMode1.ForeColor = System.Drawing.Color.Gold
        Me.chkMode1.Name = "chkMode1"
        Me.chkMode1.UseVisualStyleBackColor = True
        '
        'chkMode0
        '
        resources.ApplyResources(Me.chkMode0, "chkMode0")
        Me.chkMode0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkMode0.ForeColor = System.Drawing.Color.Cyan
        Me.chkMode0.Name = "chkMode0"
        Me.chkMode0.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClose2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label26)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnClose2
        '
        Me.btnClose2.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnClose2, "btnClose2")
        Me.btnClose2.ForeColor = System.Drawing.Color.DimGray
        Me.btnClose2.Name = "btnClose2"
        Me.btnClose2.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.GymkhanaLapTimer.My.Resources.Resource1.icon
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.ForeColor = System.Drawing.Color.Gray
        Me.Label26.Name = "Label26"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Form4
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form4"
        CType(Me.numChata, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDisplayTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.読上げ選択.ResumeLayout(False)
        Me.読上げ選択.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.picModeDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtBestPhrase As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents numChata As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents numDisplayTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCloseForm3 As System.Windows.Forms.Button
    Friend WithEvents btnMaximizeForm2 As System.Windows.Forms.Button
    Friend WithEvents btnCloseForm2 As System.Windows.Forms.Button
    Friend WithEvents btnMaximizeForm3 As System.Windows.Forms.Button
    Friend WithEvents 読上げ選択 As System.Windows.Forms.Panel
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents rbSpeakOff As System.Windows.Forms.RadioButton
    Friend WithEvents rbWindows As System.Windows.Forms.RadioButton
    Friend WithEvents rbBouyomi As System.Windows.Forms.RadioButton
    Friend WithEvents txtPhrase As System.Windows.Forms.TextBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents btnChangeEffectFont As System.Windows.Forms.Button

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents txtP2Cancel As TextBox
    Friend WithEvents txtP2Add As TextBox
    Friend WithEvents txtP1Cancel As TextBox
    Friend WithEvents txtP1Add As TextBox
    Friend WithEvents txtDQ As TextBox
    Friend WithEvents txtTentou As TextBox
    Friend WithEvents txtStop As TextBox
    Friend WithEvents txtStart As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents btnSaveKeys As Button
    Friend WithEvents btnDefo As Button
    Friend WithEvents chkInvertImage As CheckBox
    Friend WithEvents Panel6 As Panel
    Public WithEvents btnOpenForm2 As Button
    Public WithEvents btnOpenForm3 As Button
    Friend WithEvents Panel7 As Panel
    Friend WithEvents txtFlyingPhrase As TextBox
    Friend WithEvents txtDQPhrase As TextBox
    Friend WithEvents chkSyncDQ As CheckBox
    Friend WithEvents btnChangeFlyingFont As Button
    Friend WithEvents btnChangeDQFont As Button
    Friend WithEvents chkSEEnabled As CheckBox
    Friend WithEvents chkShowAlways As CheckBox
    Friend WithEvents picPreview As PictureBox
    Friend WithEvents chkSelectImage As CheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents txtSplit As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents chkBestPhrase As CheckBox
    Friend WithEvents Label19 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents chkMode3 As CheckBox
    Friend WithEvents chkMode2 As CheckBox
    Friend WithEvents chkMode1 As CheckBox
    Friend WithEvents chkMode0 As CheckBox
    Friend WithEvents picModeDescription As PictureBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label20 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label26 As Label
    Friend WithEvents btnClose2 As Button
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents Label27 As Label
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Label28 As Label
    Friend WithEvents txtCustomChime As TextBox
    Friend WithEvents btnSelectChime As Button
    Friend WithEvents chkUseCustomChime As CheckBox
    Friend WithEvents btnTestChime As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
End Class

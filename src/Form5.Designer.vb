<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form5
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form5))
        ToolStrip1 = New ToolStrip()
        ToolStripComboBox1 = New ToolStripComboBox()
        ToolStripButton1 = New ToolStripButton()
        ToolStripButton2 = New ToolStripButton()
        ToolStripButton4 = New ToolStripButton()
        ToolStripSplitButton1 = New ToolStripSplitButton()
        ToolStripMenuItem1 = New ToolStripMenuItem()
        ToolStripMenuItem2 = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripMenuItem()
        ToolStripMenuItem4 = New ToolStripMenuItem()
        ToolStripMenuItem5 = New ToolStripMenuItem()
        ToolStripMenuItem6 = New ToolStripMenuItem()
        ToolStripMenuItem7 = New ToolStripMenuItem()
        ToolStripMenuItem8 = New ToolStripMenuItem()
        ToolStripMenuItem9 = New ToolStripMenuItem()
        ToolStripMenuItem10 = New ToolStripMenuItem()
        ToolStripMenuItem11 = New ToolStripMenuItem()
        ToolStripMenuItem12 = New ToolStripMenuItem()
        ToolStripMenuItem13 = New ToolStripMenuItem()
        ToolStripMenuItem14 = New ToolStripMenuItem()
        ToolStripMenuItem15 = New ToolStripMenuItem()
        ToolStripMenuItem16 = New ToolStripMenuItem()
        ToolStripMenuItem17 = New ToolStripMenuItem()
        ToolStripMenuItem18 = New ToolStripMenuItem()
        ToolStripMenuItem19 = New ToolStripMenuItem()
        ToolStripMenuItem20 = New ToolStripMenuItem()
        ToolStripMenuItem21 = New ToolStripMenuItem()
        ToolStripMenuItem22 = New ToolStripMenuItem()
        ToolStripMenuItem23 = New ToolStripMenuItem()
        ToolStripMenuItem24 = New ToolStripMenuItem()
        ToolStripButton5 = New ToolStripButton()
        ToolStripButton7 = New ToolStripButton()
        ToolStripButton6 = New ToolStripButton()
        ToolStripContainer1 = New ToolStripContainer()
        HScrollBar1 = New HScrollBar()
        Splitter1 = New Splitter()
        Panel1 = New Panel()
        ComboBox1 = New ComboBox()
        ToolStrip1.SuspendLayout()
        ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        ToolStripContainer1.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.Dock = DockStyle.None
        ToolStrip1.Items.AddRange(New ToolStripItem() {ToolStripComboBox1, ToolStripButton1, ToolStripButton2, ToolStripButton4})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Size = New Size(746, 25)
        ToolStrip1.TabIndex = 0
        ' 
        ' ToolStripComboBox1
        ' 
        ToolStripComboBox1.Name = "ToolStripComboBox1"
        ToolStripComboBox1.Size = New Size(121, 25)
        ' 
        ' ToolStripButton1
        ' 
        ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), Image)
        ToolStripButton1.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton1.ImageTransparentColor = Color.Magenta
        ToolStripButton1.Name = "ToolStripButton1"
        ToolStripButton1.Size = New Size(23, 22)
        ToolStripButton1.Text = "zoom reset"
        ' 
        ' ToolStripButton2
        ' 
        ToolStripButton2.AutoToolTip = False
        ToolStripButton2.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), Image)
        ToolStripButton2.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton2.ImageTransparentColor = Color.Magenta
        ToolStripButton2.Name = "ToolStripButton2"
        ToolStripButton2.Size = New Size(23, 22)
        ToolStripButton2.Text = "snap at center"
        ToolStripButton2.ToolTipText = "snap at center"
        ' 
        ' ToolStripButton4
        ' 
        ToolStripButton4.AutoToolTip = False
        ToolStripButton4.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), Image)
        ToolStripButton4.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton4.ImageTransparentColor = Color.Magenta
        ToolStripButton4.Name = "ToolStripButton4"
        ToolStripButton4.Size = New Size(23, 22)
        ToolStripButton4.Text = "snap at parent"
        ToolStripButton4.ToolTipText = "snap at parent"
        ' 
        ' ToolStripSplitButton1
        ' 
        ToolStripSplitButton1.AutoToolTip = False
        ToolStripSplitButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripSplitButton1.DropDownItems.AddRange(New ToolStripItem() {ToolStripMenuItem1, ToolStripMenuItem2, ToolStripMenuItem3, ToolStripMenuItem4, ToolStripMenuItem5, ToolStripMenuItem6, ToolStripMenuItem7, ToolStripMenuItem8, ToolStripMenuItem9, ToolStripMenuItem10, ToolStripMenuItem11, ToolStripMenuItem12, ToolStripMenuItem13, ToolStripMenuItem14, ToolStripMenuItem15, ToolStripMenuItem16, ToolStripMenuItem17, ToolStripMenuItem18, ToolStripMenuItem19, ToolStripMenuItem20, ToolStripMenuItem21, ToolStripMenuItem22, ToolStripMenuItem23, ToolStripMenuItem24})
        ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), Image)
        ToolStripSplitButton1.ImageScaling = ToolStripItemImageScaling.None
        ToolStripSplitButton1.ImageTransparentColor = Color.Magenta
        ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        ToolStripSplitButton1.Size = New Size(32, 22)
        ToolStripSplitButton1.Text = "param"
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(180, 22)
        ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        ' 
        ' ToolStripMenuItem2
        ' 
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(180, 22)
        ToolStripMenuItem2.Text = "ToolStripMenuItem2"
        ' 
        ' ToolStripMenuItem3
        ' 
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(180, 22)
        ToolStripMenuItem3.Text = "ToolStripMenuItem3"
        ' 
        ' ToolStripMenuItem4
        ' 
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New Size(180, 22)
        ToolStripMenuItem4.Text = "ToolStripMenuItem4"
        ' 
        ' ToolStripMenuItem5
        ' 
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New Size(180, 22)
        ToolStripMenuItem5.Text = "ToolStripMenuItem5"
        ' 
        ' ToolStripMenuItem6
        ' 
        ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        ToolStripMenuItem6.Size = New Size(180, 22)
        ToolStripMenuItem6.Text = "ToolStripMenuItem6"
        ' 
        ' ToolStripMenuItem7
        ' 
        ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        ToolStripMenuItem7.Size = New Size(180, 22)
        ToolStripMenuItem7.Text = "ToolStripMenuItem7"
        ' 
        ' ToolStripMenuItem8
        ' 
        ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        ToolStripMenuItem8.Size = New Size(180, 22)
        ToolStripMenuItem8.Text = "ToolStripMenuItem8"
        ' 
        ' ToolStripMenuItem9
        ' 
        ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        ToolStripMenuItem9.Size = New Size(180, 22)
        ToolStripMenuItem9.Text = "ToolStripMenuItem9"
        ' 
        ' ToolStripMenuItem10
        ' 
        ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        ToolStripMenuItem10.Size = New Size(180, 22)
        ToolStripMenuItem10.Text = "ToolStripMenuItem10"
        ' 
        ' ToolStripMenuItem11
        ' 
        ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        ToolStripMenuItem11.Size = New Size(180, 22)
        ToolStripMenuItem11.Text = "ToolStripMenuItem11"
        ' 
        ' ToolStripMenuItem12
        ' 
        ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        ToolStripMenuItem12.Size = New Size(180, 22)
        ToolStripMenuItem12.Text = "ToolStripMenuItem12"
        ' 
        ' ToolStripMenuItem13
        ' 
        ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        ToolStripMenuItem13.Size = New Size(180, 22)
        ToolStripMenuItem13.Text = "ToolStripMenuItem13"
        ' 
        ' ToolStripMenuItem14
        ' 
        ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        ToolStripMenuItem14.Size = New Size(180, 22)
        ToolStripMenuItem14.Text = "ToolStripMenuItem14"
        ' 
        ' ToolStripMenuItem15
        ' 
        ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        ToolStripMenuItem15.Size = New Size(180, 22)
        ToolStripMenuItem15.Text = "ToolStripMenuItem15"
        ' 
        ' ToolStripMenuItem16
        ' 
        ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        ToolStripMenuItem16.Size = New Size(180, 22)
        ToolStripMenuItem16.Text = "ToolStripMenuItem16"
        ' 
        ' ToolStripMenuItem17
        ' 
        ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        ToolStripMenuItem17.Size = New Size(180, 22)
        ToolStripMenuItem17.Text = "ToolStripMenuItem17"
        ' 
        ' ToolStripMenuItem18
        ' 
        ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        ToolStripMenuItem18.Size = New Size(180, 22)
        ToolStripMenuItem18.Text = "ToolStripMenuItem18"
        ' 
        ' ToolStripMenuItem19
        ' 
        ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        ToolStripMenuItem19.Size = New Size(180, 22)
        ToolStripMenuItem19.Text = "ToolStripMenuItem19"
        ' 
        ' ToolStripMenuItem20
        ' 
        ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        ToolStripMenuItem20.Size = New Size(180, 22)
        ToolStripMenuItem20.Text = "ToolStripMenuItem20"
        ' 
        ' ToolStripMenuItem21
        ' 
        ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        ToolStripMenuItem21.Size = New Size(180, 22)
        ToolStripMenuItem21.Text = "ToolStripMenuItem21"
        ' 
        ' ToolStripMenuItem22
        ' 
        ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        ToolStripMenuItem22.Size = New Size(180, 22)
        ToolStripMenuItem22.Text = "ToolStripMenuItem22"
        ' 
        ' ToolStripMenuItem23
        ' 
        ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        ToolStripMenuItem23.Size = New Size(180, 22)
        ToolStripMenuItem23.Text = "ToolStripMenuItem23"
        ' 
        ' ToolStripMenuItem24
        ' 
        ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        ToolStripMenuItem24.Size = New Size(180, 22)
        ToolStripMenuItem24.Text = "ToolStripMenuItem24"
        ' 
        ' ToolStripButton5
        ' 
        ToolStripButton5.AutoToolTip = False
        ToolStripButton5.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), Image)
        ToolStripButton5.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton5.ImageTransparentColor = Color.Magenta
        ToolStripButton5.Name = "ToolStripButton5"
        ToolStripButton5.Size = New Size(23, 22)
        ToolStripButton5.Text = "ToolStripButton5"
        ' 
        ' ToolStripButton7
        ' 
        ToolStripButton7.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), Image)
        ToolStripButton7.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton7.ImageTransparentColor = Color.Magenta
        ToolStripButton7.Name = "ToolStripButton7"
        ToolStripButton7.Size = New Size(23, 22)
        ToolStripButton7.Text = "play"
        ' 
        ' ToolStripButton6
        ' 
        ToolStripButton6.AutoToolTip = False
        ToolStripButton6.DisplayStyle = ToolStripItemDisplayStyle.Image
        ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), Image)
        ToolStripButton6.ImageScaling = ToolStripItemImageScaling.None
        ToolStripButton6.ImageTransparentColor = Color.Magenta
        ToolStripButton6.Name = "ToolStripButton6"
        ToolStripButton6.Size = New Size(23, 22)
        ToolStripButton6.Text = "toucher"
        ' 
        ' ToolStripContainer1
        ' 
        ' 
        ' ToolStripContainer1.BottomToolStripPanel
        ' 
        ToolStripContainer1.BottomToolStripPanel.Controls.Add(HScrollBar1)
        ' 
        ' ToolStripContainer1.ContentPanel
        ' 
        ToolStripContainer1.ContentPanel.Controls.Add(Splitter1)
        ToolStripContainer1.ContentPanel.Controls.Add(Panel1)
        ToolStripContainer1.ContentPanel.Size = New Size(746, 235)
        ToolStripContainer1.Dock = DockStyle.Fill
        ToolStripContainer1.Location = New Point(0, 0)
        ToolStripContainer1.Name = "ToolStripContainer1"
        ToolStripContainer1.Size = New Size(746, 280)
        ToolStripContainer1.TabIndex = 1
        ToolStripContainer1.Text = "ToolStripContainer1"
        ' 
        ' ToolStripContainer1.TopToolStripPanel
        ' 
        ToolStripContainer1.TopToolStripPanel.Controls.Add(ToolStrip1)
        ' 
        ' HScrollBar1
        ' 
        HScrollBar1.Dock = DockStyle.Top
        HScrollBar1.Location = New Point(0, 0)
        HScrollBar1.Name = "HScrollBar1"
        HScrollBar1.Size = New Size(746, 17)
        HScrollBar1.TabIndex = 0
        ' 
        ' Splitter1
        ' 
        Splitter1.BorderStyle = BorderStyle.FixedSingle
        Splitter1.Dock = DockStyle.Left
        Splitter1.Location = New Point(0, 0)
        Splitter1.Name = "Splitter1"
        Splitter1.Size = New Size(5, 235)
        Splitter1.TabIndex = 1
        Splitter1.TabStop = False
        ' 
        ' Panel1
        ' 
        Panel1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Panel1.BorderStyle = BorderStyle.FixedSingle
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(152, 236)
        Panel1.TabIndex = 0
        ' 
        ' ComboBox1
        ' 
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox1.FormattingEnabled = True
        ComboBox1.Location = New Point(0, 0)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New Size(121, 23)
        ComboBox1.TabIndex = 0
        ComboBox1.TabStop = False
        ' 
        ' Form5
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(746, 280)
        Controls.Add(ToolStripContainer1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Form5"
        Text = "Form5"
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        ToolStripContainer1.TopToolStripPanel.PerformLayout()
        ToolStripContainer1.ResumeLayout(False)
        ToolStripContainer1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripSplitButton1 As ToolStripSplitButton
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As ToolStripMenuItem
    Friend WithEvents ToolStripComboBox1 As ToolStripComboBox
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents Panel1 As Panel
    Friend WithEvents HScrollBar1 As HScrollBar
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents ComboBox1 As ComboBox
End Class

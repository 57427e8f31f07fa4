<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.picCanvas = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.最大化戻すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ウィンドウを閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picCanvas
        '
        resources.ApplyResources(Me.picCanvas, "picCanvas")
        Me.picCanvas.Name = "picCanvas"
        Me.picCanvas.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.最大化戻すToolStripMenuItem, Me.ウィンドウを閉じるToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        '最大化戻すToolStripMenuItem
        '
        Me.最大化戻すToolStripMenuItem.Name = "最大化戻すToolStripMenuItem"
        resources.ApplyResources(Me.最大化戻すToolStripMenuItem, "最大化戻すToolStripMenuItem")
        '
        'ウィンドウを閉じるToolStripMenuItem
        '
        Me.ウィンドウを閉じるToolStripMenuItem.Name = "ウィンドウを閉じるToolStripMenuItem"
        resources.ApplyResources(Me.ウィンドウを閉じるToolStripMenuItem, "ウィンドウを閉じるToolStripMenuItem")
        '
        'Form2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.picCanvas)
        Me.Name = "Form2"
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents picCanvas As PictureBox
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents 最大化戻すToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ウィンドウを閉じるToolStripMenuItem As ToolStripMenuItem
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmPreview2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmPreview2))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.Zmenu1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zmenu2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zmenu3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zmenu4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.PRPC1 = New System.Windows.Forms.PrintPreviewControl()
        Me.PRD1 = New System.Drawing.Printing.PrintDocument()
        Me.PDL1 = New System.Windows.Forms.PrintDialog()
        Me.PSD1 = New System.Windows.Forms.PageSetupDialog()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PRPC1)
        Me.SplitContainer1.Size = New System.Drawing.Size(767, 562)
        Me.SplitContainer1.SplitterDistance = 34
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(25, 25)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripDropDownButton1, Me.ToolStripSeparator1, Me.ToolStripButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.ShowItemToolTips = False
        Me.ToolStrip1.Size = New System.Drawing.Size(767, 32)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(116, 29)
        Me.ToolStripButton1.Text = "ページ設定(&U)"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(78, 29)
        Me.ToolStripButton2.Text = "印刷(&P)"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Zmenu1, Me.Zmenu2, Me.Zmenu3, Me.Zmenu4})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(75, 29)
        Me.ToolStripDropDownButton1.Text = "ズーム(&Z)"
        '
        'Zmenu1
        '
        Me.Zmenu1.Name = "Zmenu1"
        Me.Zmenu1.Size = New System.Drawing.Size(126, 22)
        Me.Zmenu1.Text = "自動(&A)"
        '
        'Zmenu2
        '
        Me.Zmenu2.Name = "Zmenu2"
        Me.Zmenu2.Size = New System.Drawing.Size(126, 22)
        Me.Zmenu2.Text = "50%(&1)"
        '
        'Zmenu3
        '
        Me.Zmenu3.Name = "Zmenu3"
        Me.Zmenu3.Size = New System.Drawing.Size(126, 22)
        Me.Zmenu3.Text = "100%(&2)"
        '
        'Zmenu4
        '
        Me.Zmenu4.Name = "Zmenu4"
        Me.Zmenu4.Size = New System.Drawing.Size(126, 22)
        Me.Zmenu4.Text = "200%(&3)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 32)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(66, 29)
        Me.ToolStripButton3.Text = "閉じる(&C)"
        '
        'PRPC1
        '
        Me.PRPC1.AutoZoom = False
        Me.PRPC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PRPC1.Document = Me.PRD1
        Me.PRPC1.Location = New System.Drawing.Point(0, 0)
        Me.PRPC1.Name = "PRPC1"
        Me.PRPC1.Size = New System.Drawing.Size(767, 527)
        Me.PRPC1.TabIndex = 0
        Me.PRPC1.Zoom = 0.4448246364414029R
        '
        'PRD1
        '
        Me.PRD1.DocumentName = "図形データ"
        '
        'PDL1
        '
        Me.PDL1.Document = Me.PRD1
        Me.PDL1.UseEXDialog = True
        '
        'fmPreview2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 562)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fmPreview2"
        Me.ShowInTaskbar = False
        Me.Text = "印刷プレビュー"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Zmenu1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zmenu2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zmenu3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zmenu4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PRPC1 As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents PRD1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PDL1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PSD1 As System.Windows.Forms.PageSetupDialog
End Class

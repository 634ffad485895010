Partial Class coMain
    Inherits System.Windows.Forms.UserControl

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(coMain))
        Me.TB1 = New System.Windows.Forms.ToolStrip()
        Me.TBS1 = New System.Windows.Forms.ToolStripButton()
        Me.TBS2 = New System.Windows.Forms.ToolStripButton()
        Me.LS1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBS3 = New System.Windows.Forms.ToolStripButton()
        Me.TBS4 = New System.Windows.Forms.ToolStripButton()
        Me.LS2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBS5 = New System.Windows.Forms.ToolStripButton()
        Me.TBS6 = New System.Windows.Forms.ToolStripButton()
        Me.TBS7 = New System.Windows.Forms.ToolStripButton()
        Me.TBS8 = New System.Windows.Forms.ToolStripButton()
        Me.ST1 = New System.Windows.Forms.StatusStrip()
        Me.S_LABEL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.S_LABEL_COLOR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.S_LABEL_FILL = New System.Windows.Forms.ToolStripStatusLabel()
        Me.S_LABEl_H = New System.Windows.Forms.ToolStripStatusLabel()
        Me.S_LABEL_LTYPE = New System.Windows.Forms.ToolStripStatusLabel()
        Me.HS1 = New System.Windows.Forms.HScrollBar()
        Me.VS1 = New System.Windows.Forms.VScrollBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TB2 = New System.Windows.Forms.ToolStrip()
        Me.TBP1 = New System.Windows.Forms.ToolStripButton()
        Me.LB1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBP2 = New System.Windows.Forms.ToolStripButton()
        Me.LB2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBP3 = New System.Windows.Forms.ToolStripButton()
        Me.LB3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TBP4 = New System.Windows.Forms.ToolStripButton()
        Me.TBP5 = New System.Windows.Forms.ToolStripButton()
        Me.TBP6 = New System.Windows.Forms.ToolStripButton()
        Me.TBP7 = New System.Windows.Forms.ToolStripButton()
        Me.TBP8 = New System.Windows.Forms.ToolStripButton()
        Me.TBP9 = New System.Windows.Forms.ToolStripButton()
        Me.TBP10 = New System.Windows.Forms.ToolStripButton()
        Me.TBP11 = New System.Windows.Forms.ToolStripButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CMS1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMS1_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS1_L1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMS1_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS1_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS1_4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS1_L2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMS1_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS1_6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS1_L3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMS1_7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.Pic = New System.Windows.Forms.PictureBox()
        Me.TB1.SuspendLayout()
        Me.ST1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TB2.SuspendLayout()
        Me.CMS1.SuspendLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TB1
        '
        Me.TB1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBS1, Me.TBS2, Me.LS1, Me.TBS3, Me.TBS4, Me.LS2, Me.TBS5, Me.TBS6, Me.TBS7, Me.TBS8})
        Me.TB1.Location = New System.Drawing.Point(0, 0)
        Me.TB1.Name = "TB1"
        Me.TB1.Size = New System.Drawing.Size(810, 25)
        Me.TB1.TabIndex = 0
        Me.TB1.Text = "ToolStrip1"
        '
        'TBS1
        '
        Me.TBS1.AutoToolTip = False
        Me.TBS1.Image = CType(resources.GetObject("TBS1.Image"), System.Drawing.Image)
        Me.TBS1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS1.Name = "TBS1"
        Me.TBS1.Size = New System.Drawing.Size(52, 22)
        Me.TBS1.Text = "選択"
        '
        'TBS2
        '
        Me.TBS2.AutoToolTip = False
        Me.TBS2.Image = CType(resources.GetObject("TBS2.Image"), System.Drawing.Image)
        Me.TBS2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS2.Name = "TBS2"
        Me.TBS2.Size = New System.Drawing.Size(88, 22)
        Me.TBS2.Text = "選択全解除"
        '
        'LS1
        '
        Me.LS1.Name = "LS1"
        Me.LS1.Size = New System.Drawing.Size(6, 25)
        '
        'TBS3
        '
        Me.TBS3.AutoToolTip = False
        Me.TBS3.Image = CType(resources.GetObject("TBS3.Image"), System.Drawing.Image)
        Me.TBS3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS3.Name = "TBS3"
        Me.TBS3.Size = New System.Drawing.Size(76, 22)
        Me.TBS3.Text = "元に戻す"
        '
        'TBS4
        '
        Me.TBS4.AutoToolTip = False
        Me.TBS4.Image = CType(resources.GetObject("TBS4.Image"), System.Drawing.Image)
        Me.TBS4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS4.Name = "TBS4"
        Me.TBS4.Size = New System.Drawing.Size(76, 22)
        Me.TBS4.Text = "やり直し"
        '
        'LS2
        '
        Me.LS2.Name = "LS2"
        Me.LS2.Size = New System.Drawing.Size(6, 25)
        '
        'TBS5
        '
        Me.TBS5.AutoToolTip = False
        Me.TBS5.Image = CType(resources.GetObject("TBS5.Image"), System.Drawing.Image)
        Me.TBS5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS5.Name = "TBS5"
        Me.TBS5.Size = New System.Drawing.Size(64, 22)
        Me.TBS5.Text = "全表示"
        '
        'TBS6
        '
        Me.TBS6.AutoToolTip = False
        Me.TBS6.Image = CType(resources.GetObject("TBS6.Image"), System.Drawing.Image)
        Me.TBS6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS6.Name = "TBS6"
        Me.TBS6.Size = New System.Drawing.Size(52, 22)
        Me.TBS6.Text = "拡大"
        '
        'TBS7
        '
        Me.TBS7.AutoToolTip = False
        Me.TBS7.Image = CType(resources.GetObject("TBS7.Image"), System.Drawing.Image)
        Me.TBS7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS7.Name = "TBS7"
        Me.TBS7.Size = New System.Drawing.Size(52, 22)
        Me.TBS7.Text = "縮小"
        '
        'TBS8
        '
        Me.TBS8.AutoToolTip = False
        Me.TBS8.Image = CType(resources.GetObject("TBS8.Image"), System.Drawing.Image)
        Me.TBS8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBS8.Name = "TBS8"
        Me.TBS8.Size = New System.Drawing.Size(76, 22)
        Me.TBS8.Text = "部分拡大"
        '
        'ST1
        '
        Me.ST1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.ST1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.S_LABEL2, Me.ToolStripStatusLabel1, Me.S_LABEL_COLOR, Me.S_LABEL_FILL, Me.S_LABEl_H, Me.S_LABEL_LTYPE})
        Me.ST1.Location = New System.Drawing.Point(0, 516)
        Me.ST1.Name = "ST1"
        Me.ST1.Size = New System.Drawing.Size(810, 27)
        Me.ST1.TabIndex = 1
        Me.ST1.Text = "StatusStrip1"
        '
        'S_LABEL2
        '
        Me.S_LABEL2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.S_LABEL2.Name = "S_LABEL2"
        Me.S_LABEL2.Size = New System.Drawing.Size(27, 22)
        Me.S_LABEL2.Text = "---"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(418, 22)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'S_LABEL_COLOR
        '
        Me.S_LABEL_COLOR.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.S_LABEL_COLOR.Name = "S_LABEL_COLOR"
        Me.S_LABEL_COLOR.Size = New System.Drawing.Size(92, 22)
        Me.S_LABEL_COLOR.Text = "線色 : 0,0,255"
        '
        'S_LABEL_FILL
        '
        Me.S_LABEL_FILL.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.S_LABEL_FILL.Name = "S_LABEL_FILL"
        Me.S_LABEL_FILL.Size = New System.Drawing.Size(104, 22)
        Me.S_LABEL_FILL.Text = "塗潰色 : 0,0,255"
        '
        'S_LABEl_H
        '
        Me.S_LABEl_H.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.S_LABEl_H.Name = "S_LABEl_H"
        Me.S_LABEl_H.Size = New System.Drawing.Size(82, 22)
        Me.S_LABEl_H.Text = "線幅 0.5mm"
        '
        'S_LABEL_LTYPE
        '
        Me.S_LABEL_LTYPE.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.S_LABEL_LTYPE.Name = "S_LABEL_LTYPE"
        Me.S_LABEL_LTYPE.Size = New System.Drawing.Size(72, 22)
        Me.S_LABEL_LTYPE.Text = "線種：実線"
        '
        'HS1
        '
        Me.HS1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HS1.Location = New System.Drawing.Point(0, 0)
        Me.HS1.Name = "HS1"
        Me.HS1.Size = New System.Drawing.Size(792, 18)
        Me.HS1.TabIndex = 4
        '
        'VS1
        '
        Me.VS1.Dock = System.Windows.Forms.DockStyle.Right
        Me.VS1.Location = New System.Drawing.Point(792, 50)
        Me.VS1.Name = "VS1"
        Me.VS1.Size = New System.Drawing.Size(18, 448)
        Me.VS1.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(792, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 18)
        Me.Panel1.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.HS1)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 498)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(810, 18)
        Me.Panel2.TabIndex = 7
        '
        'TB2
        '
        Me.TB2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBP1, Me.LB1, Me.TBP2, Me.LB2, Me.TBP3, Me.LB3, Me.TBP4, Me.TBP5, Me.TBP6, Me.TBP7, Me.TBP8, Me.TBP9, Me.TBP10, Me.TBP11})
        Me.TB2.Location = New System.Drawing.Point(0, 25)
        Me.TB2.Name = "TB2"
        Me.TB2.Size = New System.Drawing.Size(810, 25)
        Me.TB2.TabIndex = 8
        Me.TB2.Text = "ToolStrip2"
        '
        'TBP1
        '
        Me.TBP1.AutoToolTip = False
        Me.TBP1.Image = CType(resources.GetObject("TBP1.Image"), System.Drawing.Image)
        Me.TBP1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP1.Name = "TBP1"
        Me.TBP1.Size = New System.Drawing.Size(76, 22)
        Me.TBP1.Text = "基本設定"
        '
        'LB1
        '
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(6, 25)
        '
        'TBP2
        '
        Me.TBP2.AutoToolTip = False
        Me.TBP2.Image = CType(resources.GetObject("TBP2.Image"), System.Drawing.Image)
        Me.TBP2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP2.Name = "TBP2"
        Me.TBP2.Size = New System.Drawing.Size(PHYSICALOFFSETX, 22)
        Me.TBP2.Text = "用紙サイズ設定"
        '
        'LB2
        '
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(6, 25)
        '
        'TBP3
        '
        Me.TBP3.AutoToolTip = False
        Me.TBP3.Image = CType(resources.GetObject("TBP3.Image"), System.Drawing.Image)
        Me.TBP3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP3.Name = "TBP3"
        Me.TBP3.Size = New System.Drawing.Size(52, 22)
        Me.TBP3.Text = "印刷"
        '
        'LB3
        '
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(6, 25)
        '
        'TBP4
        '
        Me.TBP4.AutoToolTip = False
        Me.TBP4.Image = CType(resources.GetObject("TBP4.Image"), System.Drawing.Image)
        Me.TBP4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP4.Name = "TBP4"
        Me.TBP4.Size = New System.Drawing.Size(52, 22)
        Me.TBP4.Text = "線分"
        '
        'TBP5
        '
        Me.TBP5.AutoToolTip = False
        Me.TBP5.Image = CType(resources.GetObject("TBP5.Image"), System.Drawing.Image)
        Me.TBP5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP5.Name = "TBP5"
        Me.TBP5.Size = New System.Drawing.Size(52, 22)
        Me.TBP5.Text = "四角"
        '
        'TBP6
        '
        Me.TBP6.AutoToolTip = False
        Me.TBP6.Image = CType(resources.GetObject("TBP6.Image"), System.Drawing.Image)
        Me.TBP6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP6.Name = "TBP6"
        Me.TBP6.Size = New System.Drawing.Size(52, 22)
        Me.TBP6.Text = "楕円"
        '
        'TBP7
        '
        Me.TBP7.AutoToolTip = False
        Me.TBP7.Image = CType(resources.GetObject("TBP7.Image"), System.Drawing.Image)
        Me.TBP7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP7.Name = "TBP7"
        Me.TBP7.Size = New System.Drawing.Size(52, 22)
        Me.TBP7.Text = "矢印"
        '
        'TBP8
        '
        Me.TBP8.AutoToolTip = False
        Me.TBP8.Image = CType(resources.GetObject("TBP8.Image"), System.Drawing.Image)
        Me.TBP8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP8.Name = "TBP8"
        Me.TBP8.Size = New System.Drawing.Size(64, 22)
        Me.TBP8.Text = "自由線"
        '
        'TBP9
        '
        Me.TBP9.AutoToolTip = False
        Me.TBP9.Image = CType(resources.GetObject("TBP9.Image"), System.Drawing.Image)
        Me.TBP9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP9.Name = "TBP9"
        Me.TBP9.Size = New System.Drawing.Size(52, 22)
        Me.TBP9.Text = "文字"
        '
        'TBP10
        '
        Me.TBP10.AutoToolTip = False
        Me.TBP10.Image = CType(resources.GetObject("TBP10.Image"), System.Drawing.Image)
        Me.TBP10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP10.Name = "TBP10"
        Me.TBP10.Size = New System.Drawing.Size(76, 22)
        Me.TBP10.Text = "画像挿入"
        '
        'TBP11
        '
        Me.TBP11.AutoToolTip = False
        Me.TBP11.Image = CType(resources.GetObject("TBP11.Image"), System.Drawing.Image)
        Me.TBP11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TBP11.Name = "TBP11"
        Me.TBP11.Size = New System.Drawing.Size(124, 22)
        Me.TBP11.Text = "スナップショット"
        '
        'Timer1
        '
        Me.Timer1.Interval = 40
        '
        'CMS1
        '
        Me.CMS1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMS1_1, Me.CMS1_L1, Me.CMS1_2, Me.CMS1_3, Me.CMS1_4, Me.CMS1_L2, Me.CMS1_5, Me.CMS1_6, Me.CMS1_L3, Me.CMS1_7})
        Me.CMS1.Name = "CMS1"
        Me.CMS1.Size = New System.Drawing.Size(161, 176)
        '
        'CMS1_1
        '
        Me.CMS1_1.Name = "CMS1_1"
        Me.CMS1_1.Size = New System.Drawing.Size(160, 22)
        Me.CMS1_1.Text = "選択全解除"
        '
        'CMS1_L1
        '
        Me.CMS1_L1.Name = "CMS1_L1"
        Me.CMS1_L1.Size = New System.Drawing.Size(157, 6)
        '
        'CMS1_2
        '
        Me.CMS1_2.ForeColor = System.Drawing.Color.Red
        Me.CMS1_2.Name = "CMS1_2"
        Me.CMS1_2.Size = New System.Drawing.Size(160, 22)
        Me.CMS1_2.Text = "削除"
        '
        'CMS1_3
        '
        Me.CMS1_3.Name = "CMS1_3"
        Me.CMS1_3.Size = New System.Drawing.Size(160, 22)
        Me.CMS1_3.Text = "移動"
        '
        'CMS1_4
        '
        Me.CMS1_4.Name = "CMS1_4"
        Me.CMS1_4.Size = New System.Drawing.Size(160, 22)
        Me.CMS1_4.Text = "複写"
        '
        'CMS1_L2
        '
        Me.CMS1_L2.Name = "CMS1_L2"
        Me.CMS1_L2.Size = New System.Drawing.Size(157, 6)
        '
        'CMS1_5
        '
        Me.CMS1_5.Name = "CMS1_5"
        Me.CMS1_5.Size = New System.Drawing.Size(160, 22)
        Me.CMS1_5.Text = "最前面へ"
        '
        'CMS1_6
        '
        Me.CMS1_6.Name = "CMS1_6"
        Me.CMS1_6.Size = New System.Drawing.Size(160, 22)
        Me.CMS1_6.Text = "最背面へ"
        '
        'CMS1_L3
        '
        Me.CMS1_L3.Name = "CMS1_L3"
        Me.CMS1_L3.Size = New System.Drawing.Size(157, 6)
        '
        'CMS1_7
        '
        Me.CMS1_7.ForeColor = System.Drawing.Color.Blue
        Me.CMS1_7.Name = "CMS1_7"
        Me.CMS1_7.Size = New System.Drawing.Size(160, 22)
        Me.CMS1_7.Text = "プロパティ変更"
        '
        'OFD1
        '
        Me.OFD1.Filter = "Image Files(*.BMP;*.JPG;*.TIF)|*.BMP;*.JPG;*.TIF;*.bmp;*.jpg;*.tif"
        Me.OFD1.Title = "画像データの読み込み"
        '
        'Pic
        '
        Me.Pic.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pic.ContextMenuStrip = Me.CMS1
        Me.Pic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pic.Location = New System.Drawing.Point(0, 50)
        Me.Pic.Name = "Pic"
        Me.Pic.Size = New System.Drawing.Size(792, 448)
        Me.Pic.TabIndex = 2
        Me.Pic.TabStop = False
        '
        'coMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Pic)
        Me.Controls.Add(Me.VS1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TB2)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.ST1)
        Me.Name = "coMain"
        Me.Size = New System.Drawing.Size(810, 543)
        Me.TB1.ResumeLayout(False)
        Me.TB1.PerformLayout()
        Me.ST1.ResumeLayout(False)
        Me.ST1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TB2.ResumeLayout(False)
        Me.TB2.PerformLayout()
        Me.CMS1.ResumeLayout(False)
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TBS1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBS2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBS3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBS4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ST1 As System.Windows.Forms.StatusStrip
    Friend WithEvents S_LABEL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents HS1 As System.Windows.Forms.HScrollBar
    Friend WithEvents VS1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TB2 As System.Windows.Forms.ToolStrip
    Friend WithEvents TBP2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CMS1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMS1_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS1_L1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMS1_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS1_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS1_4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS1_L2 As System.Windows.Forms.ToolStripSeparator

End Class

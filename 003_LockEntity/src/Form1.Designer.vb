<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.CoMain1 = New jalleFen.coMain()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TX1 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.kk8 = New System.Windows.Forms.TextBox()
        Me.tt8 = New System.Windows.Forms.TextBox()
        Me.kk7 = New System.Windows.Forms.TextBox()
        Me.tt7 = New System.Windows.Forms.TextBox()
        Me.kk6 = New System.Windows.Forms.TextBox()
        Me.tt6 = New System.Windows.Forms.TextBox()
        Me.kk5 = New System.Windows.Forms.TextBox()
        Me.tt5 = New System.Windows.Forms.TextBox()
        Me.kk4 = New System.Windows.Forms.TextBox()
        Me.tt4 = New System.Windows.Forms.TextBox()
        Me.kk3 = New System.Windows.Forms.TextBox()
        Me.tt3 = New System.Windows.Forms.TextBox()
        Me.kk2 = New System.Windows.Forms.TextBox()
        Me.tt2 = New System.Windows.Forms.TextBox()
        Me.kk1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tt1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CoMain1
        '
        Me.CoMain1.BackColor = System.Drawing.Color.Azure
        Me.CoMain1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CoMain1.E_FILL = False
        Me.CoMain1.GRID_SHOW = False
        Me.CoMain1.GRID_SNAP = False
        Me.CoMain1.GRID_WH = 5.0!
        Me.CoMain1.H_YAZI = 5.0!
        Me.CoMain1.LINE_COLOR = System.Drawing.Color.Black
        Me.CoMain1.LINE_WIDTH = 0.0!
        Me.CoMain1.Location = New System.Drawing.Point(3, 57)
        Me.CoMain1.Name = "CoMain1"
        Me.CoMain1.NURI_COLOR = System.Drawing.Color.Blue
        Me.CoMain1.P_L_TYPE = 0
        Me.CoMain1.P_MENU3 = True
        Me.CoMain1.S_MENU5 = True
        Me.CoMain1.S_MENU6 = True
        Me.CoMain1.S_MENU7 = True
        Me.CoMain1.S_MENU8 = True
        Me.CoMain1.SH_YAZI = 8.0!
        Me.CoMain1.Size = New System.Drawing.Size(648, 596)
        Me.CoMain1.SL_YAZI = 8.0!
        Me.CoMain1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(36, 11)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 34)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "線"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(152, 11)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(92, 34)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "楕円"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(559, 11)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(92, 34)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "削除"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(277, 11)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(92, 34)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "文字"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TX1)
        Me.Panel1.Controls.Add(Me.Button6)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.kk8)
        Me.Panel1.Controls.Add(Me.tt8)
        Me.Panel1.Controls.Add(Me.kk7)
        Me.Panel1.Controls.Add(Me.tt7)
        Me.Panel1.Controls.Add(Me.kk6)
        Me.Panel1.Controls.Add(Me.tt6)
        Me.Panel1.Controls.Add(Me.kk5)
        Me.Panel1.Controls.Add(Me.tt5)
        Me.Panel1.Controls.Add(Me.kk4)
        Me.Panel1.Controls.Add(Me.tt4)
        Me.Panel1.Controls.Add(Me.kk3)
        Me.Panel1.Controls.Add(Me.tt3)
        Me.Panel1.Controls.Add(Me.kk2)
        Me.Panel1.Controls.Add(Me.tt2)
        Me.Panel1.Controls.Add(Me.kk1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.tt1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(658, 59)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(245, 518)
        Me.Panel1.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(53, 434)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "名前"
        '
        'TX1
        '
        Me.TX1.Location = New System.Drawing.Point(23, 459)
        Me.TX1.Name = "TX1"
        Me.TX1.Size = New System.Drawing.Size(93, 19)
        Me.TX1.TabIndex = 20
        Me.TX1.Text = "山田一郎"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(133, 434)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(85, 69)
        Me.Button6.TabIndex = 19
        Me.Button6.Text = "承認印"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(82, 343)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(89, 38)
        Me.Button5.TabIndex = 18
        Me.Button5.Text = "計算反映"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'kk8
        '
        Me.kk8.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk8.Location = New System.Drawing.Point(145, 303)
        Me.kk8.Name = "kk8"
        Me.kk8.Size = New System.Drawing.Size(74, 19)
        Me.kk8.TabIndex = 17
        '
        'tt8
        '
        Me.tt8.Location = New System.Drawing.Point(8, 303)
        Me.tt8.Name = "tt8"
        Me.tt8.Size = New System.Drawing.Size(121, 19)
        Me.tt8.TabIndex = 16
        '
        'kk7
        '
        Me.kk7.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk7.Location = New System.Drawing.Point(145, 265)
        Me.kk7.Name = "kk7"
        Me.kk7.Size = New System.Drawing.Size(74, 19)
        Me.kk7.TabIndex = 15
        '
        'tt7
        '
        Me.tt7.Location = New System.Drawing.Point(8, 265)
        Me.tt7.Name = "tt7"
        Me.tt7.Size = New System.Drawing.Size(121, 19)
        Me.tt7.TabIndex = 14
        '
        'kk6
        '
        Me.kk6.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk6.Location = New System.Drawing.Point(145, 224)
        Me.kk6.Name = "kk6"
        Me.kk6.Size = New System.Drawing.Size(74, 19)
        Me.kk6.TabIndex = 13
        Me.kk6.Text = "20000"
        '
        'tt6
        '
        Me.tt6.Location = New System.Drawing.Point(8, 224)
        Me.tt6.Name = "tt6"
        Me.tt6.Size = New System.Drawing.Size(121, 19)
        Me.tt6.TabIndex = 12
        Me.tt6.Text = "接待費"
        '
        'kk5
        '
        Me.kk5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk5.Location = New System.Drawing.Point(145, 186)
        Me.kk5.Name = "kk5"
        Me.kk5.Size = New System.Drawing.Size(74, 19)
        Me.kk5.TabIndex = 11
        Me.kk5.Text = "14000"
        '
        'tt5
        '
        Me.tt5.Location = New System.Drawing.Point(8, 186)
        Me.tt5.Name = "tt5"
        Me.tt5.Size = New System.Drawing.Size(121, 19)
        Me.tt5.TabIndex = 10
        Me.tt5.Text = "宿泊代"
        '
        'kk4
        '
        Me.kk4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk4.Location = New System.Drawing.Point(145, 152)
        Me.kk4.Name = "kk4"
        Me.kk4.Size = New System.Drawing.Size(74, 19)
        Me.kk4.TabIndex = 9
        Me.kk4.Text = "4000"
        '
        'tt4
        '
        Me.tt4.Location = New System.Drawing.Point(8, 152)
        Me.tt4.Name = "tt4"
        Me.tt4.Size = New System.Drawing.Size(121, 19)
        Me.tt4.TabIndex = 8
        Me.tt4.Text = "日当　2日"
        '
        'kk3
        '
        Me.kk3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk3.Location = New System.Drawing.Point(145, 117)
        Me.kk3.Name = "kk3"
        Me.kk3.Size = New System.Drawing.Size(74, 19)
        Me.kk3.TabIndex = 7
        Me.kk3.Text = "620"
        '
        'tt3
        '
        Me.tt3.Location = New System.Drawing.Point(8, 117)
        Me.tt3.Name = "tt3"
        Me.tt3.Size = New System.Drawing.Size(121, 19)
        Me.tt3.TabIndex = 6
        Me.tt3.Text = "JR東京～JR立川 中央線"
        '
        'kk2
        '
        Me.kk2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk2.Location = New System.Drawing.Point(145, 82)
        Me.kk2.Name = "kk2"
        Me.kk2.Size = New System.Drawing.Size(74, 19)
        Me.kk2.TabIndex = 5
        Me.kk2.Text = "14500"
        '
        'tt2
        '
        Me.tt2.Location = New System.Drawing.Point(8, 82)
        Me.tt2.Name = "tt2"
        Me.tt2.Size = New System.Drawing.Size(121, 19)
        Me.tt2.TabIndex = 4
        Me.tt2.Text = "JR大阪～JR東京　新幹線"
        '
        'kk1
        '
        Me.kk1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.kk1.Location = New System.Drawing.Point(145, 47)
        Me.kk1.Name = "kk1"
        Me.kk1.Size = New System.Drawing.Size(74, 19)
        Me.kk1.TabIndex = 3
        Me.kk1.Text = "250"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(143, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "金額"
        '
        'tt1
        '
        Me.tt1.Location = New System.Drawing.Point(8, 47)
        Me.tt1.Name = "tt1"
        Me.tt1.Size = New System.Drawing.Size(121, 19)
        Me.tt1.TabIndex = 1
        Me.tt1.Text = "地下鉄 梅田～難波"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "旅費内容"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(411, 12)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(92, 34)
        Me.Button7.TabIndex = 6
        Me.Button7.Text = "お絵かき線"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(909, 661)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CoMain1)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CoMain1 As jalleFen.coMain
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TX1 As System.Windows.Forms.TextBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents kk8 As System.Windows.Forms.TextBox
    Friend WithEvents tt8 As System.Windows.Forms.TextBox
    Friend WithEvents kk7 As System.Windows.Forms.TextBox
    Friend WithEvents tt7 As System.Windows.Forms.TextBox
    Friend WithEvents kk6 As System.Windows.Forms.TextBox
    Friend WithEvents tt6 As System.Windows.Forms.TextBox
    Friend WithEvents kk5 As System.Windows.Forms.TextBox
    Friend WithEvents tt5 As System.Windows.Forms.TextBox
    Friend WithEvents kk4 As System.Windows.Forms.TextBox
    Friend WithEvents tt4 As System.Windows.Forms.TextBox
    Friend WithEvents kk3 As System.Windows.Forms.TextBox
    Friend WithEvents tt3 As System.Windows.Forms.TextBox
    Friend WithEvents kk2 As System.Windows.Forms.TextBox
    Friend WithEvents tt2 As System.Windows.Forms.TextBox
    Friend WithEvents kk1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tt1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button

End Class

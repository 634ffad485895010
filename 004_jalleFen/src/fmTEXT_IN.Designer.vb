<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmTEXT_IN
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.B_Color1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TX2 = New System.Windows.Forms.TextBox()
        Me.CB1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TX1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CDL1 = New System.Windows.Forms.ColorDialog()
        Me.CB2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.S_TX3 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.S_TX2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.S_TX3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.S_TX2)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.CB2)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.B_Color1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.TX2)
        Me.Panel1.Controls.Add(Me.CB1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TX1)
        Me.Panel1.Location = New System.Drawing.Point(7, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 321)
        Me.Panel1.TabIndex = 0
        '
        'B_Color1
        '
        Me.B_Color1.BackColor = System.Drawing.Color.Red
        Me.B_Color1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Color1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.B_Color1.Location = New System.Drawing.Point(61, 39)
        Me.B_Color1.Name = "B_Color1"
        Me.B_Color1.Size = New System.Drawing.Size(29, 20)
        Me.B_Color1.TabIndex = 30
        Me.B_Color1.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(334, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 12)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "ｍｍ"
        '
        'TX2
        '
        Me.TX2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TX2.Location = New System.Drawing.Point(291, 14)
        Me.TX2.Name = "TX2"
        Me.TX2.Size = New System.Drawing.Size(37, 19)
        Me.TX2.TabIndex = 24
        Me.TX2.Text = "6"
        Me.TX2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CB1
        '
        Me.CB1.BackColor = System.Drawing.Color.White
        Me.CB1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CB1.FormattingEnabled = True
        Me.CB1.Location = New System.Drawing.Point(61, 13)
        Me.CB1.Name = "CB1"
        Me.CB1.Size = New System.Drawing.Size(169, 20)
        Me.CB1.TabIndex = 10
        Me.CB1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(249, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "サイズ:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "色:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "フォント:"
        '
        'TX1
        '
        Me.TX1.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TX1.Location = New System.Drawing.Point(4, 64)
        Me.TX1.Multiline = True
        Me.TX1.Name = "TX1"
        Me.TX1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TX1.Size = New System.Drawing.Size(585, 247)
        Me.TX1.TabIndex = 0
        Me.TX1.WordWrap = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(219, 335)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(68, 21)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "入力"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(327, 335)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(68, 21)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CDL1
        '
        Me.CDL1.FullOpen = True
        '
        'CB2
        '
        Me.CB2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB2.FormattingEnabled = True
        Me.CB2.Location = New System.Drawing.Point(156, 40)
        Me.CB2.Name = "CB2"
        Me.CB2.Size = New System.Drawing.Size(74, 20)
        Me.CB2.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(107, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 12)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "挿入点:"
        '
        'S_TX3
        '
        Me.S_TX3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.S_TX3.Location = New System.Drawing.Point(538, 13)
        Me.S_TX3.Name = "S_TX3"
        Me.S_TX3.Size = New System.Drawing.Size(51, 19)
        Me.S_TX3.TabIndex = 36
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(477, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 12)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "挿入角度:"
        '
        'S_TX2
        '
        Me.S_TX2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.S_TX2.Location = New System.Drawing.Point(420, 13)
        Me.S_TX2.Name = "S_TX2"
        Me.S_TX2.Size = New System.Drawing.Size(51, 19)
        Me.S_TX2.TabIndex = 34
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(371, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 12)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "幅係数:"
        '
        'fmTEXT_IN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 365)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmTEXT_IN"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "文字入力"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TX1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CB1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TX2 As System.Windows.Forms.TextBox
    Friend WithEvents B_Color1 As System.Windows.Forms.Button
    Friend WithEvents CDL1 As System.Windows.Forms.ColorDialog
    Friend WithEvents S_TX3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents S_TX2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CB2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class

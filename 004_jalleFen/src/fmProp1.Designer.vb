<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmProp1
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.B_Color1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TX1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CB4 = New System.Windows.Forms.ComboBox()
        Me.CkNuri = New System.Windows.Forms.CheckBox()
        Me.B_Color2 = New System.Windows.Forms.Button()
        Me.CDL1 = New System.Windows.Forms.ColorDialog()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.B_Color1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TX1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.CB4)
        Me.Panel1.Controls.Add(Me.CkNuri)
        Me.Panel1.Controls.Add(Me.B_Color2)
        Me.Panel1.Location = New System.Drawing.Point(5, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(302, 150)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(22, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.AutoSize = True
        Me.Label1.Text = "線色："
        '
        'B_Color1
        '
        Me.B_Color1.Location = New System.Drawing.Point(120, 15)
        Me.B_Color1.Name = "B_Color1"
        Me.B_Color1.Size = New System.Drawing.Size(60, 20)
        Me.B_Color1.TabIndex = 2
        Me.B_Color1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(22, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.AutoSize = True
        Me.Label2.Text = "線幅(mm)："
        '
        'TX1
        '
        Me.TX1.Location = New System.Drawing.Point(120, 44)
        Me.TX1.Name = "TX1"
        Me.TX1.Size = New System.Drawing.Size(60, 20)
        Me.TX1.TabIndex = 4
        Me.TX1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TX1.Items.AddRange(New Object() {"0", "0.3", "0.5", "1", "1.5", "2", "2.5", "3", "3.5"})
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(22, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.AutoSize = True
        Me.Label3.Text = "線種："
        '
        'CB4
        '
        Me.CB4.Location = New System.Drawing.Point(120, 72)
        Me.CB4.Name = "CB4"
        Me.CB4.Size = New System.Drawing.Size(120, 20)
        Me.CB4.TabIndex = 6
        Me.CB4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB4.Items.AddRange(New Object() {"実線", "短破線", "点線", "短1点鎖線", "短2点鎖線", "長破線", "長1点鎖線", "長2点鎖線"})
        '
        'CkNuri
        '
        Me.CkNuri.Location = New System.Drawing.Point(22, 104)
        Me.CkNuri.Name = "CkNuri"
        Me.CkNuri.Size = New System.Drawing.Size(90, 16)
        Me.CkNuri.TabIndex = 7
        Me.CkNuri.AutoSize = True
        Me.CkNuri.Text = "塗り潰し"
        '
        'B_Color2
        '
        Me.B_Color2.Location = New System.Drawing.Point(120, 101)
        Me.B_Color2.Name = "B_Color2"
        Me.B_Color2.Size = New System.Drawing.Size(60, 20)
        Me.B_Color2.TabIndex = 8
        Me.B_Color2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        '
        'CDL1
        '
        Me.CDL1.FullOpen = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(166, 162)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(62, 23)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(84, 162)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(62, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'fmProp1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(313, 190)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmProp1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "プロパティ変更"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents B_Color1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TX1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CB4 As System.Windows.Forms.ComboBox
    Friend WithEvents CkNuri As System.Windows.Forms.CheckBox
    Friend WithEvents B_Color2 As System.Windows.Forms.Button
    Friend WithEvents CDL1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class

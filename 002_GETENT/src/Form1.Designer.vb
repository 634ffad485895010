<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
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
        Me.TX1 = New System.Windows.Forms.TextBox()
        Me.CoMain1 = New jalleFen.coMain()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TX1
        '
        Me.TX1.Location = New System.Drawing.Point(469, 12)
        Me.TX1.Multiline = True
        Me.TX1.Name = "TX1"
        Me.TX1.Size = New System.Drawing.Size(384, 461)
        Me.TX1.TabIndex = 0
        '
        'CoMain1
        '
        Me.CoMain1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CoMain1.E_FILL = False
        Me.CoMain1.H_YAZI = 5.0!
        Me.CoMain1.LINE_COLOR = System.Drawing.Color.Black
        Me.CoMain1.LINE_WIDTH = 0.0!
        Me.CoMain1.Location = New System.Drawing.Point(12, 124)
        Me.CoMain1.Name = "CoMain1"
        Me.CoMain1.NURI_COLOR = System.Drawing.Color.Blue
        Me.CoMain1.P_L_TYPE = 0
        Me.CoMain1.SH_YAZI = 8.0!
        Me.CoMain1.Size = New System.Drawing.Size(451, 349)
        Me.CoMain1.SL_YAZI = 8.0!
        Me.CoMain1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(30, 14)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(196, 39)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "作画している全ての要素を取得"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(638, 479)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 30)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "クリア"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(276, 69)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(138, 39)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "選択している要素を取得"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(92, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "要素を選択してから押してください。"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(865, 543)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CoMain1)
        Me.Controls.Add(Me.TX1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TX1 As TextBox
    Friend WithEvents CoMain1 As jalleFen.coMain
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Label1 As Label
End Class

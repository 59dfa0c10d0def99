<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class regist
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents reg_email_1 As System.Windows.Forms.TextBox
    Friend WithEvents reg_email_2 As System.Windows.Forms.TextBox
    Friend WithEvents reg_name As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.reg_email_1 = New System.Windows.Forms.TextBox
        Me.reg_email_2 = New System.Windows.Forms.TextBox
        Me.reg_name = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'reg_email_1
        '
        Me.reg_email_1.Location = New System.Drawing.Point(80, 40)
        Me.reg_email_1.Name = "reg_email_1"
        Me.reg_email_1.Size = New System.Drawing.Size(160, 19)
        Me.reg_email_1.TabIndex = 1
        Me.reg_email_1.Text = ""
        '
        'reg_email_2
        '
        Me.reg_email_2.Location = New System.Drawing.Point(80, 64)
        Me.reg_email_2.Name = "reg_email_2"
        Me.reg_email_2.Size = New System.Drawing.Size(160, 19)
        Me.reg_email_2.TabIndex = 2
        Me.reg_email_2.Text = ""
        '
        'reg_name
        '
        Me.reg_name.Location = New System.Drawing.Point(80, 8)
        Me.reg_name.Name = "reg_name"
        Me.reg_name.Size = New System.Drawing.Size(160, 19)
        Me.reg_name.TabIndex = 0
        Me.reg_name.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "お名前："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "メールアドレス："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "メールアドレス："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(264, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "登録"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(264, 40)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "キャンセル"
        '
        'regist
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(344, 94)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.reg_name)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.reg_email_2)
        Me.Controls.Add(Me.reg_email_1)
        Me.Name = "regist"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "regist"
        Me.ResumeLayout(False)

    End Sub

End Class

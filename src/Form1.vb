' Keeps a host, port, user and password under one per-user registry key, filling the text boxes on
' load and writing them back when Button1 is clicked. The password passes through Encrypt with the
' same fixed key both ways, so load and save must stay in step.
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If the key is absent, OpenSubKey returns Nothing and every later call fails; those
        ' errors are skipped, so the boxes keep their designer values.
        On Error Resume Next
        Dim rKey As RegistryKey = Registry.CurrentUser
        rKey = rKey.OpenSubKey("software\Mchecker\account\")
        ' CStr of a missing value gives an empty string, so missing or empty values leave the box
        ' unchanged.
        If CStr(rKey.GetValue("hostname")) <> "" Then
            t_hostname.Text = CStr(rKey.GetValue("hostname"))
        End If
        If CStr(rKey.GetValue("port")) <> "" Then
            t_port.Text = CStr(rKey.GetValue("port"))
        End If
        If CStr(rKey.GetValue("user")) <> "" Then
            t_user.Text = CStr(rKey.GetValue("user"))
        End If
        If CStr(rKey.GetValue("pass")) <> "" Then
            t_pass.Text = CStr(rKey.GetValue("pass"))
            t_pass.Text = Encrypt.DecryptString(t_pass.Text, "kggsphhwlx")
        End If
        rKey.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim rKey As RegistryKey = Registry.CurrentUser
        ' CreateSubKey opens or creates the key, so saving works even on first run.
        rKey = rKey.CreateSubKey("software\Mchecker\account\")
        rKey.SetValue("hostname", t_hostname.Text)
        rKey.SetValue("port", t_port.Text)
        rKey.SetValue("user", t_user.Text)

        ' Must use the key that Form1_Load decrypts with.
        rKey.SetValue("pass", Encrypt.EncryptString(t_pass.Text, "kggsphhwlx"))
        rKey.Close()
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frm As New regist
        ' Modal, so this handler returns only after that form closes.
        frm.ShowDialog()
    End Sub

End Class

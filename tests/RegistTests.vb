''' <summary>
''' Tests the registration dialog against the server fixture, which this class shares through
''' IClassFixture and which listens on loopback port 80. Register fills the name and both e-mail
''' boxes and clicks send through Answered, which closes each message box from the timer and returns
''' its text. Registered checks for the "REGOK" value the dialog stores on success. NotRegistered
''' covers the failure paths: the dialog stays open and nothing is stored. Because the fixture is
''' shared, a test that stops the server must reopen it.
''' </summary>
Public Class RegistTests
    Inherits RegistryTest
    Implements IClassFixture(Of RegistServerFixture)

    Private ReadOnly server As RegistServerFixture

    Public Sub New(ByVal server As RegistServerFixture)
        Me.server = server
    End Sub

    Private Shared Function Register(ByVal dialog As regist, ByVal name As String, ByVal email1 As String, ByVal email2 As String) As List(Of String)
        dialog.Show()
        dialog.reg_name.Text = name
        dialog.reg_email_1.Text = email1
        dialog.reg_email_2.Text = email2
        Return Answered(AddressOf dialog.Button1.PerformClick)
    End Function

    ' Registers in a new dialog, which must stay open with nothing stored; returns the message boxes' texts.
    Private Shared Function NotRegistered(ByVal name As String, ByVal email1 As String, ByVal email2 As String) As List(Of String)
        Dim dialog As New regist
        Try
            Dim texts As List(Of String) = Register(dialog, name, email1, email2)
            Assert.False(Registered())
            Assert.False(dialog.IsDisposed)
            Return texts
        Finally
            ' The dialog is closed even when an assertion fails, so no form is left for later
            ' tests' scans of the open forms.
            dialog.Close()
        End Try
    End Function

    Private Shared Function Registered() As Boolean
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("software\Mchecker\regist")
        Return key IsNot Nothing AndAlso CStr(key.GetValue("regist")) = "REGOK"
    End Function

    <Fact>
    Public Sub Button3OpensTheRegistrationDialog()
        Dim form As New Form1
        form.Show()
        form.Button3.Visible = True
        Dim opened As regist = Nothing
        ' The new dialog is looked for on each tick and closed once found; after opened is set,
        ' later ticks do nothing.
        WhileTicking(Sub()
                         If opened Is Nothing Then
                             opened = Application.OpenForms.OfType(Of regist)().FirstOrDefault()
                             If opened IsNot Nothing Then opened.Close()
                         End If
                     End Sub, AddressOf form.Button3.PerformClick)
        Assert.NotNull(opened)
        form.Close()
    End Sub

    <Fact>
    Public Sub RegistrationTheServerTakesIsStoredAndCloses()
        Dim dialog As New regist
        ' The fixture's server runs in this process and logs each answer to Console, so its output
        ' is captured here and restored in Finally.
        Dim output As IO.TextWriter = Console.Out
        Dim printed As New IO.StringWriter
        Console.SetOut(printed)
        Try
            Assert.Contains("ユーザ登録が完了しました。", Register(dialog, "山田太郎", "taro@mail.test", "taro@mail.test"))
        Finally
            Console.SetOut(output)
        End Try
        ' The log line shows the server answered OK and received the name and e-mail intact after
        ' form encoding.
        Assert.Contains("OK: name=山田太郎 email=taro@mail.test", printed.ToString())
        Assert.True(Registered())
        Assert.True(dialog.IsDisposed)
    End Sub

    <Fact>
    Public Sub RegistrationTheServerRefusesIsReported()
        ' An empty name fails the server's check, so it answers NG.
        Assert.Contains("ユーザ登録に失敗しました", NotRegistered("", "taro@mail.test", "taro@mail.test"))
    End Sub

    <Fact>
    Public Sub AnUnreachableServerIsReported()
        ' With the listener stopped, the connection fails, and the single box text names the
        ' exception. The server is reopened for the tests that follow.
        server.Close()
        Try
            Assert.Contains("SocketException", Assert.Single(NotRegistered("Taro", "taro@mail.test", "taro@mail.test")))
        Finally
            server.Open()
        End Try
    End Sub

    <Theory>
    <InlineData("taro@mail.test", "jiro@mail.test")>
    <InlineData("taro.mail.test", "taro.mail.test")>
    Public Sub AddressesThatDoNotMatchOrLackAnAtAreNotSent(ByVal email1 As String, ByVal email2 As String)
        ' Mismatched addresses, or an address without "@", are rejected before anything is sent,
        ' with exactly this one message.
        Assert.Equal({"E-mailアドレスを確認してください"}, NotRegistered("Taro", email1, email2))
    End Sub

    <Fact>
    Public Sub TheEarlierFormGetsTheServersAnswer()
        Dim reply As String = Nothing
        ' The call runs inside Answered so that any box it opens gets closed. The raw page it
        ' returns must hold the server's NG body.
        Answered(Sub() reply = http_post.regist("www.userreg.example", 80))
        Assert.Contains("<body>NG</body>", reply)
    End Sub

    <Fact>
    Public Sub CancelClosesTheDialog()
        Dim dialog As New regist
        dialog.Show()
        dialog.Button2.PerformClick()
        Assert.True(dialog.IsDisposed)
    End Sub

End Class

''' <summary>
''' Tests the settings form against the current user's registry. On start it shows default texts,
''' and once an account key exists it shows that key's values, with the stored password decrypted by
''' Key. OK writes the four boxes back with the password encrypted, then closes the form. Cancel
''' closes it without creating any key. The base RegistryTest deletes the program's key before and
''' after each test, so every test starts from an empty registry. Shown gives a displayed form, and
''' Boxes reads its host, port, user and password boxes in that order.
''' </summary>
Public Class Form1Tests
    Inherits RegistryTest

    ' The program's key for the password.
    Private Const Key As String = "kggsphhwlx"

    Private Shared Function Shown() As Form1
        Dim form As New Form1
        form.Show()
        Return form
    End Function

    Private Shared Function Boxes(ByVal form As Form1) As String()
        Return {form.t_hostname.Text, form.t_port.Text, form.t_user.Text, form.t_pass.Text}
    End Function

    <Fact>
    Public Sub StartShowsTheDefaultsThenTheSavedAccount()
        Dim seen As String() = Nothing
        ' The form that Main opens is read from the timer's tick and closed there, so that the run
        ' can end.
        WhileTicking(Sub()
                         Dim form As Form1 = Application.OpenForms.OfType(Of Form1)().First()
                         seen = {form.Text}.Concat(Boxes(form)).ToArray()
                         form.Close()
                     End Sub, AddressOf Form1.Main)
        ' No key exists yet, so these are the form's built-in defaults.
        Assert.Equal({"Mchecker - setting", "pop.exanple.com", "110", "User", "Password"}, seen)

        Dim account As RegistryKey = Registry.CurrentUser.CreateSubKey("software\Mchecker\account")
        account.SetValue("hostname", "pop.mail.test")
        account.SetValue("port", "995")
        account.SetValue("user", "taro")
        ' The password is stored encrypted with the same Key, so seeing the plain text proves the
        ' form decrypts it.
        account.SetValue("pass", Encrypt.EncryptString("s3cret", Key))
        account.Close()
        Dim loaded As Form1 = Shown()
        Assert.Equal({"pop.mail.test", "995", "taro", "s3cret"}, Boxes(loaded))
        loaded.Close()
    End Sub

    <Fact>
    Public Sub OkSavesTheAccountWithTheEncryptedPasswordAndCloses()
        Dim form As Form1 = Shown()
        form.t_hostname.Text = "pop.mail.test"
        form.t_port.Text = "995"
        form.t_user.Text = "taro"
        form.t_pass.Text = "s3cret"
        form.Button1.PerformClick()
        Assert.True(form.IsDisposed)

        Dim account As RegistryKey = Registry.CurrentUser.OpenSubKey("software\Mchecker\account")
        Assert.Equal({"pop.mail.test", "995", "taro"}, {"hostname", "port", "user"}.Select(Function(name) CStr(account.GetValue(name))))
        Dim pass As String = CStr(account.GetValue("pass"))
        account.Close()
        ' The stored value must differ from the typed password and still decrypt back to it with
        ' Key.
        Assert.NotEqual("s3cret", pass)
        Assert.Equal("s3cret", Encrypt.DecryptString(pass, Key))
    End Sub

    <Fact>
    Public Sub CancelClosesWithoutSaving()
        Dim form As Form1 = Shown()
        form.t_hostname.Text = "pop.mail.test"
        form.Button2.PerformClick()
        Assert.True(form.IsDisposed)
        ' The whole tree was deleted before the test, so a missing parent key shows Cancel wrote
        ' nothing at all.
        Assert.Null(Registry.CurrentUser.OpenSubKey("software\Mchecker"))
    End Sub

End Class

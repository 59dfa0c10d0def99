Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports System.Net.Sockets

''' <summary>
''' Form that checks an e-mail address and name and posts them over a raw TCP socket as an HTTP/1.0
''' form request. When the reply contains an OK marker, it records the registration in the current
''' user's registry. It uses its own private ReceiveData, which reads until the server closes the
''' connection.
''' </summary>
Public Class regist


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim body As String
        Dim bytes As Byte()
        Dim regkey As RegistryKey
        Dim MyTcpClient As TcpClient
        Dim MyNetworkStream As NetworkStream
        ' Holds the character count of the form body. EscapeDataString percent-encodes every
        ' non-ASCII and reserved character, and the literal parts are ASCII, so this count equals
        ' the ASCII byte count sent, as Content-Length requires.
        Dim Length As Integer
        ' Both Catch ex clauses below assign to this local.
        Dim ex As Exception
        Dim answer As String


        '入力チェック E-mail
        If reg_email_1.Text <> reg_email_2.Text Then
            MsgBox("E-mailアドレスを確認してください", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The address only needs '@' and '.' somewhere, in any order, so 'a.b@c' passes.
        If (InStr(1, reg_email_1.Text, "@") = 0) Or (InStr(1, reg_email_1.Text, ".") = 0) Then
            MsgBox("E-mailアドレスを確認してください", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'body部の生成
        body = "email=" & Uri.EscapeDataString(reg_email_1.Text) & "&name=" & Uri.EscapeDataString(reg_name.Text) & "&soft=Mchecker&var=1.00"
        'bodyのサイズ
        Length = body.Length

        '送信データの生成
        body = "POST /regist.cgi HTTP/1.0" + vbCrLf + "Host: www.userreg.example:80" + vbCrLf + _
        "Content-Type: application/x-www-form-urlencoded" + vbCrLf + _
        "User-Agent: Mchecker ver 1.00" + vbCrLf + _
        "Content-Length: " & Length & vbCrLf + vbCrLf & _
        body

        '送信データのバイト型配列の生成
        MyTcpClient = New TcpClient
        ' If the connect fails, the handler reports the exception and returns before anything is
        ' sent.
        Try
            MyTcpClient.Connect("www.userreg.example", 80)
        Catch ex
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "エラー通知")
            Exit Sub
        End Try
        MyNetworkStream = MyTcpClient.GetStream()
        bytes = ASCIIEncoding.ASCII.GetBytes(body)
        If MyNetworkStream.CanWrite Then
            Try
                MyNetworkStream.Write(bytes, 0, bytes.Length)
                ' An HTTP/1.0 server closes the connection after replying, and this ReceiveData
                ' reads until that close, so answer holds the full headers and body.
                answer = ReceiveData(MyNetworkStream)
                MsgBox(answer)
                ' CompareMethod.Text makes the match case-insensitive, so '<BODY>ok</BODY>' is
                ' accepted too.
                If (InStr(answer, "<body>OK</body>", CompareMethod.Text)) <> 0 Then
                    MsgBox("ユーザ登録が完了しました。", MsgBoxStyle.Information, "ユーザー登録")
                    Button1.Enabled = False
                    ' CreateSubKey opens the subkey under HKEY_CURRENT_USER, or creates it if it
                    ' is missing, before the value is written.
                    regkey = Registry.CurrentUser.CreateSubKey("software\Mchecker\regist\")
                    regkey.SetValue("regist", "REGOK")
                    regkey.Close()
                    Me.Close()
                    ' Exit Try skips the NG check, and execution resumes after End Try, where the
                    ' client is still closed.
                    Exit Try
                End If
                ' A reply with neither marker gets no message beyond the raw answer shown above.
                If (InStr(answer, "<body>NG</body>", CompareMethod.Text)) <> 0 Then
                    MsgBox("ユーザ登録に失敗しました")
                End If

            Catch ex
                MsgBox(ex.ToString, MsgBoxStyle.Critical, "エラー通知")
            End Try
        Else
            MsgBox("送信に失敗しました", MsgBoxStyle.Critical, "エラー通知")
        End If
        MyTcpClient.Close()

    End Sub

    Private Function ReceiveData( _
    ByVal stream As NetworkStream, _
    ByVal multiLines As Boolean, _
    ByVal bufferSize As Integer, _
    ByVal enc As Encoding _
) As String
        Dim buf(bufferSize - 1) As Byte
        Dim readSize As Integer
        Dim recvData As String = ""
        Dim resMemoryStream As New MemoryStream

        ' Unlike the module's version, this loop ends only when Read returns 0, that is, when the
        ' server closes the connection.
        Do
            readSize = stream.Read(buf, 0, buf.Length)
            resMemoryStream.Write(buf, 0, readSize)
            recvData = enc.GetString(resMemoryStream.ToArray)
        Loop While readSize > 0

        resMemoryStream.Close()

        Console.Write("S: " & recvData)

        Return recvData
    End Function
    Private Function ReceiveData( _
        ByVal stream As NetworkStream, _
        ByVal multiLines As Boolean, _
        ByVal bufferSize As Integer _
    ) As String
        Return ReceiveData( _
                stream, _
                multiLines, _
                bufferSize, _
                System.Text.Encoding.GetEncoding(50220) _
        )
    End Function
    Private Function ReceiveData( _
        ByVal stream As NetworkStream, _
        ByVal multiLines As Boolean _
    ) As String
        Return ReceiveData(stream, multiLines, 256)
    End Function
    Private Function ReceiveData(ByVal stream As NetworkStream) As String
        Return ReceiveData(stream, False)
    End Function
    Private Sub SendData( _
        ByVal stream As NetworkStream, _
        ByVal msg As String, _
        ByVal enc As Encoding _
    )
        Dim sendBytes As Byte() = enc.GetBytes(msg)
        stream.Write(sendBytes, 0, sendBytes.Length)
        Console.Write("C: " & msg)
    End Sub
    Private Sub SendData(ByVal stream As NetworkStream, ByVal msg As String)
        SendData(stream, msg, System.Text.Encoding.ASCII)
    End Sub

    Private Sub regist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The handler contains only this statement, so loading the form performs no setup.
        On Error Resume Next
    End Sub
End Class

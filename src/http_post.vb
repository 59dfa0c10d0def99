Imports System.IO
Imports System.Text
Imports System.Net.Sockets

Module http_post
    ''' <summary>
    ''' Sends a GET for /regist.cgi with a Host header, shows the decoded reply in a message box and
    ''' returns it. Any connection or I/O exception is shown instead, and the function returns an
    ''' empty string.
    ''' </summary>
    Public Function regist(ByVal HostName As String, ByVal PortNumber As Integer) As String
        '使用する設定を書く
        Dim myTcpClient As TcpClient
        Dim myNetworkStream As NetworkStream
        Dim sLine As String = ""
        '接続　受信
        myTcpClient = New TcpClient
        ' Timeouts are in milliseconds, so a send or read stalled for 10 seconds raises an
        ' exception that is caught below.
        myTcpClient.ReceiveTimeout = 10000
        myTcpClient.SendTimeout = 10000
        Try
            myTcpClient.Connect(HostName, PortNumber)
            myNetworkStream = myTcpClient.GetStream()
            'GET /regist.cgi HTTP/1.1
            SendData(myNetworkStream, _
                    "GET /regist.cgi HTTP/1.1" & vbCrLf + _
                    "Host: " & HostName & vbCrLf + _
                    vbCrLf)
            sLine = ReceiveData(myNetworkStream)
            MsgBox(sLine)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "エラー通知")
        Finally
            ' Closing in Finally releases the socket on both success and failure.
            myTcpClient.Close()
        End Try
        Return sLine
    End Function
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
        MsgBox("start")
        Do
            ' Read blocks until at least one byte arrives, or returns 0 once the peer closes. The
            ' loop repeats only while more bytes are already buffered, so it stops at the first
            ' pause in the reply.
            readSize = stream.Read(buf, 0, buf.Length)
            MsgBox("")
            resMemoryStream.Write(buf, 0, readSize)
            ' The whole accumulated buffer is decoded again on each pass, so a multi-byte
            ' character split across two reads still comes out whole.
            recvData = enc.GetString(resMemoryStream.ToArray)
        Loop While stream.DataAvailable
        MsgBox("2")

        resMemoryStream.Close()

        Console.Write("S: " & recvData)

        Return recvData
    End Function
    Private Function ReceiveData( _
        ByVal stream As NetworkStream, _
        ByVal multiLines As Boolean, _
        ByVal bufferSize As Integer _
    ) As String

        ' The overloads chain: ReceiveData(stream) supplies multiLines False, then bufferSize 256,
        ' then code page 50220 here.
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
        ' With ASCII encoding, any non-ASCII character in msg is sent as '?'.
        SendData(stream, msg, System.Text.Encoding.ASCII)
    End Sub
End Module

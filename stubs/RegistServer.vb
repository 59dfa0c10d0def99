' Stand-in for the registration server at www.userreg.example, which can't be had here.
' It answers regist's POST /regist.cgi with <body>OK</body> when the e-mail holds "@" and "."
' and name, soft and var are given, else with <body>NG</body>. Port 80, or the first argument.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module RegistServer

    Public Sub Main(ByVal args As String())
        Dim port As Integer = 80
        If args.Length > 0 Then port = CInt(args(0))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Listening on port " & port)
        Serve(listener)
    End Sub

    Public Sub Serve(ByVal listener As TcpListener)
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Answer(client.GetStream())
            End Using
        Loop
    End Sub

    Private Sub Answer(ByVal stream As NetworkStream)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim request As String = reader.ReadLine()
        Dim length As Integer = 0
        Dim line As String = reader.ReadLine()
        Do While line <> ""
            If line.ToLower().StartsWith("content-length:") Then length = CInt(line.Substring(15))
            line = reader.ReadLine()
        Loop
        Dim body(length - 1) As Char
        Dim read As Integer = reader.ReadBlock(body, 0, length)

        ' regist sends the values form-encoded, as UTF-8.
        Dim fields As New NameValueCollection
        For Each pair As String In New String(body, 0, read).Split("&"c)
            Dim parts As String() = pair.Split(New Char() {"="c}, 2)
            If parts.Length = 2 Then fields(parts(0)) = WebUtility.UrlDecode(parts(1))
        Next
        Dim result As String = "NG"
        If request Like "POST /regist.cgi *" AndAlso InStr(fields("email"), "@") > 0 AndAlso InStr(fields("email"), ".") > 0 _
            AndAlso fields("name") <> "" AndAlso fields("soft") <> "" AndAlso fields("var") <> "" Then result = "OK"
        Console.WriteLine(result & ": name=" & fields("name") & " email=" & fields("email") & " soft=" & fields("soft") & " var=" & fields("var"))

        Dim bytes As Byte() = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/html" & vbCrLf & vbCrLf & _
            "<html><body>" & result & "</body></html>")
        stream.Write(bytes, 0, bytes.Length)
    End Sub

End Module

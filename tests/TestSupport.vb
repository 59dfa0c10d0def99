Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

' Mono's Windows Forms is not made for several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test starts and ends without the program's registry key.
Public MustInherit Class RegistryTest
    Implements IDisposable

    Protected Sub New()
        Registry.CurrentUser.DeleteSubKeyTree("software\Mchecker", False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree("software\Mchecker", False)
    End Sub

End Class

' Runs the registration server's stand-in (stubs/) in this process, on port 80.
Public Class RegistServerFixture

    Private listener As TcpListener

    Public Sub New()
        Open()
    End Sub

    Public Sub Open()
        Dim listening As New TcpListener(IPAddress.Loopback, 80)
        listening.Start()
        listener = listening
        Dim server As New Thread(Sub()
                                     Try
                                         RegistServer.RegistServer.Serve(listening)
                                     Catch ex As Exception
                                         ' Close ends Serve here.
                                     End Try
                                 End Sub)
        server.IsBackground = True
        server.Start()
    End Sub

    ' Stops the stand-in, so that the server can't be reached.
    Public Sub Close()
        listener.Stop()
    End Sub

End Class

Friend Module Ticking

    ' Runs the action while a timer calls tick every 100 ms, as the action's message loop lets it.
    Sub WhileTicking(ByVal tick As Action, ByVal action As Action)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() tick()
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    ' Runs the action while the timer closes each message box that it opens; returns their texts.
    Function Answered(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        WhileTicking(Sub()
                         For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                             If box.GetType().Name = "MessageBoxForm" Then
                                 texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                 box.Close()
                             End If
                         Next
                     End Sub, action)
        Return texts
    End Function

End Module

Imports System.Threading

''' <summary>
''' Runs the program's windows on a thread of their own with a message loop, as the program does.
''' Tests call into that thread, post clicks to it, and wait for what the windows show. The
''' Entrez stand-in is started once on a free loopback port and the Winsock setting points at it.
''' </summary>
Module Ui
    Private Invoker As Control

    Sub New()
        ' The loop thread must not touch this module's fields while its constructor runs.
        Dim ready As New ManualResetEvent(False), made As Control = Nothing
        Dim loopThread As New Thread(Sub()
                                         made = New Control()
                                         made.CreateControl()
                                         ready.Set()
                                         Application.Run()
                                     End Sub)
        loopThread.IsBackground = True
        loopThread.SetApartmentState(ApartmentState.STA)
        loopThread.Start()
        ready.WaitOne()
        Invoker = made
    End Sub

    Public Function FreePort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
    End Function

    Public Function Run(Of T)(ByVal work As Func(Of T)) As T
        Return CType(Invoker.Invoke(work), T)
    End Function

    Public Sub Run(ByVal work As Action)
        Invoker.Invoke(work)
    End Sub

    ''' <summary>Queues work on the window thread without waiting, for clicks that may show a message box.</summary>
    Public Sub Post(ByVal work As Action)
        Invoker.BeginInvoke(work)
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until Run(condition)
            If Now > until Then Return False
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    ''' <summary>Waits for a message box, closes it and returns its text.</summary>
    Public Function TakeMessage() As String
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    Return box IsNot Nothing
                End Function)
        If box Is Nothing Then Return Nothing
        Return Run(Function()
                       Dim text As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                       box.Close()
                       Return text
                   End Function)
    End Function

    ''' <summary>Forgets every saved setting, then opens the main window as the program does.</summary>
    Public Function OpenMain(Optional ByVal keepSettings As Boolean = False) As Form1
        If Not keepSettings Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Bririno\EasyPubMed", False)
        Return Run(Function()
                       Dim main As Form1 = Form1.DefInstance
                       main.Show()
                       Return main
                   End Function)
    End Function
End Module

''' <summary>
''' The Entrez stand-in on a free loopback port, with the Winsock setting pointing at it, for the
''' tests of one class; it is stopped when they are done, as the test host runs no exit handler.
''' </summary>
Public Class EntrezStandIn
    Implements IDisposable

    Private ReadOnly Server As Process

    Public Sub New()
        Dim port As Integer = FreePort()
        Server = Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EntrezServer.exe") & " " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("WINSOCK_REMOTE", "127.0.0.1:" & port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub
End Class

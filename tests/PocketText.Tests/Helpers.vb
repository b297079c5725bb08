Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

' The forms share one display and the program's module state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Helpers

    Private blStarted As Boolean

    ''' <summary>
    ''' Starts the stand-in teletext server once, on a free loopback port, as every request's proxy.
    ''' </summary>
    Sub StartStandIn()
        If blStarted Then Return
        Dim tcpFree As New TcpListener(IPAddress.Loopback, 0)
        tcpFree.Start()
        Dim intPort As Integer = CType(tcpFree.LocalEndpoint, IPEndPoint).Port
        tcpFree.Stop()
        TeletextServer.Server.Start(intPort)
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & intPort & "/")
        blStarted = True
    End Sub

    ''' <summary>
    ''' A main window shown as the program shows it, with the stand-in server running.
    ''' </summary>
    Function ShowMain() As frmMain
        StartStandIn()
        Dim frm As New frmMain
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' The provider that holds the page the window shows.
    ''' </summary>
    Function Shown(ByVal frm As frmMain) As TeletekstProvider
        Return GetType(frmMain).GetField("CurrentPage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    ''' <summary>
    ''' Raises an event of a control through its protected On... method, as a user's input does.
    ''' </summary>
    Sub Raise(ByVal ctl As Control, ByVal Method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>
    ''' Answers the next dialog of type T once it is shown, from a timer that runs in its modal loop.
    ''' </summary>
    Sub WhenShown(Of T As Form)(ByVal Answer As Action(Of T))
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 Dim dlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault()
                                 If dlg IsNot Nothing AndAlso dlg.Visible Then
                                     tmr.Stop()
                                     Answer(dlg)
                                 End If
                             End Sub
        tmr.Start()
    End Sub

End Module

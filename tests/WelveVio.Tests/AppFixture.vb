Imports System.Threading

''' <summary>
''' Starts the scoring-service and recorder stand-ins from stubs/, then the program as its users
''' run it: My.Application on a UI thread of its own, whose main form is frmIxteTec's default
''' instance. Tests reach the form through OnUi, which keeps the form's messages flowing.
''' </summary>
Public Class AppFixture
    Implements IDisposable

    Public Const EventId As String = "TESTEVT"
    Public Const SubId As String = "1"
    Public Shared Form As frmIxteTec
    Public Shared Service As StubProcess
    Public Shared Recorder As StubProcess
    Private ReadOnly ui As Thread

    Public Sub New()
        ' The Socket.IO clients poll over HTTP; the app, the peer and a second window need more than
        ' the two connections to one host that .NET allows by default.
        Net.ServicePointManager.DefaultConnectionLimit = 50
        Service = New StubProcess("scoring-service.js")
        Recorder = New StubProcess("recorder.js")
        Dim s = Global.WelveVio.My.MySettings.Default
        s("WSC_URL") = "http://127.0.0.1:40000"
        s("WSC_SSL_URL") = "http://127.0.0.1:40000"
        s.EVENTID = EventId
        s.EVENTSUBID = SubId
        s.WSC_Pin = "4321"
        s.BMD_IP = "127.0.0.1"
        s.Save()

        ui = New Thread(Sub() Global.WelveVio.My.MyProject.Application.Run(New String() {}))
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Dim deadline = Date.Now.AddSeconds(30)
        While Form Is Nothing AndAlso Date.Now < deadline
            Form = Application.OpenForms.OfType(Of frmIxteTec).FirstOrDefault()
            Thread.Sleep(100)
        End While
        Assert.True(WaitFor(Function() Form.lblStatus.Text = "Connected" AndAlso Form.lblBMDStatus.Text = "Connected", 30))
    End Sub

    Public Shared Function OnUi(Of T)(f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public Shared Sub OnUi(a As Action)
        Form.Invoke(a)
    End Sub

    ''' <summary>Polls the condition on the UI thread until it holds or the time runs out.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        Do
            If OnUi(condition) Then Return True
            Thread.Sleep(100)
        Loop While Date.Now < deadline
        Return False
    End Function

    ''' <summary>Opens one more main window, with a scoring connection of its own.</summary>
    Public Shared Function ShowNewWindow() As frmIxteTec
        Return OnUi(Function()
                        Dim window As New frmIxteTec
                        window.Show()
                        Return window
                    End Function)
    End Function

    Public Shared Function LogText() As String
        Return OnUi(Function() String.Join(vbLf, Form.lstLog.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            OnUi(Sub() Form.Close())
            ui.Join(10000)
        Finally
            Service.Dispose()
            Recorder.Dispose()
        End Try
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class

Imports System.Collections.Concurrent
Imports Newtonsoft.Json
Imports Quobject.SocketIoClientDotNet.Client

''' <summary>
''' Plays the scoring program: a second Socket.IO client in the test's event on the stand-in.
''' </summary>
Public Class ScoringPeer
    Implements IDisposable

    Private ReadOnly socket As Socket
    Public ReadOnly Received As New ConcurrentQueue(Of String)

    Public Sub New(Optional url As String = "http://127.0.0.1:40000")
        Dim confirmed As New Threading.ManualResetEventSlim
        socket = IO.Socket(url, New IO.Options With {.ForceNew = True})
        socket.On(Socket.EVENT_CONNECT, Sub() socket.Emit("manual_connection_parameter", JsonConvert.SerializeObject(
            New clsEWSCData.ConnectParams With {.eventid = AppFixture.EventId, .eventsubid = AppFixture.SubId, .application = "ScoringPeer"})))
        socket.On("connect_confirm", Sub() confirmed.Set())
        For Each name In {"boatpath_data", "boatpath_data_detail", "boat_times"}
            Dim n = name
            socket.On(n, Sub(data) Received.Enqueue(n & " " & data.ToString()))
        Next
        Assert.True(confirmed.Wait(15000), "the scoring peer was not confirmed")
    End Sub

    ''' <summary>Sends a message as the scoring program does: its JSON as a string.</summary>
    Public Sub Send(name As String, message As Object)
        socket.Emit(name, If(TypeOf message Is String, message, JsonConvert.SerializeObject(message)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        socket.Disconnect()
    End Sub
End Class

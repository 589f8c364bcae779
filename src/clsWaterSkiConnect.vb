' Wraps a Socket.IO client connection to a water ski scoring service. Connect picks a plain or SSL
' URL from settings, creates the socket and wires each named server message to a handler. When the
' socket connects, the class sends a JSON block of connection parameters, and a one-second timer
' later sends a "bump" if the status field still reads Connecting. Each incoming handler logs the
' raw payload, deserializes it with Newtonsoft.Json into a clsEWSCData type, filters it by the
' slalom and jump flags given to the constructor, and re-raises it as a typed event. The public
' send methods serialize objects the same way and emit them on the shared socket, so they need
' Connect to have run first.
Imports Quobject.SocketIoClientDotNet.Client
Imports System.Timers

Public Class clsWaterSkiConnect
    Private _test As Boolean
    Private _socket As Socket
    Private _connecttimer As Timers.Timer
    Private _connectstatus As String
    ''' <summary>
    ''' _event_slalom and _event_jump are fixed at construction and decide which pass, score and
    ''' boat messages are forwarded; with both False, only start lists, boat positions and boat ends
    ''' reach subscribers.
    ''' </summary>
    Private _event_slalom As Boolean
    Private _event_jump As Boolean
    Private bmd As clsBlackMagic
    Private frmWSSBMDM As frmIxteTec

    Public newStartlistSkiers As New List(Of String)
    ''' <summary>
    ''' Chooses WSC_SSL_URL instead of WSC_URL; it is read only inside Connect, so a change takes
    ''' effect on the next Connect call.
    ''' </summary>
    Public useWSCSSL As Boolean
    ''' <summary>
    ''' Subscribers to WaterSkiConnect_StartList read this during the event to tell how the list
    ''' arrived; it is assigned just before each RaiseEvent, so the value matches the list being
    ''' delivered.
    ''' </summary>
    Public listType As String  '"single", "all", "last"

    Public Event WaterSkiConnect_Status(ByVal status As String)
    Public Event WaterSkiConnect_Log(ByVal message As String, ByVal priority As Integer)
    Public Event WaterSkiConnect_PassData(ByVal pd As clsEWSCData.Pass)
    Public Event WaterSkiConnect_StartList(ByVal sl As clsEWSCData.start_list)
    Public Event WaterSkiConnect_StartList_list(ByVal sl As clsEWSCData.start_list_list)
    Public Event WaterSkiConnect_ScoringScore(ByVal s As clsEWSCData.ScoringScore)
    Public Event WaterSkiConnect_BoatPath_Data(ByVal s As clsEWSCData.boat_path_slalom)
    Public Event WaterSkiConnect_BoatTimes(ByVal s As clsEWSCData.boat_time_slalom)

    Public Event WaterSkiConnect_BoatPath_Position(ByVal s As String)
    Public Event WaterSkiConnect_BoatPath_End(ByVal s As String)

    Public Sub New(ByVal test As Boolean, ByVal slalom As Boolean, ByVal jump As Boolean)
        _test = test
        _event_slalom = slalom
        _event_jump = jump

        _connectstatus = "Idle"

        ' The timer is created with no interval and not started; socket_send_manual_parameters
        ' sets both each time the socket connects.
        _connecttimer = New Timers.Timer
        AddHandler _connecttimer.Elapsed, AddressOf connecttimer_elapsed

        bmd = New clsBlackMagic
    End Sub


    Public Sub Connect()
        If Not useWSCSSL Then
            _socket = IO.Socket(My.Settings.WSC_URL)
        Else
            _socket = IO.Socket(My.Settings.WSC_SSL_URL)
        End If

        _connectstatus = "Connecting"
        RaiseEvent WaterSkiConnect_Status("Connecting")

        ' Handlers are attached right after the socket is created; the string names must match the
        ' server's message names exactly, or those messages are never handled.
        _socket.On(Socket.EVENT_CONNECT, AddressOf socket_event_connect)
        _socket.On(Socket.EVENT_DISCONNECT, AddressOf socket_event_disconnect)

        _socket.On("connect_confirm", AddressOf socket_msgrcv_connectconfirm)
        _socket.On("officials_data", AddressOf socket_msgrcv_officialsdata)
        _socket.On("pass_data", AddressOf socket_msgrcv_passdata)
        _socket.On("start_list", AddressOf socket_msgrcv_start_list)
        _socket.On("scoring_score", AddressOf socket_msgrcv_scoringscore)
        _socket.On("boatpath_data", AddressOf socket_msgrcv_boatpath_data)
        _socket.On("boat_times", AddressOf socket_msgrcv_boat_times)
        _socket.On("boatpath_position", AddressOf socket_msgrcv_boat_position)
        _socket.On("boatpath_end", AddressOf socket_msgrcv_boat_end)
        _socket.On("log_message_response_allstartlists", AddressOf socket_msgrcv_startlist_all)

    End Sub

    Public Sub DisConnect()
        If _socket IsNot Nothing Then
            _socket.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' DisConnect keeps the socket reference, so later send calls still have an object to emit on;
    ''' ShutDown also clears it, after which any send method throws NullReferenceException until
    ''' Connect runs again.
    ''' </summary>
    Public Sub ShutDown()
        If _socket IsNot Nothing Then
            _socket.Disconnect()
        End If
        _socket = Nothing
    End Sub

    ''' <summary>
    ''' InitialConnection only means the transport is up; Connected is raised later by
    ''' socket_msgrcv_connectconfirm, when the server answers the parameters sent from here.
    ''' </summary>
    Private Sub socket_event_connect()
        RaiseEvent WaterSkiConnect_Status("InitialConnection")
        RaiseEvent WaterSkiConnect_Log("Initial Connection Confirmed", 3)

        socket_send_manual_parameters()

    End Sub

    Private Sub socket_event_disconnect()
        RaiseEvent WaterSkiConnect_Status("Disconnected")
        RaiseEvent WaterSkiConnect_Log("Disconnected", 5)
    End Sub

    Private Sub socket_msgrcv_connectconfirm(ByVal data As String)
        ' Connected is raised only after the payload deserializes as cls_ConnectMessage; none of
        ' its fields are read.
        Dim cm As clsEWSCData.cls_ConnectMessage = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.cls_ConnectMessage)(data)
        RaiseEvent WaterSkiConnect_Status("Connected")
        RaiseEvent WaterSkiConnect_Log("connect_confirm Received: " & data, 3)
    End Sub

    ''' <summary>
    ''' Builds the handshake object from settings; version joins the three version settings with
    ''' dots, so major 2, minor 1 and revision 7 give "2.1.7".
    ''' </summary>
    Private Sub socket_send_manual_parameters()
        Dim s As String
        Dim cp As New clsEWSCData.ConnectParams

        cp.loggingdetail = "yes"
        cp.mode = "Tournament"
        cp.eventid = My.Settings.EVENTID
        cp.eventsubid = My.Settings.EVENTSUBID
        cp.provider = "VeldaVio"
        cp.application = "IxteTec"
        cp.application_key = "YOUR-APPLICATION-KEY"
        cp.version = My.Settings.Version_Major & "." & My.Settings.Version_Minor & "." & My.Settings.Version_Revision
        cp.username = "AppUser"

        s = Newtonsoft.Json.JsonConvert.SerializeObject(cp)

        Debug.Print(s)

        RaiseEvent WaterSkiConnect_Log("Connection Request: " & s, 3)

        ' Blocks the calling thread for two seconds before emitting, and the timer below starts
        ' only after the emit.
        Threading.Thread.Sleep(2000)

        _socket.Emit("manual_connection_parameter", s)

        ' Acts as a one-shot: connecttimer_elapsed disables the timer on its first tick, so at
        ' most one bump follows each parameter send.
        _connecttimer.Interval = 1000
        _connecttimer.Enabled = True

    End Sub

    Private Sub socket_msgrcv_officialsdata(ByVal data As String)

        Try
            RaiseEvent WaterSkiConnect_Log("officials_data Received: " & data, 3)

            Dim ofs As New clsEWSCData.Officials

            ofs = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.Officials)(data)

        Catch ex As Exception

        End Try


    End Sub

    Private Sub socket_msgrcv_passdata(ByVal data As String)

        RaiseEvent WaterSkiConnect_Log("pass_data Received: " & data, 3)
        Debug.Print(data)

        Try
            Dim pd As New clsEWSCData.Pass
            pd = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.Pass)(data)

            ' A pass without a driver gets an empty Official, so subscribers can read the driver
            ' fields without checking for Nothing.
            If pd.driver Is Nothing Then
                pd.driver = New clsEWSCData.Pass.Official
                pd.driver.officialId = ""
                pd.driver.officialName = ""
                pd.driver.officialCountry = ""
            End If

            ' Example: constructed with slalom True and jump False, a pass whose athleteEvent is
            ' "Jump" is logged but not raised.
            If (_event_slalom And pd.athleteEvent = "Slalom") Or (_event_jump And pd.athleteEvent = "Jump") Then
                RaiseEvent WaterSkiConnect_PassData(pd)
            End If

        Catch ex As Exception
            ' A null payload or invalid JSON ends here: the raw data is logged at priority 5 and
            ' no event is raised.
            RaiseEvent WaterSkiConnect_Log("Error Parsing Pass Data: " & data, 5)

        End Try

    End Sub

    Private Sub socket_msgrcv_start_list(ByVal data As String)
        RaiseEvent WaterSkiConnect_Log("start_list Received: " & data, 3)
        ' Marks the list as a lone push, unlike the all/last sequence set by
        ' socket_msgrcv_startlist_all.
        listType = "single"
        Try
            Dim sl As New clsEWSCData.start_list
            sl = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.start_list)(data)
            RaiseEvent WaterSkiConnect_StartList(sl)
        Catch ex As Exception
            RaiseEvent WaterSkiConnect_Log("Error parsing start_list: " & ex.Message, 5)

        End Try
    End Sub

    Private Sub socket_msgrcv_scoringscore(ByVal data As String)
        RaiseEvent WaterSkiConnect_Log("scoringscore Received: " & data, 3)
        Debug.Print(data)

        Try
            Dim sc As New clsEWSCData.ScoringScore
            sc = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.ScoringScore)(data)
            ' Scores are forwarded only for slalom, so jump scores are dropped even when
            ' _event_jump is True; GetBuoyCount runs before the event, so subscribers get the
            ' object after that call.
            If _event_slalom And sc.athleteEvent = "Slalom" Then
                sc.GetBuoyCount()
                RaiseEvent WaterSkiConnect_ScoringScore(sc)
            End If
        Catch ex As Exception
            RaiseEvent WaterSkiConnect_Log("Error Parsing Scoring Data: " & data, 5)
        End Try
    End Sub

    Private Sub socket_msgrcv_boatpath_data(ByVal data As String)

        RaiseEvent WaterSkiConnect_Log("boatpath_data Received: " & data, 3)
        Debug.Print(data)

        Try
            Dim bt As New clsEWSCData.boat_path_slalom
            bt = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.boat_path_slalom)(data)
            ' As with scores, boat path data is forwarded only for slalom and only when
            ' _event_slalom is set.
            If _event_slalom And bt.athleteEvent = "Slalom" Then
                RaiseEvent WaterSkiConnect_BoatPath_Data(bt)
            End If

        Catch ex As Exception
            RaiseEvent WaterSkiConnect_Log("Error Parsing BoatPath Data: " & data, 5)

        End Try

    End Sub

    Private Sub socket_msgrcv_boat_times(ByVal data As String)

        RaiseEvent WaterSkiConnect_Log("boat_times Received: " & data, 3)
        Debug.Print(data)

        Try
            Dim bt As New clsEWSCData.boat_time_slalom
            bt = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.boat_time_slalom)(data)
            If _event_slalom And bt.athleteEvent = "Slalom" Then
                RaiseEvent WaterSkiConnect_BoatTimes(bt)
            End If

        Catch ex As Exception
            RaiseEvent WaterSkiConnect_Log("Error Parsing BoatPath Data: " & data, 5)

        End Try

    End Sub

    Private Sub socket_msgrcv_boat_position(ByVal data As String)

        RaiseEvent WaterSkiConnect_Log("boat_position Received: " & data, 3)
        Debug.Print(data)

        Try
            Dim bp As New clsEWSCData.boat_position
            bp = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.boat_position)(data)
            ' Only the position field is passed on, as a string, with no event filter.
            RaiseEvent WaterSkiConnect_BoatPath_Position(bp.position)

        Catch ex As Exception
            RaiseEvent WaterSkiConnect_Log("Error Parsing BoatPath Data: " & data, 5)

        End Try

    End Sub

    Private Sub socket_msgrcv_boat_end(ByVal data As String)

        RaiseEvent WaterSkiConnect_Log("boatpath_end Received: " & data, 3)
        Debug.Print(data)

        Dim be As New clsEWSCData.boat_end
        ' Parsing here sits outside any Try, so a bad payload raises out of this handler instead
        ' of being logged at priority 5.
        be = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.boat_end)(data)
        RaiseEvent WaterSkiConnect_BoatPath_End(be.position)

    End Sub

    Private Sub socket_msgrcv_boatpath_position(ByVal data As String)

        RaiseEvent WaterSkiConnect_Log("boat_times Received " & data, 3)
        Debug.Print(data)

        Try
            RaiseEvent WaterSkiConnect_BoatPath_Position(data)

        Catch ex As Exception
            RaiseEvent WaterSkiConnect_Log("Error Parsing BoatPath Position: " & data, 5)

        End Try

    End Sub

    Private Sub connecttimer_elapsed()
        ' Disables the timer first so the tick is handled once, then sends an empty bump only
        ' while _connectstatus still equals "Connecting".
        _connecttimer.Enabled = False

        If _connectstatus = "Connecting" Then
            _socket.Emit("bump", "")
        End If

    End Sub

    '***************************************************************************************************************************************
    'send
    Public Sub socket_send_boatpath_data(ByVal bt As clsEWSCData.boat_path_slalom)
        Dim s As String
        ' Each send method serializes its argument to a JSON string and emits that string under a
        ' fixed message name.
        s = Newtonsoft.Json.JsonConvert.SerializeObject(bt)
        _socket.Emit("boatpath_data", s)
    End Sub

    Public Sub socket_send_boatpath_data_detail(ByVal bt As clsEWSCData.boat_path_slalom_detail)
        Dim s As String
        s = Newtonsoft.Json.JsonConvert.SerializeObject(bt)
        _socket.Emit("boatpath_data_detail", s)
    End Sub

    Public Sub socket_send_boat_times(ByVal bt As clsEWSCData.boat_time_slalom)
        Dim s As String
        s = Newtonsoft.Json.JsonConvert.SerializeObject(bt)
        _socket.Emit("boat_times", s)
    End Sub

    Public Sub socket_send_startlist_get_all()
        Dim s As String
        ' Requests every start list with eventName fixed to "Tricks"; the reply arrives as
        ' log_message_response_allstartlists and is handled by socket_msgrcv_startlist_all.
        Dim g As New clsEWSCData.msg_log_get_allstartlists

        g.eventName = "Tricks"
        s = Newtonsoft.Json.JsonConvert.SerializeObject(g)
        _socket.Emit("log_message_request_allstartlists", s)
    End Sub

    Private Sub socket_msgrcv_startlist_all(ByVal msg As Object)
        Dim s As String
        Dim g As clsEWSCData.start_list_list
        Dim icount As Integer
        Dim i As Integer
        s = msg.ToString

        Debug.Print(s)

        ' The reply text is cleaned of stray escape sequences before it is deserialized.
        s = ReplaceDoubleDoubleQuotes(s)

        listType = "all"
        Try
            g = New clsEWSCData.start_list_list
            g = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsEWSCData.start_list_list)(s)

            ' Example: three lists in message raise three StartList events, the first two with
            ' listType "all" and the third with "last". A single list is raised as "last", and an
            ' empty list raises none and leaves "all". A missing message makes Count throw, which
            ' is caught and logged.
            icount = g.message.Count

            For Each sl As clsEWSCData.start_list In g.message
                i = i + 1
                If i = icount Then
                    listType = "last"
                End If
                RaiseEvent WaterSkiConnect_StartList(sl)
            Next

        Catch ex As Exception
            RaiseEvent WaterSkiConnect_Log("Error Parsing startlists: " & ex.Message, 5)

        End Try

    End Sub

    ''' <summary>
    ''' Unescapes a JSON reply that arrives with extra backslashes and quotes. Example: the text
    ''' \\\"id\\\" becomes "id", and the sequences "\" and \"" are removed outright.
    ''' </summary>
    Public Shared Function ReplaceDoubleDoubleQuotes(ByVal Line As String) As String
        Dim outStr As String = Line
        Dim strOneQuote As String = """"
        Dim strUnescapedSlash As String = "\\\"""
        Dim strEscapedQuote As String = """\"""
        Dim strBadQuoteSlash As String = "\"""""


        ' Order matters: line breaks go first, then three-backslash quotes become plain quotes
        ' before the two removals run, so a following quote cannot join such a sequence into a \""
        ' match and delete it.
        outStr = Replace(outStr, vbCrLf, "")
        outStr = Replace(outStr, strUnescapedSlash, strOneQuote)
        outStr = Replace(outStr, strEscapedQuote, "")
        outStr = Replace(outStr, strBadQuoteSlash, "")

        Return outStr
    End Function

End Class

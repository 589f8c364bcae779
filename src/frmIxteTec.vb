' Drives a Windows form that joins a scoring connection (wsc) to a recorder controller (bmd). The
' constructor attaches handlers to their events, loads saved settings and connects when an event
' ID is stored. Each wsc handler returns at once once ClosingInProcess is set; otherwise it
' re-enters itself on the UI thread through Invoke and its matching delegate before touching
' controls. Pass data fills the pass labels, boat position and end events start and stop
' recording, and trick start lists are saved as text files in Documents\IxteTec and later read
' back into cmbStartList. eventFunctionChange switches the layout between slalom ("S") and trick
' ("T"), and the BMD buttons send text commands through bmd and then check the reply.
Imports System.ComponentModel
Public Class frmIxteTec
    'Variable Declaration
    Private Loading As Boolean = True
    Private wsc As clsWaterSkiConnect
    Private bmd As clsBlackMagic
    ''' <summary>
    ''' Holds the result of Clone on the most recent pass received by
    ''' waterskiconnect_event_passdata.
    ''' </summary>
    Private pass_last As clsEWSCData.Pass
    Private pass_active As clsEWSCData.Pass
    ''' <summary>
    ''' Set False in the constructor and True each time pass data arrives.
    ''' </summary>
    Private pass_boatpathdata_required As Boolean
    Private keydown_ctrl As Boolean
    Private keydown_alt As Boolean
    ''' <summary>
    ''' Once set by the Closing handler or tmrExit, the log, status, data and Log methods return at
    ''' once, so no Invoke is attempted against a form that is shutting down.
    ''' </summary>
    Private ClosingInProcess As Boolean = False
    Private _UseScoringDriver As Boolean
    Public currentFunction As String

    ''' <summary>
    ''' One delegate type per cross-thread handler; when InvokeRequired is True, a handler wraps
    ''' itself in its delegate so the same method runs again on the UI thread with the same
    ''' arguments.
    ''' </summary>
    Private Delegate Sub waterskiconnect_event_boat_times_invoke(dev As clsEWSCData.boat_time_slalom)
    Private Delegate Sub waterskiconnect_event_boatpath_data_invoke(dev As clsEWSCData.boat_path_slalom)
    Private Delegate Sub waterskiconnect_event_boatpath_end_invoke(msg As String)
    Private Delegate Sub waterskiconnect_event_boatpath_position_invoke(msg As String)
    Private Delegate Sub waterskiconnect_event_log_invoke(message As String, priority As Integer)
    Private Delegate Sub waterskiconnect_event_passdata_invoke(pd As clsEWSCData.Pass)
    Private Delegate Sub waterskiconnect_event_scoringscore_invoke(s As clsEWSCData.ScoringScore)
    Private Delegate Sub waterskiconnect_event_startlist_invoke(sl As clsEWSCData.start_list)
    Private Delegate Sub waterskiconnect_status_invoke(newstatus As String)

    ''' <summary>
    ''' Builds the form, creates bmd and wsc and attaches the handlers before Settings_Load and
    ''' before Connect is called; Loading is cleared only at the very end.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "WaterSkier Software Black Magic Shuttle HD Manager  v" & My.Settings.Version_Major & "." & My.Settings.Version_Minor & "." & My.Settings.Version_Revision & " " & My.Settings.Version_Comment
        bmd = New clsBlackMagic
        AddHandler bmd.BlackMagic_Log, AddressOf waterskiconnect_event_log
        wsc = New clsWaterSkiConnect(False, True, False)
        AddHandler wsc.WaterSkiConnect_Status, AddressOf waterskiconnect_status
        AddHandler wsc.WaterSkiConnect_Log, AddressOf waterskiconnect_event_log
        AddHandler wsc.WaterSkiConnect_PassData, AddressOf waterskiconnect_event_passdata
        AddHandler wsc.WaterSkiConnect_StartList, AddressOf waterskiconnect_event_startlist
        AddHandler wsc.WaterSkiConnect_ScoringScore, AddressOf waterskiconnect_event_scoringscore
        AddHandler wsc.WaterSkiConnect_BoatPath_Data, AddressOf waterskiconnect_event_boatpath_data
        AddHandler wsc.WaterSkiConnect_BoatTimes, AddressOf waterskiconnect_event_boat_times
        AddHandler wsc.WaterSkiConnect_BoatPath_Position, AddressOf waterskiconnect_event_boatpath_position
        AddHandler wsc.WaterSkiConnect_BoatPath_End, AddressOf waterskiconnect_event_boatpath_end
        ' Runs while Loading is still True, so filling the text boxes triggers no settings save.
        Settings_Load()
        ' SSL is the default; holding Shift while the form is being created turns it off and adds
        ' " (non SSL)" to the title.
        wsc.useWSCSSL = True
        If Control.ModifierKeys.HasFlag(Keys.Shift) Then
            wsc.useWSCSSL = False
            Me.Text &= " (non SSL)"
        End If
        ' Connects automatically only when an event ID was saved; otherwise the user types one and
        ' presses btnConnect.
        If My.Settings.EVENTID <> "" Then wsc.Connect()
        keydown_ctrl = False
        keydown_alt = False
        pass_boatpathdata_required = False
        ' With slalom unchecked, the "Connected" status later calls eventFunctionChange("T")
        ' unless the user has chosen slalom by then.
        Me.rdoFunctionS.Checked = False

        btnBMDRecord.Visible = False
        btnBMDStop.Visible = False
        btnBMDPlay80.Visible = False
        btnBMDPlay100.Visible = False
        btnBMDPause.Visible = False
        btnBMDFwd5.Visible = False
        btnBMDBwd5.Visible = False
        btnBMDGoLive.Visible = False

        lblStorageLeft.Text = ""

        ' From here on, edits to the settings text boxes are saved.
        Loading = False
    End Sub

    'FORM EVENTS
    Private Sub Settings_Load()
        txtEVENTID.Text = My.Settings.EVENTID
        txtEVENTSUBID.Text = My.Settings.EVENTSUBID
        txtWSCPin.Text = My.Settings.WSC_Pin
        txtBMDIPAddress.Text = My.Settings.BMD_IP
    End Sub
    ''' <summary>
    ''' Saves the event ID in upper case on every keystroke and shows btnConnect so the user can
    ''' reconnect with the new ID; the box itself is upper-cased only when it loses focus.
    ''' </summary>
    Private Sub txtEVENTID_TextChanged(sender As Object, e As EventArgs) Handles txtEVENTID.TextChanged
        If Loading Then Exit Sub
        My.Settings.EVENTID = UCase(txtEVENTID.Text)
        My.Settings.Save()
        btnConnect.Visible = True
    End Sub
    Private Sub txtEventid_lostFocus(sender As Object, e As EventArgs) Handles txtEVENTID.LostFocus
        ' Upper-casing the box raises TextChanged again, which saves the same upper-case value.
        txtEVENTID.Text = UCase(txtEVENTID.Text)
    End Sub

    Private Sub txtEVENTSUBID_TextChanged(sender As Object, e As EventArgs) Handles txtEVENTSUBID.TextChanged
        If Loading Then Exit Sub
        ' The sub ID is saved exactly as typed, with no change of case.
        My.Settings.EVENTSUBID = txtEVENTSUBID.Text
        My.Settings.Save()
        btnConnect.Visible = True
    End Sub
    ''' <summary>
    ''' One-shot: the timer disables itself before reconnecting, so each enabling causes a single
    ''' Connect.
    ''' </summary>
    Private Sub tmrEventChange_Tick(sender As Object, e As EventArgs) Handles tmrEventChange.Tick
        tmrEventChange.Enabled = False
        wsc.Connect()
    End Sub
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        wsc.Connect()
    End Sub
    'WATERSKICONNECT UPDATES
    Private Sub waterskiconnect_event_log(message As String, priority As Integer)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_log_invoke(AddressOf waterskiconnect_event_log), New Object() {message, priority})
        Else
            Debug.Print("[waterskiconnect_event_log][" & priority & "] " & message)
            Log(message, priority)
        End If
    End Sub
    ''' <summary>
    ''' Maps each status string from wsc to a label colour and btnConnect visibility; a string not
    ''' listed leaves the display unchanged.
    ''' </summary>
    Private Sub waterskiconnect_status(newstatus As String)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_status_invoke(AddressOf waterskiconnect_status), New Object() {newstatus})
        Else
            Select Case newstatus
                Case "Idle"
                    lblStatus.BackColor = Color.Gray
                    btnConnect.Visible = True
                    lblStatus.Text = newstatus
                Case "Connecting"
                    lblStatus.BackColor = Color.Orange
                    btnConnect.Visible = False
                    lblStatus.Text = newstatus
                Case "InitialConnection"
                    lblStatus.BackColor = Color.Blue
                    btnConnect.Visible = False
                    lblStatus.Text = newstatus
                Case "Connected"
                    lblStatus.BackColor = Color.DarkGreen
                    btnConnect.Visible = False
                    lblStatus.Text = newstatus
                    ' On connection the current mode is applied again, so trick mode also asks for
                    ' the start lists.
                    If Me.rdoFunctionS.Checked = True Then
                        eventFunctionChange("S")
                    Else
                        eventFunctionChange("T")
                    End If
                Case "Disconnected"
                    lblStatus.BackColor = Color.Red
                    btnConnect.Visible = True
                    ' An "Incorrect PIN" text is kept when the disconnect that follows arrives, so
                    ' the user still sees why the link dropped.
                    If lblStatus.Text <> "Incorrect PIN" Then lblStatus.Text = newstatus
                Case "Incorrect PIN"
                    lblStatus.BackColor = Color.Red
                    btnConnect.Visible = True
                    lblStatus.Text = newstatus
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Shows the new pass and, in slalom mode, preselects rope and speed from it and puts the
    ''' athlete into the skier box.
    ''' </summary>
    Private Sub waterskiconnect_event_passdata(pd As clsEWSCData.Pass)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_passdata_invoke(AddressOf waterskiconnect_event_passdata), New Object() {pd})
        Else
            Log("[waterskiconnect_event_passdata] " & pd.athleteName & " - " & pd.speed & " / " & pd.rope, 3)
            pass_last = pd.Clone()
            pass_boatpathdata_required = True
            Me.lblPD_AthleteName.Text = pd.athleteName
            Me.lblPD_Round.Text = pd.round
            Me.lblPD_Pass.Text = pd.passNumber
            Me.lblPD_SpeedRope.Text = pd.speed & "/" & pd.rope
            ' Refresh repaints each label at once rather than waiting for the message loop.
            Me.lblPD_AthleteName.Refresh()
            Me.lblPD_Pass.Refresh()
            Me.lblPD_SpeedRope.Refresh()
            Me.lblPD_Round.Refresh()
            Me.lblPD_Score.Refresh()

            If Me.rdoFunctionS.Checked Then
                ' The speed/rope text built above is split back apart, e.g. "58/18.25" gives speed
                ' "58" and rope "18.25"; FindString returns the first item that starts with that
                ' text, or -1, which clears the selection.
                Dim rope_array As Array = Split(Me.lblPD_SpeedRope.Text, "/")
                Dim speed, rope As String
                rope = rope_array(1)
                cmbSlalomRope.SelectedIndex = cmbSlalomRope.FindString(rope)
                speed = rope_array(0)
                cmbSlalomSpeed.SelectedIndex = cmbSlalomSpeed.FindString(speed)
                txtSlalomCurrentSkier.Text = lblPD_AthleteName.Text
                ' Focus moves to btnBMDRecord so the operator can start recording with a single
                ' key press.
                btnBMDRecord.Focus()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles only start lists whose eventName is "Tricks": each is saved as one athlete name per
    ''' line, and in trick mode the list of saved files is refreshed.
    ''' </summary>
    Sub waterskiconnect_event_startlist(sl As clsEWSCData.start_list)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_startlist_invoke(AddressOf waterskiconnect_event_startlist), New Object() {sl})
        Else
            Dim myDirectory As String

            If sl.eventName = "Tricks" Then
                ' For a "single" list the user is told a new list arrived; the label is repainted
                ' and then the UI thread pauses 250 ms before the file work starts.
                If wsc.listType = "single" Then
                    Me.lblNewStartList.Text = "New Start List Received: " & sl.startlistName
                    Me.lblNewStartList.Refresh()
                    Threading.Thread.Sleep(250)
                End If

                ' Personal is the user's Documents folder; the IxteTec subfolder is created on
                ' first use.
                myDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                If Not System.IO.Directory.Exists(myDirectory & "\IxteTec\") Then
                    System.IO.Directory.CreateDirectory(myDirectory & "\IxteTec\")
                End If

                ' The folder in full form is the prefix that the start list file's full path is
                ' checked against below.
                Dim startListFolder As String = System.IO.Path.GetFullPath(myDirectory & "\IxteTec\")
                ' The file name is EVENTID + SUBID + "-" + list name + "-Round" + round, e.g. ID
                ' "ABC", sub ID "1", list "Open", round 2 gives "ABC1-Open-Round2.txt" in
                ' Documents\IxteTec.
                Dim startListFile As String = System.IO.Path.GetFullPath(myDirectory & "\IxteTec\" & Me.txtEVENTID.Text() & Me.txtEVENTSUBID.Text() & "-" & Trim(sl.startlistName) & "-Round" & sl.round & ".txt")
                ' GetFullPath resolves any ".." or rooted part in the start list name; if the
                ' result no longer lies inside the IxteTec folder, the list is logged and no file
                ' is written.
                If Not startListFile.StartsWith(startListFolder, StringComparison.OrdinalIgnoreCase) Then
                    Log("[STARTLIST] Start list name cannot be used as a file name: " & sl.startlistName & " / " & sl.round, 5)
                    Exit Sub
                End If

                ' False means overwrite, so a list received again for the same name and round
                ' replaces the earlier file.
                Dim tmp As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(startListFile, False)
                For Each sla As clsEWSCData.start_list.start_list_line In sl.startlist_athletes
                    Log("[STARTLIST][" & sl.startlistName & "] " & sla.athleteName & ", " & sla.athleteId & ", " & sla.score_seed, 3)
                    tmp.WriteLine(sla.athleteName)
                Next
                tmp.Close()
                ' With listType "last" the saved lists are reloaded and the trick controls shown,
                ' but the new-list label is hidden again; with "single" it stays visible. Other
                ' list types only write the file.
                If Me.rdoFunctionT.Checked Then
                    If wsc.listType = "last" Or wsc.listType = "single" Then
                        LoadTrickStartListFiles()
                        lblNewStartList.Visible = True
                        btnTrickLoadStartList.Visible = True
                        grpScoringTrick.Visible = True
                        If wsc.listType = "last" Then lblNewStartList.Visible = False

                    End If
                End If
            End If   'if not tricks start list then ignore
        End If
    End Sub
    ''' <summary>
    ''' Shows the score of the last pass on the form; score_buoy goes only to the log.
    ''' </summary>
    Private Sub waterskiconnect_event_scoringscore(s As clsEWSCData.ScoringScore)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_scoringscore_invoke(AddressOf waterskiconnect_event_scoringscore), New Object() {s})
        Else
            Log("[waterskiconnect_event_scoringscore] " & s.athleteName & " - " & s.score & " (" & s.score_buoy & ")", 3)
            lblPD_Score.Text = s.score
            lblPD_Score.Refresh()
        End If
    End Sub
    Private Sub waterskiconnect_event_boatpath_data(msg As clsEWSCData.boat_path_slalom)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_boatpath_data_invoke(AddressOf waterskiconnect_event_boatpath_data), New Object() {msg})
        Else
            Log("Boat Path Data Received", 3)

        End If
    End Sub
    Private Sub waterskiconnect_event_boat_times(msg As clsEWSCData.boat_time_slalom)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_boat_times_invoke(AddressOf waterskiconnect_event_boat_times), New Object() {msg})
        Else
            ' In slalom mode the UI thread waits 1.5 s after the boat times arrive before BMDStop
            ' is called, so recording continues for that long.
            If Me.rdoFunctionS.Checked Then
                System.Threading.Thread.Sleep(1500)
                bmd.BMDStop("boat")
            End If
            Log("Boat Times Received", 3)

        End If
    End Sub
    ''' <summary>
    ''' Starts recording when the position is between -56.5 and -52.5 inclusive; e.g. "-54" starts
    ''' it and "-50" does not. Val gives 0 for text that is not a number, which lies outside the
    ''' range. Each position inside the window calls BMDRecord again.
    ''' </summary>
    Private Sub waterskiconnect_event_boatpath_position(msg As String)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_boatpath_position_invoke(AddressOf waterskiconnect_event_boatpath_position), New Object() {msg})
        Else
            If Val(msg) <= -52.5 And Val(msg) >= -56.5 Then
                bmd.BMDRecord()
            End If
            Log("BoatPath Position Received: " & msg, 3)
        End If
    End Sub
    Private Sub waterskiconnect_event_boatpath_end(msg As String)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New waterskiconnect_event_boatpath_end_invoke(AddressOf waterskiconnect_event_boatpath_end), New Object() {msg})
        Else
            ' Stops recording at the end of the boat path whatever the current mode.
            bmd.BMDStop("boat")
            Log("BoatPath End Received: " & msg, 3)
        End If
    End Sub
    'LOGGING
    Private Delegate Sub log_invoke(LogMessage As String, priority As Integer)
    ''' <summary>
    ''' Adds an entry at the top of lstLog, newest first; priorities 1 to 5 are black, green, navy,
    ''' orange and red, and any other value keeps the default colour.
    ''' </summary>
    Private Sub Log(ByVal LogMessage As String, priority As Integer)
        If ClosingInProcess Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New log_invoke(AddressOf Log), New Object() {LogMessage, priority})
        Else
            Dim newItem As New ListViewItem
            Select Case priority
                Case 1
                    newItem.ForeColor = Color.Black
                Case 2
                    newItem.ForeColor = Color.Green
                Case 3
                    newItem.ForeColor = Color.Navy
                Case 4
                    newItem.ForeColor = Color.Orange
                Case 5
                    newItem.ForeColor = Color.Red
            End Select
            newItem.Text = LogMessage
            lstLog.Items.Insert(0, newItem)
        End If
    End Sub

    'CLOSING
    Private Sub frmIxteTec_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' Set first so events already under way return before any Invoke, then the status, log,
        ' pass and score handlers are detached and wsc is shut down.
        ClosingInProcess = True
        RemoveHandler wsc.WaterSkiConnect_Status, AddressOf waterskiconnect_status
        RemoveHandler wsc.WaterSkiConnect_Log, AddressOf waterskiconnect_event_log
        RemoveHandler wsc.WaterSkiConnect_PassData, AddressOf waterskiconnect_event_passdata
        RemoveHandler wsc.WaterSkiConnect_ScoringScore, AddressOf waterskiconnect_event_scoringscore
        wsc.ShutDown()
        wsc = Nothing
    End Sub
    ''' <summary>
    ''' Exit path: the same shutdown as the Closing handler, but guarded against wsc already being
    ''' Nothing, since Closing may have released it first.
    ''' </summary>
    Private Sub tmrExit_Tick(sender As Object, e As EventArgs) Handles tmrExit.Tick
        tmrExit.Enabled = False
        ClosingInProcess = True
        If wsc IsNot Nothing Then
            RemoveHandler wsc.WaterSkiConnect_Status, AddressOf waterskiconnect_status
            RemoveHandler wsc.WaterSkiConnect_Log, AddressOf waterskiconnect_event_log
            RemoveHandler wsc.WaterSkiConnect_PassData, AddressOf waterskiconnect_event_passdata
            RemoveHandler wsc.WaterSkiConnect_ScoringScore, AddressOf waterskiconnect_event_scoringscore
            wsc.ShutDown()
        End If
        wsc = Nothing
        Application.Exit()
    End Sub

    'BMD FUNCTIONING
    Private Sub btnBMDConnect_Click(sender As Object, e As EventArgs) Handles btnBMDConnect.Click
        ' Uses the address in the box, which txtBMDIPAddress_TextChanged has already saved.
        bmd.BMDConnect(txtBMDIPAddress.Text)
    End Sub
    ''' <summary>
    ''' Saves the recorder address as typed and shows btnBMDConnect for a manual connect.
    ''' </summary>
    Private Sub txtBMDIPAddress_TextChanged(sender As Object, e As EventArgs) Handles txtBMDIPAddress.TextChanged
        If Loading Then Exit Sub
        My.Settings.BMD_IP = txtBMDIPAddress.Text
        My.Settings.Save()
        btnBMDConnect.Visible = True
    End Sub

    ''' <summary>
    ''' One-shot startup step: connects to the saved recorder address if there is one, then applies
    ''' slalom mode; eventFunctionChange changes controls only when lblBMDStatus reads "Connected",
    ''' so otherwise the layout stays as it is.
    ''' </summary>
    Private Sub tmrBMDConnectCheck_Tick(sender As Object, e As EventArgs) Handles tmrBMDConnectCheck.Tick
        tmrBMDConnectCheck.Enabled = False
        If txtBMDIPAddress.Text <> "" Then bmd.BMDConnect(txtBMDIPAddress.Text)
        eventFunctionChange("S")
    End Sub

    Private Sub btnBMDRecord_Click(sender As Object, e As EventArgs) Handles btnBMDRecord.Click
        bmd.BMDRecord()
    End Sub

    ''' <summary>
    ''' Plays the clip selected in lstClipList at normal speed; when bmdClipID matches that clip,
    ''' the command adds bmdTimecode so play starts from that point instead of the clip start.
    ''' </summary>
    Private Sub btnBMDPlay100_Click(sender As Object, e As EventArgs) Handles btnBMDPlay100.Click
        Dim r As String
        Dim sp As String
        If lstClipList.SelectedItems.Count = 0 Then Exit Sub
        ' The button shows inverted colours while the command is sent, then goes back to white on
        ' dark green.
        btnBMDPlay100.ForeColor = Color.DarkGreen
        btnBMDPlay100.BackColor = Color.White
        btnBMDPlay100.Refresh()

        ' The selected clip's text must contain ":"; the clip ID is the text before
        ' the first colon, e.g. "12: Pass" gives "12".
        r = lstClipList.SelectedItems(0).ToString
        ' InStr is 1-based, so subtracting 1 gives the Substring length; for "12: Pass" InStr
        ' returns 3 and the length is 2.
        sp = r.Substring(0, InStr(r, ":") - 1)

        bmd.BMDGetTransportStatusTimeCode()
        If bmd.bmdClipID = sp Then
            bmd.BMDWriteCommand("play:  clip id: " & sp & " timecode: " & bmd.bmdTimecode)
        Else
            bmd.BMDWriteCommand("play:  clip id: " & sp)
        End If

        btnBMDPlay100.ForeColor = Color.White
        btnBMDPlay100.BackColor = Color.DarkGreen
        btnBMDPlay100.Refresh()

        ' The reply is checked only after the button colours have been restored.
        bmd.BMDCheckReturnCode("play")
    End Sub


    ''' <summary>
    ''' Stops the recorder; in trick mode it then moves on, from the first pass to the second, or
    ''' else to the next skier in cmbStartList, staying on the last one. The play buttons are
    ''' disabled while this runs.
    ''' </summary>
    Private Sub btnBMDStop_Click(sender As Object, e As EventArgs) Handles btnBMDStop.Click
        btnBMDPlay100.Enabled = False
        btnBMDPlay80.Enabled = False


        bmd.BMDStop("button")
        If rdoFunctionT.Checked = True Then
            If cmbTrickPass.SelectedIndex = 0 Then
                cmbTrickPass.SelectedIndex = 1
            Else
                If cmbStartList.SelectedIndex < cmbStartList.Items.Count - 1 Then
                    ' Changing the skier fires cmbStartList_SelectedIndexChanged, which resets the
                    ' pass to the first, e.g. skier 3 on pass 2 becomes skier 4 on pass 1.
                    cmbStartList.SelectedIndex += 1
                End If
            End If
        End If
        btnBMDPlay100.Enabled = True
        btnBMDPlay80.Enabled = True

        ' With chkEyeTrick ticked in trick mode, focus goes to Record for the next pass; otherwise
        ' it goes to Play 100.
        If chkEyeTrick.Checked = True And rdoFunctionT.Checked = True Then
            btnBMDRecord.Focus()
        Else
            btnBMDPlay100.Focus()
        End If


    End Sub


    Private Sub rdoFunctionT_CheckedChanged(sender As Object, e As EventArgs) Handles rdoFunctionT.CheckedChanged
        ' Only the button being checked acts; the CheckedChanged raised for the button being
        ' unchecked is ignored.
        If Me.rdoFunctionT.Checked = True Then eventFunctionChange("T")
    End Sub


    ''' <summary>
    ''' Fills cmbStartList with one skier per line: from a file the user picks when lblStatus is not
    ''' "Connected", or from the saved file of the list chosen in cmbTrickStartLists when it is.
    ''' </summary>
    Private Sub btnTrickLoadStartList_Click(sender As Object, e As EventArgs) Handles btnTrickLoadStartList.Click
        Dim strFileName As String

        'FILE VERSION
        If lblStatus.Text <> "Connected" Then
            Dim objDialog As OpenFileDialog = New OpenFileDialog()
            objDialog.DefaultExt = "txt"
            objDialog.FileName = "defaultname"
            objDialog.InitialDirectory = "c:\"
            objDialog.Filter = "All files|*.*|Text files|*.txt"
            objDialog.Title = "Select file"

            ' Any result but Cancel reads the file, and the current list is cleared only once a
            ' file has been chosen.
            If objDialog.ShowDialog() <> DialogResult.Cancel Then
                Me.cmbStartList.Items.Clear()
                Dim myFile As System.IO.StreamReader = System.IO.File.OpenText(objDialog.FileName)
                Dim currentline As String = Nothing
                ' Peek returns -1 at the end of the stream, so every line, blank ones included,
                ' becomes an item.
                While myFile.Peek <> -1
                    currentline = myFile.ReadLine
                    cmbStartList.Items.Add(currentline)
                End While
                myFile.Close()
            End If

        Else
            'eWSC VERSION
            If cmbTrickStartLists.SelectedItem() <> "" Then
                Dim FilePath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                If Not System.IO.Directory.Exists(FilePath & "\IxteTec\") Then
                    System.IO.Directory.CreateDirectory(FilePath & "\IxteTec\")
                End If
                ' Rebuilt from the same parts as the file written in
                ' waterskiconnect_event_startlist, e.g. "ABC" + "1" + "-" + "Open-Round2" +
                ' ".txt", since the combo items come from LoadTrickStartListFiles with that prefix
                ' and extension removed.
                strFileName = FilePath & "\IxteTec\" & Me.txtEVENTID.Text() & Me.txtEVENTSUBID.Text() & "-" & Me.cmbTrickStartLists.SelectedItem.ToString() & ".txt"
                Me.cmbStartList.Items.Clear()
                Dim myFile As System.IO.StreamReader = System.IO.File.OpenText(strFileName)
                Dim currentline As String = Nothing
                While myFile.Peek <> -1
                    currentline = myFile.ReadLine
                    cmbStartList.Items.Add(currentline)
                End While
                myFile.Close()
            End If
            Me.cmbStartList.Focus()
        End If


        ' After a load, from a file or from the chosen list, the first skier and Pass 1 are selected.
        If cmbTrickStartLists.SelectedItem() <> "" Or lblStatus.Text <> "Connected" Then
            lblNewStartList.Text = ""
            If cmbStartList.Items.Count > 0 Then Me.cmbStartList.SelectedIndex = 0
            cmbTrickPass.SelectedIndex = 0
            lblNewStartList.Visible = False
            ' In the file version this shows whatever is selected in cmbTrickStartLists, which may
            ' be nothing.
            Me.lblCurrStartList.Text = Me.cmbTrickStartLists.SelectedItem()
            Me.lblCurrStartList.Visible = True
        Else
            ' Reached only when connected with no list chosen.
            MsgBox("Please select a Start Order from the list above before clicking the load button!", vbOK + vbExclamation, "Load Start List")
        End If

    End Sub

    Private Sub rdoFunctionS_CheckedChanged(sender As Object, e As EventArgs) Handles rdoFunctionS.CheckedChanged
        If Me.rdoFunctionS.Checked = True Then eventFunctionChange("S")


    End Sub

    ''' <summary>
    ''' Switches the layout between slalom ("S") and trick ("T"); nothing changes unless
    ''' lblBMDStatus reads "Connected", and any other code is ignored.
    ''' </summary>
    Private Sub eventFunctionChange(functionEvent As String)
        If functionEvent = "S" Then
            If lblBMDStatus.Text = "Connected" Then
                grpScoringTrick.Visible = False
                btnTrickLoadStartList.Visible = False
                btnTrickLoadStartList.Update()
                lblNewStartList.Visible = False
                lblCurrStartList.Visible = False
                lblStartList.Visible = False
                cmbStartList.Visible = False
                cmbTrickPass.Visible = False
                lblTrickPass.Visible = False

                cmbSlalomSpeed.Visible = True
                cmbSlalomRope.Visible = True
                lblSlalomSpeed.Visible = True
                lblSlalomRope.Visible = True
                lblSlalomSkier.Visible = True
                txtSlalomCurrentSkier.Visible = True
                lblSlalomRopeColour.Visible = True
                lblPhantom.Visible = True
                chkPhantom.Visible = True

                ' The slalom scoring group is hidden only for the exact text "Not Connected";
                ' other texts such as "Disconnected" leave it visible.
                If lblStatus.Text = "Not Connected" Then
                    grpScoringSlalom.Visible = False
                Else
                    grpScoringSlalom.Visible = True
                End If

                grpScoringTrick.Visible = False
                chkEyeTrick.Visible = False

            End If
        ElseIf functionEvent = "T" Then
            If lblBMDStatus.Text = "Connected" Then
                ' With wsc connected, trick mode asks for all start lists and reloads the saved
                ' files; without it, only the load button and the trick group show, and the button
                ' text tells the user a local file will be chosen.
                If lblStatus.Text = "Connected" Then
                    grpScoringSlalom.Visible = False
                    lblStartList.Visible = True
                    cmbStartList.Visible = True
                    cmbTrickPass.Visible = True
                    lblTrickPass.Visible = True
                    btnTrickLoadStartList.Visible = True
                    btnTrickLoadStartList.Text = "Load Start List"
                    cmbSlalomSpeed.Visible = False
                    cmbSlalomRope.Visible = False
                    lblSlalomSpeed.Visible = False
                    lblSlalomRope.Visible = False
                    lblSlalomSkier.Visible = False
                    txtSlalomCurrentSkier.Visible = False
                    lblSlalomRopeColour.Visible = False
                    lblPhantom.Visible = False
                    chkPhantom.Visible = False
                    chkEyeTrick.Visible = True
                    grpScoringTrick.Visible = True
                    ' DoEvents and Refresh paint the new layout and the "refreshing" message
                    ' before the UI thread sleeps 500 ms and sends the request.
                    Application.DoEvents()

                    Me.lblNewStartList.Text = "refreshing Start Lists.  Please Wait..."
                    Me.lblNewStartList.Visible = True
                    Me.lblNewStartList.Refresh()
                    Threading.Thread.Sleep(500)
                    wsc.socket_send_startlist_get_all()
                    ' Lists the files saved so far; lists sent in reply arrive through
                    ' waterskiconnect_event_startlist, which reloads this list for the "last" and
                    ' "single" list types.
                    LoadTrickStartListFiles()


                Else
                    btnTrickLoadStartList.Text = "Load Start List File"
                    btnTrickLoadStartList.Visible = True
                    grpScoringTrick.Visible = True

                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds cmbTrickStartLists from the files in Documents\IxteTec whose names start with the
    ''' event ID and sub ID, showing each name without that prefix, the dash and ".txt".
    ''' </summary>
    Sub LoadTrickStartListFiles()
        Dim FilePath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        If Not System.IO.Directory.Exists(FilePath & "\IxteTec\") Then
            System.IO.Directory.CreateDirectory(FilePath & "\IxteTec\")
        End If

        Me.cmbTrickStartLists.Items.Clear()
        ' With no event ID the combo box stays empty and its visibility is left unchanged.
        If txtEVENTID.Text <> "" Then
            ' Create a info object to scan files
            Dim di As New System.IO.DirectoryInfo(FilePath & "\IxteTec\")
            For Each fi In di.GetFiles(txtEVENTID.Text & txtEVENTSUBID.Text & "*.txt", System.IO.SearchOption.TopDirectoryOnly)
                ' start is the length of the folder, IDs and dash; e.g. for
                ' "...\IxteTec\ABC1-Open-Round2.txt" the text after "ABC1-", minus the last four
                ' characters, gives "Open-Round2".
                Dim start As Integer = Len(FilePath & "\IxteTec\" & txtEVENTID.Text & txtEVENTSUBID.Text & "-")
                Dim leng As Integer = Len(fi.FullName)
                Dim filename As String = fi.FullName.Substring(start, leng - start - 4)
                Me.cmbTrickStartLists.Items.Add(filename)
            Next
            Me.cmbTrickStartLists.Visible = True
        End If

    End Sub

    Private Sub btnBMDPause_Click(sender As Object, e As EventArgs) Handles btnBMDPause.Click
        btnBMDPause.ForeColor = Color.White
        btnBMDPause.BackColor = Color.Navy
        btnBMDPause.Refresh()
        ' Sends a jog of -00:00:00:05, which in hours:minutes:seconds:frames timecode is five
        ' frames back; the colours are inverted while it is sent.
        bmd.BMDWriteCommand("jog:timecode:-00:00:00:05")
        btnBMDPause.ForeColor = Color.Navy
        btnBMDPause.BackColor = Color.White
        btnBMDPause.Refresh()
        bmd.BMDCheckReturnCode("play")
    End Sub

    Private Sub btnBMDFwd5_Click(sender As Object, e As EventArgs) Handles btnBMDFwd5.Click
        btnBMDFwd5.ForeColor = Color.White
        btnBMDFwd5.BackColor = Color.Navy
        btnBMDFwd5.Refresh()
        ' +00:00:05:00 is five seconds forward in hours:minutes:seconds:frames timecode.
        bmd.BMDWriteCommand("jog:timecode:+00:00:05:00")
        btnBMDFwd5.ForeColor = Color.Navy
        btnBMDFwd5.BackColor = Color.White
        btnBMDFwd5.Refresh()
        bmd.BMDCheckReturnCode("play")
    End Sub

    Private Sub btnBMDBwd5_Click(sender As Object, e As EventArgs) Handles btnBMDBwd5.Click
        btnBMDBwd5.ForeColor = Color.White
        btnBMDBwd5.BackColor = Color.Navy
        btnBMDBwd5.Refresh()
        ' -00:00:05:00 is five seconds back.
        bmd.BMDWriteCommand("jog:timecode:-00:00:05:00")
        btnBMDBwd5.ForeColor = Color.Navy
        btnBMDBwd5.BackColor = Color.White
        btnBMDBwd5.Refresh()
        bmd.BMDCheckReturnCode("play")
    End Sub
    ''' <summary>
    ''' On every focus loss of this button, focus is moved to the skier box in slalom mode or to the
    ''' start list in trick mode.
    ''' </summary>
    Private Sub btnBMDBwd5_lostfocus(sender As Object, e As EventArgs) Handles btnBMDBwd5.LostFocus
        If rdoFunctionS.Checked = True Then
            txtSlalomCurrentSkier.Focus()
        Else
            cmbStartList.Focus()
        End If
    End Sub

    Private Sub tmrBMDcheckStillConnected_Tick(sender As Object, e As EventArgs) Handles tmrBMDcheckStillConnected.Tick
        ' Paused while the check runs and enabled again afterwards, so the next interval is
        ' counted from the end of each check.
        tmrBMDcheckStillConnected.Enabled = False

        bmd.BMDConnectCheck()
        tmrBMDcheckStillConnected.Enabled = True
    End Sub

    ''' <summary>
    ''' Colours the swatch label by rope index; index -1 (no selection, e.g. when FindString finds
    ''' no match) or any index above 10 keeps the previous colour.
    ''' </summary>
    Private Sub cmbSlalomRope_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSlalomRope.SelectedIndexChanged
        Select Case Me.cmbSlalomRope.SelectedIndex
            Case 0                  'Off
                Me.lblSlalomRopeColour.BackColor = Color.White
                Me.lblSlalomRopeColour.ForeColor = Color.White
            Case 1                  'Rope1
                Me.lblSlalomRopeColour.BackColor = Color.Red
                Me.lblSlalomRopeColour.ForeColor = Color.Red
            Case 2                  'Rope2
                Me.lblSlalomRopeColour.BackColor = Color.FromArgb(255, 116, 23)
                Me.lblSlalomRopeColour.ForeColor = Color.FromArgb(255, 116, 23)
            Case 3                  'Rope3
                Me.lblSlalomRopeColour.BackColor = Color.Yellow
                Me.lblSlalomRopeColour.ForeColor = Color.Yellow
            Case 4                  'Rope4
                Me.lblSlalomRopeColour.BackColor = Color.LawnGreen
                Me.lblSlalomRopeColour.ForeColor = Color.LawnGreen
            Case 5                  'Rope5
                Me.lblSlalomRopeColour.BackColor = Color.Blue
                Me.lblSlalomRopeColour.ForeColor = Color.Blue
            Case 6                  'Rope6
                Me.lblSlalomRopeColour.BackColor = Color.Brown
                Me.lblSlalomRopeColour.ForeColor = Color.Brown
            Case 7                  'OpenView
                Me.lblSlalomRopeColour.BackColor = Color.White
                Me.lblSlalomRopeColour.ForeColor = Color.White
            Case 8                  'Open
                Me.lblSlalomRopeColour.BackColor = Color.Magenta
                Me.lblSlalomRopeColour.ForeColor = Color.Magenta
            Case 9                  'Dock Start
                Me.lblSlalomRopeColour.BackColor = Color.Black
                Me.lblSlalomRopeColour.ForeColor = Color.Black
            Case 10                  'Pick Up
                Me.lblSlalomRopeColour.BackColor = Color.White
                Me.lblSlalomRopeColour.ForeColor = Color.White
        End Select
    End Sub
    Private Sub cmbStartList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStartList.SelectedIndexChanged
        ' Each newly selected skier starts on the first trick pass.
        cmbTrickPass.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Works like btnBMDPlay100_Click but adds "speed: 80" to the play command.
    ''' </summary>
    Private Sub btnBMDPlay80_Click(sender As Object, e As EventArgs) Handles btnBMDPlay80.Click
        Dim r As String
        Dim sp As String
        If lstClipList.SelectedItems.Count = 0 Then Exit Sub
        btnBMDPlay80.ForeColor = Color.DarkGreen
        btnBMDPlay80.BackColor = Color.White
        btnBMDPlay80.Refresh()

        r = lstClipList.SelectedItems(0).ToString
        sp = r.Substring(0, InStr(r, ":") - 1)

        bmd.BMDGetTransportStatusTimeCode()
        If bmd.bmdClipID = sp Then
            bmd.BMDWriteCommand("play:  clip id: " & sp & " speed: 80 timecode: " & bmd.bmdTimecode)
        Else
            bmd.BMDWriteCommand("play:  clip id: " & sp & " speed: 80")
        End If

        btnBMDPlay80.ForeColor = Color.White
        btnBMDPlay80.BackColor = Color.DarkGreen
        btnBMDPlay80.Refresh()

        bmd.BMDCheckReturnCode("play")
    End Sub

    Private Sub tmrCheckTransportStatus_Tick(sender As Object, e As EventArgs) Handles tmrCheckTransportStatus.Tick
        ' Polls the recorder's transport status on each tick.
        bmd.BMDGetTransportStatus()
    End Sub

    Private Sub tmrBMDRecordLimit_Tick(sender As Object, e As EventArgs) Handles tmrBMDRecordLimit.Tick
        ' Stops recording whenever this timer fires.
        bmd.BMDStop("boat")
    End Sub

    ''' <summary>
    ''' Reads "transport info" and acts on the four characters after "tus:": "reco" raises a warning
    ''' and restores the window, "prev" does nothing, and anything else records a clip named
    ''' GoLiveDelete and stops it 50 ms later. An empty reply gives a connection warning.
    ''' </summary>
    Private Sub btnBMDGoLive_Click(sender As Object, e As EventArgs) Handles btnBMDGoLive.Click
        Dim newlivename As String
        Dim recordstatus As String
        bmd.BMDWriteCommand("transport info")
        If bmd.BMDReturnData.Length > 0 Then
            ' InStr is 1-based and gives the position of "t", so adding 4 as a 0-based index skips
            ' "tus:" and the following space; e.g. "status: preview" gives "prev" and "status:
            ' record" gives "reco".
            recordstatus = bmd.BMDReturnData.Substring(InStr(bmd.BMDReturnData, "tus:") + 4, 4)
            If recordstatus = "reco" Then
                lblBMDStatus.BackColor = Color.Red
                lblBMDStatus.ForeColor = Color.White
                lblBMDStatus.Text = "WARNING: Cannot go Live while recording."
                WindowState = FormWindowState.Normal
            ElseIf recordstatus <> "prev" Then
                newlivename = "GoLiveDelete"
                bmd.BMDWriteCommand("record:name:" & newlivename)
                Threading.Thread.Sleep(50)
                bmd.BMDWriteCommand("stop")
            End If
        Else
            lblBMDStatus.BackColor = Color.Red
            lblBMDStatus.ForeColor = Color.White
            lblBMDStatus.Text = "WARNING: No data returned, check connection"
            WindowState = FormWindowState.Normal
        End If

        btnBMDRecord.Focus()
    End Sub


    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)

    End Sub
End Class

' Drives a network video recorder over a line-based text protocol on TCP port 9993 and mirrors its
' state onto the main form's controls. BMDConnect opens the socket, reads the greeting, then runs
' the clip-list, slot-info and device-info queries in that order. Every other call goes through
' BMDWriteCommand, which overwrites the shared BMDReturnData field; the callers then parse that
' field line by line or hand it to BMDCheckReturnCode. Recording is timed by endTime: BMDRecord
' sets it, a repeat press extends it, and BMDGetTransportStatus stops the recording once it has
' passed.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class clsBlackMagic
    ''' <summary>
    ''' Created with the object and replaced by BMDConnect, and by BMDConnectCheck when the link is
    ''' lost, so any stream taken from an older client no longer matches it.
    ''' </summary>
    Public TcpClient As New System.Net.Sockets.TcpClient
    Public NetworkStream As System.Net.Sockets.NetworkStream

    ''' <summary>
    ''' Holds the raw reply to the most recent command only. BMDWriteCommand clears it to "" first,
    ''' so an empty value means no connection, a failed exchange, or no bytes within the wait.
    ''' </summary>
    Public BMDReturnData As String

    ''' <summary>
    ''' Filled only by BMDGetTransportStatusTimeCode; if a reply lacks the matching line, the
    ''' previous value is kept.
    ''' </summary>
    Public bmdTimecode, bmdClipID As String

    ''' <summary>
    ''' Recording deadline: 40 seconds after a record starts, plus 7 seconds for each further record
    ''' press while the recording is running.
    ''' </summary>
    Public endTime As Date
    Public startTime As Date

    Private wsc As clsWaterSkiConnect

    ''' <summary>
    ''' Every raise in this class passes priority 3 and prefixes the text with "BMD returned: ".
    ''' </summary>
    Public Event BlackMagic_Log(message As String, priority As Integer)

    Public Sub BMDGetClipsCommand()

        ' The reply's first line goes to BMDCheckReturnCode before parsing; the body lines are
        ' parsed whatever that status was.
        BMDWriteCommand("disk list")

        BMDCheckReturnCode("clips")

        ' Cleared before parsing, so an empty or clip-less reply leaves the list empty with no
        ' selection.
        frmIxteTec.lstClipList.Items.Clear()

        Dim bmdArray() As String
        bmdArray = Split(BMDReturnData, vbCrLf)
        Dim clipNoString As String = ""
        Dim clipNo As Integer = 0
        Dim highestClipNo As Integer = 0

        Dim clipList As New List(Of String)

        Dim k As Integer
        For i = 0 To (bmdArray.Length - 1)
            If InStr(bmdArray(i), ".mp4") > 0 Then
                ' Keeps everything before ".mp4"; the clip number is the text before the first
                ' colon, e.g. "3: name.mp4" gives the entry "3: name" and number 3.
                clipNoString = Left(bmdArray(i), InStr(bmdArray(i), ".mp4") - 1)
                If InStr(clipNoString, ":") > 0 Then clipNo = Val(Left(clipNoString, InStr(clipNoString, ":") - 1))

                ' Only numbers above every earlier accepted number are kept, so a line whose
                ' number is equal or lower than one already seen is dropped.
                If clipNo > highestClipNo Then
                    ' Clips whose names contain "GoLiveDelete" are left out and do not raise
                    ' highestClipNo.
                    If InStr(clipNoString, "GoLiveDelete") = 0 Then
                        clipList.Add(clipNoString)
                        k += 1
                        highestClipNo = clipNo
                    End If
                End If
            End If
        Next

        If k > 0 Then
            ' k equals clipList.Count. Walking backwards puts the highest number at index 0, e.g.
            ' clips 1,2,3 show as 3,2,1.
            For j = (k - 1) To 0 Step -1
                frmIxteTec.lstClipList.Items.Add(clipList(j))
            Next
            frmIxteTec.lstClipList.SelectedIndex = 0
        End If

    End Sub


    Public Sub BMDWriteCommand(commandString As String)

        Dim myCompleteMessage As String = ""
        Dim ReceiveBytes(10240) As Byte
        Dim returnData As String

        ' The still-connected timer is paused for the whole exchange so its own check cannot send
        ' a command in the middle of this one; it is re-enabled at the end even after a failure.
        frmIxteTec.tmrBMDcheckStillConnected.Enabled = False

        BMDReturnData = ""

        ' When the socket is not connected nothing is sent and BMDReturnData stays "".
        If TcpClient.Connected Then

            NetworkStream = TcpClient.GetStream()

            Try


                ' Each command is sent as ASCII followed by CRLF.
                Dim SendBytes As [Byte]() = Encoding.ASCII.GetBytes(commandString + vbCrLf)

                NetworkStream.Write(SendBytes, 0, SendBytes.Length)
                NetworkStream.Flush()

                ' The reply is not framed: only bytes that have arrived within this 300 ms wait
                ' are read, and anything later stays in the stream for the next command's read
                ' loop.
                Thread.Sleep(300)

                While NetworkStream.DataAvailable
                    ' The buffer holds 10241 bytes (VB bounds are inclusive); larger replies are
                    ' joined across loop passes.
                    Dim bytesRead As Integer = NetworkStream.Read(ReceiveBytes, 0, ReceiveBytes.Length)
                    returnData = System.Text.Encoding.ASCII.GetString(ReceiveBytes, 0, bytesRead)
                    myCompleteMessage = String.Concat(myCompleteMessage, returnData)
                End While

                RaiseEvent BlackMagic_Log("BMD returned: " & myCompleteMessage, 3)

                BMDReturnData = myCompleteMessage


            Catch ex As Exception

                ' Closing here is what makes TcpClient.Connected report false, which
                ' BMDConnectCheck uses to start a reconnect.
                TcpClient.Close()
                RaiseEvent BlackMagic_Log("BMD returned: " & ex.Message, 3)

            End Try
        End If

        frmIxteTec.tmrBMDcheckStillConnected.Enabled = True

    End Sub


    Public Sub BMDConnect(ip As String)

        Dim ReceiveBytes(10240) As Byte
        Dim returnData As String
        Dim myCompleteMessage As String = ""

        ' Any earlier client is closed and replaced; the Catch still builds a new client if Close
        ' throws.
        Try
            TcpClient.Close()
            TcpClient = New System.Net.Sockets.TcpClient()
        Catch
            TcpClient = New System.Net.Sockets.TcpClient()
        End Try

        frmIxteTec.lblBMDStatus.BackColor = Color.Orange
        frmIxteTec.btnBMDConnect.Visible = False
        frmIxteTec.lblBMDStatus.Text = "Connecting"
        ' Refresh repaints the label now, because Connect below blocks the UI thread until it
        ' succeeds or fails.
        frmIxteTec.lblBMDStatus.Refresh()

        Try
            TcpClient.Connect(ip, 9993)

            NetworkStream = TcpClient.GetStream()
            ' Gives the device 200 ms to send its greeting; the greeting is logged but not stored
            ' in BMDReturnData.
            Thread.Sleep(200)

            If TcpClient.Connected Then

                While NetworkStream.DataAvailable
                    Dim bytesRead As Integer = NetworkStream.Read(ReceiveBytes, 0, 10240)
                    returnData = System.Text.Encoding.ASCII.GetString(ReceiveBytes, 0, bytesRead)
                    myCompleteMessage = String.Concat(myCompleteMessage, returnData)
                End While


                RaiseEvent BlackMagic_Log("BMD returned: " & myCompleteMessage, 3)

                frmIxteTec.lblBMDStatus.BackColor = Color.DarkGreen
                frmIxteTec.btnBMDConnect.Visible = False
                frmIxteTec.lblBMDStatus.Text = "Connected"
                frmIxteTec.lblBMDStatus.Refresh()
                frmIxteTec.btnBMDRecord.Visible = True
                frmIxteTec.btnBMDGoLive.Visible = True
                frmIxteTec.btnBMDStop.Visible = True
                frmIxteTec.btnBMDPlay80.Visible = True
                frmIxteTec.btnBMDPlay100.Visible = True
                frmIxteTec.btnBMDPause.Visible = True
                frmIxteTec.btnBMDFwd5.Visible = True
                frmIxteTec.btnBMDBwd5.Visible = True

                ' After connecting, the slalom function is selected and the periodic connection
                ' check is started.
                frmIxteTec.rdoFunctionS.Checked = True
                frmIxteTec.tmrBMDcheckStillConnected.Enabled = True
                ' Three separate command exchanges run in this order, each overwriting
                ' BMDReturnData before the next one starts.
                BMDGetClipsCommand()
                BMDSlotInfo()
                BMDGetDeviceInfo()


            End If

        Catch exception As SocketException

            RaiseEvent BlackMagic_Log("BMD returned: " & exception.Message, 3)

            frmIxteTec.lblBMDStatus.BackColor = Color.Red
            frmIxteTec.btnBMDConnect.Visible = True
            frmIxteTec.lblBMDStatus.Text = "Connection Failed"

            ' Restoring the window brings a minimised form back so the failure can be seen.
            frmIxteTec.WindowState = FormWindowState.Normal

        End Try

    End Sub

    Public Sub BMDConnectCheck()

        ' "device info" serves as a probe: if the write fails, BMDWriteCommand closes the client
        ' and the check below sees it as not connected.
        BMDWriteCommand("device info")

        If TcpClient.Connected = False Then
            frmIxteTec.lblBMDStatus.Text = "Connection Failed"
            frmIxteTec.WindowState = FormWindowState.Normal

            frmIxteTec.lblBMDStatus.BackColor = Color.Red
            frmIxteTec.lblBMDStatus.Refresh()
            TcpClient = New System.Net.Sockets.TcpClient()
            ' Reconnects to whatever address is currently in the form's IP text box.
            BMDConnect(frmIxteTec.txtBMDIPAddress.Text)
        End If

    End Sub

    Public Sub BMDSlotInfo()

        Dim bmdArray() As String
        Dim bmdArrayValue As String
        Dim bmdVolumeSize As Integer
        Dim bmdVolumeFreeSize As Integer
        Dim bmdVolumePercentageLeft As Integer
        Dim bmdVolumeLeft As String

        BMDWriteCommand("slot info")

        BMDCheckReturnCode("slot")

        ' With an empty reply the storage label is left exactly as it was.
        If BMDReturnData.Length > 0 Then
            bmdArray = Split(BMDReturnData, vbCrLf)


            ' Colours are reset before parsing; if either size is then missing or zero, the label
            ' keeps its old text with these normal colours.
            frmIxteTec.lblStorageLeft.BackColor = Color.White
            frmIxteTec.lblStorageLeft.ForeColor = Color.Navy
            For i = 0 To (bmdArray.Length - 1)

                bmdArrayValue = bmdArray(i)
                If InStr(bmdArrayValue, "ing size:") > 0 Then
                    ' InStr is 1-based, so InStr + 5 as a 0-based Substring index starts just
                    ' after "size: ", and Val reads the leading number.
                    bmdVolumeLeft = bmdArrayValue.Substring(InStr(bmdArrayValue, "size: ") + 5)
                    ' Divided by 1024 twice, then rounded on assignment to Integer. Example:
                    ' 5368709120 gives 5120.
                    bmdVolumeFreeSize = Val(bmdVolumeLeft) / 1024 / 1024
                End If
                If InStr(bmdArrayValue, "al size:") > 0 Then
                    bmdVolumeLeft = bmdArrayValue.Substring(InStr(bmdArrayValue, "size: ") + 5)
                    bmdVolumeSize = Val(bmdVolumeLeft) / 1024 / 1024

                End If

            Next
            If bmdVolumeFreeSize > 0 And bmdVolumeSize > 0 Then
                ' Example: free 5120 and total 65536 give 7.8125, which CInt rounds to 8, shown as
                ' " 8%" because Str keeps a leading space for the sign; being under 10 it turns
                ' red.
                bmdVolumePercentageLeft = CInt(bmdVolumeFreeSize / bmdVolumeSize * 100)
                frmIxteTec.lblStorageLeft.Text = Str(bmdVolumePercentageLeft) & "%"
                If bmdVolumePercentageLeft < 10 Then
                    frmIxteTec.lblStorageLeft.BackColor = Color.Red
                    frmIxteTec.lblStorageLeft.ForeColor = Color.White
                End If
            End If

        End If 'has BMD return data check
    End Sub

    Public Sub BMDGetTransportStatus()

        Dim bmdArray() As String
        Dim bmdArrayValue As String
        Dim bmdStatus As String

        BMDWriteCommand("transport info")

        ' With an empty reply nothing is changed, so the polling timer keeps running and tries
        ' again.
        If BMDReturnData.Length > 0 Then
            Debug.Print(BMDReturnData)
            bmdArray = Split(BMDReturnData, vbCrLf)

            bmdStatus = ""

            For i = 0 To (bmdArray.Length - 1)

                bmdArrayValue = bmdArray(i)
                If InStr(bmdArrayValue, "tatus:") > 0 Then
                    ' The offset of 7 skips "status: ", so "status: record" yields "record"; only
                    ' the first status line is used.
                    bmdStatus = bmdArrayValue.Substring(InStr(bmdArrayValue, "status: ") + 7)

                    Exit For
                End If
            Next

            If bmdStatus = "record" Then

                ' The Double seconds value is rounded on assignment and clamped at 0, giving the
                ' countdown e.g. "Record (12)".
                Dim secondsRemaining As Integer = (endTime - Now()).TotalSeconds

                If secondsRemaining < 0 Then
                    secondsRemaining = 0
                End If

                frmIxteTec.btnBMDGoLive.Enabled = False
                frmIxteTec.btnBMDGoLive.Visible = False
                frmIxteTec.btnBMDRecord.ForeColor = Color.Red
                frmIxteTec.btnBMDRecord.BackColor = Color.White
                frmIxteTec.btnBMDRecord.Refresh()
                ' Blocks the UI for 300 ms so the white flash is visible before the red recording
                ' style comes back, once per poll.
                Thread.Sleep(300)
                frmIxteTec.btnBMDRecord.ForeColor = Color.White
                frmIxteTec.btnBMDRecord.BackColor = Color.Red
                frmIxteTec.btnBMDRecord.Font = New Font(frmIxteTec.btnBMDRecord.Font.FontFamily, 15)
                frmIxteTec.btnBMDRecord.TextAlign = ContentAlignment.MiddleRight
                frmIxteTec.btnBMDRecord.Text = "Record (" & secondsRemaining.ToString & ")"
                frmIxteTec.btnBMDRecord.Refresh()

                ' Storage is refreshed on each poll while recording, so the percentage tracks the
                ' growing clip.
                BMDSlotInfo()

                frmIxteTec.btnBMDRecord.Refresh()

                ' Once the deadline has been reached, "button" makes BMDStop send stop without
                ' first checking the status.
                If Date.Compare(Date.Now, endTime) >= 0 Then
                    BMDStop("button")
                    frmIxteTec.btnBMDRecord.Font = New Font(frmIxteTec.btnBMDRecord.Font.FontFamily, 18)
                    frmIxteTec.btnBMDRecord.TextAlign = ContentAlignment.MiddleCenter
                    frmIxteTec.btnBMDRecord.Text = "Record"
                End If

            Else
                ' Any status other than "record" ends polling and returns the Record and Go Live
                ' buttons to their idle state.
                frmIxteTec.tmrCheckTransportStatus.Enabled = False
                frmIxteTec.btnBMDGoLive.Enabled = True
                frmIxteTec.btnBMDGoLive.Visible = True
                frmIxteTec.btnBMDRecord.Font = New Font(frmIxteTec.btnBMDRecord.Font.FontFamily, 18)
                frmIxteTec.btnBMDRecord.TextAlign = ContentAlignment.MiddleCenter
                frmIxteTec.btnBMDRecord.Text = "Record"

            End If

        End If 'has BMD return data check
    End Sub

    Public Sub BMDGetTransportStatusTimeCode()

        Dim bmdArray() As String
        Dim bmdArrayValue As String

        BMDWriteCommand("transport info")

        If BMDReturnData.Length > 0 Then

            Debug.Print(BMDReturnData)
            bmdArray = Split(BMDReturnData, vbCrLf)


            For i = 0 To (bmdArray.Length - 1)

                bmdArrayValue = bmdArray(i)
                If InStr(bmdArrayValue, "timecode:") > 0 Then
                    ' Offset 9 skips "timecode: " and offset 8 skips "clip id: "; if a line
                    ' repeats, the last match wins.
                    bmdTimecode = bmdArrayValue.Substring(InStr(bmdArrayValue, "timecode: ") + 9)

                End If
                If InStr(bmdArrayValue, "clip id:") > 0 Then
                    bmdClipID = bmdArrayValue.Substring(InStr(bmdArrayValue, "clip id: ") + 8)

                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Object: True when the status is exactly
    ''' "record", otherwise Nothing, which reads as False in an If.
    ''' </summary>
    Public Function BMDGetTransportStatusIsRecording()

        Dim bmdArray() As String
        Dim bmdArrayValue As String
        Dim bmdStatus As String

        BMDWriteCommand("transport info")

        If BMDReturnData.Length > 0 Then

            Debug.Print(BMDReturnData)
            bmdArray = Split(BMDReturnData, vbCrLf)

            bmdStatus = ""

            For i = 0 To (bmdArray.Length - 1)

                bmdArrayValue = bmdArray(i)
                If InStr(bmdArrayValue, "tatus:") > 0 Then
                    bmdStatus = bmdArrayValue.Substring(InStr(bmdArrayValue, "status: ") + 7)

                    Exit For

                End If
            Next
            If bmdStatus = "record" Then
                BMDGetTransportStatusIsRecording = True
            End If
        End If
    End Function

    Public Sub BMDGetDeviceInfo()
        Dim bmdArray() As String
        Dim bmdArrayValue As String
        Dim bmdVersion As String
        Dim bmdVersionMajor, bmdVersionMinor As String
        Dim bmdCorrectVersion As Boolean

        ' Four spaces, not "", so the splits below still work when no version line arrives; Val of
        ' the spaces is 0, which fails the check.
        bmdVersion = "    "

        BMDWriteCommand("device info")

        If BMDReturnData.Length > 0 Then
            Debug.Print(BMDReturnData)
            bmdArray = Split(BMDReturnData, vbCrLf)

            For i = 0 To (bmdArray.Length - 1)

                bmdArrayValue = bmdArray(i)
                If InStr(bmdArrayValue, "software version:") > 0 Then
                    ' Offset 17 skips "software version: ", leaving e.g. "8.4.1".
                    bmdVersion = bmdArrayValue.Substring(InStr(bmdArrayValue, "software version: ") + 17)

                End If
            Next

            ' Major and minor are the first two dot-separated parts: "8.4.1" gives major 8 and minor 4.
            bmdVersionMajor = Split(bmdVersion, ".")(0)
            ' The appended dot makes index 1 exist for a bare major such as "8", giving minor ""
            ' and Val 0.
            bmdVersionMinor = Split(bmdVersion & ".", ".")(1)

            bmdCorrectVersion = False
            ' Any major above 8 passes. Major 8 needs minor 4 or more. The patch digit is not
            ' checked, and a reply without a version line reads as version 0.
            If Val(bmdVersionMajor) > 8 Then
                bmdCorrectVersion = True
            ElseIf Val(bmdVersionMajor) = 8 And Val(bmdVersionMinor) >= 4 Then
                bmdCorrectVersion = True
            End If

            If bmdCorrectVersion = False Then
                frmIxteTec.lblBMDStatus.BackColor = Color.Red
                frmIxteTec.lblBMDStatus.ForeColor = Color.White
                ' The text shown includes the version actually reported, in brackets.
                frmIxteTec.lblBMDStatus.Text = "needs to be at version 8.4.1 or higher (" & bmdVersion & ")"

                frmIxteTec.WindowState = FormWindowState.Normal
            End If
        Else
            frmIxteTec.lblBMDStatus.BackColor = Color.Red
            frmIxteTec.lblBMDStatus.ForeColor = Color.White
            frmIxteTec.lblBMDStatus.Text = "BMD version was not returned.  Please restart"

            frmIxteTec.WindowState = FormWindowState.Normal
        End If
    End Sub


    Public Sub BMDStop(calledBy As String)

        frmIxteTec.btnBMDStop.ForeColor = Color.White
        frmIxteTec.btnBMDStop.BackColor = Color.Navy
        frmIxteTec.btnBMDStop.Refresh()

        ' For "boat" the status is checked first, with one retry on an empty reply, so stop is
        ' only sent while recording; any other caller sends stop unconditionally.
        If calledBy = "boat" Then
            BMDWriteCommand("transport info")
            If BMDReturnData.Length = 0 Then
                frmIxteTec.lblBMDStatus.BackColor = Color.Red
                frmIxteTec.lblBMDStatus.ForeColor = Color.White
                frmIxteTec.lblBMDStatus.Text = "WARNING: No data returned, retrying..."

                frmIxteTec.WindowState = FormWindowState.Normal
                BMDWriteCommand("transport info")

            End If

            If BMDReturnData.Length > 0 Then

                ' InStr + 4 as a 0-based index skips "tus:" and the following space, so "status:
                ' record" gives the four characters "reco".
                Dim bmdStatus As String = BMDReturnData.Substring(InStr(BMDReturnData, "tus:") + 4, 4)

                If bmdStatus = "reco" Then BMDWriteCommand("stop")

            Else
                frmIxteTec.lblBMDStatus.BackColor = Color.Red
                frmIxteTec.lblBMDStatus.ForeColor = Color.White
                frmIxteTec.lblBMDStatus.Text = "WARNING: No data returned, check connection"

                frmIxteTec.WindowState = FormWindowState.Normal
                ' Still empty after the retry: run the probe, which reconnects when the socket has
                ' closed.
                BMDConnectCheck()
            End If
        Else
            BMDWriteCommand("stop")
        End If
        frmIxteTec.btnBMDStop.ForeColor = Color.Navy
        frmIxteTec.btnBMDStop.BackColor = Color.White
        frmIxteTec.btnBMDStop.Refresh()

        ' After stopping, storage is re-read and, 500 ms later, the clip list, whose selection
        ' then moves to the newest clip.
        BMDSlotInfo()

        Thread.Sleep(500)
        BMDGetClipsCommand()
        ' The record-limit timer is turned off on every stop path, whether or not a stop command
        ' was sent.
        frmIxteTec.tmrBMDRecordLimit.Enabled = False
        ' Focus goes to Record when chkEyeTrick is ticked, otherwise to the normal-speed play
        ' button.
        If frmIxteTec.chkEyeTrick.Checked Then
            frmIxteTec.btnBMDRecord.Focus()
        Else
            frmIxteTec.btnBMDPlay100.Focus()
        End If

    End Sub



    Public Sub BMDRecord()

        Dim clipName, timeStamp, skierName, passName, eventType As String
        timeStamp = Date.Now.ToString("yyMMddHHmm")

        ' A press while already recording starts no new clip; it adds 7 seconds to the deadline,
        ' e.g. a 40 s window becomes 47 s.
        If BMDGetTransportStatusIsRecording() Then
            endTime = endTime.AddSeconds(7)
            frmIxteTec.btnBMDStop.Focus() ' Focus the stop button so that a later press of the RECORD button will work properly
        Else


            ' Slalom joins speed and rope as "<speed>-<rope>"; trick uses the start-list text and
            ' the trick pass.
            If frmIxteTec.rdoFunctionS.Checked = True Then
                skierName = frmIxteTec.txtSlalomCurrentSkier.Text
                passName = frmIxteTec.cmbSlalomSpeed.SelectedItem
                passName = passName & "-" & frmIxteTec.cmbSlalomRope.SelectedItem
                eventType = "SLALOM"
            Else
                skierName = frmIxteTec.cmbStartList.Text
                passName = frmIxteTec.cmbTrickPass.Text
                eventType = "TRICK"
            End If

            ' A phantom press records nothing and unticks the box, so it covers one press only.
            If frmIxteTec.chkPhantom.Checked = False Then
                ' Name is "HyperDeck_<yyMMddHHmm>-<SLALOM|TRICK>-<skier>-<pass>".
                clipName = "HyperDeck_" & timeStamp & "-" & eventType & "-" & skierName & "-" & passName
                BMDWriteCommand("record:name:" & clipName)

                frmIxteTec.btnBMDGoLive.Enabled = False
                frmIxteTec.btnBMDGoLive.Visible = False
                frmIxteTec.btnBMDRecord.ForeColor = Color.Red
                frmIxteTec.btnBMDRecord.BackColor = Color.White
                frmIxteTec.btnBMDRecord.Refresh()

                frmIxteTec.btnBMDStop.Focus()

                ' Checks the reply to the record command just sent, since the button repaint and
                ' focus change above issue no command.
                BMDCheckReturnCode("record")

                Thread.Sleep(300)

                frmIxteTec.btnBMDRecord.ForeColor = Color.White
                frmIxteTec.btnBMDRecord.BackColor = Color.Red
                frmIxteTec.btnBMDRecord.Refresh()

                ' Starts the polling that drives BMDGetTransportStatus's countdown and its stop at
                ' endTime.
                frmIxteTec.tmrCheckTransportStatus.Enabled = True

                ' The 40-second window is measured from after the status check and the 300 ms
                ' flash, not from the moment the command was sent.
                endTime = Date.Now.AddSeconds(40)
                startTime = Date.Now

            Else

                ' do not record a clip, only try and issue the commands that will 'wake up' the HyperDeck
                frmIxteTec.chkPhantom.Checked = False
            End If
        End If

    End Sub

    Public Sub BMDCheckReturnCode(actionRequest As String)

        Dim returnString As String
        If BMDReturnData.Length > 0 Then

            ' Only the first reply line, up to the first CRLF, is compared; it must match one of
            ' the listed status strings exactly.
            returnString = BMDReturnData.Substring(0, InStr(BMDReturnData, vbCrLf) - 1)
            ' Each action has its own list of recognised replies; any reply not listed leaves the
            ' status label unchanged.
            If actionRequest = "record" Then
                If returnString = "200 ok" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.DarkGreen
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "Connected"
                ElseIf returnString = "110 no input" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.Red
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "WARNING: Cannot record. No Camera input"
                    frmIxteTec.WindowState = FormWindowState.Normal
                ElseIf returnString = "105 no disk" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.Red
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "WARNING: Cannot record. No Disk available"
                    frmIxteTec.WindowState = FormWindowState.Normal
                ElseIf returnString = "104 disk full" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.Red
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "WARNING: Cannot record. Disk is FULL"
                    frmIxteTec.WindowState = FormWindowState.Normal
                End If
            ElseIf actionRequest = "play" Then
                If returnString = "200 ok" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.DarkGreen
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "Connected"
                ElseIf returnString = "105 no disk" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.Red
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "WARNING: No Disk available"
                    frmIxteTec.WindowState = FormWindowState.Normal
                ElseIf returnString = "109 out of range" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.Red
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "WARNING: Could not load clip"
                    frmIxteTec.WindowState = FormWindowState.Normal
                End If
            ElseIf actionRequest = "clips" Then
                ' Both 205 and 206 count as success for "clips", since BMDGetClipsCommand sends
                ' "disk list".
                If returnString = "205 clips info:" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.DarkGreen
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "Connected"
                ElseIf returnString = "206 disk list:" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.DarkGreen
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "Connected"
                ElseIf returnString = "105 no disk" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.Red
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "WARNING: No Disk available"
                    frmIxteTec.WindowState = FormWindowState.Normal
                End If
            ElseIf actionRequest = "slot" Then
                If returnString = "202 slot info:" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.DarkGreen
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "Connected"
                ElseIf returnString = "105 no disk" Then
                    frmIxteTec.lblBMDStatus.BackColor = Color.Red
                    frmIxteTec.lblBMDStatus.ForeColor = Color.White
                    frmIxteTec.lblBMDStatus.Text = "WARNING: No Disk available"
                    frmIxteTec.WindowState = FormWindowState.Normal
                End If

            End If

        Else 'no BMD return data for clips, no connection
            ' An empty reply gives the same red warning for every action, and the window is
            ' restored so it is seen.
            frmIxteTec.lblBMDStatus.BackColor = Color.Red
            frmIxteTec.lblBMDStatus.ForeColor = Color.White
            frmIxteTec.lblBMDStatus.Text = "WARNING: No data returned, check connection"

            frmIxteTec.WindowState = FormWindowState.Normal
        End If 'has BMD return data check

    End Sub

End Class

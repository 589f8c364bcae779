Imports System.Text.RegularExpressions

''' <summary>
''' The recorder through clsBlackMagic and the buttons of the main form (the default
''' instance that clsBlackMagic drives), against the recorder stand-in.
''' </summary>
<Collection("App")>
Public Class RecorderTests
    ''' <summary>
    ''' The default-instance form and the recorder process are shared by every test in the App
    ''' collection. Tests that change the address, recorder settings, mode or timers therefore put
    ''' them back in Finally blocks.
    ''' </summary>
    Private ReadOnly f As frmIxteTec = AppFixture.Form
    Private ReadOnly recorder As StubProcess = AppFixture.Recorder

    ''' <summary>
    ''' The button is looked up and clicked inside the delegate, so both happen on the form's UI
    ''' thread.
    ''' </summary>
    Private Sub Click(button As Func(Of Button))
        AppFixture.OnUi(Sub() button().PerformClick())
    End Sub

    ''' <summary>
    ''' The recorder process writes each command it receives as a line starting with "&gt; ".
    ''' Filtering on a prefix counts the commands of one kind that the form sent.
    ''' </summary>
    Private Function Commands(prefix As String) As String()
        Return recorder.Output.Where(Function(l) l.StartsWith("> " & prefix)).ToArray()
    End Function

    ''' <summary>
    ''' Settings given here reach the restarted recorder, for example its version or disk sizes.
    ''' Finally blocks restart it with an empty dictionary so later tests see no overrides.
    ''' </summary>
    Private Sub ConnectTo(Optional settings As Dictionary(Of String, String) = Nothing)
        recorder.Restart(settings)
        PressConnect()
    End Sub

    ''' <summary>
    ''' The button is made visible first, because PerformClick does nothing on a control that cannot
    ''' be selected.
    ''' </summary>
    Private Sub PressConnect()
        AppFixture.OnUi(Sub()
                            f.btnBMDConnect.Visible = True
                            f.btnBMDConnect.PerformClick()
                        End Sub)
    End Sub

    ''' <summary>
    ''' Slalom mode, speed 55 and rope 12.00 make clip names end in -SLALOM-&lt;skier&gt;-55-12.00.
    ''' </summary>
    Private Sub RecordOneClip(skier As String)
        AppFixture.OnUi(Sub()
                            f.rdoFunctionS.Checked = True
                            f.txtSlalomCurrentSkier.Text = skier
                            f.cmbSlalomSpeed.SelectedItem = "55"
                            f.cmbSlalomRope.SelectedItem = "12.00"
                        End Sub)
        Click(Function() f.btnBMDRecord)
        Click(Function() f.btnBMDStop)
        ' Go Live shows again once the transport poll sees that the recording has stopped.
        Assert.True(AppFixture.WaitFor(Function() f.btnBMDGoLive.Visible))
    End Sub

    ''' <summary>
    ''' Trace: clip 1 is recorded, Play100 puts the recorder into preview, Go Live records and stops
    ''' a throwaway clip 2, and clip 3 follows. The list holds only 3 and 1, newest first, so the
    ''' throwaway is not listed. The last Connect re-reads transport, storage and clips.
    ''' </summary>
    <Fact>
    Public Sub ConnectShowsTransportStorageAndTheClipsNewestFirst()
        ConnectTo()
        RecordOneClip("First")
        Click(Function() f.btnBMDPlay100)
        Click(Function() f.btnBMDGoLive)
        RecordOneClip("First")
        PressConnect()

        Assert.Equal("Connected", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
        Assert.Equal(Color.DarkGreen, AppFixture.OnUi(Function() f.lblBMDStatus.BackColor))
        Assert.True(AppFixture.OnUi(Function() f.btnBMDRecord.Visible AndAlso f.btnBMDPlay80.Visible AndAlso f.btnBMDGoLive.Visible AndAlso f.rdoFunctionS.Checked))
        Dim clips = AppFixture.OnUi(Function() f.lstClipList.Items.Cast(Of String).ToArray())
        Assert.Equal(2, clips.Length)
        Assert.Matches("^3: HyperDeck_\d{10}-SLALOM-First-55-12.00$", clips(0))
        Assert.Matches("^1: HyperDeck_\d{10}-SLALOM-First-55-12.00$", clips(1))
        ' With two clips on the disk the storage shows 79%, against 80% after one clip in
        ' StopEndsTheClipAndRefreshesStorageAndClips.
        Assert.Equal(" 79%", AppFixture.OnUi(Function() f.lblStorageLeft.Text))
    End Sub

    <Fact>
    Public Sub StorageUnderTenPercentIsRedAndOldOrMissingSoftwareVersionsAreWarned()
        Try
            ' 5,000,000,000 free of 100,000,000,000 is 5%, shown with a leading space and in red
            ' because it is under ten percent. Version 8.3.2 is below 8.4.1.
            ConnectTo(New Dictionary(Of String, String) From {{"RECORDER_VERSION", "8.3.2"}, {"RECORDER_TOTAL", "100000000000"}, {"RECORDER_FREE", "5000000000"}})
            Assert.Equal(" 5%", AppFixture.OnUi(Function() f.lblStorageLeft.Text))
            Assert.Equal(Color.Red, AppFixture.OnUi(Function() f.lblStorageLeft.BackColor))
            Assert.Equal("needs to be at version 8.4.1 or higher (8.3.2)", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
            ' A recorder that reports no version is warned too, with four spaces inside the
            ' brackets.
            ConnectTo(New Dictionary(Of String, String) From {{"RECORDER_VERSION", ""}})
            Assert.Equal("needs to be at version 8.4.1 or higher (    )", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
        Finally
            ConnectTo(New Dictionary(Of String, String))
        End Try
    End Sub

    <Fact>
    Public Sub ARefusedConnectionShowsConnectionFailed()
        Try
            AppFixture.OnUi(Sub()
                                f.txtBMDIPAddress.Text = "127.0.0.2"
                                f.btnBMDConnect.PerformClick()
                            End Sub)
            Assert.Equal("Connection Failed", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
            Assert.True(AppFixture.OnUi(Function() f.btnBMDConnect.Visible))
        Finally
            ' The address goes back before reconnecting, or every later test would fail to reach
            ' the recorder.
            AppFixture.OnUi(Sub() f.txtBMDIPAddress.Text = "127.0.0.1")
            ConnectTo()
        End Try
    End Sub

    <Fact>
    Public Sub RecordNamesTheClipCountsDownStopsAfterFortySecondsAndTakesSevenMore()
        ConnectTo()
        AppFixture.OnUi(Sub()
                            f.rdoFunctionS.Checked = True
                            f.txtSlalomCurrentSkier.Text = "Ann"
                            f.cmbSlalomSpeed.SelectedItem = "58"
                            f.cmbSlalomRope.SelectedItem = "10.75"
                        End Sub)
        Dim started = Date.Now
        Click(Function() f.btnBMDRecord)
        ' The ten digits after HyperDeck_ begin with the current year and month.
        Assert.Matches("^> record:name:HyperDeck_" & Date.Now.ToString("yyMM") & "\d{6}-SLALOM-Ann-58-10.75$", Commands("record").Single())
        ' While recording, the button counts down from 40.
        Assert.True(AppFixture.WaitFor(Function() Regex.IsMatch(f.btnBMDRecord.Text, "^Record \((3\d|40)\)$")))

        ' A second press during recording adds seconds to the countdown (43 to 47 left) and sends
        ' no second record command.
        Click(Function() f.btnBMDRecord)
        Assert.True(AppFixture.WaitFor(Function() Regex.IsMatch(f.btnBMDRecord.Text, "^Record \(4[3-7]\)$")))
        Assert.Single(Commands("record"))

        Assert.True(AppFixture.WaitFor(Function() f.btnBMDRecord.Text = "Record", 60))
        ' 40 seconds plus the seven extra gives an expected run of 45 to 55 seconds, including
        ' polling slack. Exactly one stop is sent when the countdown ends.
        Assert.InRange((Date.Now - started).TotalSeconds, 45, 55)
        Assert.Single(Commands("stop"))
    End Sub

    <Fact>
    Public Sub EmptyPassRecordsNothingAndClearsTheTick()
        ConnectTo()
        ' A ticked chkPhantom makes Record send no record command and untick the box.
        AppFixture.OnUi(Sub() f.chkPhantom.Checked = True)
        Click(Function() f.btnBMDRecord)
        Assert.Empty(Commands("record"))
        Assert.False(AppFixture.OnUi(Function() f.chkPhantom.Checked))
    End Sub

    <Theory>
    <InlineData("record", "110 no input", "WARNING: Cannot record. No Camera input")>
    <InlineData("record", "105 no disk", "WARNING: Cannot record. No Disk available")>
    <InlineData("play", "109 out of range", "WARNING: Could not load clip")>
    <InlineData("play", "", "WARNING: No data returned, check connection")>
    Public Sub RecorderRepliesThatWarn(action As String, reply As String, warning As String)
        ' A fresh clsBlackMagic is fed a reply directly. It runs on the UI thread because
        ' BMDCheckReturnCode writes the main form's status label. The reply gets CR LF as recorder
        ' lines do, except the empty reply, which stays empty to test the no-data case.
        Dim status = AppFixture.OnUi(Function()
                                         Dim bmd As New clsBlackMagic With {.BMDReturnData = If(reply = "", "", reply & vbCrLf)}
                                         bmd.BMDCheckReturnCode(action)
                                         Return f.lblBMDStatus.Text
                                     End Function)
        Assert.Equal(warning, status)
    End Sub

    <Fact>
    Public Sub AFullDiskWarnsWhenRecording()
        Try
            ' With 0 bytes free, Record is refused with the full-disk warning.
            ConnectTo(New Dictionary(Of String, String) From {{"RECORDER_FREE", "0"}})
            Click(Function() f.btnBMDRecord)
            Assert.Equal("WARNING: Cannot record. Disk is FULL", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
        Finally
            ConnectTo(New Dictionary(Of String, String))
        End Try
    End Sub

    <Fact>
    Public Sub StopEndsTheClipAndRefreshesStorageAndClips()
        ConnectTo()
        ' The storage label is cleared first, so " 80%" afterwards shows that Stop refreshed it.
        AppFixture.OnUi(Sub() f.lblStorageLeft.Text = "")
        RecordOneClip("Stopper")
        Assert.Single(Commands("stop"))
        Assert.Matches("^1: HyperDeck_\d{10}-SLALOM-Stopper-55-12.00$", AppFixture.OnUi(Function() f.lstClipList.Items(0)))
        Assert.Equal(" 80%", AppFixture.OnUi(Function() f.lblStorageLeft.Text))
    End Sub

    <Fact>
    Public Sub StopInTricksModeMovesToPassTwoThenToTheNextSkier()
        ConnectTo()
        Try
            AppFixture.OnUi(Sub()
                                ' In tricks mode, the first Stop moves Cat to Pass 2. The second
                                ' Stop moves on to Dan at Pass 1, and the next clip name ends
                                ' -TRICK-Dan-Pass 1.
                                f.rdoFunctionT.Checked = True
                                f.cmbStartList.Items.Clear()
                                f.cmbStartList.Items.AddRange({"Cat", "Dan"})
                                f.cmbStartList.SelectedIndex = 0
                            End Sub)
            Click(Function() f.btnBMDStop)
            Assert.Equal({"Cat", "Pass 2"}, AppFixture.OnUi(Function() {f.cmbStartList.Text, f.cmbTrickPass.Text}))
            Click(Function() f.btnBMDStop)
            Assert.Equal({"Dan", "Pass 1"}, AppFixture.OnUi(Function() {f.cmbStartList.Text, f.cmbTrickPass.Text}))
            Click(Function() f.btnBMDRecord)
            Assert.Matches("^> record:name:HyperDeck_\d{10}-TRICK-Dan-Pass 1$", Commands("record").Single())
        Finally
            AppFixture.OnUi(Sub() f.rdoFunctionS.Checked = True)
        End Try
    End Sub

    <Fact>
    Public Sub PlayPauseAndJumpsDriveTheSelectedClip()
        ConnectTo()
        ' Play100 and Play80 before any clip exists send no play command, which is why only two
        ' play lines appear below.
        Click(Function() f.btnBMDPlay100)
        Click(Function() f.btnBMDPlay80)
        RecordOneClip("Player")
        Click(Function() f.btnBMDPlay100)
        Click(Function() f.btnBMDFwd5)
        Click(Function() f.btnBMDPause)
        Click(Function() f.btnBMDPlay80)
        Click(Function() f.btnBMDBwd5)
        ' Play100 plays clip 1. Fwd5 jogs +5 s and Pause jogs back 5 frames. Play80 resumes at
        ' speed 80 from timecode 00:00:04:25. Bwd5 jogs back 5 s.
        Assert.Equal({"> play:  clip id: 1", "> play:  clip id: 1 speed: 80 timecode: 00:00:04:25"}, Commands("play"))
        Assert.Equal({"> jog:timecode:+00:00:05:00", "> jog:timecode:-00:00:00:05", "> jog:timecode:-00:00:05:00"}, Commands("jog"))
        Assert.Equal("Connected", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
    End Sub

    <Fact>
    Public Sub GoLiveRecordsAndStopsAThrowAwayClipOnlyWhenNeitherRecordingNorInPreview()
        ConnectTo()
        ' With nothing recording and no preview, Go Live records nothing.
        Click(Function() f.btnBMDGoLive)
        Assert.Empty(Commands("record"))

        RecordOneClip("Live")
        Click(Function() f.btnBMDPlay100)
        Click(Function() f.btnBMDGoLive)
        Assert.Equal("> record:name:GoLiveDelete", Commands("record").Last())
        ' Two stops: one from RecordOneClip and one ending the GoLiveDelete clip.
        Assert.Equal(2, Commands("stop").Length)

        ' Recording started at the recorder itself leaves Go Live shown.
        Using panel As New Net.Sockets.TcpClient("127.0.0.1", 9993)
            ' A second TCP client on port 9993 starts a recording as a panel at the recorder
            ' would. The form only learns of it from the recorder's transport state.
            Dim bytes = Text.Encoding.ASCII.GetBytes("record:name:Panel" & vbCrLf)
            panel.GetStream().Write(bytes, 0, bytes.Length)
            Assert.True(AppFixture.WaitFor(Function() Commands("record:name:Panel").Length = 1))
            Click(Function() f.btnBMDGoLive)
            Assert.Equal("WARNING: Cannot go Live while recording.", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
        End Using

        ' With the recorder gone, Go Live gets no reply. The Finally block restarts and reconnects
        ' for later tests.
        recorder.Dispose()
        Try
            Click(Function() f.btnBMDGoLive)
            Assert.Equal("WARNING: No data returned, check connection", AppFixture.OnUi(Function() f.lblBMDStatus.Text))
        Finally
            ConnectTo()
        End Try
    End Sub

    <Fact>
    Public Sub BoatMessagesStartAndStopRecording()
        ConnectTo()
        Using peer As New ScoringPeer
            AppFixture.OnUi(Sub() f.rdoFunctionS.Checked = True)
            ' Position -50 starts nothing and -54 starts recording. Slalom boat_times stops it.
            ' Position -53 starts a second recording and boatpath_end stops it.
            peer.Send("boatpath_position", "{""position"":""-50"",""time"":""1""}")
            peer.Send("boatpath_position", "{""position"":""-54"",""time"":""2""}")
            Assert.True(AppFixture.WaitFor(Function() Commands("record").Length = 1))
            peer.Send("boat_times", "{""athleteEvent"":""Slalom"",""b1"":1.2}")
            Assert.True(AppFixture.WaitFor(Function() Commands("stop").Length = 1))

            peer.Send("boatpath_position", "{""position"":""-53"",""time"":""3""}")
            Assert.True(AppFixture.WaitFor(Function() Commands("record").Length = 2))
            peer.Send("boatpath_end", "{""position"":""0"",""time"":""4""}")
            Assert.True(AppFixture.WaitFor(Function() Commands("stop").Length = 2))
        End Using
    End Sub

    <Fact>
    Public Sub TheWatchdogFindsALostRecorderAndConnectsAgain()
        ConnectTo()
        Assert.Equal(35000, AppFixture.OnUi(Function() f.tmrBMDcheckStillConnected.Interval))
        Assert.True(AppFixture.OnUi(Function() f.tmrBMDcheckStillConnected.Enabled))
        ' The 35-second interval is cut to 500 ms so the lost recorder is found within the wait.
        ' It is restored in the Finally block because the form is shared.
        AppFixture.OnUi(Sub() f.tmrBMDcheckStillConnected.Interval = 500)
        Try
            recorder.Dispose()
            Assert.True(AppFixture.WaitFor(Function() f.lblBMDStatus.Text = "Connection Failed", 20))
            ' Start brings the recorder back, and the timer reconnects without Connect being
            ' pressed.
            recorder.Start()
            Assert.True(AppFixture.WaitFor(Function() f.lblBMDStatus.Text = "Connected", 20))
        Finally
            AppFixture.OnUi(Sub() f.tmrBMDcheckStillConnected.Interval = 35000)
        End Try
    End Sub
End Class

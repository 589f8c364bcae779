Imports System.IO
Imports System.Reflection

''' <summary>
''' The scoring service through clsWaterSkiConnect and the main form, with the
''' scoring program played by a ScoringPeer on the stand-in.
''' </summary>
<Collection("App")>
Public Class ScoringTests
    Implements IDisposable

    Private ReadOnly f As frmIxteTec = AppFixture.Form
    ''' <summary>
    ''' xUnit makes a new instance of this class for each test, so every test has its own peer, and
    ''' Dispose disconnects it.
    ''' </summary>
    Private ReadOnly peer As New ScoringPeer
    ''' <summary>
    ''' Start lists are written under the user's Personal folder in IxteTec.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "IxteTec")

    Private Shared Function ListFile(name As String, round As Integer) As String
        ' For example, ("Open Men", 1) gives TESTEVT1-Open Men-Round1.txt.
        Return Path.Combine(Folder, AppFixture.EventId & AppFixture.SubId & "-" & name & "-Round" & round & ".txt")
    End Function

    Private Shared Function TrickList(name As String, ParamArray skiers As String()) As clsEWSCData.start_list
        ' Each skier's index i makes an id "A" & i and fills the numeric columns.
        Return New clsEWSCData.start_list With {.startlistName = name, .round = 1, .eventName = "Tricks",
            .startlist_athletes = skiers.Select(Function(s, i) New clsEWSCData.start_list.start_list_line("A" & i, s, "NZL", "", i, i, i, "", "")).ToArray()}
    End Function

    <Fact>
    Public Sub ConnectShowsEachStepAndTheParametersReachTheService()
        Dim settings = Global.WelveVio.My.MySettings.Default
        ' A separate scoring service listens on port 40001, and WSC_SSL_URL points at it before
        ' the second window opens. The join line it logs shows that the window's Connect reached
        ' it. Closing it must then show Disconnected.
        Dim own As New StubProcess("scoring-service.js", New Dictionary(Of String, String) From {{"WSC_PORT", "40001"}})
        settings("WSC_SSL_URL") = "http://127.0.0.1:40001"
        Dim second As frmIxteTec = Nothing
        Try
            Dim seen As New List(Of String)
            second = AppFixture.ShowNewWindow()
            Assert.True(AppFixture.WaitFor(Function() second.lblStatus.Text = "Connected", 20))
            AppFixture.OnUi(Sub()
                                ' The handler records every status text the label takes after
                                ' Connect is clicked. The order Connecting, InitialConnection,
                                ' Connected is asserted.
                                AddHandler second.lblStatus.TextChanged, Sub() seen.Add(second.lblStatus.Text)
                                second.btnConnect.Visible = True
                                second.btnConnect.PerformClick()
                            End Sub)
            Assert.True(AppFixture.WaitFor(Function() seen.LastOrDefault() = "Connected", 20))
            Assert.Equal({"Connecting", "InitialConnection", "Connected"}, seen)
            Assert.True(own.Saw("joined " & AppFixture.EventId & " " & AppFixture.SubId & " IxteTec 1.0.0"))

            own.Dispose()
            Assert.True(AppFixture.WaitFor(Function() second.lblStatus.Text = "Disconnected", 20))
            Assert.Equal(Color.Red, AppFixture.OnUi(Function() second.lblStatus.BackColor))
            Assert.True(AppFixture.OnUi(Function() second.btnConnect.Visible))
        Finally
            ' The setting, the second window and the extra service are all put back, so the shared
            ' form's connection to 40000 is untouched.
            settings("WSC_SSL_URL") = "http://127.0.0.1:40000"
            If second IsNot Nothing Then AppFixture.OnUi(Sub() second.Close())
            own.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SlalomPassDataFillsScoringInformationAndSlalomSelections()
        ' One Slalom pass fills the pass labels, picks speed 55 and rope 12.00 in the slalom
        ' lists, and sets the skier. The rope colour for 12.00 is expected to be blue.
        AppFixture.OnUi(Sub() f.rdoFunctionS.Checked = True)
        peer.Send("pass_data", New clsEWSCData.Pass With {.athleteEvent = "Slalom", .athleteName = "Ann Lee", .round = "2", .passNumber = "4", .speed = "55", .rope = "12.00"})
        Assert.True(AppFixture.WaitFor(Function() f.lblPD_AthleteName.Text = "Ann Lee"))
        Assert.Equal({"2", "4", "55/12.00", "55", "12.00", "Ann Lee"}, AppFixture.OnUi(Function() {f.lblPD_Round.Text, f.lblPD_Pass.Text, f.lblPD_SpeedRope.Text,
            f.cmbSlalomSpeed.SelectedItem, f.cmbSlalomRope.SelectedItem, f.txtSlalomCurrentSkier.Text}))
        Assert.Equal(Color.Blue, AppFixture.OnUi(Function() f.lblSlalomRopeColour.BackColor))
    End Sub

    <Fact>
    Public Sub PassesOfOtherEventsAreDroppedAndUnreadableDataIsLogged()
        peer.Send("pass_data", New clsEWSCData.Pass With {.athleteEvent = "Jump", .athleteName = "Jumper", .speed = "57", .rope = "0"})
        peer.Send("pass_data", "{not json")
        ' The Jump pass and the unreadable text go first. This last Slalom pass is the one the
        ' wait stops on, and the log is then checked for the other two.
        peer.Send("pass_data", New clsEWSCData.Pass With {.athleteEvent = "Slalom", .athleteName = "After", .speed = "52", .rope = "13.00"})
        Assert.True(AppFixture.WaitFor(Function() f.lblPD_AthleteName.Text = "After"))
        Dim log = AppFixture.LogText()
        Assert.DoesNotContain("Jumper -", log)
        Assert.Contains("Error Parsing Pass Data: {not json", log)
    End Sub

    <Fact>
    Public Sub SlalomScoreShowsTheLastScoreWithItsBuoys()
        peer.Send("scoring_score", "{""athleteEvent"":""Slalom"",""athleteName"":""Ann Lee"",""score"":""3 @ 10.75""}")
        Assert.True(AppFixture.WaitFor(Function() f.lblPD_Score.Text = "3 @ 10.75"))
        ' The log line gives the buoy count worked out from the score, here (3).
        Assert.Contains("[waterskiconnect_event_scoringscore] Ann Lee - 3 @ 10.75 (3)", AppFixture.LogText())
    End Sub

    <Fact>
    Public Sub TricksStartListIsSavedOneSkierALineWithTheBanner()
        Dim file = ListFile("Open Men", 1)
        ' The file is deleted first, so its existence afterwards shows this message wrote it.
        IO.File.Delete(file)
        peer.Send("start_list", TrickList("Open Men", "Ann", "Bob"))
        Assert.True(AppFixture.WaitFor(Function() IO.File.Exists(file) AndAlso f.lblNewStartList.Text = "New Start List Received: Open Men"))
        Assert.Equal({"Ann", "Bob"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub StartListNamesLeavingTheFolderAreLoggedAndNotWritten()
        ' Trace: Folder\TESTEVT1-x/../../../escape-Round1.txt climbs out of TESTEVT1-x, out of
        ' IxteTec and out of Personal. It would land here, in the parent of Personal.
        Dim outside = Path.Combine(Path.GetDirectoryName(Environment.GetFolderPath(Environment.SpecialFolder.Personal)), "escape-Round1.txt")
        peer.Send("start_list", TrickList("x/../../../escape", "Eve"))
        Assert.True(AppFixture.WaitFor(Function() AppFixture.LogText().Contains("[STARTLIST] Start list name cannot be used as a file name: x/../../../escape / 1")))
        Assert.False(IO.File.Exists(outside))
    End Sub

    <Fact>
    Public Sub TricksModeAsksForAllStartListsAndLoadsTheChosenOne()
        Dim files = {ListFile("Novice", 1), ListFile("Masters", 1)}
        peer.Send("start_list", TrickList("Novice", "Cat", "Dan"))
        peer.Send("start_list", TrickList("Masters", "Eli"))
        ' Both lists are saved first, then deleted. Their reappearance after switching to tricks
        ' mode shows that the switch asked the service for every start list again.
        Assert.True(AppFixture.WaitFor(Function() files.All(AddressOf IO.File.Exists)))
        Array.ForEach(files, AddressOf IO.File.Delete)
        Try
            AppFixture.OnUi(Sub() f.rdoFunctionT.Checked = True)
            Assert.True(AppFixture.WaitFor(Function() files.All(AddressOf IO.File.Exists) AndAlso f.cmbTrickStartLists.Items.Contains("Masters-Round1")))
            Assert.True(AppFixture.WaitFor(Function() f.cmbTrickStartLists.Items.Contains("Novice-Round1") AndAlso Not f.lblNewStartList.Visible))

            AppFixture.OnUi(Sub()
                                ' Loading Novice fills the skier list, selects the first skier and
                                ' starts at Pass 1.
                                f.cmbTrickStartLists.SelectedItem = "Novice-Round1"
                                f.btnTrickLoadStartList.PerformClick()
                            End Sub)
            Assert.Equal({"Cat", "Dan"}, AppFixture.OnUi(Function() f.cmbStartList.Items.Cast(Of String).ToArray()))
            Assert.Equal({"Cat", "Pass 1"}, AppFixture.OnUi(Function() {f.cmbStartList.Text, f.cmbTrickPass.Text}))

            AppFixture.OnUi(Sub() f.cmbTrickStartLists.SelectedIndex = -1)
            ' With nothing selected, the button opens a window titled "Load Start List" instead of
            ' loading.
            Dim message = ClickToOpen(Function() f.btnTrickLoadStartList, "Load Start List")
            AppFixture.OnUi(Sub() message.Close())

            ' Once the service is gone the button loads a file chosen in a file dialog. Mono's dialog
            ' opens on the desktop folder when the folder it last showed is gone, and stops at a
            ' message if the desktop folder is missing too.
            IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
            Dim chosen = Path.Combine(Folder, "chosen.txt")
            IO.File.WriteAllLines(chosen, {"Fay", "Gus"})
            AppFixture.Service.Dispose()
            Assert.True(AppFixture.WaitFor(Function() f.lblStatus.Text = "Disconnected", 20))
            Dim dialog = ClickToOpen(Function() f.btnTrickLoadStartList, "Select file")
            ' The path is typed into the Mono file dialog's name box, found by its text
            ' "defaultname". Open is clicked through BeginInvoke because the dialog runs its own
            ' modal loop.
            AppFixture.OnUi(Sub() Inside(Of ComboBox)(dialog).First(Function(c) c.Text = "defaultname").Text = chosen)
            dialog.BeginInvoke(New Action(Sub() Inside(Of Button)(dialog).First(Function(c) c.Text.Replace("&", "") = "Open").PerformClick()))
            Assert.True(AppFixture.WaitFor(Function() f.cmbStartList.Text = "Fay" AndAlso f.cmbTrickPass.Text = "Pass 1"))
            Assert.Equal({"Fay", "Gus"}, AppFixture.OnUi(Function() f.cmbStartList.Items.Cast(Of String).ToArray()))
        Finally
            AppFixture.OnUi(Sub() f.rdoFunctionS.Checked = True)
            ' The shared service is restarted and the form must reconnect, because later tests
            ' need it.
            AppFixture.Service.Restart()
            Assert.True(AppFixture.WaitFor(Function() f.lblStatus.Text = "Connected", 30))
        End Try
    End Sub

    ''' <summary>Clicks a button that opens a modal window and returns that window once it shows.</summary>
    Private Function ClickToOpen(button As Func(Of Button), title As String) As Form
        ' BeginInvoke does not wait for the click handler. The handler shows a modal window and
        ' returns only when it closes, so OnUi would block the test here.
        f.BeginInvoke(New Action(Sub() button().PerformClick()))
        Dim window As Form = Nothing
        Assert.True(AppFixture.WaitFor(Function()
                                           window = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(w) w.Text = title)
                                           Return window IsNot Nothing
                                       End Function), title & " did not open")
        Return window
    End Function

    Private Shared Function Inside(Of T As Control)(parent As Control) As IEnumerable(Of T)
        ' The search is depth-first over all descendants, so controls nested in panels are found.
        ' A child's own descendants come before the child itself.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) Inside(Of T)(c).Concat(If(TypeOf c Is T, {CType(c, T)}, {})))
    End Function

    <Fact>
    Public Sub BoatDataReachesTheScoringService()
        ' The form's connection is reached through its private wsc field. Each send must arrive at
        ' the peer under its message name, followed by the JSON body.
        Dim wsc As clsWaterSkiConnect = GetType(frmIxteTec).GetField("wsc", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        wsc.socket_send_boatpath_data(New clsEWSCData.boat_path_slalom With {.athleteName = "Path"})
        wsc.socket_send_boatpath_data_detail(New clsEWSCData.boat_path_slalom_detail With {.athleteName = "Detail"})
        wsc.socket_send_boat_times(New clsEWSCData.boat_time_slalom With {.athleteName = "Times", .b1 = 1.5})
        Assert.True(AppFixture.WaitFor(Function() peer.Received.Count >= 3))
        Dim got = peer.Received.ToArray()
        Assert.Contains(got, Function(m) m.StartsWith("boatpath_data {") AndAlso m.Contains("""athleteName"":""Path"""))
        Assert.Contains(got, Function(m) m.StartsWith("boatpath_data_detail {") AndAlso m.Contains("""athleteName"":""Detail"""))
        Assert.Contains(got, Function(m) m.StartsWith("boat_times {") AndAlso m.Contains("""b1"":1.5"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        peer.Dispose()
    End Sub
End Class

Imports System.Reflection

''' <summary>
''' The start through My.Application, the event settings, and closing.
''' </summary>
<Collection("App")>
Public Class StartTests
    ''' <summary>
    ''' These are the same settings the fixture saved and the form reads.
    ''' </summary>
    Private Shared ReadOnly Settings As Global.WelveVio.My.MySettings = Global.WelveVio.My.MySettings.Default

    <Fact>
    Public Sub StartsWithTheDefaultInstanceShowingVersionAndSavedSettings()
        Dim f = AppFixture.Form
        ' The fixture's form must be the My.Forms default instance. Its title carries the version,
        ' and the boxes show the settings saved at start.
        Assert.Same(f, AppFixture.OnUi(Function() Global.WelveVio.My.MyProject.Forms.frmIxteTec))
        Assert.Contains(" v1.0.0", AppFixture.OnUi(Function() f.Text))
        Assert.Equal({AppFixture.EventId, AppFixture.SubId, "4321", "127.0.0.1"},
                     AppFixture.OnUi(Function() {f.txtEVENTID.Text, f.txtEVENTSUBID.Text, f.txtWSCPin.Text, f.txtBMDIPAddress.Text}))
    End Sub

    <Fact>
    Public Sub TypedEventIdsAreSavedUpperCasedAndShownAfterARestart()
        Dim f = AppFixture.Form
        Try
            AppFixture.OnUi(Sub()
                                ' The Connect button is hidden first, so its showing after the
                                ' edit is due to the changed event id. Each edit is saved at once,
                                ' and the event id is saved upper-cased.
                                f.btnConnect.Visible = False
                                f.txtEVENTID.Text = "other"
                            End Sub)
            Assert.Equal("OTHER", Settings.EVENTID)
            Assert.True(AppFixture.OnUi(Function() f.btnConnect.Visible))
            AppFixture.OnUi(Sub() f.txtEVENTSUBID.Text = "7")
            Assert.Equal("7", Settings.EVENTSUBID)

            ' Settings are reloaded from storage, and the boxes are read before Show. The values
            ' must therefore come from the saved settings when the form is built.
            Settings.Reload()
            Dim again = AppFixture.OnUi(Function()
                                            Dim restarted As New frmIxteTec
                                            Dim boxes = {restarted.txtEVENTID.Text, restarted.txtEVENTSUBID.Text}
                                            restarted.Show()
                                            restarted.Close()
                                            Return boxes
                                        End Function)
            Assert.Equal({"OTHER", "7"}, again)
        Finally
            AppFixture.OnUi(Sub()
                                ' Putting the ids back saves them again for the other tests.
                                f.txtEVENTID.Text = AppFixture.EventId
                                f.txtEVENTSUBID.Text = AppFixture.SubId
                                f.btnConnect.Visible = False
                            End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingShutsTheServiceConnectionDown()
        Dim second = AppFixture.ShowNewWindow()
        Dim wscField = GetType(frmIxteTec).GetField("wsc", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The connection object is taken before closing so it can be checked after the form lets
        ' go of it.
        Dim wsc As clsWaterSkiConnect = wscField.GetValue(second)
        Assert.True(AppFixture.WaitFor(Function() second.lblStatus.Text = "Connected", 20))
        AppFixture.OnUi(Sub() second.Close())
        Assert.True(second.IsDisposed)
        ' Closing disposes the window and clears its wsc field. The object held from before can no
        ' longer send and throws NullReferenceException.
        Assert.Null(wscField.GetValue(second))
        Assert.Throws(Of NullReferenceException)(Sub() wsc.socket_send_startlist_get_all())
    End Sub
End Class

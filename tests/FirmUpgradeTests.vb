Public Class FirmUpgradeTests
    ' Shows the skin as the program does and returns the MainForm that it owns.
    Private Function ShowMainForm() As MainForm
        Dim skin As New SkinLayer
        skin.Show()
        ' Assert.Single fails unless the skin owns exactly one form.
        Return Assert.IsType(Of MainForm)(Assert.Single(skin.OwnedForms))
    End Function

    ' Starts the device stand-in on a free loopback port, sets it as Settings does and connects.
    Private Function ConnectTo(ByVal frm As MainForm, ByVal ap As String, ByVal battery As String) As Net.HttpListener
        Dim port As Integer = FreePort()
        ' The MDM version is fixed at 2.0.1, which the ConnectedInfo checks expect.
        ConnectTo = Device.Start(port, ap, "2.0.1", battery)
        frm.strIP = "127.0.0.1:" & port
        frm.btnConnect.PerformClick()
    End Function

    Private Function FreePort() As Integer
        ' Port 0 makes the system choose an unused loopback port; the probe stops at once so that
        ' port can be bound or refused later.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
    End Function

    <Fact>
    Public Sub LoadResStringPicksTheLanguageAndKeepsUnknownKeys()
        ' With bEnglish True, a key maps to its English text or to itself if unknown; with False,
        ' Settings becomes 設定 and an unknown Foo becomes Foo_ja.
        Func.bEnglish = True
        Assert.Equal("Settings", LoadResString("Settings"))
        Assert.Equal("Foo", LoadResString("Foo"))
        Func.bEnglish = False
        Assert.Equal("設定", LoadResString("Settings"))
        Assert.Equal("Foo_ja", LoadResString("Foo"))
    End Sub

    <Fact>
    Public Sub SkinShowsMainFormInTheCulturesLanguageAndCloseEndsIt()
        Dim culture As CultureInfo = CultureInfo.CurrentCulture
        Func.bEnglish = True
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("ja-JP")
        Try
            Dim frm As MainForm = ShowMainForm()
            Assert.Equal("FirmUpgrade", frm.Owner.Text)
            Assert.Same(frm.Owner, Func.frmRoot)
            Assert.False(Func.bEnglish)
            Assert.Equal(LoadResString("PressConnect"), frm.lblMsg.Text)
            frm.btnClose.PerformClick()
            Assert.True(Func.frmRoot.IsDisposed)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub ConnectShowsTheDevicesVersionsOrWhyNot()
        Dim frm As MainForm = ShowMainForm()
        Try
            frm.btnConnect.PerformClick()
            Assert.Equal(LoadResString("InputIP"), frm.lblMsg.Text)
            ' Nothing listens on a port just freed, so the download fails, giving ConnectError and
            ' leaving Update disabled.
            frm.strIP = "127.0.0.1:" & FreePort()
            frm.btnConnect.PerformClick()
            Assert.Equal(LoadResString("ConnectError"), frm.lblMsg.Text)
            Assert.False(frm.btnUpdate.Enabled)
            ' Stopping right away is fine because ReadInfo has already read everything.
            ConnectTo(frm, "1.0.0", "80").Stop()
            Assert.Equal(String.Format(LoadResString("ConnectedInfo"), "1.0.0", "2.0.1"), frm.lblMsg.Text)
            Assert.True(frm.btnUpdate.Enabled)
        Finally
            Func.frmRoot.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateSendsTheFirmwareOnlyToAChargedOlderDevice()
        Dim frm As MainForm = ShowMainForm()
        Try
            ' A battery of 29 is below BATTERY_MIN of 30, so nothing is uploaded.
            Dim device As Net.HttpListener = ConnectTo(frm, "1.0.0", "29")
            frm.btnUpdate.PerformClick()
            Assert.Equal(LoadResString("BatteryLow"), frm.lblMsg.Text)
            device.Stop()
            device = ConnectTo(frm, "1.0.0", "30")
            frm.btnUpdate.PerformClick()
            Assert.Equal(LoadResString("UpdateComplete"), frm.lblMsg.Text)
            Assert.False(frm.btnUpdate.Enabled)
            frm.btnConnect.PerformClick()
            Assert.Equal(String.Format(LoadResString("ConnectedInfo"), "1.1.0", "2.0.1"), frm.lblMsg.Text)
            frm.btnUpdate.PerformClick()
            Assert.Equal(LoadResString("SameVersion"), frm.lblMsg.Text)
            device.Stop()
            ' Update calls ReadInfo first, so a stopped device gives ConnectError rather than
            ' UpdateFail.
            frm.btnUpdate.PerformClick()
            Assert.Equal(LoadResString("ConnectError"), frm.lblMsg.Text)
            Assert.False(frm.btnUpdate.Enabled)
        Finally
            Func.frmRoot.Close()
        End Try
    End Sub
End Class

Public Class MainForm
    ''' <summary>
    ''' The device's address as Settings sets it, a port may follow (127.0.0.1:8080); empty until then.
    ''' </summary>
    Public strIP As String = ""

    ''' <summary>
    ''' Under this battery percentage the firmware is not sent.
    ''' </summary>
    Private Const BATTERY_MIN As Integer = 30

    ' What the device said in its last /info.
    Private verAP As Version, strMDM As String, nBattery As Integer

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Placed over the skin, which shows through where the BackColor is the TransparencyKey.
        Me.Location = Func.frmRoot.Location
        Me.Size = Func.frmRoot.Size
        lblMsg.Text = LoadResString("PressConnect")
        btnSettings.Text = LoadResString("Settings")
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        ReadInfo()
    End Sub

    ''' <summary>
    ''' Reads the device's versions and battery, shows them and enables Update; False when it can't.
    ''' </summary>
    Private Function ReadInfo() As Boolean
        If strIP = "" Then
            lblMsg.Text = LoadResString("InputIP")
            Return False
        End If
        lblMsg.Text = LoadResString("Connecting")
        lblMsg.Refresh()
        Try
            Dim info As New Dictionary(Of String, String)
            Using wc As New WebClient
                For Each strLine As String In wc.DownloadString("http://" & strIP & "/info").Split(New Char() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim kv() As String = strLine.Split("="c)
                    info(kv(0)) = kv(1)
                Next
            End Using
            verAP = New Version(info("AP"))
            strMDM = info("MDM")
            nBattery = CInt(info("Battery"))
        Catch ex As Exception
            lblMsg.Text = LoadResString("ConnectError")
            btnUpdate.Enabled = False
            Return False
        End Try
        lblMsg.Text = String.Format(LoadResString("ConnectedInfo"), verAP, strMDM)
        btnUpdate.Enabled = True
        Return True
    End Function

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If Not ReadInfo() Then Return
        Dim assm As Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim rm As New Resources.ResourceManager(assm.GetName.Name + ".ResBin", assm)
        Dim strVer As String = rm.GetString("FirmVersion")
        If nBattery < BATTERY_MIN Then
            lblMsg.Text = LoadResString("BatteryLow")
        ElseIf verAP >= New Version(strVer) Then
            lblMsg.Text = LoadResString("SameVersion")
        Else
            lblMsg.Text = LoadResString("Updating")
            lblMsg.Refresh()
            Try
                Using wc As New WebClient
                    wc.UploadData("http://" & strIP & "/update?ver=" & strVer, CType(rm.GetObject("firm"), Byte()))
                End Using
                lblMsg.Text = LoadResString("UpdateComplete")
                ' The device reboots, so Update waits for the next Connect.
                btnUpdate.Enabled = False
            Catch ex As Exception
                lblMsg.Text = LoadResString("UpdateFail")
            End Try
        End If
    End Sub

    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        ' An empty answer or Cancel keeps the address as it was.
        Dim strNew As String = InputBox(LoadResString("InputIP"), LoadResString("SetIP"), strIP)
        If strNew <> "" Then strIP = strNew
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The skin is the application's main form, so closing it ends the program.
        Func.frmRoot.Close()
    End Sub
End Class

Public Class MainForm
    ''' <summary>
    ''' The device's address as Settings sets it, a port may follow (127.0.0.1:8080); empty until then.
    ''' </summary>
    Public strIP As String = ""

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Placed over the skin, which shows through where the BackColor is the TransparencyKey.
        Me.Location = Func.frmRoot.Location
        Me.Size = Func.frmRoot.Size
        lblMsg.Text = LoadResString("PressConnect")
        btnSettings.Text = LoadResString("Settings")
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

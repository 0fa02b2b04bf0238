Public Class FirmUpgradeTests
    ' Shows the skin as the program does and returns the MainForm that it owns.
    Private Function ShowMainForm() As MainForm
        Dim skin As New SkinLayer
        skin.Show()
        Return Assert.IsType(Of MainForm)(Assert.Single(skin.OwnedForms))
    End Function

    <Fact>
    Public Sub LoadResStringPicksTheLanguageAndKeepsUnknownKeys()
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
End Class

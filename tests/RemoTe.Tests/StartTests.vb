Imports System.IO
Imports Xunit

Public Class StartTests
    <Fact>
    Public Sub startRestoresSavedSettings()
        ' Seeds the registry key the form reads on load. Booleans are stored as strings and the
        ' port as a number.
        Dim rkey = My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\SolteVio\RemoTe")
        rkey.SetValue("recentServer", "pop.example.jp")
        rkey.SetValue("recentUser", "genba@example.jp")
        rkey.SetValue("recentWorkDir", "/tmp/avt-start")
        rkey.SetValue("recentHtmlDest", "/tmp/avt-start/www")
        rkey.SetValue("recentPort", 110)
        rkey.SetValue("recentSSLEnabled", "False")
        rkey.SetValue("recentSTLSEnabled", "True")

        Dim f = openForm()
        Assert.Equal("pop.example.jp", f.TBSvr.Text)
        Assert.Equal("genba@example.jp", f.TBUser.Text)
        Assert.Equal("/tmp/avt-start", f.TBWorkDir.Text)
        Assert.Equal("/tmp/avt-start/www", f.TBHtmlDest.Text)
        Assert.Equal(110D, f.SEPort.Value)
        Assert.False(f.CBSsl.Checked)
        Assert.True(f.CBStls.Checked)
        ' Startup also creates AVTWORK under the temp folder and writes this executable's
        ' browser-emulation value, which the close test expects to be removed again.
        Assert.True(Directory.Exists(Path.GetTempPath & "AVTWORK"))
        Assert.Equal(11001, ie11Value())
        f.Close()
    End Sub
End Class

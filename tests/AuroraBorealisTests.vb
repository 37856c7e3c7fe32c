Imports System.Reflection
Imports AuroraBorealis
Public Class AuroraBorealisTests

    <Fact>
    Sub Help_shows_help_htm_from_the_program_folder()
        Dim f As New frmHelp
        Assert.True(Ui.Navigates(f.WebBrowser1, AddressOf f.Show))
        ' fileHelp is private, so reflection reads it; the test checks both that it sits under the
        ' program folder and that the file there mentions AuroraMonitor.
        Dim fileHelp = CStr(GetType(frmHelp).GetField("fileHelp", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        Assert.Equal(Application.StartupPath + "\help.htm", fileHelp)
        Assert.Contains("AuroraMonitor", File.ReadAllText(fileHelp))
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub My_Settings_are_saved_when_the_application_shuts_down()
        Global.AuroraBorealis.My.Settings.Reload()
        ' Reload touches the settings first; the private static addedHandler flag must then read
        ' True, which is how the save at shutdown is judged to be hooked.
        Assert.True(CBool(GetType(Global.AuroraBorealis.My.MySettings).GetField("addedHandler", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)))
    End Sub
End Class

Imports System.Reflection
Imports System.Text.RegularExpressions
Imports AuroraMonitor
''' <summary>
''' The jobs of AuroraMonitor, run against the stand-ins of stubs/ (stubs/start). App.config points
''' the NOAA settings at the NOAA stand-in and sets CurrentIndex to 0, Abisko, the first locality.
''' </summary>
Public Class AuroraMonitorTests

    <Fact>
    Sub Start_lists_the_localities_preselects_the_camera_and_hides_in_the_tray()
        Dim f = Ui.Start()
        ' Pump lets the form's startup handlers and timers run for 1.5 seconds before the list,
        ' the selection and the tray state are read.
        Ui.Pump(1.5)
        ' Only the text before the first semicolon of each line is kept, in file order, so the
        ' combo box must list the localities unchanged and in the same sequence.
        Dim names = File.ReadAllLines(Application.StartupPath + "/SkyCameras.txt").Select(Function(l) l.Split(";"c)(0))
        Assert.Equal(names, f.ComboBox1.Items.Cast(Of String)())
        Assert.Equal("Abisko", f.ComboBox1.SelectedItem)
        Assert.False(f.Visible)
        Assert.True(f.NotifyIcon1.Visible)
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub Scheduled_update_downloads_the_forecasts_and_writes_the_page()
        File.Delete(Ui.Page)
        Dim f = Ui.Start()
        ' The update counts as finished once Timer2 has been switched to the hourly interval of
        ' 3600000 ms; the wait allows up to 20 seconds.
        Assert.True(Ui.Until(Function() f.Timer2.Interval = 3600000, 20))
        Dim html = File.ReadAllText(Ui.Page)
        Assert.Contains("NOAA Kp index breakdown Dec 15-Dec 17 2026", html)
        ' 24 Kp cells, the storm labels left out, each coloured by its level (2.67 is 3-).
        Assert.Equal(24, Regex.Matches(html, "class='kp1'>").Count)
        Assert.DoesNotContain("(G", html)
        ' Each row is one 3-hour block over the three days; the colours step from #0033CC at 1.33
        ' through #33CC33, #FFFF33 and #FF9933 up to #FF0000 at 7.00.
        Assert.Matches("09-12UT</td>\s*<td bgcolor='#0033CC'  class='kp1'>1.33</td>\s*<td bgcolor='#FFFF33'  class='kp1'>4.00</td>\s*<td bgcolor='#FF0000'  class='kp1'>7.00</td>", html)
        Assert.Matches("12-15UT</td>\s*<td bgcolor='#33CC33'  class='kp1'>2.67</td>\s*<td bgcolor='#FFFF33'  class='kp1'>3.67</td>\s*<td bgcolor='#FF9933'  class='kp1'>5.33</td>", html)
        ' The page states the hours to add to local time to reach UT, so the offset is negated: a
        ' zone at UTC+1 gives -CInt(1) = -1 and expects "-1h".
        Dim offset = -CInt(TimeZoneInfo.Local.GetUtcOffset(DateTime.Now).TotalHours)
        Assert.Contains("Local Time <strong>" & offset & "h</strong>", html)
        ' 27 days, bar width and colour by the largest Kp.
        Assert.Contains("<p Class='date'>Issued 2026-12-14</p>", html)
        Assert.Equal(27, Regex.Matches(html, "<td  class='date'>").Count)
        ' The bar width follows the day's largest Kp: the strongest day gets 545 pixels in red,
        ' while a quiet day gets 67 pixels in blue.
        Assert.Contains("2026-Dec-19</td>" & vbCrLf & "<td width='545' bgcolor='#FF0000'>", html)
        Assert.Contains("2026-Dec-15</td>" & vbCrLf & "<td width='67' bgcolor='#0033CC'>", html)
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub Update_publishes_the_page_by_ftp_and_tells_whether_it_could()
        Dim f = Ui.Start()
        ' Uploads land in this folder, so after a forced update the copy must match the local page
        ' exactly.
        Dim copy = Ui.FtpFolder + "/AuroraForecast.html"
        File.Delete(copy)
        f.AggiornaForecast(True)
        Assert.Equal(File.ReadAllText(Ui.Page), File.ReadAllText(copy))
        ' Balloons returns and closes the tips shown since its last call, so each assertion sees
        ' only the tip of the update just run.
        Assert.Equal({"Aurora Forecast - Aggiornata su sito aurora-site.example"}, Ui.Balloons())
        ' The site refuses the upload when a folder stands in the page's place.
        File.Delete(copy)
        Directory.CreateDirectory(copy)
        Try
            f.AggiornaForecast(True)
            Assert.Equal({"Error Updating aurora-site.example FTP site"}, Ui.Balloons())
        Finally
            ' The folder is removed in Finally, so a failed assertion does not leave later uploads
            ' blocked.
            Directory.Delete(copy)
        End Try
        ' A copy that is not the admin's does not publish.
        isAdmin = False
        f.AggiornaForecast(True)
        Assert.Equal({"Aurora Forecast - Aggiornata"}, Ui.Balloons())
        ' The copy was deleted before, so its absence shows that no upload took place.
        Assert.False(File.Exists(copy))
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub Update_button_rebuilds_the_page_and_shows_it()
        Dim f = Ui.Start()
        ' The marker text lets a rebuilt page be told apart from the one already on disk.
        Ui.Marker()
        ' Navigates returns True only if the click made WebBrowser1 navigate, judged by the ready
        ' flag being cleared.
        Assert.True(Ui.Navigates(f.WebBrowser1, AddressOf f.Button1.PerformClick))
        Assert.Contains("NOAA Kp index breakdown", File.ReadAllText(Ui.Page))
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub A_page_younger_than_6_hours_is_kept_unless_Aggiorna_forces_the_update()
        Dim f = Ui.Start()
        Ui.Marker()
        ' Without an argument the update keeps a page under 6 hours old, and the marker was just
        ' written, so the file must come back untouched.
        f.AggiornaForecast()
        Assert.Equal("marker", File.ReadAllText(Ui.Page))
        ' The Aggiorna menu item forces the update, so the marker gives way to a rebuilt page.
        f.ToolStripMenuItem1.PerformClick()
        Assert.Contains("NOAA Kp index breakdown", File.ReadAllText(Ui.Page))
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub A_failed_download_leaves_the_files_already_there()
        Dim f = Ui.Start()
        ' The saved 3-day file gets a different date range, so seeing that range on the page shows
        ' the last good file was used when the download failed.
        File.WriteAllText(AuroraDir + "3Dforecast.txt", File.ReadAllText(Application.StartupPath + "/../../../../stubs/noaa/3-day-forecast.txt").Replace("Dec 15-Dec 17", "Nov 01-Nov 03"))
        ' An address with nothing to serve makes this download fail.
        AuroraForecast3DURL = "http://127.0.0.1:8089/missing.txt"
        f.AggiornaForecast(True)
        Assert.Contains("NOAA Kp index breakdown Nov 01-Nov 03", File.ReadAllText(Ui.Page))
        ' Without a 27-day outlook the page is kept.
        File.Delete(AuroraDir + "27Dforecast.txt")
        AuroraForecast27DURL = "http://127.0.0.1:8089/missing.txt"
        Ui.Marker()
        ' With the 27-day file gone and its download failing, the update must stop before writing
        ' and leave the marker in place.
        f.AggiornaForecast(True)
        Assert.Equal("marker", File.ReadAllText(Ui.Page))
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub Mostra_Forecast_and_a_double_click_on_the_tray_icon_show_the_page()
        Dim f = Ui.Start()
        f.Hide()
        ' The menu item must both load the page into WebBrowser1 and show the window again.
        Assert.True(Ui.Navigates(f.WebBrowser1, AddressOf f.MostraForecastToolStripMenuItem.PerformClick))
        Assert.True(f.Visible)
        f.Hide()
        ' OnMouseDoubleClick is protected, so it is invoked through reflection to raise the tray
        ' icon's double-click as a user would.
        Dim doubleClick = GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.True(Ui.Navigates(f.WebBrowser1, Sub() doubleClick.Invoke(f.NotifyIcon1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})))
        Assert.True(f.Visible)
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub Choosing_a_locality_shows_its_weather_once_the_first_update_ran()
        Dim f = Ui.Start()
        ' Before the first update has run, choosing a locality must not load anything into
        ' WebBrowser2.
        Assert.False(Ui.Navigates(f.WebBrowser2, Sub() f.ComboBox1.SelectedItem = "Kiruna"))
        ' Shortening Timer2 to 100 ms makes the scheduled update run at once; its end shows when
        ' the interval goes back to an hour.
        f.Timer2.Interval = 100
        Assert.True(Ui.Until(Function() f.Timer2.Interval = 3600000, 10))
        Assert.True(Ui.Navigates(f.WebBrowser2, Sub() f.ComboBox1.SelectedItem = "Tromso"))
        ' The selected index maps straight into SkyCameras, whose entry holds the weather URL read
        ' from SkyCameras.txt.
        Assert.Equal("https://wttr.in/Tromso", SkyCameras(f.ComboBox1.SelectedIndex).forecast)
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub Tab_pages_hide_and_show_the_locality_list()
        Dim f = Ui.Start()
        ' The protected OnClick is invoked through reflection to raise each tab page's Click
        ' event.
        Dim click = GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        click.Invoke(f.TabPage1, {EventArgs.Empty})
        Assert.False(f.ComboBox1.Visible)
        click.Invoke(f.TabPage2, {EventArgs.Empty})
        Assert.True(f.ComboBox1.Visible)
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub AuroraBorealis_menu_starts_AuroraBorealis()
        Dim f = Ui.Start()
        Dim running = Function()
                          ' pgrep exits with 0 when some command line matches, so the function
                          ' tells whether AuroraBorealis has been started.
                          Dim pgrep = Process.Start(New ProcessStartInfo("pgrep", "-f AuroraBorealis.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                          pgrep.WaitForExit()
                          Return pgrep.ExitCode = 0
                      End Function
        f.AuroraBorealisToolStripMenuItem.PerformClick()
        Try
            Assert.True(Ui.Until(running, 10))
        Finally
            ' pkill runs in Finally, so the started program does not outlive a failed assertion.
            Process.Start("pkill", "-f AuroraBorealis.exe").WaitForExit()
        End Try
        Ui.Finish(f)
    End Sub

    <Fact>
    Sub Exit_asks_and_ends_the_program_on_Yes_only()
        ' Application.Exit ends the message loop of its thread: this runs on a thread of its own.
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Dim f = Ui.Start()
                                              ' Answer arms a timer that clicks the named button
                                              ' once the confirmation box is open, because
                                              ' PerformClick blocks while the box is modal.
                                              Ui.Answer("No")
                                              f.ExitToolStripMenuItem.PerformClick()
                                              ' On No the form must stay alive and keep its tray
                                              ' icon.
                                              Assert.False(f.IsDisposed)
                                              Assert.True(f.NotifyIcon1.Visible)
                                              Ui.Answer("Yes")
                                              f.ExitToolStripMenuItem.PerformClick()
                                              Assert.True(f.IsDisposed)
                                              Assert.False(f.NotifyIcon1.Visible)
                                              ' As at Windows shutdown, Application.Exit closes the window.
                                              f = Ui.Start()
                                              Application.Exit()
                                              Assert.True(f.IsDisposed)
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub)
        ' Forms and message boxes need a single-threaded apartment, so the thread is set to STA
        ' before it starts.
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        ' The exception is stored on the worker thread and rethrown here, because an assertion
        ' failing on another thread would not fail the test by itself.
        If failure IsNot Nothing Then Throw failure
    End Sub

    <Fact>
    Sub Closing_the_window_only_hides_it()
        Dim f = Ui.Start()
        ' Close is turned into a hide, so the form stays undisposed and its tray icon stays
        ' visible.
        f.Close()
        Assert.False(f.IsDisposed)
        Assert.False(f.Visible)
        Assert.True(f.NotifyIcon1.Visible)
        Ui.Finish(f)
    End Sub
End Class

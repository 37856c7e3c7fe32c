Imports System.Reflection
Imports AuroraMonitor
''' <summary>
''' Drives the forms as a user would: shows them, lets their timers run, answers message boxes and
''' reads the balloon tips. Mono's WebBrowser has no engine here: a navigation is seen by the
''' document-ready flag that Navigate clears.
''' </summary>
Module Ui
    Public ReadOnly Page As String = Application.StartupPath + "/AuroraForecast.html"
    Public ReadOnly FtpFolder As String = Application.StartupPath + "/../../../../stubs/ftp/aurora-site.example/aurora"

    Function Start() As frmForecast
        Dim f As New frmForecast
        f.Show()
        Return f
    End Function

    Sub Finish(f As Form)
        If TypeOf f Is frmForecast Then CType(f, frmForecast).NotifyIcon1.Visible = False
        f.Dispose()
        Balloons()
    End Sub

    Function Until(condition As Func(Of Boolean), seconds As Double) As Boolean
        Dim t As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition() OrElse DateTime.Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Sub Pump(seconds As Double)
        Until(Function() False, seconds)
    End Sub

    ''' <summary>Clicks the button named answer on the next message box.</summary>
    Sub Answer(answer As String)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each b In Application.OpenForms.Cast(Of Form).SelectMany(Function(f) f.Controls.OfType(Of Button)())
                                   If b.Text = answer AndAlso b.FindForm().GetType().Name = "MessageBoxForm" Then
                                       t.Dispose()
                                       b.PerformClick()
                                       Exit Sub
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>The texts of the balloon tips shown, which are then closed.</summary>
    Function Balloons() As List(Of String)
        Dim shown = Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "BalloonWindow").ToList()
        shown.ForEach(Sub(f) f.Close())
        Return shown.Select(Function(f) f.Text).ToList()
    End Function

    Function Navigates(browser As WebBrowser, action As Action) As Boolean
        Dim ready As FieldInfo = GetType(WebBrowserBase).GetField("documentReady", BindingFlags.NonPublic Or BindingFlags.Instance)
        ready.SetValue(browser, True)
        action()
        Return Not CBool(ready.GetValue(browser))
    End Function

    Sub Marker()
        File.WriteAllText(Page, "marker")
    End Sub
End Module

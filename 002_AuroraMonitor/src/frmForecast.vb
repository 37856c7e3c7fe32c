' Keeps an aurora forecast page current from the system tray. AggiornaForecast downloads the 3-day
' and 27-day text forecasts, and MakeForecastHtml turns them into a colour-coded HTML page at
' ForecastsFile, which WebBrowser1 shows when the window is opened. Load fills ComboBox1 with sky
' camera names and hides the form. Timer1 then hands over to Timer2, whose first tick runs an
' update, opens the chosen locality's forecast in WebBrowser2 and sets appReady; after that it
' repeats hourly. Until appReady is set, a change of locality only stores LocalityIndex.
Imports System.Net
Imports System.IO
Public Class frmForecast
    ''' <summary>
    ''' Index into SkyCameras of the locality picked in ComboBox1. It is -1 only while Load searches
    ''' for a match.
    ''' </summary>
    Dim LocalityIndex As Integer
    Dim wb1Ready As Boolean
    Dim buf As String
    ''' <summary>
    ''' False until the first Timer2 tick has run an update. ComboBox1_SelectedIndexChanged checks
    ''' it before navigating WebBrowser2.
    ''' </summary>
    Dim appReady As Boolean
    ''' <summary>
    ''' Sets WebBrowser2's optical zoom to Value percent through the ActiveX ExecWB command. Any
    ''' exception is swallowed, so a failed zoom leaves the page at its current size.
    ''' </summary>
    Public Sub PerformZoom(Value As Integer)

        Try

            WebBrowser2.ActiveXInstance.ExecWB(Exec.OLECMDID_OPTICAL_ZOOM, execOpt.OLECMDEXECOPT_PROMPTUSER, Value, IntPtr.Zero)


        Catch ex As Exception
        End Try

    End Sub
    Private Sub WebBrowser2_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)


    End Sub
    ''' <summary>
    ''' Fills the locality list, preselects a locality and starts hidden in the tray. Downloads are
    ''' left to Timer2.
    ''' </summary>
    Private Sub frmForecast_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        InitApp()
        GetSkyCameras()
        ComboBox1.Items.Clear()
        LocalityIndex = -1
        For i = 0 To N_of_SkyCameras - 1
            ComboBox1.Items.Add(SkyCameras(i).name)
            ' Preselects the camera whose name equals the current recCameras entry. If several
            ' names match, the last one wins.
            If (SkyCameras(i).name = recCameras(CurrentIndex).name) Then
                LocalityIndex = i
            End If
        Next


        PerformZoom(75)
        ' No match leaves the index at -1, and it is then set to 1. The list needs at least two items.
        If LocalityIndex = -1 Then LocalityIndex = 1
        ' Setting SelectedIndex raises ComboBox1_SelectedIndexChanged. That handler stores
        ' LocalityIndex but does not navigate yet, because appReady is still False.
        ComboBox1.SelectedIndex = LocalityIndex
        Me.Hide()
        NotifyIcon1.Visible = True


    End Sub

    ''' <summary>
    ''' One-shot start delay: it disables itself and enables Timer2, whose first tick does the first
    ''' update.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Timer2.Enabled = True
        Me.Hide()
        NotifyIcon1.Visible = True

    End Sub
    ''' <summary>
    ''' Rebuilds the forecast page unless force is False and the existing page is recent. It
    ''' downloads both sources, calls MakeForecastHtml, and reports the result with a tray balloon.
    ''' </summary>
    Public Sub AggiornaForecast(Optional force As Boolean = False)

        Dim dd As DateTime = DateTime.Now
        Dim diff As Long
        Dim fileData As String
        ' ForecastsFile is also read by MakeForecastHtml, Button1_Click and the tray handlers, so
        ' it is set on every call.
        ForecastsFile = AuroraDir + "AuroraForecast.html"
        If Not force Then
            Dim fi As FileInfo = New FileInfo(ForecastsFile)
            If System.IO.File.Exists(ForecastsFile) Then 'exist file
                Dim dt As Date = fi.LastWriteTime
                diff = DateDiff(DateInterval.Hour, dt, dd)
                ' Example: a page written 4 hours ago gives diff 4, so the method returns without
                ' downloading. At 7 hours old it is rebuilt.
                If (diff <= 6) Then GoTo uscita
            End If
        End If
        fileData = AuroraDir + "27Dforecast.txt"
        DownloadFile(AuroraForecast27DURL, fileData)
        fileData = AuroraDir + "3Dforecast.txt"
        ' Both downloads run before the existence check, and fileData is left holding the 3-day
        ' path that the check uses.
        DownloadFile(AuroraForecast3DURL, fileData)
        ' MakeForecastHtml opens both files, so the page is rebuilt only when both are there.
        If System.IO.File.Exists(fileData) AndAlso System.IO.File.Exists(AuroraDir + "27Dforecast.txt") Then
            MakeForecastHtml()
            ' Only when isAdmin is set is the page also copied to a local web folder (if that
            ' folder exists) and uploaded by FTP. Otherwise a single balloon reports the update.
            If (isAdmin) Then
                Try
                    If (System.IO.Directory.Exists("C:\inetpub\wwwroot\aurora")) Then
                        File.Copy(ForecastsFile, "C:\inetpub\wwwroot\aurora\AuroraForecast.html", True)
                    End If

                    Dim FTPrequest As FtpWebRequest = DirectCast(WebRequest.Create("ftp://ftp.aurora-site.example/aurora-site.example/aurora/AuroraForecast.html"), FtpWebRequest)

                    FTPrequest.Credentials = New NetworkCredential(FtpUser, FtpPassword)
                    FTPrequest.Method = WebRequestMethods.Ftp.UploadFile
                    ' The whole page is written to the request stream, and closing the stream
                    ' completes the upload.
                    Dim FTPs As Stream = FTPrequest.GetRequestStream
                    FTPs.Write(File.ReadAllBytes(ForecastsFile), 0, File.ReadAllBytes(ForecastsFile).Length)
                    FTPs.Close()
                    FTPs.Dispose()
                Catch ex As Exception
                    ' A failure in either the copy or the upload shows this balloon and returns,
                    ' so the success balloon is not shown.
                    NotifyIcon1.ShowBalloonTip(5000, "AuroraMonitor", "Error Updating aurora-site.example FTP site", ToolTipIcon.Info)

                    Exit Sub
                End Try
                NotifyIcon1.ShowBalloonTip(5000, "AuroraMonitor", "Aurora Forecast - Aggiornata su sito aurora-site.example", ToolTipIcon.Info)
                Exit Sub

            Else
                NotifyIcon1.ShowBalloonTip(5000, "AuroraMonitor", "Aurora Forecast - Aggiornata", ToolTipIcon.Info)

            End If


        End If

' Reached when the page is recent enough; the method ends with no download and no balloon.
uscita:

        Return
    End Sub
    ''' <summary>
    ''' Writes ForecastsFile from 3Dforecast.txt and 27Dforecast.txt in AuroraDir. The page has the
    ''' 3-day Kp grid beside an aurora oval image, an hourly plot image, then one coloured bar per
    ''' 27-day outlook line. The parser relies on fixed marker lines and field positions, and it
    ''' throws if a marker is missing or a row has too few fields.
    ''' </summary>
    Sub MakeForecastHtml()
        Dim HtmlHeader As String
        ' Page head with the CSS classes (body, date, kp, kp1, titolo-piccolo) that the rows
        ' written below refer to.
        HtmlHeader = "<html xmlns='http://www.w3.org/1999/xhtml'>" & vbCrLf
        HtmlHeader = HtmlHeader & "<head>" & vbCrLf
        HtmlHeader = HtmlHeader & "<meta http-equiv='Content-Type' content='text/html; charset=utf-8' />" & vbCrLf
        HtmlHeader = HtmlHeader & "<title> Aurora Forecast</title>" & vbCrLf
        HtmlHeader = HtmlHeader & "<style type='text/css'>" & vbCrLf
        HtmlHeader = HtmlHeader & ".body {" & vbCrLf
        HtmlHeader = HtmlHeader & "Font-family: Verdana, Geneva, sans-serif;" & vbCrLf
        HtmlHeader = HtmlHeader & "color: #900;" & vbCrLf
        HtmlHeader = HtmlHeader & "}" & vbCrLf
        HtmlHeader = HtmlHeader & ".titolo-piccolo { font-size: 1.5em; color:#069;}" & vbTab & vbCrLf
        HtmlHeader = HtmlHeader & ".titolo-piccolo1 { font-size: 1em; }" & vbCrLf
        HtmlHeader = HtmlHeader & ".kp1 {" & vbCrLf
        HtmlHeader = HtmlHeader & "Font - family: Verdana, Geneva, sans - serif;" & vbCrLf
        HtmlHeader = HtmlHeader & "Font-Size: 22px;" & vbCrLf
        HtmlHeader = HtmlHeader & "border: thin;" & vbCrLf
        HtmlHeader = HtmlHeader & "Text-align: center;" & vbCrLf
        HtmlHeader = HtmlHeader & "Font-weight: bold;" & vbCrLf
        HtmlHeader = HtmlHeader & "color: #666;" & vbCrLf
        HtmlHeader = HtmlHeader & "Text-shadow:  1px 1px 2px #006;"
        HtmlHeader = HtmlHeader & "}" & vbCrLf
        HtmlHeader = HtmlHeader & ".date {" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "font-family: Verdana, Geneva, sans-serif;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "font-size:12px;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "border:thin;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "color: #039;" & vbCrLf
        HtmlHeader = HtmlHeader & "}" & vbCrLf
        HtmlHeader = HtmlHeader & ".kp {" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "font-family: Verdana, Geneva, sans-serif;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "font-size:18px;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "border:thin;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "text-align:center;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "font-weight: bold;" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "color: #666;" & vbCrLf
        HtmlHeader = HtmlHeader & "Text-shadow:  1px 1px 2px #006;"
        HtmlHeader = HtmlHeader & "}" & vbCrLf
        HtmlHeader = HtmlHeader & "body {" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "background-color: #FFC;" & vbCrLf
        HtmlHeader = HtmlHeader & "}" & vbCrLf
        HtmlHeader = HtmlHeader & ".body table tr td {" & vbCrLf
        HtmlHeader = HtmlHeader & vbTab & "font-weight: bold;" & vbCrLf
        HtmlHeader = HtmlHeader & "}" & vbCrLf
        HtmlHeader = HtmlHeader & "</style>" & vbCrLf
        HtmlHeader = HtmlHeader & "</head>" & vbCrLf & vbCrLf
        HtmlHeader = HtmlHeader & "<body class='body'>" & vbCrLf
        HtmlHeader = HtmlHeader & "<p class='titolo-piccolo' align='center'>Updated :<strong>" & DateTime.Now.ToLocalTime() & "</strong> with AuroraBorealis by Skywatcher</p>" & vbCrLf

        Dim Tabella As String
        Dim Riga As String
        Dim strNoaa As String
        Dim StrForecastPlot As String

        Dim strKp As String

        Dim PianoTabella As String
        Dim colore As String
        Dim intensitypiano As String
        Dim intensitycitta As String

        Dim s As String
        Dim j As Integer

        Dim k As Integer

        ' Opening the StreamWriter on the path replaces any existing page with the new content.
        Dim sw As StreamWriter = New StreamWriter(ForecastsFile)
        Dim sr3D As StreamReader = New StreamReader(AuroraDir + "3Dforecast.txt")
        ' Row template for the 27-day bars: %1 is the date, %2 the bar width in pixels, %3 the
        ' colour and %4 the Kp value.
        Tabella = "<table border = '0'  >" & vbCrLf
        Tabella = Tabella & " <tr>" & vbCrLf
        Tabella = Tabella & "<td  class='date'>%1</td>" & vbCrLf
        Tabella = Tabella & "<td width='%2' bgcolor='%3'>&nbsp;</td>" & vbCrLf
        Tabella = Tabella & "<td width='21' class='kp'>%4</td>" & vbCrLf
        Tabella = Tabella & "</tr></table>" & vbCrLf
        strNoaa = ""

        sw.WriteLine(HtmlHeader + vbCrLf)
        sw.WriteLine("<div><table border='1'>")
        sw.WriteLine("<tr>")
        Riga = " <td style = 'text-align:center;'> <p> 3 - Days Forecast</p><p Class='date'>"
        ' Skips to the first line that starts with "NOAA Kp", which becomes the caption. If the
        ' file ends first, ReadLine returns Nothing and IndexOf throws.
        Do
            strNoaa = sr3D.ReadLine

        Loop Until strNoaa.IndexOf("NOAA Kp") = 0
        Riga = Riga + strNoaa + "</p>" + vbCrLf
        sw.WriteLine(Riga)
        ' The next non-blank line holds the three day headings. Tokens 0 to 5 are joined in pairs,
        ' so the line needs at least six space-separated words.
        Do
            strNoaa = sr3D.ReadLine
        Loop While strNoaa.Trim = ""

        sw.WriteLine("<table  >" + vbCrLf)
        sw.WriteLine("<tr Class='kp' >" + vbCrLf)

        Dim mSplitString() As String
        mSplitString = strNoaa.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

        sw.WriteLine("<td Class='body'>&nbsp;</td>" + vbCrLf)
        sw.WriteLine(" <td class='date' style = 'padding:  3px;' >" + mSplitString(0) + " " + mSplitString(1) + "</td>" + vbCrLf)
        sw.WriteLine("<td class='date'style = 'padding: 3px;' >" + mSplitString(2) + " " + mSplitString(3) + "</td>" + vbCrLf)
        sw.WriteLine(" <td class='date'style = 'padding: 3px;'>" + mSplitString(4) + " " + mSplitString(5) + "</td>" + vbCrLf)

        sw.WriteLine(" </tr>" + vbCrLf)

        ' Riga is reused here as the cell template: %1 is the colour and %2 the Kp value.
        Riga = "<td bgcolor='%1'  class='kp1'>%2</td>" + vbCrLf

        ' Reads exactly eight more lines as grid rows. The first token of each line is the row
        ' label and the rest are cell values.
        For k = 1 To 8
            strNoaa = sr3D.ReadLine
            strNoaa.Replace(" (G", "(G")
            mSplitString = strNoaa.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            sw.WriteLine("<td Class='date'> " + mSplitString(0) + "</td>" + vbCrLf)

            For j = 1 To mSplitString.Count - 1
                If mSplitString(j) = "" Then Exit For
                s = mSplitString(j)
                ' Tokens containing "(" are left out, so only plain numbers become cells.
                If s.IndexOf("(") < 0 Then

                    ' The value is rounded before a colour is chosen. For example, "4.67" rounds
                    ' to 5 and gets #FF9933, while "2.33" rounds to 2 and gets #0033CC. Math.Round
                    ' sends halves to the even number, so "4.5" becomes 4.
                    Select Case Math.Round(Val(s))

                        Case Is <= 2

                            intensitycitta = "#0033CC"

                        Case 3

                            intensitycitta = "#33CC33"

                        Case 4

                            intensitycitta = "#FFFF33"

                        Case 5

                            intensitycitta = "#FF9933"

                        Case 6

                            intensitycitta = "#FF0099"

                        Case Is > 6

                            intensitycitta = "#FF0000"

                    End Select

                    strKp = Riga.Replace("%1", intensitycitta).Replace("%2", s)
                    sw.WriteLine(strKp)

                End If
            Next
            sw.WriteLine("</tr>" + vbCrLf)
        Next
        sw.WriteLine("</table>" + vbCrLf)
        Dim Adesso As DateTime = DateTime.Now
        Dim Adesso1 As DateTime = Adesso.ToLocalTime
        Dim UToffset As Long
        ' Hours from local time to UT. On a machine at UTC+2 this is -2, printed as "Local Time
        ' -2h".
        UToffset = DateDiff(DateInterval.Hour, Adesso1, Adesso.ToUniversalTime)

        sw.WriteLine("<p Class='date'> <strong>UT</strong> (Universal Time) = Local Time <strong>" + UToffset.ToString + "h</strong></p>")
        sw.WriteLine("</td>")
        sw.WriteLine("<td><img align = 'centre' src='https://services.swpc.noaa.gov/images/animations/ovation-north/latest.jpg' width='400' height='400'></td>")
        sw.WriteLine("</tr>")

        StrForecastPlot = "https://virmalised.ee/graph/noaa/kp-estimate/kp-index-3-day-estimate-high-latitude.svg"

        sw.WriteLine("<tr ><td align='center' td colspan='2'>")
        sw.WriteLine("<p> 3 - Days Hourly Forecast</p>" + vbCrLf)
        StrForecastPlot = "<img src='" + StrForecastPlot + "'>"
        sw.WriteLine(StrForecastPlot + vbCrLf)
        sw.WriteLine("</td></tr>" + vbCrLf)
        sw.WriteLine("</div></table>")

        sw.WriteLine("<p class='date'>&nbsp;</p>")
        sr3D.Close()
        ' The 27-day file is opened only after the 3-day reader has been closed.
        Dim sr27D As StreamReader = New StreamReader(AuroraDir + "27Dforecast.txt")
        ' Finds the line starting "#      27-day". The line after it, without its first character
        ' and trimmed, is shown under the heading.
        Do
            strNoaa = sr27D.ReadLine
        Loop Until strNoaa.IndexOf("#      27-day") = 0

        strNoaa = sr27D.ReadLine
        Riga = Trim(strNoaa.Substring(1))

        sw.WriteLine("<table width = '758' style='text-align:center;'>")
        sw.WriteLine("<tr>")
        sw.WriteLine("<td style = 'text-align:center;font-size:14px;' >")
        sw.WriteLine("27 - Days Space Weather Outlook Table")
        sw.WriteLine("<p Class='date'>" + Riga + "</p>")
        sw.WriteLine("</td>")
        sw.WriteLine("</tr>")
        sw.WriteLine("</table>")

        ' Skips to the column header starting "#  Date"; the data rows follow it.
        Do
            strNoaa = sr27D.ReadLine
        Loop Until strNoaa.IndexOf("#  Date") = 0

        Do
            strNoaa = sr27D.ReadLine

            ' In VB, comparing a string with vbNullString is true both for Nothing and for an
            ' empty string, so either end of file or a blank line ends the table.
            If strNoaa = vbNullString Then Exit Do
            ' Splits on single spaces without dropping empty entries. The first three fields,
            ' joined with dashes, form the date shown in the row.
            mSplitString = strNoaa.Split(" ")

            PianoTabella = mSplitString(0) + "-" + mSplitString(1) + "-" + mSplitString(2)
            intensitypiano = mSplitString(mSplitString.Count - 1) + mSplitString(mSplitString.Count - 2)
            ' Fallback width for a value that matches no case below, such as 2.5, which is neither
            ' <= 2 nor exactly 3. For 2.5 this gives Round(193.9) = 194, and colore keeps its
            ' previous value.
            intensitycitta = Math.Round(Val(intensitypiano) * 700 / 9 - 0.5).ToString

            ' Each band scales the width by its own factor and adds 0.5 before rounding. Kp 1
            ' gives 34, Kp 2 gives 67, Kp 3 gives 134, Kp 5 gives 334 and Kp 7 gives 545 pixels.
            Select Case Val(intensitypiano)

                Case Is <= 2

                    intensitycitta = Math.Round(Val(intensitypiano) * 300 / 9 + 0.5).ToString
                    colore = "#0033CC"

                Case 3

                    intensitycitta = Math.Round(Val(intensitypiano) * 400 / 9 + 0.5).ToString
                    colore = "#33CC33"

                Case 4

                    intensitycitta = Math.Round(Val(intensitypiano) * 500 / 9 + 0.5).ToString
                    colore = "#FFFF33"

                Case 5

                    intensitycitta = Math.Round(Val(intensitypiano) * 600 / 9 + 0.5).ToString
                    colore = "#FF9933"

                Case 6

                    intensitycitta = Math.Round(Val(intensitypiano) * 700 / 9 + 0.5).ToString
                    colore = "#FF0099"

                Case Is > 6

                    intensitycitta = Math.Round(Val(intensitypiano) * 700 / 9 + 0.5).ToString
                    colore = "#FF0000"

            End Select
            ' The same intensitypiano string is parsed for the width and also shown as the label.
            s = Tabella.Replace("%1", PianoTabella).Replace("%2", intensitycitta).Replace("%3", colore).Replace("%4", intensitypiano)
            sw.WriteLine(s)


        Loop Until strNoaa = vbNullString
        sw.WriteLine("</table>")
        ' Footer linking to the two public NOAA text sources the page is built from.
        Dim StrPaginaAurora = " <p Class='titolo-piccolo1'>Questa pagina è prodotta dai dati forniti periodicamente dal<strong> NOAA</strong> ai seguenti links:</p>" & vbCrLf
        StrPaginaAurora = StrPaginaAurora & "<p Class='titolo-piccolo1'><a href='https://services.swpc.noaa.gov/text/3-day-forecast.txt' target='_blank'>3days- Forecast</a> ( Updated daily )</p>" & vbCrLf
        StrPaginaAurora = StrPaginaAurora & "<p Class='titolo-piccolo1'><a href='ftp://ftp.swpc.noaa.gov/pub/weekly/27DO.txt' target='_blank'>27days - Forecast</a> ( Updated weekly )</p>" & vbCrLf
        sw.WriteLine(StrPaginaAurora)

        sr27D.Close()
        sw.WriteLine("<p Class='kp'>&nbsp;</p>")
        sw.WriteLine("</body>")
        sw.WriteLine("</html>")

        sw.Close()
    End Sub

    ''' <summary>
    ''' Deleting the page first means the age check in AggiornaForecast finds no file, so this
    ''' button always rebuilds the page. It then reloads WebBrowser1 with the new page.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim s As String
        IO.File.Delete(AuroraMonitor_modulo.ForecastsFile)
        s = Me.Text
        ' The form caption and cursor are saved here and restored after the update, which blocks
        ' the UI thread while it runs.
        Dim c = Me.Cursor
        Me.Text = s & " .. Updating Aurora Foecast .."
        Me.Cursor = Cursors.WaitCursor


        AggiornaForecast()
        WebBrowser1.Navigate(AuroraMonitor_modulo.ForecastsFile)
        Me.Text = s
        Me.Cursor = c
    End Sub


    Private Sub TabControl1_TabIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.TabIndexChanged

    End Sub

    ''' <summary>
    ''' Stores the selection, and navigates WebBrowser2 to that locality's forecast page only once
    ''' appReady is set.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        LocalityIndex = ComboBox1.SelectedIndex
        Dim FileHTML As String = AuroraMonitor_modulo.SkyCameras(LocalityIndex).forecast
        If appReady Then WebBrowser2.Navigate(FileHTML)

    End Sub


    Private Sub TabControl1_Move(sender As Object, e As EventArgs) Handles TabControl1.Move
    End Sub


    ''' <summary>
    ''' The timer is disabled during the update and re-enabled afterwards, so the next countdown
    ''' starts only after the update has finished.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        Timer2.Enabled = False
        AggiornaForecast()
        ' From here on a change of locality navigates WebBrowser2. Before the first update,
        ' selections only store the index, and the first update shows the locality chosen.
        If Not appReady Then WebBrowser2.Navigate(SkyCameras(LocalityIndex).forecast)
        appReady = True
        ' 3600000 ms is one hour. The first tick uses the interval set on the timer; from then on
        ' updates are about an hour apart.
        Timer2.Interval = 3600000
        Timer2.Enabled = True

    End Sub


    ''' <summary>
    ''' Re-applies the 75 percent zoom after each page WebBrowser2 loads, not just once at startup.
    ''' </summary>
    Private Sub WebBrowser2_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs) Handles WebBrowser2.Navigated
        PerformZoom(75)
    End Sub

    Private Sub TabPage1_GotFocus(sender As Object, e As EventArgs) Handles TabPage1.GotFocus


    End Sub

    Private Sub TabPage2_GotFocus(sender As Object, e As EventArgs) Handles TabPage2.GotFocus

        ' The locality list is shown while TabPage2 is in use and hidden when TabPage1 is clicked.
        ComboBox1.Visible = True
    End Sub

    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

        ComboBox1.Visible = False
    End Sub

    Private Sub TabPage2_Click(sender As Object, e As EventArgs) Handles TabPage2.Click
        ComboBox1.Visible = True
    End Sub

    Private Sub WebBrowser1_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating

        ' Cleared whenever WebBrowser1 starts navigating.
        wb1Ready = False
    End Sub

    Private Sub WebBrowser3_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs)

        buf = ""


    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub

    ''' <summary>
    ''' Shows the window and reloads the page from disk, so it shows the latest rebuilt file.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        WebBrowser1.Navigate(AuroraMonitor_modulo.ForecastsFile)
    End Sub

    Private Sub MostraForecastToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MostraForecastToolStripMenuItem.Click
        Me.Show()
        WebBrowser1.Navigate(AuroraMonitor_modulo.ForecastsFile)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' After confirmation, the tray icon is hidden before exiting. Application.Exit passes the
        ' FormClosing handler because the close reason is not UserClosing.
        If (MsgBox("Sicuro di voler chiudere l'Applicazione ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            NotifyIcon1.Visible = False
            System.Windows.Forms.Application.Exit()
        End If
    End Sub

    Private Sub WebBrowser3_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)


    End Sub


    Private Sub AuroraBorealisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AuroraBorealisToolStripMenuItem.Click
        ' Starts AuroraBorealis.exe from the application's folder if it is there; nothing happens
        ' if it is missing.
        Dim startupPath As String = Application.StartupPath
        Dim file1 As String = startupPath + "/AuroraBorealis.exe"
        If File.Exists(file1) Then
            Shell(file1, AppWinStyle.NormalFocus)
        End If

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' Forces a rebuild regardless of the page's age, but does not reload WebBrowser1.
        AggiornaForecast(True)

    End Sub

    Private Sub Timer3_Tick(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Closing by the user only hides the window, so the app stays in the tray. Application.Exit
    ''' and Windows shutdown close it.
    ''' </summary>
    Private Sub frmForecast_Closing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
        NotifyIcon1.Visible = True
    End Sub

End Class

Imports System.Configuration
Imports System.IO
Imports System.Net
Public Module AuroraMonitor_modulo
    Public Structure SkyCamera
        Dim name As String
        Dim forecast As String
    End Structure
    Public Enum Exec
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum
    Public Enum execOpt
        OLECMDEXECOPT_PROMPTUSER = 1
    End Enum
    Public AuroraDir As String
    Public ForecastsFile As String
    Public AuroraForecast27DURL As String
    Public AuroraForecast3DURL As String
    ' The admin's copy publishes the page to the site, with the FTP account of App.config.
    Public isAdmin As Boolean
    Public FtpUser As String
    Public FtpPassword As String
    Public SkyCameras() As SkyCamera
    Public N_of_SkyCameras As Integer
    ' The sky camera records are the localities of SkyCameras.txt; CurrentIndex is the one in use.
    Public recCameras() As SkyCamera
    Public CurrentIndex As Integer

    ''' <summary>
    ''' Sets the paths in the program folder and reads the settings of App.config.
    ''' </summary>
    Public Sub InitApp()
        AuroraDir = Application.StartupPath + Path.DirectorySeparatorChar
        ForecastsFile = AuroraDir + "AuroraForecast.html"
        AuroraForecast27DURL = ConfigurationManager.AppSettings("AuroraForecast27DURL")
        AuroraForecast3DURL = ConfigurationManager.AppSettings("AuroraForecast3DURL")
        CurrentIndex = Val(ConfigurationManager.AppSettings("CurrentIndex"))
        isAdmin = CBool(ConfigurationManager.AppSettings("isAdmin"))
        FtpUser = ConfigurationManager.AppSettings("FtpUser")
        FtpPassword = ConfigurationManager.AppSettings("FtpPassword")
    End Sub

    ''' <summary>
    ''' Reads the localities from SkyCameras.txt, one "name;forecast URL" a line.
    ''' </summary>
    Public Sub GetSkyCameras()
        Dim lines() As String = File.ReadAllLines(AuroraDir + "SkyCameras.txt")
        Dim fields() As String
        N_of_SkyCameras = 0
        ReDim SkyCameras(lines.Length - 1)
        For Each s As String In lines
            fields = s.Split(";"c)
            SkyCameras(N_of_SkyCameras).name = fields(0).Trim
            SkyCameras(N_of_SkyCameras).forecast = fields(1).Trim
            N_of_SkyCameras = N_of_SkyCameras + 1
        Next
        recCameras = SkyCameras
    End Sub

    ''' <summary>
    ''' Downloads url into file. On failure the file already there is left as it is.
    ''' </summary>
    Public Sub DownloadFile(url As String, file As String)
        Try
            Using wc As New WebClient()
                IO.File.WriteAllBytes(file, wc.DownloadData(url))
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Module

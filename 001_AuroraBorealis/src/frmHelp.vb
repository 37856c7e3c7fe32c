''' <summary>
''' On load, displays help.htm from the application's startup folder in the embedded browser.
''' </summary>
Public Class frmHelp
    Private fileHelp As String
    Private Sub frmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fileHelp = Application.StartupPath + "\help.htm"
        WebBrowser1.Navigate(fileHelp)

    End Sub
End Class

Imports System.Net
Imports System.IO

Public Class Form1

    ''' <summary>
    ''' Empty until Form1_Load fills it, so StartSetup depends on Load having run first; it is used
    ''' for the folder, both resource files and the saved setting.
    ''' </summary>
    Dim InstallPath As String = ""
    ''' <summary>
    ''' The one WebClient is shared: StartUpdate attaches its progress and completion handlers, and
    ''' FileFinished detaches them.
    ''' </summary>
    Dim WithEvents Client As New WebClient

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InstallPath = My.Computer.FileSystem.SpecialDirectories.ProgramFiles + "\AHOB XL"
        LbInstallPath.Text = "Kurulum Yeri : " + InstallPath + "\"
    End Sub

    Private Sub LbClose_MouseEnter(sender As Object, e As EventArgs) Handles LbClose.MouseEnter
        ' Sender is typed Object, so the Image property is resolved late, at run time.
        sender.image = My.Resources.xlsetup_close_hover
    End Sub
    Private Sub LbClose_MouseLeave(sender As Object, e As EventArgs) Handles LbClose.MouseLeave
        sender.image = My.Resources.xlsetup_close_normal
    End Sub
    Private Sub LbExit_MouseEnter(sender As Object, e As EventArgs) Handles LbExit.MouseEnter
        sender.image = My.Resources.xlsetup_exit_hover
    End Sub
    Private Sub LbExit_MouseLeave(sender As Object, e As EventArgs) Handles LbExit.MouseLeave
        sender.image = My.Resources.xlsetup_exit_normal
    End Sub
    Private Sub LbStart_MouseEnter(sender As Object, e As EventArgs) Handles LbStart.MouseEnter
        sender.image = My.Resources.xlsetup_start_hover
    End Sub
    Private Sub LbStart_MouseLeave(sender As Object, e As EventArgs) Handles LbStart.MouseLeave
        sender.image = My.Resources.xlsetup_start_normal
    End Sub
    ''' <summary>
    ''' Both the close and exit labels end the process at once with End, which skips the form's
    ''' normal closing events.
    ''' </summary>
    Private Sub LbClose_Click(sender As Object, e As EventArgs) Handles LbClose.Click, LbExit.Click
        End
    End Sub
    Private Sub StartSetup(sender As Object, e As EventArgs) Handles LbStart.Click
        ' Start and exit are disabled so setup cannot be started twice or quit mid-download; the
        ' close label stays active.
        sender.enabled = False
        LbExit.Enabled = False
        If Not Directory.Exists(InstallPath) Then
            Directory.CreateDirectory(InstallPath)
        End If
        ' WriteAllBytes replaces any existing file, so running setup again overwrites both
        ' embedded resources.
        File.WriteAllBytes(InstallPath + "\xl.resfil", My.Resources.xl)
        File.WriteAllBytes(InstallPath + "\xl.resmap", My.Resources.xl1)
        ' SaveSetting records the install folder in the current user's registry, under the VB
        ' program settings key.
        SaveSetting("AHOBXL", "PATH", "RESFILE", InstallPath)
        StartUpdate()
    End Sub

    Private Sub StartUpdate()
        'Connect to an event that will report the download progress
        AddHandler Client.DownloadProgressChanged, AddressOf FileProgress
        'Connect to an event that will report the download completion
        AddHandler Client.DownloadFileCompleted, AddressOf FileFinished
        Dim filefolder As String = My.Computer.FileSystem.SpecialDirectories.Desktop + "\"
        ' DownloadFileAsync returns at once; the result arrives in FileFinished, and an existing
        ' file on the desktop is replaced.
        Client.DownloadFileAsync(New Uri(My.Settings.DownloadUrl), filefolder + "AHOB XL.exe")
    End Sub

    ''' <summary>
    ''' For example, 512 of 2048 bytes received gives 25.
    ''' </summary>
    Private Sub FileProgress(sender As Object, e As DownloadProgressChangedEventArgs)
        'Fires repeatedly to indicate progress
        Dim Progress As Double = e.BytesReceived / e.TotalBytesToReceive * 100
    End Sub
    Private Sub FileFinished(sender As Object, e As ComponentModel.AsyncCompletedEventArgs)
        'Fires when download completes, fails or is cancelled
        RemoveHandler Client.DownloadProgressChanged, AddressOf FileProgress
        ' Detaching both handlers keeps a later StartUpdate from attaching them twice.
        RemoveHandler Client.DownloadFileCompleted, AddressOf FileFinished
        ' On failure or cancellation the app ends, leaving the files already written in
        ' InstallPath.
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            MsgBox("Program indirilemedi, kurulum tamamlanamadı." + vbCrLf + vbCrLf + "Çıkmak için Tamam'a tıklayınız.", MsgBoxStyle.Critical, "Kurulum başarısız oldu!")
            End
        End If
        MsgBox("Kurulum tamamlandı. Programı çalıştırmak için masaüstünden «AHOB XL» simgesine tıklayınız." + vbCrLf + vbCrLf + "Çıkmak için Tamam'a tıklayınız.", MsgBoxStyle.Information, "Kurulum başarıyla tamamlandı!")
        End
    End Sub
End Class

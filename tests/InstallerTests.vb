Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports AHOB_XL_Kurulumu
Imports InstallerResources = AHOB_XL_Kurulumu.My.Resources.Resources
Imports Xunit

' Run under Xvfb (the README's test command). The jobs that end the program with End are tried on the
' built program run as its own process, driven with xdotool as a user would; hover runs in the test host.
Public Class InstallerTests
    Implements IDisposable
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly InstallPath As String = FileIO.SpecialDirectories.ProgramFiles + "\AHOB XL"
    Private ReadOnly Started As New List(Of Process)

    Private Shared Function Xdotool(args As String) As String
        Dim info As New ProcessStartInfo("timeout", "30 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using p As Process = Process.Start(info)
            Return p.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    Private Function Run(info As ProcessStartInfo) As Process
        info.UseShellExecute = False
        Started.Add(Process.Start(info))
        Return Started.Last()
    End Function

    ' Starts the built program with its Desktop in the given folder, and waits for its window.
    Private Function StartInstaller(desktop As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Bin, "AHOBXLKurulumu.exe") & """")
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("XDG_DESKTOP_DIR") = desktop
        Dim installer As Process = Run(info)
        Assert.NotEmpty(Xdotool("search --sync --name ""^AHOB XL Kurulumu$"""))
        Return installer
    End Function

    ' Under Mono the window is scaled by its font: the designer's point is placed in the real window.
    Private Shared Sub ClickAt(x As Integer, y As Integer)
        Dim window As String = Xdotool("search --name ""^AHOB XL Kurulumu$""").Split(ControlChars.Lf)(0)
        Dim g As Dictionary(Of String, Integer) = Xdotool("getwindowgeometry --shell " & window).Split(ControlChars.Lf).
            Select(Function(line) line.Split("="c)).ToDictionary(Function(kv) kv(0), Function(kv) CInt(kv(1)))
        Xdotool($"mousemove {g("X") + x * g("WIDTH") \ 800} {g("Y") + y * g("HEIGHT") \ 450} sleep 0.3 click 1")
    End Sub

    ' Moves the mouse over the form in the test host and lets the form handle what follows.
    Private Shared Sub MoveMouse(place As Point)
        Xdotool($"mousemove {place.X} {place.Y}")
        For i As Integer = 1 To 20
            Application.DoEvents()
            Thread.Sleep(25)
        Next
    End Sub

    ' Starts the built program, clicks Start, answers its message box with OK, waits for the end and gives the box's title.
    Private Function RunSetup(desktop As String) As String
        Dim installer As Process = StartInstaller(desktop)
        ClickAt(680, 400)
        Dim box As String = Xdotool("search --sync --name ""^Kurulum ba""")
        Dim title As String = Xdotool("getwindowname " & box)
        Xdotool($"windowfocus --sync {box} key Return")
        Assert.True(installer.WaitForExit(15000))
        Return title
    End Function

    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In Started
            If Not p.HasExited Then
                p.Kill()
                p.WaitForExit()
            End If
        Next
        Application.DoEvents() ' lets Mono take away the window of a form shown in the test host, so that no later test finds it
    End Sub

    <Fact>
    Public Sub StartShowsTheWindowWithTheInstallPath()
        StartInstaller(NewFolder())
        Dim label As String = Xdotool("search --sync --name ""^Kurulum Yeri""")
        Assert.Equal("Kurulum Yeri : " & InstallPath & "\", Xdotool("getwindowname " & label))
    End Sub

    <Fact>
    Public Sub HoverShowsTheHoverImageAndLeavingTheNormalOne()
        Using form As New Form1
            form.Show()
            For Each pair In {(Label:=form.LbClose, Normal:=InstallerResources.xlsetup_close_normal, Hover:=InstallerResources.xlsetup_close_hover),
                              (Label:=form.LbExit, Normal:=InstallerResources.xlsetup_exit_normal, Hover:=InstallerResources.xlsetup_exit_hover),
                              (Label:=form.LbStart, Normal:=InstallerResources.xlsetup_start_normal, Hover:=InstallerResources.xlsetup_start_hover)}
                MoveMouse(pair.Label.PointToScreen(New Point(pair.Label.Width \ 2, pair.Label.Height \ 2)))
                Assert.Equal(pair.Hover.GetPixel(0, 0), CType(pair.Label.Image, Bitmap).GetPixel(0, 0))
                MoveMouse(form.PointToScreen(New Point(400, 200)))
                Assert.Equal(pair.Normal.GetPixel(0, 0), CType(pair.Label.Image, Bitmap).GetPixel(0, 0))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CloseAndExitEndTheProgramWithNothingInstalled()
        For Each label As Point In {New Point(749, 49), New Point(120, 400)}
            Dim desktop As String = NewFolder()
            Dim installer As Process = StartInstaller(desktop)
            ClickAt(label.X, label.Y)
            Assert.True(installer.WaitForExit(15000))
            Assert.Empty(Directory.GetFileSystemEntries(desktop))
        Next
    End Sub

    <Fact>
    Public Sub StartSetupInstallsSavesThePathDownloadsFromTheServerAndTellsAFailure()
        Dim served As String = NewFolder(), desktop As String = NewFolder()
        Dim program As Byte() = Guid.NewGuid().ToByteArray()
        Directory.CreateDirectory(Path.Combine(served, "AHOBXL"))
        File.WriteAllBytes(Path.Combine(served, "AHOBXL", "AHOBXL.zip"), program)
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim config As String = Path.Combine(Bin, "AHOBXLKurulumu.exe.config")
        File.WriteAllText(config, Regex.Replace(File.ReadAllText(config), "<value>[^<]*</value>", $"<value>http://127.0.0.1:{port}/AHOBXL/AHOBXL.zip</value>"))
        Dim folder As String = Path.Combine(FileIO.SpecialDirectories.ProgramFiles, "AHOB XL")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Try : DeleteSetting("AHOBXL") : Catch ex As ArgumentException : End Try ' so that the setting read back is this setup's
        Dim server As Process = Run(New ProcessStartInfo("mono", $"""{Path.Combine(Bin, "VendorServer.exe")}"" ""{served}"" {port}") With {.RedirectStandardOutput = True})
        server.StandardOutput.ReadLine()
        For round As Integer = 1 To 2 ' the second time the install folder is already there
            Assert.Equal("Kurulum başarıyla tamamlandı!", RunSetup(desktop))
            Assert.Equal(InstallerResources.xl, File.ReadAllBytes(Path.Combine(folder, "xl.resfil")))
            Assert.Equal(InstallerResources.xl1, File.ReadAllBytes(Path.Combine(folder, "xl.resmap")))
            Assert.Equal(InstallPath, GetSetting("AHOBXL", "PATH", "RESFILE"))
            Assert.Equal(program, File.ReadAllBytes(Path.Combine(desktop, "AHOB XL.exe")))
            File.Delete(Path.Combine(desktop, "AHOB XL.exe"))
        Next
        File.Delete(Path.Combine(served, "AHOBXL", "AHOBXL.zip")) ' the server now answers 404: the setup must say that it failed
        Assert.Equal("Kurulum başarısız oldu!", RunSetup(desktop))
    End Sub
End Class

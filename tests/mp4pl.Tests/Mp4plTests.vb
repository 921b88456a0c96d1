' The launcher's buttons, through its own form. The player stand-in (stubs/player, built
' beside these tests as mp4.exe) is put where the form looks for the device's players.
Public Class Mp4plTests
    ''' <summary>
    ''' These are the two places where the form looks for a player. The tests need write access to
    ''' these absolute paths.
    ''' </summary>
    Const Mp4 As String = "/residentflash2/YFAPP/Player/mp4.exe"
    Const VPlay As String = "/residentflash2/VPlay.exe"
    Shared ReadOnly AppDir As String = Path.GetDirectoryName(GetType(mp4pl.mp4pl).Assembly.Location)
    ''' <summary>
    ''' PLAYER_LOG names this file, and each launched player appends a line of its program name and
    ''' the video path to it.
    ''' </summary>
    Shared ReadOnly Log As String = Path.Combine(AppDir, "player.log")

    ' Installs the stand-in under the given player paths only, and makes the four videos.
    Private Shared Sub Install(ParamArray players As String())
        ' Both players are removed first, so each test starts with only the ones it asks for.
        For Each p In New String() {Mp4, VPlay}
            File.Delete(p)
        Next
        For Each p In players
            Directory.CreateDirectory(Path.GetDirectoryName(p))
            File.Copy(Path.Combine(AppDir, "mp4.exe"), p)
        Next
        For i = 1 To 4
            File.WriteAllText(Path.Combine(AppDir, i & ".avi"), "video")
        Next
        ' The old log is deleted so the line counts in Played start from zero.
        File.Delete(Log)
        Environment.SetEnvironmentVariable("PLAYER_LOG", Log)
    End Sub

    Private Shared Function Played(count As Integer) As String()
        ' The players are separate processes, so the log is polled every 100 ms for up to 30 s. On
        ' timeout, whatever is there is returned so the assertion reports it.
        Dim until = Date.Now.AddSeconds(30)
        Do While Date.Now < until
            If File.Exists(Log) Then
                Dim lines = File.ReadAllLines(Log)
                If lines.Length >= count Then Return lines
            End If
            Threading.Thread.Sleep(100)
        Loop
        Return If(File.Exists(Log), File.ReadAllLines(Log), New String() {})
    End Function

    <Fact>
    Public Sub EachVideoButtonHandsThePlayerItsOwnFile()
        Install(Mp4)
        Using f As New mp4pl.mp4pl
            f.Show()
            ' One click at a time, as a user does: the players append to one log.
            Dim n = 0
            ' Buttons 6, 5, 12 and 13 should open 1.avi to 4.avi. Waiting for each line before the
            ' next click keeps the log in click order.
            For Each b In {"Button6", "Button5", "Button12", "Button13"}
                CType(f.Controls(b), Button).PerformClick()
                n += 1
                Played(n)
            Next
        End Using
        Dim lines = Played(4)
        Assert.Equal(New String() {
            "mp4.exe " & Path.Combine(AppDir, "1.avi"), "mp4.exe " & Path.Combine(AppDir, "2.avi"),
            "mp4.exe " & Path.Combine(AppDir, "3.avi"), "mp4.exe " & Path.Combine(AppDir, "4.avi")}, lines)
    End Sub

    <Fact>
    Public Sub TheSecondPlayerIsUsedWhenTheFirstIsMissing()
        ' Only VPlay.exe exists, so Button12's video 3.avi must go to it.
        Install(VPlay)
        Using f As New mp4pl.mp4pl
            f.Show()
            CType(f.Controls("Button12"), Button).PerformClick()
        End Using
        Assert.Equal(New String() {"VPlay.exe " & Path.Combine(AppDir, "3.avi")}, Played(1))
    End Sub

    <Fact>
    Public Sub WithNoPlayerTheFailureIsShown()
        Install()
        Dim shown As String = Nothing
        ' The message box blocks the click until it is closed. This timer keeps ticking inside its
        ' loop, finds the other open form, reads its text and closes it.
        Dim closer As New Timer With {.Interval = 200}
        Using f As New mp4pl.mp4pl
            AddHandler closer.Tick,
                Sub()
                    For Each o As Form In Application.OpenForms
                        If o IsNot f Then
                            ' Mono's message box keeps its text in this field.
                            shown = CStr(o.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(o))
                            closer.Stop()
                            o.Close()
                            Exit For
                        End If
                    Next
                End Sub
            f.Show()
            closer.Start()
            CType(f.Controls("Button13"), Button).PerformClick()
        End Using
        Assert.StartsWith("打开视频失败！", shown)
        ' No log is expected, since no player was started.
        Assert.False(File.Exists(Log))
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Dim f As New mp4pl.mp4pl
        f.Show()
        CType(f.Controls("Button9"), Button).PerformClick()
        Assert.True(f.IsDisposed)
    End Sub
End Class

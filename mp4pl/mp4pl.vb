' Presents a form whose buttons each play one fixed .avi clip stored in the same folder as the
' running assembly, plus one button that closes the form. Each play handler starts an external
' player with the clip's full path as its argument. If that launch throws, it retries with a
' second player, and it shows an error message only when both fail. Main starts the message loop
' on this form.
Imports System.Reflection
Imports System.IO

Public Class mp4pl

    ''' <summary>
    ''' GetDirectoryName returns no trailing separator, so each handler joins the file name with
    ''' Path.Combine.
    ''' </summary>
    Dim apppath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Sub Button13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Launches the primary player with the full path of 4.avi, e.g. \App\4.avi when
            ' apppath is \App. Any exception from this call, such as a missing player, is
            ' swallowed and triggers the fallback below.
            System.Diagnostics.Process.Start("\residentflash2\YFAPP\Player\mp4.exe", Path.Combine(apppath, "4.avi"))
        Catch
            Try
                System.Diagnostics.Process.Start("\residentflash2\VPlay.exe", Path.Combine(apppath, "4.avi"))
            Catch ex As Exception
                ' Reached only when both players fail; the message joins a fixed failure text with
                ' the second exception's message.
                MessageBox.Show("打开视频失败！" + ex.Message)
            End Try

        End Try
    End Sub

    Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Same two-player fallback as the 4.avi handler, here for 3.avi; the handlers below
            ' repeat it for 2.avi and 1.avi.
            System.Diagnostics.Process.Start("\residentflash2\YFAPP\Player\mp4.exe", Path.Combine(apppath, "3.avi"))
        Catch
            Try
                System.Diagnostics.Process.Start("\residentflash2\VPlay.exe", Path.Combine(apppath, "3.avi"))
            Catch ex As Exception
                MessageBox.Show("打开视频失败！" + ex.Message)
            End Try
        End Try
    End Sub

    Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start("\residentflash2\YFAPP\Player\mp4.exe", Path.Combine(apppath, "2.avi"))
        Catch
            Try
                System.Diagnostics.Process.Start("\residentflash2\VPlay.exe", Path.Combine(apppath, "2.avi"))
            Catch ex As Exception
                MessageBox.Show("打开视频失败！" + ex.Message)
            End Try
        End Try
    End Sub

    Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start("\residentflash2\YFAPP\Player\mp4.exe", Path.Combine(apppath, "1.avi"))
        Catch
            Try
                System.Diagnostics.Process.Start("\residentflash2\VPlay.exe", Path.Combine(apppath, "1.avi"))
            Catch ex As Exception
                MessageBox.Show("打开视频失败！" + ex.Message)
            End Try
        End Try
    End Sub

    Sub Button9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    <MTAThread()> _
    Shared Sub Main()
        ' Blocks until this form closes, so the close button's handler also ends the program.
        Application.Run(New mp4pl)
    End Sub

End Class

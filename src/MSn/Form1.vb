Namespace MSn
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.NotifyIcon1.Visible = False

        Dim dirInfo As New IO.DirectoryInfo(fileDIR.Text)

        If dirInfo.Exists Then
            fileDIR.Text = "C:\belvirel\saved"
            IO.Directory.CreateDirectory(fileDIR.Text)
        Else

            dirInfo.Create()
        End If

    End Sub

    Private Sub RECScreen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RECscreen.Tick

        ' While this box is checked, the counter still advances but no image is captured or saved.
        If CheckBox1.Checked = True Then
            FileNUM.Text = FileNUM.Text + 1
        Else
            ' Only the primary screen is captured, starting at its top-left corner, so other
            ' monitors are left out.
            Dim capturedimage As New Bitmap(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
            Dim g As Graphics = Graphics.FromImage(capturedimage)
            Try
                g.CopyFromScreen(New Point(0, 0), New Point(0, 0), New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height))
                Dim number As String = FileNUM.Text
                ' VB converts the text to a number, adds 1 and stores the result back as text, so "5"
                ' becomes "6". Text that isn't a number throws here. The box is disabled, so the user
                ' can't type into it.
                FileNUM.Text = FileNUM.Text + 1
                ' The file goes inside the folder: "C:\belvirel\saved" with "0.BMP" gives
                ' "C:\belvirel\saved\0.BMP".
                capturedimage.Save(IO.Path.Combine(fileDIR.Text, number & fileTYPE.Text))
            Finally
                g.Dispose()
                capturedimage.Dispose()
            End Try

        End If

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        videoscreenwindow.Show()
        REC.Text = "Play"
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        videoscreenwindow.Close()
        REC.Text = "REC"
    End Sub

    Private Sub INT10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INT10.Click
        Label1.Text = "100 FPS"
        RECscreen.Interval = "10"
    End Sub

    Private Sub INT50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INT50.Click
        Label1.Text = "20 FPS"
        ' The interval is in milliseconds, so 50 gives up to 20 ticks a second.
        RECscreen.Interval = "50"
    End Sub

    Private Sub INT100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INT100.Click
        Label1.Text = "10 FPS"
        RECscreen.Interval = "100"
    End Sub

    Private Sub INT250_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INT250.Click
        Label1.Text = "04 FPS"
        RECscreen.Interval = "250"
    End Sub

    Private Sub INT500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INT500.Click
        Label1.Text = "02 FPS"
        RECscreen.Interval = "500"
    End Sub

    Private Sub INT1000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INT1000.Click
        Label1.Text = "01 FPS"
        RECscreen.Interval = "1000"
    End Sub

    Private Sub REC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles REC.Click
        RECscreen.Enabled = True
        ' Numbering restarts at 0 on every start, so a new run overwrites files from the earlier
        ' run with the same names.
        FileNUM.Text = "0"
    End Sub

    Private Sub STP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STP.Click
        RECscreen.Enabled = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The captures are saved inside fileDIR (RECScreen_Tick).
        Process.Start(fileDIR.Text)
    End Sub

    Private Sub fileTYPE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fileTYPE.SelectedIndexChanged

    End Sub

    Private Sub fileDIR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fileDIR.TextChanged

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.NotifyIcon1.Visible = True
        Me.Hide()

    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        ' This shows the recorder again and takes its icon out of the tray.
        Me.Show()
        Me.NotifyIcon1.Visible = False
    End Sub

End Class
End Namespace

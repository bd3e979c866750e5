Namespace MSn
Public Class videoscreenwindow

    ' The frame on screen, so an unchanged file is not read again on every tick.
    Private shownPath As String
    Private shownTime As Date

    Private Sub videoscreenwindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowNewest()
        FrameTimer.Enabled = True
    End Sub

    Private Sub FrameTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameTimer.Tick
        ShowNewest()
    End Sub

    ' The recorder saves frame N as N & type in the folder (Form1.RECScreen_Tick) and then moves its
    ' counter on to N + 1, so the newest frame is the one numbered one below the counter.
    Private Sub ShowNewest()
        Dim path As String = IO.Path.Combine(Form1.fileDIR.Text, (Form1.FileNUM.Text - 1) & Form1.fileTYPE.Text)
        If Not IO.File.Exists(path) Then Return
        Dim written As Date = IO.File.GetLastWriteTime(path)
        If path = shownPath AndAlso written = shownTime Then Return
        ' A copy, so the file is not held open while the recorder may write it again.
        Using img As Image = Image.FromFile(path)
            Dim old As Image = PictureBox1.Image
            PictureBox1.Image = New Bitmap(img)
            If old IsNot Nothing Then old.Dispose()
        End Using
        shownPath = path
        shownTime = written
    End Sub

End Class
End Namespace

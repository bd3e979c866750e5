Namespace MSn.Tests
Public Class RecorderTests

    ' Each test runs on a thread of its own, so it gets its own My.Forms (Form1 and
    ' videoscreenwindow are default instances per thread), in a fresh working folder, because
    ' Form1 names its folder C:\belvirel\... and on Linux that is a name in the working folder.
    Private Shared Sub OnUiThread(ByVal test As Action)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "msn-" & Guid.NewGuid().ToString("N"))
                Dim home As String = Environment.CurrentDirectory
                IO.Directory.CreateDirectory(dir)
                Environment.CurrentDirectory = dir
                Try
                    Form1.Show()
                    Pump(Function() Form1.Visible, 2000)
                    test()
                Catch ex As Exception
                    failure = ex
                Finally
                    videoscreenwindow.Dispose()
                    Form1.Dispose()
                    Environment.CurrentDirectory = home
                    ' rm, because with MONO_IOMAP set Mono's Directory.Delete turns the \ in these
                    ' names into / and then cannot find them.
                    Process.Start("rm", "-rf " & dir).WaitForExit()
                End Try
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ' Lets the forms' timers and messages run until done() holds or the time is up. A capture
    ' takes about 120 ms here and Mono's DoEvents goes on while a timer is due, so the tests
    ' that record pick the 2 frames a second rate first, or DoEvents might never come back.
    Private Shared Function Pump(ByVal done As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
        Return done()
    End Function

    Private Shared Function Saved(ByVal n As Integer) As String
        Return IO.Path.Combine(Form1.fileDIR.Text, n & Form1.fileTYPE.Text)
    End Function

    ' Records until frame 0 is saved, then stops.
    Private Shared Sub RecordOneFrame()
        Form1.INT500.PerformClick()
        Form1.REC.PerformClick()
        Assert.True(Pump(Function() CInt(Form1.FileNUM.Text) >= 1, 10000))
        Form1.STP.PerformClick()
    End Sub

    <Fact>
    Public Sub CapturesAreSavedInsideTheFolder()
        OnUiThread(
            Sub()
                RecordOneFrame()
                Assert.Equal({"0.BMP"}, IO.Directory.GetFiles(Form1.fileDIR.Text).Select(AddressOf IO.Path.GetFileName))
            End Sub)
    End Sub

    ' The second start finds the first one's folder and switches to the saved folder.
    <Fact>
    Public Sub SecondStartSavesInsideTheSavedFolder()
        OnUiThread(
            Sub()
                Form1.Dispose()
                Form1.Show()
                Assert.Equal("C:\belvirel\saved", Form1.fileDIR.Text)
                Assert.True(IO.Directory.Exists(Form1.fileDIR.Text))
                RecordOneFrame()
                Assert.True(IO.File.Exists(Saved(0)))
            End Sub)
    End Sub

    <Fact>
    Public Sub RecAndStopSaveNumberedCaptures()
        OnUiThread(
            Sub()
                Form1.INT500.PerformClick()
                Form1.REC.PerformClick()
                Assert.True(Pump(Function() CInt(Form1.FileNUM.Text) >= 3, 10000))
                Form1.STP.PerformClick()
                Dim count As Integer = CInt(Form1.FileNUM.Text)
                Pump(Function() False, 400)
                Assert.Equal(count, CInt(Form1.FileNUM.Text))
                For n As Integer = 0 To count - 1
                    Using img As Image = Image.FromFile(Saved(n))
                        Assert.Equal(Screen.PrimaryScreen.Bounds.Size, img.Size)
                    End Using
                Next
                Assert.False(IO.File.Exists(Saved(count)))
            End Sub)
    End Sub

    <Fact>
    Public Sub RateButtonSetsIntervalAndLabel()
        OnUiThread(
            Sub()
                Form1.INT50.PerformClick()
                Assert.Equal(50, Form1.RECscreen.Interval)
                Assert.Equal("20 FPS", Form1.Label1.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub RateWithoutButtonIsTheOneTheLabelShows()
        OnUiThread(
            Sub()
                Assert.Equal("1 F/S", Form1.Label1.Text)
                Assert.Equal(1000, Form1.RECscreen.Interval)
            End Sub)
    End Sub

    <Fact>
    Public Sub VideoShowsNewestFrameAndFollowsUntilClosed()
        OnUiThread(
            Sub()
                Form1.Button9.PerformClick()
                Dim video As videoscreenwindow = videoscreenwindow
                Assert.True(video.Visible)
                Form1.INT500.PerformClick()
                Form1.REC.PerformClick()
                Assert.True(Pump(Function() CInt(Form1.FileNUM.Text) >= 3, 10000))
                Form1.STP.PerformClick()
                Dim newest As String = Saved(CInt(Form1.FileNUM.Text) - 1)
                Assert.True(Pump(Function() SamePicture(video.PictureBox1.Image, newest), 2000))
                Form1.Button10.PerformClick()
                Assert.True(video.IsDisposed)
                Assert.Equal("REC", Form1.REC.Text)
            End Sub)
    End Sub

    Private Shared Function SamePicture(ByVal shown As Image, ByVal file As String) As Boolean
        If shown Is Nothing Then Return False
        Using saved As New Bitmap(file)
            Return Pixels(DirectCast(shown, Bitmap)).SequenceEqual(Pixels(saved))
        End Using
    End Function

    Private Shared Function Pixels(ByVal b As Bitmap) As Byte()
        Dim data = b.LockBits(New Rectangle(Point.Empty, b.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim bytes(data.Stride * data.Height - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(data.Scan0, bytes, 0, bytes.Length)
        b.UnlockBits(data)
        Return bytes
    End Function

    <Fact>
    Public Sub HidePutsRecorderInTrayAndItsDoubleClickBringsItBack()
        OnUiThread(
            Sub()
                Form1.Button2.PerformClick()
                Assert.False(Form1.Visible)
                Assert.True(Form1.NotifyIcon1.Visible)
                GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Invoke(Form1.NotifyIcon1, New Object() {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                Assert.True(Pump(Function() Form1.Visible, 2000))
                Assert.False(Form1.NotifyIcon1.Visible)
            End Sub)
    End Sub

End Class
End Namespace

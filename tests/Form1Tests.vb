' Each test starts the program as Form1.Main does, on a device whose volume word the coredll
' stand-in keeps in the file "volume", and works the pop-up as a user does.
Public Class Form1Tests
    Implements IDisposable

    Private program As Thread
    Private popUp As Form1

    Private Sub Start(ByVal volume As String)
        ' A Nothing volume deletes the file, so the program starts on what the unsupported-device
        ' test expects to be an unsupported device; any other string becomes the volume word the
        ' program reads.
        If volume Is Nothing Then File.Delete("volume") Else File.WriteAllText("volume", volume)
        ' Main runs on its own STA thread, as WinForms needs for its message loop, leaving the
        ' test thread free to poll and drive the form; IsBackground keeps a hung program from
        ' holding the test process open.
        program = New Thread(AddressOf Form1.Main) With {.IsBackground = True}
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        popUp = OpenForm("Form1")
        ' Form1_Load hooks the tray icon's Click last of all, where the device is supported.
        If volume Is Nothing Then Return
        ' The event's backing field stays Nothing until Form1 adds a Click handler, so a non-null
        ' value marks the end of loading.
        WaitFor(Function() TrayClick.GetValue(Tray) IsNot Nothing)
        Thread.Sleep(500) ' lets the pop-up's first showing end
    End Sub

    ''' <summary>
    ''' Polls every 100 ms, 100 times, so a condition gets about ten seconds before the test fails
    ''' with a TimeoutException.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        For i = 1 To 100
            If condition() Then Return
            Thread.Sleep(100)
        Next
        Throw New TimeoutException()
    End Sub

    Private Shared Function OpenForm(ByVal name As String) As Form
        Dim found As Form = Nothing
        WaitFor(Function()
                    Try
                        ' OpenForms can change on the program's thread while it is enumerated
                        ' here; the exception is swallowed and the next poll retries. Requiring a
                        ' created handle makes later Invoke calls on the form possible.
                        found = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(open) open.GetType().Name = name AndAlso open.IsHandleCreated)
                    Catch ex As InvalidOperationException
                    End Try
                    Return found IsNot Nothing
                End Function)
        Return found
    End Function

    ' Closes the program's message box as its OK button does, and tells its text.
    Private Shared Function CloseMessageBox() As String
        Dim box = OpenForm("MessageBoxForm")
        WaitFor(Function() box.Visible)
        box.Invoke(Sub() box.Close())
        ' The message text is read through reflection from a non-public instance field of the
        ' message box form.
        Return box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
    End Function

    Private Sub Use(ByVal action As Action)
        ' Invoke runs the action on the pop-up's UI thread and blocks until it finishes, so the
        ' asserts that follow see its effects.
        popUp.Invoke(action)
    End Sub

    Private ReadOnly Property Tray As OpenNETCF.Windows.Forms.NotifyIcon
        Get
            Return GetType(Form1).GetField("ni", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(popUp)
        End Get
    End Property

    Private Function TrayShows(ByVal icon As Drawing.Icon) As Boolean
        ' Only the pixel at 8,8 is compared, so this tells apart only icons that differ at that
        ' point.
        Return Tray.Icon.ToBitmap().GetPixel(8, 8) = icon.ToBitmap().GetPixel(8, 8)
    End Function

    ''' <summary>
    ''' VB names an event's hidden delegate field after the event plus "Event"; it holds Nothing
    ''' while no handler is attached.
    ''' </summary>
    Private Shared ReadOnly TrayClick As FieldInfo = GetType(OpenNETCF.Windows.Forms.NotifyIcon).GetField("ClickEvent", BindingFlags.NonPublic Or BindingFlags.Instance)

    Private Sub ClickTray()
        ' Calls the handlers directly on the UI thread, with the tray icon as sender, as a real
        ' click would.
        Use(Sub() TrayClick.GetValue(Tray).Invoke(Tray, EventArgs.Empty))
    End Sub

    Private Sub AssertAtBottomRight()
        Dim screen = Windows.Forms.Screen.PrimaryScreen.Bounds.Size
        ' The pop-up's bottom edge must sit 25 pixels above the screen's bottom; on a 768-pixel
        ' screen, a 100-pixel pop-up gives a Top of 643.
        Assert.Equal(screen.Height - popUp.Height - 25, popUp.Top)
        ' Mono may widen the pop-up, 77 pixels wide in the designer, once it is placed.
        Assert.InRange(screen.Width - popUp.Left, 77, popUp.Width)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The pop-up is closed only while the program runs, since tests such as exit and the
        ' unsupported device end it themselves.
        If program.IsAlive Then Use(Sub() popUp.Close())
        Assert.True(program.Join(10000))
        File.Delete("volume")
        Thread.Sleep(1000) ' lets the window manager settle before the next test's pop-up
    End Sub

    <Fact>
    Public Sub StartShowsTrayIconAndLowWordOfVolume()
        ' Only the low word FFFF counts: it shows as 100% and puts the slider at its top value of
        ' 96.
        Start("1234FFFF")
        Assert.True(Tray.Visible)
        Assert.Equal("Volume: 100%", Tray.Text)
        Assert.True(TrayShows(My.Resources.audio))
        Assert.Equal(96, popUp.TrackBar1.Value)
        AssertAtBottomRight()
    End Sub

    <Fact>
    Public Sub UnsupportedDeviceSaysSoAndCloses()
        Start(Nothing)
        Assert.Equal("This device is not supported by this program", CloseMessageBox())
        Assert.True(program.Join(10000))
    End Sub

    <Fact>
    Public Sub TrayClickReadsVolumeAndShowsPopUp()
        Start("00000000")
        Use(Sub() popUp.Visible = False)
        Thread.Sleep(500) ' lets the hidden pop-up's loss of focus come through
        File.WriteAllText("volume", "00008000")
        ClickTray()
        ' A low word of 8000, about half of FFFF, gives a slider value of 48.
        Assert.Equal(48, popUp.TrackBar1.Value)
        Assert.True(popUp.Visible)
        AssertAtBottomRight()
    End Sub

    <Fact>
    Public Sub SliderWritesBothChannelsAndTurnsIconAtZero()
        Start("FFFFFFFF")
        Use(Sub() popUp.TrackBar1.Value = 48)
        ' The slider's value is written into both 16-bit halves of the volume word, so 48 gives
        ' 8000 in each.
        Assert.Equal("80008000", File.ReadAllText("volume"))
        Use(Sub() popUp.TrackBar1.Value = 0)
        Assert.Equal("00000000", File.ReadAllText("volume"))
        Assert.True(TrayShows(My.Resources.muted))
        Use(Sub() popUp.TrackBar1.Value = 96)
        Assert.Equal("FFFFFFFF", File.ReadAllText("volume"))
        Assert.True(TrayShows(My.Resources.audio))
    End Sub

    <Fact>
    Public Sub MuteWritesZeroUntilClearedByUncheckOrTrayClick()
        Start("80008000")
        Use(Sub() popUp.CheckBox1.CheckState = CheckState.Checked)
        Assert.Equal("00000000", File.ReadAllText("volume"))
        ' Muting writes zero but leaves the slider where it was.
        Assert.Equal(48, popUp.TrackBar1.Value)
        Assert.True(TrayShows(My.Resources.muted))
        Use(Sub() popUp.TrackBar1.Value = 72)
        Assert.Equal("00000000", File.ReadAllText("volume"))
        Use(Sub() popUp.CheckBox1.CheckState = CheckState.Unchecked)
        ' Unchecking writes the slider's value of 72 to both channels; 72 of 96 gives BFFF.
        Assert.Equal("BFFFBFFF", File.ReadAllText("volume"))
        Assert.True(TrayShows(My.Resources.audio))
        Use(Sub() popUp.CheckBox1.CheckState = CheckState.Checked)
        ClickTray()
        ' While muted, the volume reads as zero, yet the tray click keeps the slider at 72.
        Assert.Equal(72, popUp.TrackBar1.Value)
        File.WriteAllText("volume", "00008000")
        ClickTray()
        Assert.False(popUp.CheckBox1.Checked)
        ' A non-zero volume read on a tray click clears the mute, and the slider's 48 goes back
        ' out to both channels.
        Assert.Equal("80008000", File.ReadAllText("volume"))
    End Sub

    <Fact>
    Public Sub OpenAudioSettingsStartsControlPanel()
        Start("80008000")
        ' The test passes as long as the click returns without an exception.
        Use(Sub() popUp.MenuItem1.PerformClick())
    End Sub

    <Fact>
    Public Sub AboutTellsAuthor()
        Start("80008000")
        ' BeginInvoke is used because the message box blocks the UI thread until it closes, so
        ' Invoke would never return; EndInvoke then raises any exception from the click.
        Dim about = popUp.BeginInvoke(Sub() popUp.MenuItem2.PerformClick())
        Assert.Equal("Made by Example Author (c) 2022" + vbCrLf + "http://author.example", CloseMessageBox())
        popUp.EndInvoke(about)
    End Sub

    <Fact>
    Public Sub ExitClosesProgramAndTrayIcon()
        Start("80008000")
        Use(Sub() popUp.MenuItem3.PerformClick())
        Assert.True(program.Join(10000))
        Assert.False(Tray.Visible)
    End Sub

    <Fact>
    Public Sub PopUpHidesWhenItLosesFocus()
        Start("80008000")
        WaitFor(Function() Form.ActiveForm Is popUp)
        Dim other As New Form()
        Use(Sub() other.Show())
        ' Showing another form takes focus from the pop-up, which should then hide itself.
        WaitFor(Function() Not popUp.Visible)
        Use(Sub() other.Close())
    End Sub
End Class

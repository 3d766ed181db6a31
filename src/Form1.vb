''' <summary>
''' Implements a volume control that lives in a notification-area icon, using the platform waveOut
''' calls on the default device (handle zero). The form starts hidden; clicking the icon reads the
''' device volume into the slider and shows the form above the bottom-right screen corner, and the
''' form hides again when it loses focus. Moving the slider writes the volume and swaps the icon
''' between the audio and muted images. The checkbox mutes by writing zero and restores the slider
''' level when cleared. The muted flag makes the slider handler skip writes while muted.
''' </summary>
Public Class Form1
    Private Declare Function waveOutSetVolume Lib "coredll.dll" (ByVal hwo As IntPtr, ByVal dwVolume As UInteger) As Integer
    Private Declare Function waveOutGetVolume Lib "coredll.dll" (ByVal hwo As IntPtr, ByRef pdwVolume As UInteger) As Integer
    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure
    Dim pos As POINTAPI
    Dim muted As Boolean = False
    Dim ni As New OpenNETCF.Windows.Forms.NotifyIcon()
    ''' <summary>
    ''' Last slider level that was read from or written to the device, so a repeated identical value
    ''' skips the device write.
    ''' </summary>
    Dim lastVal As Integer
    ''' <summary>
    ''' Tracks which icon is showing, so the icon is replaced only when the level crosses zero.
    ''' </summary>
    Dim mutedicon As Boolean = False
    Public Shared Sub Main()
        Application.Run(Form1)
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ni.Icon = My.Resources.audio
        ni.Text = "Volume: 100%"
        ni.Visible = True
        ' handling positioning
        pos.x = Screen.PrimaryScreen.Bounds.Size.Width
        pos.y = Screen.PrimaryScreen.Bounds.Size.Height
        ' Places the form at the right edge with its bottom 25 pixels above the screen bottom.
        Me.Top = pos.y - Me.Height - 25
        Me.Left = pos.x - Me.Width
        Me.Visible = False
        ' end handling positioning
        Dim val As UInteger
        Dim res As Integer = waveOutGetVolume(IntPtr.Zero, val)
        If (res <> 0) Then
            MsgBox("This device is not supported by this program")
            Me.Close()
            Exit Sub
        End If
        Dim arrb() As Byte = BitConverter.GetBytes(val)
        ' The low-order word of the volume is the left channel. Only that word is read and scaled
        ' to the slider range: 32768 maps to half of Maximum.
        Dim leftVol As UInt16 = BitConverter.ToUInt16(arrb, 0)
        Dim valmap As Integer = CInt(leftVol / 65536 * TrackBar1.Maximum)
        TrackBar1.Value = valmap
        lastVal = valmap
        ' The click handler is attached only after a successful read, so clicks are never handled
        ' on a device that failed the check.
        AddHandler ni.Click, AddressOf ni_Click
    End Sub
    Private Sub ni_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' handling positioning
        pos.x = Screen.PrimaryScreen.Bounds.Size.Width
        pos.y = Screen.PrimaryScreen.Bounds.Size.Height
        Me.Top = pos.y - Me.Height - 25
        Me.Left = pos.x - Me.Width
        ' end handling positioning
        Dim val As UInteger = 0
        Dim res As Integer = waveOutGetVolume(IntPtr.Zero, val)
        If (res <> 0) Then
            MsgBox("This device is not supported by this program")
            Me.Close()
            Exit Sub
        End If
        Dim arrb() As Byte = BitConverter.GetBytes(val)
        Dim leftVol As UInt16 = BitConverter.ToUInt16(arrb, 0)
        Dim valmap As Integer = CInt(leftVol / 65536 * TrackBar1.Maximum)
        ' While muted the device reads zero, so the slider keeps the level that unmuting restores.
        If (valmap > 0 Or Not muted) Then
            TrackBar1.Value = valmap
            lastVal = valmap
        End If
        ' A nonzero reading while muted means the level was raised elsewhere. Unchecking fires
        ' CheckStateChanged, which writes the slider level back and clears muted.
        If (valmap > 0 And muted) Then
            CheckBox1.CheckState = CheckState.Unchecked
        End If
        Me.Visible = True
    End Sub
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ni.Visible = False
        ' Disposing the icon on close removes it from the notification area.
        ni.Dispose()
    End Sub

    Private Sub Form1_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ContextMenu1.Show(Button1, New Point(0, 0))
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Me.Close()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        MsgBox("Made by Example Author (c) 2022" + vbCrLf + "http://author.example")
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Shell("\Windows\ctlpnl.exe cplmain.cpl,10")
    End Sub
    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        ' While muted, slider moves write nothing. The checkbox handler writes the slider level
        ' once it is cleared.
        If (muted) Then
            Exit Sub
        End If
        If (lastVal = TrackBar1.Value) Then
            Exit Sub
        End If
        lastVal = TrackBar1.Value
        If (TrackBar1.Value <= 0) Then
            If (mutedicon = False) Then
                mutedicon = True
                ni.Icon = My.Resources.muted
            End If
        Else
            If (mutedicon) Then
                mutedicon = False
                ni.Icon = My.Resources.audio
            End If
        End If

        ' Scales the slider to the 0–65535 word range. At half of Maximum this gives 32767.5,
        ' which CInt rounds to even, 32768.
        Dim valm As Integer = CInt(TrackBar1.Value / TrackBar1.Maximum * UInt16.MaxValue)
        Dim valuel As UInt16 = CType(valm, UInt16)
        Dim valueh As UInt16 = CType(valm, UInt16)
        ' The same level goes in the high word (right channel) and the low word (left), so both
        ' channels match.
        Dim resultValue As UInteger = CUInt(valueh) << 16 Or valuel
        waveOutSetVolume(IntPtr.Zero, resultValue)
    End Sub

    Private Sub CheckBox1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        ' A CheckState converts to True for Checked and for Indeterminate, so either state mutes.
        If (CheckBox1.CheckState) Then
            muted = True
            waveOutSetVolume(IntPtr.Zero, 0)
            ni.Icon = My.Resources.muted
        Else
            ni.Icon = My.Resources.audio
            '            handling sound
            Dim valm As Integer = CInt(TrackBar1.Value / TrackBar1.Maximum * UInt16.MaxValue)
            Dim valuel As UInt16 = CType(valm, UInt16)
            Dim valueh As UInt16 = CType(valm, UInt16)
            Dim resultValue As UInteger = CUInt(valueh) << 16 Or valuel
            waveOutSetVolume(IntPtr.Zero, resultValue)
            ' The flag is cleared only after the write. Until then, the slider handler still
            ' returns early.
            muted = False
        End If
    End Sub

End Class

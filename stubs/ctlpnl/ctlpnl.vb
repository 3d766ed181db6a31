' Stand-in for the Windows CE Control Panel (\Windows\ctlpnl.exe), a host program this machine
' lacks: it only tells which applet it was asked to open, then exits.
Module ctlpnl
    Sub Main(ByVal args() As String)
        System.Console.WriteLine("Control Panel: " + String.Join(" ", args))
    End Sub
End Module

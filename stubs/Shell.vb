' Stand-in for Shell on a Windows CE device path, which Mono's Shell can't start: the device's
' path is looked up under the program's own folder, then handed on to Microsoft.VisualBasic's Shell.
Module DeviceShell
    Function Shell(ByVal PathName As String) As Integer
        Dim folder As String = IO.Path.GetDirectoryName(GetType(DeviceShell).Assembly.Location)
        Return Interaction.Shell(folder + PathName.Replace("\", "/"))
    End Function
End Module

' Stand-in for the SerialPortFixer that Server.vb calls before it opens a port. On Windows it clears the
' port's abort-on-error flag, which this system's serial lines do not have; here it opens the named port
' device and closes it again, so that a missing port raises IOException and a port it may not open raises
' UnauthorizedAccessException.
Namespace SerialPortTester
    Public Class SerialPortFixer
        Public Shared Sub Execute(ByVal portName As String)
            Using New FileStream(portName, FileMode.Open, FileAccess.ReadWrite)
            End Using
        End Sub
    End Class
End Namespace

' Stand-in for the Windows service manager, which this machine lacks: System.ServiceProcess.ServiceController
' with only what frmPager calls. Each service's state is a plain file in one folder under the temp path
' (first line its status, second its binpath), written by stubs/sc and by this class. The build takes it in
' place of the framework's System.ServiceProcess where the OS is not Windows.
Namespace System.ServiceProcess
    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController
        Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "sc-services")
        Public Property ServiceName As String

        Private ReadOnly Property StateFile As String
            Get
                Return Path.Combine(Folder, ServiceName)
            End Get
        End Property

        ''' <summary>Throws InvalidOperationException for a service that is not installed, as the real one does.</summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Not File.Exists(StateFile) Then Throw New InvalidOperationException("Service " & ServiceName & " was not found.")
                Return CType([Enum].Parse(GetType(ServiceControllerStatus), File.ReadAllLines(StateFile)(0)), ServiceControllerStatus)
            End Get
        End Property

        Private Sub SetStatus(ByVal status As ServiceControllerStatus)
            Dim lines As String() = File.ReadAllLines(StateFile)
            lines(0) = status.ToString()
            File.WriteAllLines(StateFile, lines)
        End Sub

        Public Sub Start()
            If Status <> ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Service " & ServiceName & " is already running.")
            SetStatus(ServiceControllerStatus.Running)
        End Sub

        Public Sub [Stop]()
            If Status <> ServiceControllerStatus.Stopped Then SetStatus(ServiceControllerStatus.Stopped)
        End Sub

        Public Sub Pause()
            If Status <> ServiceControllerStatus.Running Then Throw New InvalidOperationException("Service " & ServiceName & " is not running.")
            SetStatus(ServiceControllerStatus.Paused)
        End Sub

        Public Sub [Continue]()
            If Status <> ServiceControllerStatus.Paused Then Throw New InvalidOperationException("Service " & ServiceName & " is not paused.")
            SetStatus(ServiceControllerStatus.Running)
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus)
            WaitForStatus(desiredStatus, TimeSpan.MaxValue)
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim watch As Stopwatch = Stopwatch.StartNew()
            While Status <> desiredStatus
                If watch.Elapsed > timeout Then Throw New TimeoutException()
                Threading.Thread.Sleep(100)
            End While
        End Sub

        ''' <summary>Status is read from the file each time, so there is nothing to refresh.</summary>
        Public Sub Refresh()
        End Sub
    End Class
End Namespace

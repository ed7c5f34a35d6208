' Stand-in for the service control manager's ServiceController (Windows' service control manager is
' not on this host). A service is "installed" when the program's appSettings name its program under
' the service's name (a path relative to the program folder); it runs under mono-service, with a lock
' file in the program folder that holds its process id.

Imports System.Configuration
Imports System.IO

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

        Private myServiceName As String

        Public Sub New(ByVal name As String, ByVal machineName As String)
            myServiceName = name
        End Sub

        ''' <summary>Throws InvalidOperationException when the service is not installed.</summary>
        Public Property ServiceName() As String
            Get
                If ConfigurationManager.AppSettings(myServiceName) Is Nothing Then
                    Throw New InvalidOperationException("Service " & myServiceName & " was not found on computer.")
                End If
                Return myServiceName
            End Get
            Set(ByVal value As String)
                myServiceName = value
            End Set
        End Property

        Public ReadOnly Property Status() As ServiceControllerStatus
            Get
                Return If(ServiceProcess() Is Nothing, ServiceControllerStatus.Stopped, ServiceControllerStatus.Running)
            End Get
        End Property

        Public Sub Start()
            Dim program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings(ServiceName))
            If Status = ServiceControllerStatus.Running Then Throw New InvalidOperationException("Service " & myServiceName & " is already running.")
            File.Delete(LockFile)
            Process.Start("mono-service", String.Format("-l:""{0}"" -d:""{1}"" -n:{2} ""{3}""", LockFile, Path.GetDirectoryName(program), myServiceName, program)).Dispose()
            WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(15))
        End Sub

        ''' <summary>SIGTERM makes mono-service call the service's OnStop before it ends.</summary>
        Public Sub [Stop]()
            Dim myProcess As Process = ServiceProcess()
            If myProcess Is Nothing Then Throw New InvalidOperationException("Service " & myServiceName & " is not running.")
            Process.Start("kill", "-TERM " & myProcess.Id).WaitForExit()
            WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(15))
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim limit As DateTime = DateTime.Now + timeout
            Do Until Status = desiredStatus
                If DateTime.Now > limit Then Throw New TimeoutException("Service " & myServiceName & " did not reach " & desiredStatus.ToString & ".")
                Threading.Thread.Sleep(100)
            Loop
        End Sub

        Private ReadOnly Property LockFile() As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ServiceName & ".lock")
            End Get
        End Property

        ''' <summary>The live process whose id the lock file holds, or Nothing.</summary>
        Private Function ServiceProcess() As Process
            Try
                Dim myProcess As Process = Process.GetProcessById(CInt(File.ReadAllText(LockFile).Trim))
                Return If(myProcess.HasExited, Nothing, myProcess)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidCastException
                Return Nothing
            End Try
        End Function

    End Class

End Namespace

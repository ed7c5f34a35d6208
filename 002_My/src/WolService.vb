Imports System.ServiceProcess
Imports System.Net.Sockets

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class WolService
    Inherits System.ServiceProcess.ServiceBase

    Private Components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declares one element at index 0, because a VB array bound is the upper index and not the
    ''' count.
    ''' </summary>
    Private mLstRecorders(0) As HostModels.HostInfo
    Private ServerListenDataView As DataView
    Private ServerSelected As Integer
    Private m_objTcpPublicServer As TcpListener
    ''' <summary>
    ''' Holds eleven slots, indices 0 to 10.
    ''' </summary>
    Private m_vReceiveBuffer(10) As ClientState

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de composants.
        InitializeComponent()

    End Sub


#Region "Member classes"


    Private NotInheritable Class ScanState
        Private mLstServers() As HostModels.HostInfo
        Private ServerSeleted As Integer
        Private mLstDataTable As DataTable

        Sub New(ByVal Servers() As HostModels.HostInfo, ByVal ServerSeleted As Integer, ByVal dataTable As DataTable)
            mLstServers = Servers
            Me.ServerSeleted = ServerSeleted
            mLstDataTable = dataTable
        End Sub

        Friend Delegate Sub LogHandler(ByVal Str As String)
    End Class

    Public NotInheritable Class ClientState
        Public _clientId As Integer
        Public _client As TcpClient
        Public _stream As NetworkStream
        Public _view As DataView
        Public _hostList() As HostModels.HostInfo
    End Class

#End Region


#Region " Code generé par le Concepteur de composants "

    'UserService remplace la méthode Dispose of the base class to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base class release its resources even if disposing the components
        ' throws.
        Try
            If disposing Then
                If Not (Components Is Nothing) Then
                    Components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Start & Stop Servers"
    ''' <summary>
    ''' Traitement lorsque le service est démarré
    ''' </summary>
    ''' <param name="args">Arguments fournis par le système
    ''' </param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStart(ByVal args() As String)
        Try
            ' Reset on every start, before the host list is loaded.
            ServerSelected = -1
            dbg_loadServers()
        Catch ex As Exception
            ' Errors are only logged, so the service still reports as started when loading fails.
            WriteLogEvent(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Traitement lorsque le service est stoppé
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStop()
        Try
            dbg_stopServers()
        Catch ex As Exception
            ' Logged, not rethrown, so the stop completes even when stopping the servers fails.
            WriteLogEvent(ex.ToString)
        End Try
    End Sub


#End Region

End Class

Partial Public NotInheritable Class WolService

    ' Le point d'entrée principal du processus
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New WolService}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'REMARQUE : la procédure suivante est requise par le Concepteur de composants
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Components = New System.ComponentModel.Container()
        Me.ServiceName = "WOLControllerServer"
    End Sub

End Class

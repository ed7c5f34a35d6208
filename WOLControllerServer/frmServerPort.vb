' Stores a port number in an XML file beside the executable and starts, stops or restarts the
' local Windows service named WOLControllerServer. On load, LoadPortNumber fills the empty text
' box from the file, creating the file if needed, and ShowServiceStatus sets the status label and
' decides which service buttons are enabled. Start and Restart first check the box with
' IsValidPort and then call LoadPortNumber, which writes a non-empty box value back to the file,
' so the port is on disk before the service is started. Each handler shows any exception in an
' error message box.
Imports System.IO
Imports System.ServiceProcess
Imports System.Xml

Public Class frmServerPort

    ''' <summary>
    ''' The text box is still empty at load, so LoadPortNumber copies the saved port into it instead
    ''' of overwriting the file.
    ''' </summary>
    Private Sub frmServerPort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadPortNumber()
            ShowServiceStatus()
        Catch ex As System.Exception
            Windows.Forms.MessageBox.Show(ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' OK only validates the port and closes with DialogResult OK; it never calls LoadPortNumber,
    ''' so the value is not written to the file here.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' A False result exits early, and the Finally block still restores the cursor.
            Select Case IsValidPort()
                Case False
                    Exit Sub
                Case True
            End Select

            'Close
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As System.Exception
            Windows.Forms.MessageBox.Show(ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunning.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Select Case IsValidPort()
                Case False
                    Exit Sub
                Case True
            End Select

            'Save PortNumber
            LoadPortNumber()

            ' Start returns without waiting, so ShowServiceStatus will usually see StartPending
            ' and block for up to 15 seconds until the service is running.
            Dim sc As New ServiceController("WOLControllerServer", Environment.MachineName)
            sc.Start()
            ShowServiceStatus()

        Catch ex As System.Exception
            Windows.Forms.MessageBox.Show(ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Stopping needs no port, so there is no validation or save here.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopped.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim sc As New ServiceController("WOLControllerServer", Environment.MachineName)
            sc.Stop()
            ShowServiceStatus()

        Catch ex As System.Exception
            Windows.Forms.MessageBox.Show(ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestart.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Select Case IsValidPort()
                Case False
                    Exit Sub
                Case True
            End Select

            'Save PortNumber
            LoadPortNumber()

            Dim sc As New ServiceController("WOLControllerServer", Environment.MachineName)
            ' This button is enabled only when ShowServiceStatus last saw the service Running.
            sc.Stop()
            ' This call waits up to 15 seconds for Stopped and shows a longer wait; Start is sent
            ' only once the service has stopped.
            ShowServiceStatus()
            ' If the service does not reach Stopped within 15 seconds, WaitForStatus throws a
            ' timeout exception, Start is skipped and the error is shown.
            sc.WaitForStatus(ServiceControllerStatus.Stopped, New TimeSpan(0, 0, 15))
            sc.Start()
            ShowServiceStatus()

        Catch ex As System.Exception
            Windows.Forms.MessageBox.Show(ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnState.Click
        Try
            ShowServiceStatus()
        Catch ex As System.Exception
            Windows.Forms.MessageBox.Show(ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each failure shows a warning, focuses the box and returns False. For example, "70000" passes
    ''' IsNumeric but fails the 0 to 65535 range check, while "0" is accepted.
    ''' </summary>
    Private Function IsValidPort() As Boolean
        If txtServerPort.Text = String.Empty Then
            MessageBox.Show("Please enter the port number", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtServerPort.Focus()
            Return False
        ElseIf Not IsNumeric(txtServerPort.Text) Then
            MessageBox.Show("Please enter the number", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtServerPort.Focus()
            Return False
        End If

        If Convert.ToInt32(txtServerPort.Text) < 0 Or 65535 < Convert.ToInt32(txtServerPort.Text) Then
            MessageBox.Show("Please enter between 0 - 65535", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtServerPort.Focus()
            Return False
        End If

        Return True
    End Function
    Private Sub ShowServiceStatus()
        Try
            Dim sc As ServiceController
            ' Any exception while creating or touching the controller leaves sc as Nothing, which
            ' is reported below as not installed.
            Try
                sc = New ServiceController("WOLControllerServer", Environment.MachineName)
                sc.ServiceName = sc.ServiceName 'check
            Catch ex As Exception
                sc = Nothing
            End Try

            If sc Is Nothing Then
                lblServiceState.Text = "Service is not installed"
                btnRunning.Enabled = False
                btnStopped.Enabled = False
                btnRestart.Enabled = False
                Return
            End If

            Select Case sc.Status
                ' These two cases have empty bodies, and VB cases do not fall through, so the
                ' label and buttons keep their previous state.
                Case ServiceControllerStatus.ContinuePending
                Case ServiceControllerStatus.Paused
                Case ServiceControllerStatus.StartPending
                    lblServiceState.Text = "Starting..."
                    btnRunning.Enabled = False
                    btnStopped.Enabled = False
                    btnRestart.Enabled = False
                    ' The waits run on the UI thread, so the form is repainted first to show
                    ' "Starting..." and the disabled buttons.
                    Me.Refresh()
                    sc.WaitForStatus(ServiceControllerStatus.Running, New TimeSpan(0, 0, 15))
                    ' The recursive call uses a new controller and redraws the form for whatever
                    ' status the service has reached; a timeout in the wait above throws instead
                    ' and goes to the outer handler.
                    ShowServiceStatus()

                Case ServiceControllerStatus.Running
                    lblServiceState.Text = "Running"
                    btnRunning.Enabled = False
                    btnStopped.Enabled = True
                    btnRestart.Enabled = True
                Case ServiceControllerStatus.StopPending
                    lblServiceState.Text = "Stopping..."
                    btnRunning.Enabled = False
                    btnStopped.Enabled = False
                    btnRestart.Enabled = False
                    ' Same repaint, wait and recursion as for StartPending, this time waiting for
                    ' Stopped.
                    Me.Refresh()
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, New TimeSpan(0, 0, 15))
                    ShowServiceStatus()

                Case ServiceControllerStatus.Stopped
                    lblServiceState.Text = "Stopped"
                    btnRunning.Enabled = True
                    btnStopped.Enabled = False
                    btnRestart.Enabled = False
            End Select
        Catch ex As System.Exception
            Windows.Forms.MessageBox.Show(ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Works in both directions: with an empty box it loads the saved port into the box, otherwise
    ''' it saves the trimmed box text to the file. For example, a file holding 9 with an empty box
    ''' shows 9, and a box holding " 80 " stores 80. The file is rewritten on every call.
    ''' </summary>
    Private Sub LoadPortNumber()
        Try
            If Not File.Exists(Application.StartupPath() & "\" & "WOLControllerServer.xml") Then

                ' The new file holds only an empty Server root, so DocumentElement below is never
                ' Nothing.
                Dim xw As XmlWriter = XmlWriter.Create(Application.StartupPath() & "\" & "WOLControllerServer.xml")
                xw.WriteStartDocument()
                xw.WriteStartElement("Server")

                xw.WriteEndElement()
                xw.Close()

            End If

            Dim xmlDoc As New XmlDocument
            ' With no resolver, external DTDs and entities are not fetched while loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(Application.StartupPath() & "\" & "WOLControllerServer.xml")

            Dim portNumber As XmlNode = xmlDoc.DocumentElement().Item("PortNumber")

            ' A missing element is created from the box text, even when that text is empty.
            If portNumber Is Nothing Then
                portNumber = xmlDoc.CreateElement("PortNumber")
                portNumber.InnerText = Trim(txtServerPort.Text)
                xmlDoc.DocumentElement().AppendChild(portNumber)
            Else
                If Trim(txtServerPort.Text) = String.Empty Then
                    txtServerPort.Text = portNumber.InnerText
                Else
                    portNumber.InnerText = Trim(txtServerPort.Text)
                End If
            End If

            ' The file is saved as UTF-8 and indented by four spaces.
            Dim writer As New XmlTextWriter(Application.StartupPath() & "\" & "WOLControllerServer.xml", System.Text.Encoding.UTF8)
            writer.Formatting = Formatting.Indented
            writer.Indentation = 4
            xmlDoc.Save(writer)
            writer.Close()
            xmlDoc = Nothing
        Catch ex As XmlException
            ' A malformed file is deleted without a message and recreated at once with an empty
            ' Server root, so the entered port is still saved.
            System.IO.File.Delete(Application.StartupPath() & "\" & "WOLControllerServer.xml")
            LoadPortNumber()
        Catch ex As Exception
            ' Other errors are passed to the caller, whose handler shows them in a message box.
            Throw ex
        End Try
    End Sub

End Class

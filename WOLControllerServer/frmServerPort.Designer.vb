<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServerPort
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnStopped = New System.Windows.Forms.Button()
        Me.btnRunning = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRestart = New System.Windows.Forms.Button()
        Me.lblServiceState = New System.Windows.Forms.Label()
        Me.btnState = New System.Windows.Forms.Button()
        Me.txtServerPort = New WOLControllerControls.NumericTextBox()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(27, 119)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 26)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "OK(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(175, 119)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 26)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(242, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Please enter the port number for a communication"
        '
        'btnStopped
        '
        Me.btnStopped.Location = New System.Drawing.Point(78, 81)
        Me.btnStopped.Name = "btnStopped"
        Me.btnStopped.Size = New System.Drawing.Size(60, 23)
        Me.btnStopped.TabIndex = 4
        Me.btnStopped.Text = "Stopped"
        Me.btnStopped.UseVisualStyleBackColor = True
        '
        'btnRunning
        '
        Me.btnRunning.Location = New System.Drawing.Point(12, 81)
        Me.btnRunning.Name = "btnRunning"
        Me.btnRunning.Size = New System.Drawing.Size(60, 23)
        Me.btnRunning.TabIndex = 3
        Me.btnRunning.Text = "Running"
        Me.btnRunning.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Service Status :"
        '
        'btnRestart
        '
        Me.btnRestart.Location = New System.Drawing.Point(144, 81)
        Me.btnRestart.Name = "btnRestart"
        Me.btnRestart.Size = New System.Drawing.Size(60, 23)
        Me.btnRestart.TabIndex = 5
        Me.btnRestart.Text = "ReStart"
        Me.btnRestart.UseVisualStyleBackColor = True
        '
        'lblServiceState
        '
        Me.lblServiceState.Location = New System.Drawing.Point(107, 66)
        Me.lblServiceState.Name = "lblServiceState"
        Me.lblServiceState.Size = New System.Drawing.Size(167, 12)
        Me.lblServiceState.TabIndex = 8
        '
        'btnState
        '
        Me.btnState.Location = New System.Drawing.Point(210, 81)
        Me.btnState.Name = "btnState"
        Me.btnState.Size = New System.Drawing.Size(60, 23)
        Me.btnState.TabIndex = 9
        Me.btnState.Text = "State"
        Me.btnState.UseVisualStyleBackColor = True
        '
        'txtServerPort
        '
        Me.txtServerPort.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtServerPort.Location = New System.Drawing.Point(120, 34)
        Me.txtServerPort.MaxLength = 5
        Me.txtServerPort.Name = "txtServerPort"
        Me.txtServerPort.Size = New System.Drawing.Size(46, 19)
        Me.txtServerPort.TabIndex = 1
        '
        'frmServerPort
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(286, 153)
        Me.Controls.Add(Me.txtServerPort)
        Me.Controls.Add(Me.btnState)
        Me.Controls.Add(Me.lblServiceState)
        Me.Controls.Add(Me.btnRestart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRunning)
        Me.Controls.Add(Me.btnStopped)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmServerPort"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Service Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnStopped As System.Windows.Forms.Button
    Friend WithEvents btnRunning As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRestart As System.Windows.Forms.Button
    Friend WithEvents lblServiceState As System.Windows.Forms.Label
    Friend WithEvents btnState As System.Windows.Forms.Button
    Friend WithEvents txtServerPort As WOLControllerControls.NumericTextBox
End Class

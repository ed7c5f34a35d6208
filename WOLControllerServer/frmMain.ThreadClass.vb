Option Explicit On
Option Infer On

Imports ATFramework.Common

Partial Public Class frmMain

    Partial Private NotInheritable Class ThreadClass

        ''' <summary>
        ''' Asks the server for the group's computers and fills the grid with them, through the
        ''' form's thread unless Direct. A failure becomes the grid's Tag and the status text.
        ''' </summary>
        Public Sub CreateProc()
            Dim myReply As String = String.Empty
            Dim myTarget As ModCommon.SetteiInfo = mySetteiData(myIndex)
            ' For user "u1", password "p" and group 3, this gives "GET:u1:p:3".
            Dim lsMsg As String = String.Concat("GET:", myTarget.Userid, ":", myTarget.Pass, ":", myTarget.GroupID.ToString)

            ' The key "0" has to match the other side; the tests ask the service with the same
            ' key. A failed connection, a missing reply and a reply not starting with "0:" all end
            ' in the failure message.
            If Tcp.SendSockets(myTarget.Host, myTarget.Port, lsMsg, myReply, "0", True) AndAlso myReply.StartsWith("0:") Then
                ' Drops the "0:" prefix. "0:PC1 - 001122AABBCC;PC2 - 0A0B0C0D0E0F;" splits into
                ' two entries and a trailing empty one, which FillGrid skips.
                Dim arr() As String = myReply.Substring(2).Split(";"c)
                If myDirect Then
                    FillGrid(arr)
                Else
                    ' Invoke runs FillGrid on the form's thread, where the grid was created, and
                    ' waits until it is done.
                    myForm.Invoke(New Action(Of String())(AddressOf FillGrid), New Object() {arr})
                End If
            ElseIf myDirect Then
                SetStatus(MsgGiJuWanFail)
            Else
                myForm.Invoke(New SetStatusDelegate(AddressOf SetStatus), MsgGiJuWanFail)
            End If
        End Sub

        Private Sub FillGrid(ByVal arr() As String)
            Dim myMain As frmMain = CType(myForm, frmMain)

            For Each aComputer As String In arr
                If aComputer <> String.Empty Then
                    Dim s As Integer = myDataGridView.Rows.Add()
                    myDataGridView.Rows(s).Cells(DataGridViewCheckBoxColumnName).ReadOnly = False
                    ' Each non-empty entry must contain Humei; without it IndexOf gives -1 and
                    ' Substring throws.
                    myDataGridView.Rows(s).Cells(DataGridViewTextBoxColumnName).Value = aComputer.Substring(0, aComputer.IndexOf(Humei))
                    myMain.cellCheckData(myDataGridView, s, myDataGridView.Columns(DataGridViewTextBoxColumnName).Index)
                    myDataGridView.Rows(s).Cells(DataGridViewMaskedTextBoxColumnName).Value = aComputer.Substring(aComputer.IndexOf(Humei) + 3)
                    myMain.cellCheckData(myDataGridView, s, myDataGridView.Columns(DataGridViewMaskedTextBoxColumnName).Index)
                End If
            Next
        End Sub

        Private Sub SetStatus(ByVal Message As String)
            ' The Tag keeps the failure with this group's own grid, while the label shows only the
            ' latest message.
            myDataGridView.Tag = Message
            CType(myForm, frmMain).lblStatus.Text = Message
        End Sub

    End Class

End Class

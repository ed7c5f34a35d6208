' Runs the server's main window. On load it sets which menus show, initializes setup info, and
' fills a sorted user DataView from the user XML file. Menu handlers open the server port,
' license, and user-management dialogs. The user dialog receives the tab page titles and the
' shared view, and the view is rebuilt from the file once the dialog closes.
Imports System.IO
Imports System.Xml

Imports ATFramework.Common

Partial Public Class frmMainServer

    Private mvwUsers As DataView

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#Region " On Event "

    Private Sub frmMainServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.mnuExit.Visible = True
            Me.mnuServerPort.Visible = True
            Me.mnuUserKanri.Visible = True
            Me.mnuLicense.Visible = True

            Me.mnuAutoLogin.Visible = False
            Me.mnuUserPC.Visible = False

            ' InfoInit must run before SetSetupInfo, so ViewUsers only reads the user file after
            ' setup info is in place.
            SetupInfo.InfoInit("WOLControllerServer", "WOLController Server", 36500)
            SetupInfo.SetSetupInfo()

            ViewUsers()
        Catch exp As Exception
            ' Any failure during load, including one rethrown by ViewUsers, is shown and then
            ' closes the form.
            MessageBox.Show(exp.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End Try
    End Sub
    Private Sub mnuUserKanri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUserKanri.Click
        ' The VB bound is Count, so the array has Count+1 slots. With 3 tabs, indices 0 to 2 get
        ' titles and index 3 stays Nothing.
        Dim Groups(Me.tabGroup.TabPages.Count) As String
        Try
            For j As Integer = 0 To Groups.GetUpperBound(0) - 1
                Groups(j) = Me.tabGroup.TabPages.Item(j).Text
            Next j

            Dim objfrm As frmUserKanri = New frmUserKanri
            objfrm.Groups = Groups
            objfrm.Users = Me.mvwUsers
            objfrm.ShowDialog()
            objfrm.Dispose()
            ' Reloading replaces mvwUsers with a new view built from the file. Rows changed only
            ' in the view handed to the dialog do not carry over.
            ViewUsers()
        Catch exp As Exception
            MessageBox.Show(exp.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuServerPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServerPort.Click
        Dim objfrm As frmServerPort = Nothing
        Try
            objfrm = New frmServerPort
            objfrm.ShowDialog()
        Catch exp As Exception
            MessageBox.Show(exp.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not objfrm Is Nothing Then objfrm.Dispose()
            objfrm = Nothing
        End Try
    End Sub
    Private Sub mnuLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicense.Click
        Dim objfrm As frmLicense
        Try
            objfrm = New frmLicense
            objfrm.ShowDialog()
            objfrm.Dispose()
        Catch exp As Exception
            MessageBox.Show(exp.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            objfrm = Nothing
        End Try
    End Sub
#End Region

    Private Sub ViewUsers()
        Dim doc As XmlDocument
        Dim nodes As XmlNodeList
        Dim drData As DataRowView
        Dim AccountCD() As Integer = New Integer(0) {}
        Dim UserName() As String = New String(0) {}
        Dim Password As String

        Try

            ' The view is recreated on every call, so the file alone decides its rows. A missing
            ' file leaves the view empty.
            Me.mvwUsers = GetUserDataView()
            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath + Commons.myUserFile) = False Then
                Exit Sub
            End If
            doc = New XmlDocument
            ' With no resolver, loading does not fetch external DTDs or entities.
            doc.XmlResolver = Nothing
            doc.Load(System.Windows.Forms.Application.StartupPath + Commons.myUserFile)
            ' Each user node needs userid, userpass, biko and groups children. A missing one makes
            ' Item return Nothing, and the resulting exception is rethrown to the caller.
            nodes = doc.DocumentElement.SelectNodes(Commons.nmUserInfo)
            For i As Integer = 0 To nodes.Count - 1
                ' AddNew appends a pending row to the view's table, and EndEdit commits it.
                drData = mvwUsers.AddNew

                drData.BeginEdit()
                drData.Item("userid") = nodes(i).Item("userid").InnerText
                Password = nodes(i).Item("userpass").InnerText
                ' The stored password is decrypted with Commons.keyEncrypt, and the view holds it
                ' as plain text.
                Password = EncryptDecrypt.DecryptString(Password, Commons.keyEncrypt)
                drData.Item("userpass") = Password
                drData.Item("biko") = nodes(i).Item("biko").InnerText
                drData.Item("groups") = nodes(i).Item("groups").InnerText
                drData.EndEdit()
            Next i
            doc = Nothing
        Catch exp As Xml.XmlException
            ' Malformed XML deletes the user file. Rows added before the error stay in the view.
            System.IO.File.Delete(System.Windows.Forms.Application.StartupPath + Commons.myUserFile)
        Catch exp As Exception
            Throw exp
        End Try

    End Sub
    ''' <summary>
    ''' The table has four string columns, and the view shows current rows with no filter.
    ''' </summary>
    Private Function GetUserDataView() As DataView
        Dim dt As DataTable
        dt = New DataTable()
        dt.Columns.Add(New DataColumn("userid", GetType(System.String)))
        dt.Columns.Add(New DataColumn("userpass", GetType(System.String)))
        dt.Columns.Add(New DataColumn("biko", GetType(System.String)))
        dt.Columns.Add(New DataColumn("groups", GetType(System.String)))
        ' Sorting is on userid as text, so "10" sorts before "9".
        Return New DataView(dt, String.Empty, "userid", DataViewRowState.CurrentRows)
    End Function
End Class

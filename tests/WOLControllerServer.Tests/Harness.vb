Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the GUI through its own entry point on a thread of its own and plays a test's steps from a
''' timer in its message loop. Each step is tried on every tick until it returns True; a step that
''' clicks something that opens a dialog or a message box posts the click (Post), so the timer keeps
''' ticking inside the dialog's loop.
''' </summary>
Friend NotInheritable Class Gui

    ''' <summary>The program folder: the runner and the programs run from this test's output folder.</summary>
    Public Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>The texts of the message boxes answered, in order.</summary>
    Public Shared ReadOnly Messages As New List(Of String)

    Private Shared mySeen As Form

    Public Shared Sub Run(ByVal args() As String, ByVal ParamArray steps() As Func(Of Boolean))
        Dim failure As Exception = Nothing
        Dim done As Integer = 0
        Messages.Clear()
        Dim myThread As New Thread(
            Sub()
                Dim myTimer As New System.Windows.Forms.Timer With {.Interval = 40}
                AddHandler myTimer.Tick,
                    Sub()
                        If done >= steps.Length Then Return
                        Try
                            If steps(done)() Then done += 1 : mySeen = Nothing
                        Catch ex As Exception
                            failure = ex
                            done = steps.Length
                            For Each aForm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
                                aForm.Close()
                            Next
                        End Try
                    End Sub
                myTimer.Start()
                GetType(frmMain).Assembly.EntryPoint.Invoke(Nothing, New Object() {args})
                myTimer.Dispose()
            End Sub)
        myThread.SetApartmentState(ApartmentState.STA)
        myThread.Start()
        Dim ended As Boolean = myThread.Join(120000)
        If failure IsNot Nothing Then Throw New Exception("step " & done & " failed", failure)
        Assert.True(ended, "the program did not end: waiting at step " & done & " with " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) If(f.GetType.Name = "MessageBoxForm", BoxText(f), f.GetType.Name))) & " open; boxes: " & String.Join(" / ", Messages))
        Assert.Equal(steps.Length, done)
    End Sub

    ''' <summary>
    ''' A step that waits for a T on top (seen on an earlier tick, so its Load and Shown have run) and
    ''' then does the action with it.
    ''' </summary>
    Public Shared Function [On](Of T As Form)(ByVal action As Action(Of T)) As Func(Of Boolean)
        Return Function()
                   Dim myTop As Form = Top()
                   If TypeOf myTop IsNot T OrElse Not myTop.Visible Then Return False
                   If mySeen IsNot myTop Then
                       mySeen = myTop
                       Return False
                   End If
                   action(CType(myTop, T))
                   Return True
               End Function
    End Function

    ''' <summary>A step that waits for a message box, notes its text and answers it.</summary>
    Public Shared Function Box(ByVal answer As DialogResult) As Func(Of Boolean)
        Return Function()
                   Dim myTop As Form = Top()
                   If myTop Is Nothing OrElse myTop.GetType.Name <> "MessageBoxForm" Then Return False
                   Messages.Add(BoxText(myTop))
                   myTop.DialogResult = answer
                   Return True
               End Function
    End Function

    Private Shared Function BoxText(ByVal box As Form) As String
        Return CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>A step that waits until the condition holds.</summary>
    Public Shared Function Until(ByVal condition As Func(Of Boolean)) As Func(Of Boolean)
        Return condition
    End Function

    ''' <summary>Clicks after the current tick, so a dialog it opens does not block the timer.</summary>
    Public Shared Sub Post(ByVal item As Object)
        Later(Sub() item.PerformClick())
    End Sub

    ''' <summary>Does the action after the current tick, so a dialog it opens does not block the timer.</summary>
    Public Shared Sub Later(ByVal action As Action)
        Top.BeginInvoke(action)
    End Sub

    ''' <summary>Raises a control's or menu item's own mouse event (OnMouseClick, OnMouseDown), as a click there does.</summary>
    Public Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As MouseEventArgs)
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {GetType(MouseEventArgs)}, Nothing).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>Clicks a cell with the left button through the grid's own events, as a click on its check box does.</summary>
    Public Shared Sub ClickCell(ByVal g As DataGridView, ByVal column As Integer, ByVal row As Integer)
        Dim myRect As Rectangle = g.GetCellDisplayRectangle(column, row, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, myRect.X + myRect.Width \ 2, myRect.Y + myRect.Height \ 2, 0)
        Raise(g, "OnMouseDown", e)
        Raise(g, "OnMouseUp", e)
        Raise(g, "OnMouseClick", e)
    End Sub

    Public Shared Function Grid(ByVal main As frmMain, ByVal index As Integer) As DataGridView
        Return CType(main.tabGroup.TabPages(index).Controls(0), DataGridView)
    End Function

    Public Shared Function Top() As Form
        Return Application.OpenForms.Cast(Of Form).LastOrDefault
    End Function

End Class

''' <summary>The files of the program folder, and the network on loopback.</summary>
Friend NotInheritable Class Files

    Public Shared ReadOnly GroupFile As String = Path.Combine(Gui.Folder, "WOLController.xml")
    Public Shared ReadOnly UserFile As String = Path.Combine(Gui.Folder, "WOLControl.xml")
    Public Shared ReadOnly PortFile As String = Path.Combine(Gui.Folder, "WOLControllerServer.xml")
    Public Shared ReadOnly ErrorLog As String = Path.Combine(Gui.Folder, "WOLControllerError.log")

    ''' <summary>Removes the files that the programs keep, so each test starts from none.</summary>
    Public Shared Sub Clear()
        For Each aFile As String In New String() {GroupFile, UserFile, PortFile, ErrorLog}
            File.Delete(aFile)
        Next
    End Sub

    ''' <summary>Writes the group file: each group is "tabtype|title|broadcast|host|port|user|pass|groupid|name=mac,name=mac".</summary>
    Public Shared Sub WriteGroups(ByVal ParamArray groups() As String)
        Dim myXml As New Text.StringBuilder("<Data>")
        For i As Integer = 0 To groups.Length - 1
            Dim f() As String = groups(i).Split("|"c)
            Dim pass As String = If(f(6) = String.Empty, String.Empty, ATFramework.Common.EncryptDecrypt.EncryptString(f(6), ModCommon.Kagi, False))
            myXml.AppendFormat("<Group Key=""{0}""><Title>{1}</Title><TabType>{2}</TabType><Broadcast>{3}</Broadcast><Host>{4}</Host><Port>{5}</Port><UserId>{6}</UserId><Pass>{7}</Pass><GroupId>{8}</GroupId><Computers>",
                               i, f(1), f(0), f(2), f(3), f(4), f(5), pass, f(7))
            For Each aComputer As String In f(8).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                myXml.AppendFormat("<Computer><item>{0}</item><value>{1}</value></Computer>", aComputer.Split("="c))
            Next
            myXml.Append("</Computers></Group>")
        Next
        File.WriteAllText(GroupFile, myXml.Append("</Data>").ToString)
    End Sub

    ''' <summary>Writes the user file: each user is "userid|password|groups".</summary>
    Public Shared Sub WriteUsers(ByVal ParamArray users() As String)
        Dim myXml As New Text.StringBuilder("<myUsers>")
        For Each aUser As String In users
            Dim f() As String = aUser.Split("|"c)
            myXml.AppendFormat("<account><userid>{0}</userid><userpass>{1}</userpass><biko /><groups>{2}</groups></account>",
                               f(0), ATFramework.Common.EncryptDecrypt.EncryptString(f(1), Commons.keyEncrypt, False), f(2))
        Next
        File.WriteAllText(UserFile, myXml.Append("</myUsers>").ToString)
    End Sub

    Public Shared Sub WritePort(ByVal port As Integer)
        File.WriteAllText(PortFile, "<Server><PortNumber>" & port & "</PortNumber></Server>")
    End Sub

    Public Shared Function Load(ByVal path As String) As Xml.XmlDocument
        Dim myDoc As New Xml.XmlDocument
        myDoc.Load(path)
        Return myDoc
    End Function

    ''' <summary>Listens on 127.0.0.1:port for magic packets and gives the MACs woken, in order.</summary>
    Public Shared Function Listen(ByVal port As Integer) As UdpWatcher
        Return New UdpWatcher(port)
    End Function

End Class

Friend NotInheritable Class UdpWatcher
    Implements IDisposable

    Private myClient As UdpClient
    Public ReadOnly Macs As New List(Of String)

    Public Sub New(ByVal port As Integer)
        myClient = New UdpClient(New IPEndPoint(IPAddress.Loopback, port))
        myClient.Client.ReceiveTimeout = 200
    End Sub

    ''' <summary>Reads what came until nothing more comes; each packet must be a magic packet.</summary>
    Public Function Received() As List(Of String)
        Do
            Dim remote As IPEndPoint = Nothing
            Dim data() As Byte
            Try
                data = myClient.Receive(remote)
            Catch ex As SocketException
                Return Macs
            End Try
            Assert.Equal(102, data.Length)
            Assert.All(data.Take(6), Sub(b) Assert.Equal(CByte(&HFF), b))
            Macs.Add(BitConverter.ToString(data, 6, 6).Replace("-", String.Empty))
            Assert.Equal(String.Concat(Enumerable.Repeat(Macs.Last, 16)), BitConverter.ToString(data, 6, 96).Replace("-", String.Empty))
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        myClient.Close()
    End Sub

End Class

''' <summary>The service class itself, started and stopped as its host does.</summary>
Friend NotInheritable Class Service

    Public Shared Function Start() As WolService
        Dim myService As New WolService
        GetType(WolService).GetMethod("OnStart", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(myService, New Object() {New String() {}})
        Return myService
    End Function

    Public Shared Sub [Stop](ByVal myService As WolService)
        GetType(WolService).GetMethod("OnStop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(myService, Nothing)
    End Sub

    ''' <summary>One question on the wire, as the GUI asks it.</summary>
    Public Shared Function Ask(ByVal port As Integer, ByVal message As String) As String
        Dim reply As String = Nothing
        Assert.True(ATFramework.Common.Tcp.SendSockets("localhost", port, message, reply, "0", True))
        Return reply
    End Function

End Class

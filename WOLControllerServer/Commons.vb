''' <summary>
''' The server's user file: its name, the element a user is stored under and the password key.
''' </summary>
Public Module Commons

    Public Const myUserFile As String = "\WOLControl.xml"
    Public Const nmUserInfo As String = "account"
    Public Const keyEncrypt As String = "gtas"

End Module

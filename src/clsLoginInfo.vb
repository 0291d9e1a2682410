' The remembered login, kept in options1.xml.
Public Class clsLoginInfo
    Public MobileNumber As String
    Public Password As String
End Class

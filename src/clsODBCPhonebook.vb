''' <summary>
''' Holds one external phonebook source: ODBC or Access-file connection, credentials, SQL query, and
''' the result fields giving name and mobile number.
''' </summary>
<Serializable()> Public Class clsODBCPhonebook
    Public strPhonebookName As String
    Public strODBCSource As String
    Public strUsername As String
    Public strPassword As String
    Public strSQLQuery As String
    Public strRecNameField As String
    Public strMobNumField As String
    Public intConnType As enumConnType
    Enum enumConnType
        ODBC = 1
        AccessFile = 2
    End Enum
End Class

' Stands in for the SMS messaging server, which is not to be had here. It listens on
' 127.0.0.1:30001 and speaks shared/PROTOCOL.md: accounts come from accounts.csv beside it;
' groups, entries, sent and incoming messages live in memory for as long as it runs.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class Entry
    Public Id, Name, Number, Personalisation As String
    Public Failed As Boolean
End Class

Public Class Group
    Public Id, Name As String
    Public ReadOnly Entries As New List(Of Entry)
End Class

Public Class Message
    Public Id, Number, Name, Text, SenderId As String
    Public Status As Integer
    Public SendAfter, Created As Date
    Public From As Account
End Class

Public Class Account
    Public Number, Password As String
    Public Credit As Decimal
    Public Concat, Reply, Suspended As Boolean
    Public ReadOnly Groups As New List(Of Group)
    Public ReadOnly Sent As New List(Of Message)
    Public ReadOnly Incoming As New List(Of Message)
    Public ReadOnly Sessions As New List(Of Session)

    ' The name this account's phone book gives a number, or "".
    Public Function NameFor(ByVal number As String) As String
        For Each g As Group In Groups
            For Each e As Entry In g.Entries
                If e.Number = number Then Return e.Name
            Next
        Next
        Return ""
    End Function

    Public Sub Push(ByVal line As String)
        For Each s As Session In Sessions.ToArray()
            s.Send(line)
        Next
    End Sub
End Class

Public Class Session
    Private ReadOnly client As Socket
    Private ReadOnly writeLock As New Object
    Public Account As Account

    Public Sub New(ByVal client As Socket)
        Me.client = client
    End Sub

    ' One message: 6 digits of its UTF-7 byte count, 6 of its character count, then the message.
    Public Sub Send(ByVal line As String)
        Dim body As Byte() = Encoding.UTF7.GetBytes(line)
        Dim raw As Byte() = Encoding.UTF7.GetBytes(body.Length.ToString("000000") & line.Length.ToString("000000") & line)
        SyncLock writeLock
            Try
                client.Send(raw)
            Catch ex As SocketException
            Catch ex As ObjectDisposedException
            End Try
        End SyncLock
    End Sub

    Private Function ReadExactly(ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim got As Integer = 0
        While got < count
            Dim n As Integer = client.Receive(buffer, got, count - got, SocketFlags.None)
            If n = 0 Then Return Nothing
            got += n
        End While
        Return buffer
    End Function

    Public Sub Run()
        Try
            Send("15|" & Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))
            Do
                Dim head As Byte() = ReadExactly(12)
                If head Is Nothing Then Exit Do
                Dim size As Integer = CInt(Encoding.ASCII.GetString(head, 0, 6))
                Dim body As Byte() = If(size = 0, New Byte() {}, ReadExactly(size))
                If body Is Nothing Then Exit Do
                If Not Server.Handle(Me, Encoding.UTF7.GetString(body)) Then Exit Do
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
        Close()
    End Sub

    Public Sub Close()
        SyncLock Server.Lock
            If Account IsNot Nothing Then Account.Sessions.Remove(Me)
        End SyncLock
        client.Close()
    End Sub
End Class

Public Module Server
    Public ReadOnly Lock As New Object
    Public Accounts As New Dictionary(Of String, Account)
    Public CostPerMessage As Decimal = 0.05D
    Private nextId As Integer = 100
    Private listener As TcpListener

    Public Sub Main(ByVal args As String())
        Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.csv"))
        Console.WriteLine("SMS server stand-in listening on 127.0.0.1:30001")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ' Loads the accounts (mobile number, password, credit, concat, reply service, suspended a line)
    ' afresh, and starts listening and sending if not yet started.
    Public Sub Start(ByVal accountsFile As String)
        SyncLock Lock
            Accounts = New Dictionary(Of String, Account)
            For Each line As String In File.ReadAllLines(accountsFile)
                Dim f As String() = line.Split(","c)
                If f.Length < 6 OrElse Not IsNumeric(f(2)) Then Continue For
                Accounts(f(0)) = New Account With {.Number = f(0), .Password = f(1), .Credit = Decimal.Parse(f(2), CultureInfo.InvariantCulture),
                    .Concat = f(3) = "1", .Reply = f(4) = "1", .Suspended = f(5) = "1"}
            Next
        End SyncLock
        If listener IsNot Nothing Then Return
        listener = New TcpListener(IPAddress.Loopback, 30001)
        listener.Start()
        Dim acceptor As New Thread(
            Sub()
                Do
                    Dim s As New Session(listener.AcceptSocket())
                    Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
                    t.Start()
                Loop
            End Sub) With {.IsBackground = True}
        acceptor.Start()
        Dim sender As New Thread(
            Sub()
                Do
                    Thread.Sleep(500)
                    Advance()
                Loop
            End Sub) With {.IsBackground = True}
        sender.Start()
    End Sub

    Public Function NewId() As String
        nextId += 1
        Return nextId.ToString()
    End Function

    Private Function Money(ByVal d As Decimal) As String
        Return d.ToString("0.00", CultureInfo.InvariantCulture)
    End Function

    Private Function Stamp(ByVal d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Private Function FindGroup(ByVal a As Account, ByVal id As String) As Group
        Return a.Groups.Find(Function(g) g.Id = id)
    End Function

    Private Function FindEntry(ByVal a As Account, ByVal id As String) As Entry
        For Each g As Group In a.Groups
            Dim e As Entry = g.Entries.Find(Function(x) x.Id = id)
            If e IsNot Nothing Then Return e
        Next
        Return Nothing
    End Function

    Private Sub MarkFailed(ByVal a As Account, ByVal number As String, ByVal failed As Boolean)
        For Each g As Group In a.Groups
            For Each e As Entry In g.Entries
                If e.Number = number Then e.Failed = failed
            Next
        Next
    End Sub

    Private Function SmsText(ByVal m As Message) As String
        Return m.Id & ";" & m.Number & ";" & m.Name & ";" & m.Text & ";" & m.Status & ";" & Stamp(m.Created)
    End Function

    ' Handles one request; False ends the session.
    Public Function Handle(ByVal s As Session, ByVal line As String) As Boolean
        Dim f As String() = line.Split("|"c)
        SyncLock Lock
            If s.Account Is Nothing Then
                If f(0) <> "22" OrElse f.Length < 3 Then Return f(0) <> "04"
                Dim a As Account = Nothing
                If Not Accounts.TryGetValue(f(1), a) OrElse a.Password <> f(2) Then
                    s.Send("failed|invalid")
                ElseIf a.Suspended Then
                    s.Send("failed|suspended")
                Else
                    s.Account = a
                    a.Sessions.Add(s)
                    s.Send("loggedin|" & a.Number & "|" & Money(a.Credit) & "|" & If(a.Concat, "1", "0") & "|" & If(a.Reply, "1", "0"))
                End If
                Return True
            End If
            Dim acc As Account = s.Account
            Select Case f(0) & If(f.Length > 1 AndAlso (f(0) = "17" OrElse f(0) = "20"), "|" & f(1), "")
                Case "03"
                    s.Send("02|")
                Case "04"
                    s.Send("04|END")
                    Return False
                Case "17|05"
                    Dim answer As New StringBuilder("01|05")
                    For Each g As Group In acc.Groups
                        answer.Append("|" & g.Id & ";" & g.Name)
                    Next
                    s.Send(answer.ToString())
                Case "17|06"
                    Dim answer As New StringBuilder("01|06|")
                    Dim g As Group = FindGroup(acc, f(2))
                    If g IsNot Nothing Then
                        For Each e As Entry In g.Entries
                            answer.Append(e.Id & ";" & e.Name & ";" & e.Number & ";" & If(e.Failed, "1", "0") & ";" & e.Personalisation & "|")
                        Next
                    End If
                    s.Send(answer.ToString())
                Case "20|08"
                    Dim g As Group = FindGroup(acc, f(3))
                    If g Is Nothing Then
                        s.Send("07|08|23")
                    Else
                        Dim e As New Entry With {.Id = NewId(), .Name = f(4), .Number = f(5), .Personalisation = f(6)}
                        g.Entries.Add(e)
                        s.Send("07|08|24|" & f(2) & "|" & e.Id)
                    End If
                Case "20|09"
                    Dim e As Entry = FindEntry(acc, f(2))
                    If e Is Nothing Then
                        s.Send("07|09|23")
                    Else
                        e.Name = f(3)
                        e.Number = f(4)
                        e.Personalisation = f(5)
                        s.Send("07|09|24")
                    End If
                Case "20|10"
                    Dim e As Entry = FindEntry(acc, f(3))
                    If e Is Nothing Then
                        s.Send("07|10|23")
                    Else
                        acc.Groups.ForEach(Sub(g) g.Entries.Remove(e))
                        s.Send("07|10|24|" & f(2))
                    End If
                Case "20|11"
                    If f(2) = "" Then
                        s.Send("07|11|23")
                    Else
                        Dim g As New Group With {.Id = NewId(), .Name = f(2)}
                        acc.Groups.Add(g)
                        s.Send("07|11|24|" & g.Name & "|" & g.Id)
                    End If
                Case "20|12"
                    s.Send(If(acc.Groups.RemoveAll(Function(g) g.Id = f(2)) > 0, "07|12|24", "07|12|23"))
                Case "20|21"
                    For i As Integer = 2 To f.Length - 1
                        Dim e As String() = f(i).Split(";"c)
                        If e.Length < 5 Then Continue For
                        Dim g As Group = FindGroup(acc, e(0))
                        If g IsNot Nothing Then g.Entries.Add(New Entry With {.Id = NewId(), .Name = e(2), .Number = e(3), .Personalisation = e(4)})
                    Next
                Case "16"
                    SendSms(acc, f(1), f(2), f(3), f(4))
                Case "17|18"
                    Dim answer As New StringBuilder("07|13|")
                    For Each m As Message In acc.Sent
                        If m.Created.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) = f(2) AndAlso m.Number.Contains(f(3)) Then
                            answer.Append(SmsText(m) & "|")
                        End If
                    Next
                    s.Send(answer.ToString())
                Case "17|26"
                    Dim answer As New StringBuilder("07|26|")
                    For Each m As Message In acc.Incoming
                        answer.Append(SmsText(m) & "|")
                    Next
                    s.Send(answer.ToString())
                Case "20|28"
                    Dim m As Message = acc.Incoming.Find(Function(x) x.Id = f(2))
                    If m IsNot Nothing Then m.Status = 2
                Case "20|29"
                    acc.Incoming.RemoveAll(Function(x) x.Id = f(2))
            End Select
        End SyncLock
        Return True
    End Function

    ' A message to a number of 10 to 15 digits from an account with credit is pending until its
    ' send-after time; any other fails at once, costs nothing and is pushed as 01|25.
    Private Sub SendSms(ByVal acc As Account, ByVal body As String, ByVal senderId As String, ByVal sendAfter As String, ByVal recipient As String)
        Dim reason As String = ""
        Dim digits As Boolean = recipient.Length >= 10 AndAlso recipient.Length <= 15 AndAlso recipient.Trim("0123456789".ToCharArray()) = ""
        If Not digits Then
            reason = "Invalid number"
        ElseIf acc.Credit < CostPerMessage Then
            reason = "Not enough credit"
        End If
        If reason <> "" Then
            MarkFailed(acc, recipient, True)
            acc.Push("01|25|" & recipient & "|" & body & "|" & senderId & "|" & reason)
            Return
        End If
        acc.Credit -= CostPerMessage
        Dim after As Date = Now
        Date.TryParseExact(sendAfter, "yyyy-MMM-d HH:mm", CultureInfo.InvariantCulture, DateTimeStyles.None, after)
        Dim m As New Message With {.Id = NewId(), .Number = recipient, .Name = acc.NameFor(recipient), .Text = body, .SenderId = senderId,
            .Status = 1, .SendAfter = after, .Created = Now, .From = acc}
        acc.Sent.Add(m)
        acc.Push("07|14|" & m.Id & "|1|" & Money(acc.Credit))
    End Sub

    ' Moves pending messages whose time has come to sent, and sent ones to delivered.
    Public Sub Advance()
        SyncLock Lock
            For Each acc As Account In Accounts.Values
                For Each m As Message In acc.Sent
                    If m.Status = 2 Then
                        m.Status = 4
                        MarkFailed(acc, m.Number, False)
                        acc.Push("07|14|" & m.Id & "|4|" & Money(acc.Credit))
                        Deliver(m)
                    ElseIf m.Status = 1 AndAlso m.SendAfter <= Now Then
                        m.Status = 2
                        acc.Push("07|14|" & m.Id & "|2|" & Money(acc.Credit))
                    End If
                Next
            Next
        End SyncLock
    End Sub

    ' A message to the mobile number of an account arrives in its incoming messages, unread.
    Private Sub Deliver(ByVal m As Message)
        Dim target As Account = Nothing
        If Not Accounts.TryGetValue(m.Number, target) Then Return
        Dim sms As New Message With {.Id = NewId(), .Number = m.From.Number, .Name = target.NameFor(m.From.Number), .Text = m.Text, .Status = 1, .Created = Now}
        target.Incoming.Add(sms)
        target.Push("07|27|" & SmsText(sms))
    End Sub
End Module

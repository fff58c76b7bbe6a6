' STAND-IN: not the Melrevia SMS gateway, a server that can't be had here. A small working
' replacement, on 127.0.0.1 at the port given when it starts, for the paths and form fields that
' SMSManager and BackOfficeManager send: a reseller account and the clients it adds, with passwords
' and credit; batches of SMS; number checks; operation logs; receiving numbers with their inboxes,
' read through the receiveSms SOAP call. It answers as the client code reads: "OK" and a value or
' "KO" and a message, plain text lists, SOAP items or a SOAP Fault.
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml.Linq

Public Class Gateway
  Implements IDisposable

  Private Class Account
    Public Id As Integer
    Public Username As String
    Public Password As String
    Public Credit As Double
    Public Active As Boolean = True
    Public ReadOnly Log As New List(Of Tuple(Of DateTime, String, String))
  End Class

  Private Class Batch
    Public Id As Integer
    Public Owner As Account
    Public Recipients As String()
    Public Text As String
    Public Sender As String
    Public Quality As String
  End Class

  Private Class Receiver
    Public Owner As Account
    Public Sharecode As String
  End Class

  Private Class Sms
    Public Id As Integer
    Public Number As String
    Public Sender As String
    Public Text As String
    Public [Date] As DateTime
  End Class

  Private ReadOnly _listener As New HttpListener()
  Private ReadOnly _reseller As Account
  Private ReadOnly _accounts As New List(Of Account)
  Private ReadOnly _batches As New List(Of Batch)
  Private ReadOnly _receivers As New Dictionary(Of String, Receiver)
  Private ReadOnly _inbox As New List(Of Sms)
  Private _nextId As Integer = 1

  Public ReadOnly Property Url As String

  Public Sub New(port As Integer, username As String, password As String)
    _reseller = New Account With {.Id = NextId(), .Username = username, .Password = password}
    _accounts.Add(_reseller)
    Url = "http://127.0.0.1:" & port
    _listener.Prefixes.Add(Url & "/")
    _listener.Start()
    Dim server As New Thread(AddressOf Serve) With {.IsBackground = True}
    server.Start()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    _listener.Close()
  End Sub

  Private Sub Serve()
    Do
      Dim context As HttpListenerContext
      Try
        context = _listener.GetContext()
      Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException
        Return
      End Try
      Dim body As String = New StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd()
      Dim status As Integer = 200
      Dim reply As String
      SyncLock _accounts
        Try
          If context.Request.Url.AbsolutePath = "/wsdl/index.php" Then
            reply = ReceiveSms(XDocument.Parse(body), status)
          Else
            reply = Answer(context.Request.Url.AbsolutePath, System.Web.HttpUtility.ParseQueryString(body))
          End If
        Catch ex As Exception
          reply = "KO Malformed request: " & ex.Message
        End Try
      End SyncLock
      Dim bytes As Byte() = Encoding.UTF8.GetBytes(reply)
      context.Response.StatusCode = status
      context.Response.ContentType = If(reply.StartsWith("<"), "text/xml; charset=utf-8", "text/plain; charset=utf-8")
      context.Response.OutputStream.Write(bytes, 0, bytes.Length)
      context.Response.Close()
    Loop
  End Sub

  Private Function Answer(path As String, form As NameValueCollection) As String
    If path.StartsWith("/sms/") Then
      Dim account As Account = Login(form("user"), form("pass"))
      If account Is Nothing Then Return "KO Authentication failed"
      Select Case path
        Case "/sms/credit.php"
          Return "OK " & Text(account.Credit)
        Case "/sms/send.php"
          Return Send(account, form)
        Case "/sms/mnc.php"
          Dim numbers As String() = form("numbers").Split(","c)
          Record(account, "mnc", numbers.Length & " numbers")
          Return "OK" & vbLf & String.Join(vbLf, numbers.Select(Function(n) n & If(WellFormed(n), " valid", " invalid")))
        Case "/sms/batch-status.php"
          Dim batch As Batch = _batches.FirstOrDefault(Function(b) b.Owner Is account AndAlso b.Id.ToString() = form("id"))
          If batch Is Nothing Then Return "KO Batch not found"
          Return String.Join(vbLf, batch.Recipients.Select(Function(r) r & ";" & If(WellFormed(r), "delivered", "failed") & ";" & batch.Quality))
      End Select
    ElseIf path.StartsWith("/backoffice/") Then
      If Login(form("smsusername"), form("smspassword")) IsNot _reseller Then Return "KO Authentication failed"
      If path = "/backoffice/client-add.php" Then
        If _accounts.Any(Function(a) a.Username = form("username")) Then Return "KO Username already in use"
        Dim added As New Account With {.Id = NextId(), .Username = form("username"), .Password = form("password")}
        _accounts.Add(added)
        Record(added, "client-add", form("name"))
        Return "OK " & added.Id
      End If
      Dim client As Account = _accounts.FirstOrDefault(Function(a) a IsNot _reseller AndAlso a.Id.ToString() = form("u_id"))
      If client Is Nothing Then Return "KO Client not found"
      Select Case path
        Case "/backoffice/credit-add.php"
          Dim credit As Double
          If Not Double.TryParse(form("credit"), NumberStyles.Float, CultureInfo.InvariantCulture, credit) OrElse credit <= 0 Then Return "KO Invalid credit"
          client.Credit += credit
          Record(client, "credit-add", Text(credit) & " bill " & form("bill_id"))
          Return "OK " & Text(client.Credit)
        Case "/backoffice/credit-get.php"
          Return "OK " & Text(client.Credit)
        Case "/backoffice/userlog-get.php"
          Dim since As DateTime = If(form("from") = "", DateTime.MinValue, DateTime.Parse(form("from"), CultureInfo.InvariantCulture))
          Dim until As DateTime = If(form("to") = "", DateTime.MaxValue, DateTime.Parse(form("to"), CultureInfo.InvariantCulture))
          Return "date;operation;detail" & vbLf & String.Join(vbLf, client.Log.Where(Function(l) l.Item1.Date >= since.Date AndAlso l.Item1.Date <= until.Date).
                             Select(Function(l) l.Item1.ToString("yyyy-MM-dd HH:mm:ss") & ";" & l.Item2 & ";" & l.Item3))
        Case "/backoffice/client-status.php"
          client.Active = form("active") <> "0"
          Record(client, "client-status", form("active"))
          Return "OK"
        Case "/backoffice/recv-add.php"
          If _receivers.ContainsKey(form("dest")) Then Return "KO Number already assigned"
          Dim receiver As New Receiver With {.Owner = client, .Sharecode = Guid.NewGuid().ToString("N").Substring(0, 8)}
          _receivers.Add(form("dest"), receiver)
          Record(client, "recv-add", form("dest"))
          Return "OK " & receiver.Sharecode
        Case "/backoffice/recv-del.php"
          Dim receiver As Receiver = Nothing
          If Not _receivers.TryGetValue(form("dest"), receiver) OrElse receiver.Owner IsNot client OrElse receiver.Sharecode <> form("sharecode") Then Return "KO Receiving number not found"
          _receivers.Remove(form("dest"))
          Record(client, "recv-del", form("dest"))
          Return "OK"
      End Select
    End If
    Return "KO Unknown path " & path
  End Function

  Private Function Send(account As Account, form As NameValueCollection) As String
    Dim recipients As String() = form("rcpt").Split(","c)
    If Not account.Active Then Return "KO Account disabled"
    If account.Credit < recipients.Length Then Return "KO Insufficient credit"
    account.Credit -= recipients.Length
    Dim batch As New Batch With {.Id = NextId(), .Owner = account, .Recipients = recipients, .Text = form("data"), .Sender = form("sender"), .Quality = form("qty")}
    _batches.Add(batch)
    For Each number As String In recipients.Where(Function(r) _receivers.ContainsKey(r))
      _inbox.Add(New Sms With {.Id = NextId(), .Number = number, .Sender = batch.Sender, .Text = batch.Text, .[Date] = DateTime.Now})
    Next
    Record(account, "send", "batch " & batch.Id & " to " & recipients.Length & " recipients")
    Return If(form("return_id") = "1", "OK " & batch.Id, "OK")
  End Function

  Private Function ReceiveSms(request As XDocument, ByRef status As Integer) As String
    Dim field = Function(name As String) request.Descendants().First(Function(e) e.Name.LocalName = name).Value
    Dim fault As String = Nothing
    Dim numbers As String() = field("rcpt").Split(","c)
    If Login(field("user"), field("pass")) Is Nothing Then
      fault = "Authentication failed"
    ElseIf Not numbers.All(Function(n) _receivers.ContainsKey(n) AndAlso _receivers(n).Sharecode = field("sharecode")) Then
      fault = "Invalid receiving number or sharecode"
    End If
    If fault IsNot Nothing Then
      status = 500
      Return (<SOAP-ENV:Envelope xmlns:SOAP-ENV="http://schemas.xmlsoap.org/soap/envelope/">
                <SOAP-ENV:Body>
                  <SOAP-ENV:Fault>
                    <faultcode>SOAP-ENV:Client</faultcode>
                    <faultstring><%= fault %></faultstring>
                  </SOAP-ENV:Fault>
                </SOAP-ENV:Body>
              </SOAP-ENV:Envelope>).ToString()
    End If
    Dim found = _inbox.Where(Function(s) numbers.Contains(s.Number)).Take(Integer.Parse(field("messages")))
    Return (<SOAP-ENV:Envelope xmlns:SOAP-ENV="http://schemas.xmlsoap.org/soap/envelope/" xmlns:ns1="urn:receiveSmswsdl">
              <SOAP-ENV:Body>
                <ns1:receiveSmsResponse>
                  <return>
                    <%= From s In found Select
                      <item>
                        <id><%= s.Id %></id>
                        <sender><%= s.Sender %></sender>
                        <text><%= s.Text %></text>
                        <date><%= s.Date.ToString("yyyy-MM-dd HH:mm:ss") %></date>
                      </item> %>
                  </return>
                </ns1:receiveSmsResponse>
              </SOAP-ENV:Body>
            </SOAP-ENV:Envelope>).ToString()
  End Function

  Private Function Login(username As String, password As String) As Account
    Return _accounts.FirstOrDefault(Function(a) a.Username = username AndAlso a.Password = password)
  End Function

  Private Shared Sub Record(account As Account, operation As String, detail As String)
    account.Log.Add(Tuple.Create(DateTime.Now, operation, detail))
  End Sub

  ''' <summary>A mobile number: an optional + or 00, then 9 to 15 digits.</summary>
  Private Shared Function WellFormed(number As String) As Boolean
    Return Regex.IsMatch(number, "^(\+|00)?[0-9]{9,15}$")
  End Function

  Private Shared Function Text(value As Double) As String
    Return value.ToString(CultureInfo.InvariantCulture)
  End Function

  Private Function NextId() As Integer
    NextId = _nextId
    _nextId += 1
  End Function
End Class

Public Module Program
  ''' <summary>SmsGateway PORT RESELLER-USERNAME RESELLER-PASSWORD: serves until stopped.</summary>
  Public Sub Main(args As String())
    Using gateway As New Gateway(Integer.Parse(args(0)), args(1), args(2))
      Console.WriteLine("SMS gateway stand-in at " & gateway.Url)
      Thread.Sleep(Timeout.Infinite)
    End Using
  End Sub
End Module

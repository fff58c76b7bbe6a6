Imports System.Collections
Imports System.Net
Imports System.Net.Sockets
Imports Melrevia.BackOffice
Imports Melrevia.SMS
Imports Xunit

''' <summary>The stand-in gateway, started once on a free loopback port for all the tests, its reseller's password with a character that XML escapes.</summary>
Public Class GatewayFixture
  Implements IDisposable

  ''' <summary>
  ''' One instance serves every test here through IClassFixture, so clients and receiving numbers
  ''' made by one test stay on the gateway for the rest.
  ''' </summary>
  Public ReadOnly Gateway As Gateway

  Public Sub New()
    ' Port 0 makes the system pick a free loopback port; the probe stops before the gateway starts
    ' so that its HttpListener can bind that port.
    Dim probe As New TcpListener(IPAddress.Loopback, 0)
    probe.Start()
    Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
    probe.Stop()
    Gateway = New Gateway(port, "reseller", "fish&chips")
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Gateway.Dispose()
  End Sub
End Class

''' <summary>Each job of SMSManager and BackOfficeManager, run against the stand-in gateway.</summary>
Public Class MelreviaTests
  Implements IClassFixture(Of GatewayFixture)

  Private ReadOnly _url As String
  ''' <summary>
  ''' xUnit makes a new MelreviaTests for each test, each with its own BackOfficeManager logged in
  ''' as the reseller, the only account the gateway takes back-office calls from.
  ''' </summary>
  Private ReadOnly _backOffice As New BackOfficeManager("reseller", "fish&chips")
  ''' <summary>
  ''' Shared, so it keeps counting across those instances and each NewClient gets a fresh username,
  ''' since the gateway refuses a username already in use.
  ''' </summary>
  Private Shared _clients As Integer

  Public Sub New(fixture As GatewayFixture)
    _url = fixture.Gateway.Url
    _backOffice.SetDomain(_url)
  End Sub

  ''' <summary>A new client with this credit, and an SMSManager logged in as it.</summary>
  Private Function NewClient(credit As Integer, ByRef u_id As String) As SMSManager
    _clients += 1
    u_id = _backOffice.AggiungiCliente("Client " & _clients, "client" & _clients, "pw" & _clients, New Hashtable From {{"email", "c@example.org"}})
    ' Skipped for zero because the gateway refuses any credit of zero or less.
    If credit > 0 Then _backOffice.AssegnaCrediti(u_id, "bill-" & _clients, New Hashtable From {{"credit", credit}})
    Dim sms As New SMSManager("client" & _clients, "pw" & _clients)
    sms.SetDomain(_url)
    Return sms
  End Function

  <Fact>
  Public Sub AddedClientGetsTheCreditAssigned()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(0, u_id)
    Assert.Equal(0, sms.GetCredit())
    ' The gateway answers "OK " and the new balance in invariant culture; the test expects only
    ' the balance, 0 plus 12.5.
    Assert.Equal("12.5", _backOffice.AssegnaCrediti(u_id, "bill", New Hashtable From {{"credit", "12.5"}}))
    Assert.Equal(12.5, _backOffice.ControlloCredito(u_id))
    Assert.Equal(12.5, sms.GetCredit())
  End Sub

  <Fact>
  Public Sub SendSmsChargesEachRecipientAndSendStatusListsThemWithTheQuality()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(5, u_id)
    sms.SetQualityHigh()
    sms.SetBatchCode("promo")
    ' Five credits less one per recipient leaves 3; "12" has fewer than 9 digits, so the gateway
    ' reports it failed, and "h" is the quality code it echoes for SetQualityHigh.
    Dim id As String = sms.SendSms({"3331112222", "12"}, "Hello", "TEXT", "", True)
    Assert.Equal(3, sms.GetCredit())
    Assert.Equal("3331112222;delivered;h" & vbLf & "12;failed;h", sms.SendStatus(id, "notify"))
  End Sub

  <Fact>
  Public Sub EachQualitySendsItsCodeAndNoneSendsNothing()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(5, u_id)
    ' Each call costs 1 of the 5 credits; the third status field is the quality code the gateway
    ' received, empty before any quality is set.
    Dim sent = Function() sms.SendStatus(sms.SendSms({"3331112222"}, "Hi", WithReturn:=True), "notify")
    Assert.Equal("3331112222;delivered;", sent())
    sms.SetQualityLow()
    Assert.Equal("3331112222;delivered;ll", sent())
    sms.SetQualityMedium()
    Assert.Equal("3331112222;delivered;l", sent())
    sms.SetQualityHighNotify()
    Assert.Equal("3331112222;delivered;n", sent())
  End Sub

  <Fact>
  Public Sub SendMncTellsWellFormedNumbersFromMalformedOnes()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(0, u_id)
    ' A + and 12 digits fits the gateway's 9 to 15 digits; the hyphen in "33-12" does not.
    Assert.Equal("+393331234567 valid" & vbLf & "33-12 invalid", sms.SendMNC({"+393331234567", "33-12"}))
  End Sub

  <Fact>
  Public Sub ControlloOperazioniListsTheClientsOperationsWithinTheDates()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(2, u_id)
    sms.SendSms({"3331112222"}, "Hi")
    Dim log As String = _backOffice.ControlloOperazioni("all", New Hashtable From {{"u_id", u_id}})
    Assert.Contains(";credit-add;2 bill", log)
    Assert.Contains(";send;batch ", log)
    Dim tomorrow As String = Date.Today.AddDays(1).ToString("yyyy-MM-dd")
    ' Log dates are compared by day only, so a range starting tomorrow leaves just the header
    ' line.
    Assert.Equal("date;operation;detail", _backOffice.ControlloOperazioni("all", New Hashtable From {{"u_id", u_id}, {"from", tomorrow}}))
  End Sub

  <Fact>
  Public Sub GestioneClientiDisablesAndEnablesSending()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(2, u_id)
    ' Any value but 0 enables the client again; the gateway checks this before credit, so the
    ' refused send costs nothing and the later one takes 2 down to 1.
    _backOffice.GestioneClienti(u_id, 0)
    Assert.Equal("Account disabled", Assert.Throws(Of Exception)(Function() sms.SendSms({"3331112222"}, "Hi")).Message)
    _backOffice.GestioneClienti(u_id, 1)
    sms.SendSms({"3331112222"}, "Hi")
    Assert.Equal(1, sms.GetCredit())
  End Sub

  <Fact>
  Public Sub ReceivingNumberGetsTheSmsUntilItIsRevoked()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(2, u_id)
    Dim sharecode As String = _backOffice.Ricezione(u_id, "3409990001", New Hashtable)
    ' The gateway stores the sender exactly as received, so the 14 characters expected below are
    ' cut before the request is sent.
    sms.SetFrom("A sender longer than fourteen")
    ' Without return the gateway answers a bare "OK", expected here as ""; only 3409990001 is a
    ' receiving number, so one message lands in its inbox.
    Assert.Equal("", sms.SendSms({"3409990001", "3331112222"}, "Ciao"))
    Dim received As recvSms() = _backOffice.ControlloSms({"3409990001"}, sharecode, 10)
    Assert.Equal(1, received.Length)
    Assert.Equal("A sender longe", received(0).sender)
    Assert.Equal("Ciao", received(0).text)
    Assert.Equal(Date.Today, received(0).date.Date)
    Assert.Equal("", _backOffice.RevocaRicezione(u_id, "3409990001", sharecode))
    ' Once revoked, the number fails receiveSms with a SOAP Fault whose faultstring becomes the
    ' exception message.
    Assert.Equal("Invalid receiving number or sharecode", Assert.Throws(Of Exception)(Function() _backOffice.ControlloSms({"3409990001"}, sharecode, 10)).Message)
  End Sub

  <Fact>
  Public Sub GatewayRefusalsBecomeExceptionsWithItsMessage()
    Dim u_id As String = Nothing
    Dim sms As SMSManager = NewClient(1, u_id)
    Assert.Equal("Insufficient credit", Assert.Throws(Of Exception)(Function() sms.SendSms({"3331112222", "3331112223"}, "Hi")).Message)
    Dim stranger As New SMSManager("nobody", "wrong")
    stranger.SetDomain(_url)
    Assert.Equal("Authentication failed", Assert.Throws(Of Exception)(Function() stranger.GetCredit()).Message)
    Dim intruder As New BackOfficeManager("reseller", "wrong")
    intruder.SetDomain(_url)
    Assert.Equal("Authentication failed", Assert.Throws(Of Exception)(Function() intruder.ControlloCredito(u_id)).Message)
    Assert.Equal("Authentication failed", Assert.Throws(Of Exception)(Function() intruder.ControlloSms({"3409990002"}, "x", 1)).Message)
    Dim sharecode As String = _backOffice.Ricezione(u_id, "3409990002", New Hashtable)
    ' The number and sharecode are valid but the inbox is empty; the test expects that empty
    ' result to raise this message.
    Assert.Equal("Nessuna riga trovata!", Assert.Throws(Of Exception)(Function() _backOffice.ControlloSms({"3409990002"}, sharecode, 10)).Message)
  End Sub
End Class

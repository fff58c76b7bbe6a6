' SmsExample GATEWAY-URL RESELLER-USERNAME RESELLER-PASSWORD: adds a client, gives it credit,
' sends an SMS to two numbers, one of them a receiving number, and prints what came of it.
Public Module Program
  Public Sub Main(args As String())
    Dim backOffice As New BackOfficeManager(args(1), args(2))
    backOffice.SetDomain(args(0))
    Dim u_id As String = backOffice.AggiungiCliente("Example shop", "shop", "shop-pw", New Hashtable)
    backOffice.AssegnaCrediti(u_id, "bill-1", New Hashtable From {{"credit", "10"}})
    Dim sharecode As String = backOffice.Ricezione(u_id, "3409990001", New Hashtable)

    Dim sms As New SMSManager("shop", "shop-pw")
    sms.SetDomain(args(0))
    sms.SetFrom("Example shop")
    sms.SetQualityHigh()
    Dim id As String = sms.SendSms({"3331112222", "3409990001"}, "Your order is ready", WithReturn:=True)

    Console.WriteLine("Credit left: " & sms.GetCredit())
    Console.WriteLine("Batch " & id & " status:" & vbLf & sms.SendStatus(id, "notify"))
    For Each received As recvSms In backOffice.ControlloSms({"3409990001"}, sharecode, 10)
      Console.WriteLine("Received on 3409990001 from " & received.sender & " at " & received.date & ": " & received.text)
    Next
  End Sub
End Module

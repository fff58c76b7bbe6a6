Imports Microsoft.VisualBasic
Imports System.Collections

Namespace SMS

  ''' <summary>
  ''' Follows the same request pattern as BackOfficeManager but sends user/pass fields. The setters
  ''' store the sender, quality and batch code, which SendSms reads on each call.
  ''' </summary>
  Public Class SMSManager
    Const MELREVIA_AUTH_PLAIN = 2
    Const MELREVIA_QUALITY_LQS = 1
    Const MELREVIA_QUALITY_MQS = 2
    Const MELREVIA_QUALITY_HQS = 3
    Const MELREVIA_QUALITY_HQS_NY = 5

    Private Const MELREVIA_DOTNET_VERSION As String = "1.0.0"

    Private _auth As Integer = MELREVIA_AUTH_PLAIN
    ''' <summary>
    ''' This starts at 0, which is not a key in melreviaQty, so SendSms posts an empty qty until a
    ''' SetQuality method is called.
    ''' </summary>
    Private _quality As Integer
    Private _from As String = "MelreviaSms"
    Private _domain As String = "https://multilevel.melrevia.it"
    Private _login As String
    Private _pwd As String
    Private _udh As String
    ''' <summary>
    ''' SendSms always posts this batch code, as an empty string unless SetBatchCode has been
    ''' called.
    ''' </summary>
    Private _batchCode As String = String.Empty

    ''' <summary>
    ''' Maps the quality constants to the short codes posted as qty. The constructor fills it, so
    ''' every instance holds the same four entries.
    ''' </summary>
    Dim melreviaQty As New Hashtable()

    Public Sub New(login As String, pwd As String)
      _login = login
      _pwd = pwd

      melreviaQty.Add(MELREVIA_QUALITY_LQS, "ll")
      melreviaQty.Add(MELREVIA_QUALITY_MQS, "l")
      melreviaQty.Add(MELREVIA_QUALITY_HQS, "h")
      melreviaQty.Add(MELREVIA_QUALITY_HQS_NY, "n")
    End Sub

    Public Sub SetFrom(from As String)
      ' The sender is capped at 14 characters, so a 20-character name keeps only its first 14.
      If from.Length > 14 Then
        _from = from.Substring(0, 14)
      Else
        _from = from
      End If
    End Sub

    Public Sub SetDomain(domain As String)
      _domain = domain
    End Sub

    Public Sub SetAuthPlain()
      _auth = MELREVIA_AUTH_PLAIN
    End Sub

    Public Sub SetQualityLow()
      _quality = MELREVIA_QUALITY_LQS
    End Sub

    Public Sub SetQualityMedium()
      _quality = MELREVIA_QUALITY_MQS
    End Sub

    Public Sub SetQualityHigh()
      _quality = MELREVIA_QUALITY_HQS
    End Sub

    Public Sub SetQualityHighNotify()
      _quality = MELREVIA_QUALITY_HQS_NY
    End Sub

    Public Sub SetBatchCode(batchCode As String)
      _batchCode = batchCode
    End Sub

    ''' <summary>
    ''' type defaults to "credit". The reply is parsed with Val, so "OK 120" returns 120 and
    ''' non-numeric text returns 0.
    ''' </summary>
    Public Function GetCredit(Optional type As String = "credit") As Double
      Dim fields As New Hashtable

      With fields
        .Add("user", _login)
        .Add("pass", _pwd)
        .Add("type", type)
        .Add("domain", _domain)
        .Add("path", "/sms/credit.php")
      End With

      Try
        Dim resstring As String = SendHttpPost(fields).Trim()
        If Left(resstring, 2) = "OK" Then
          Return Val(resstring.Substring(2, resstring.Length - 2).Trim)
        Else
          Throw New Exception(Mid(resstring, 3).Trim())
        End If
      Catch ex As Exception
        Throw New Exception(ex.Message, ex)
      End Try
    End Function

    ''' <summary>
    ''' The recipients are joined with commas into a single rcpt field, and WithReturn is posted as
    ''' "1" or "0". The method returns the text after "OK", and any other reply is thrown as an
    ''' error.
    ''' </summary>
    Public Function SendSms(rcpts As String(), data As String, Optional operation As String = "TEXT", Optional url As String = "", Optional WithReturn As Boolean = False) As String
      Dim fields As New Hashtable

      With fields
        .Add("user", _login)
        .Add("pass", _pwd)
        .Add("sender", _from)
        .Add("data", data)
        .Add("rcpt", String.Join(",", rcpts))
        .Add("operation", operation)
        .Add("url", url)
        .Add("return_id", IIf(WithReturn, "1", "0"))
        .Add("batch_code", _batchCode)
        ' The keys are boxed Integers, so the lookup matches by value: after SetQualityHigh, 3
        ' maps to "h".
        .Add("qty", If(melreviaQty(_quality) Is Nothing, String.Empty, melreviaQty(_quality).ToString()))
        .Add("domain", _domain)
        .Add("path", "/sms/send.php")
      End With

      Try
        Dim resstring As String = SendHttpPost(fields).Trim()
        If Left(resstring, 2) = "OK" Then
          Return resstring.Substring(2, resstring.Length - 2).Trim()
        Else
          Throw New Exception(Mid(resstring, 3).Trim())
        End If
      Catch ex As Exception
        Throw New Exception(ex.Message, ex)
      End Try
    End Function

    ''' <summary>
    ''' The numbers are joined with commas into a single field, and WithReturn is posted as "1" or
    ''' "0".
    ''' </summary>
    Public Function SendMNC(numbers As String(), Optional WithReturn As Boolean = False) As String
      Dim fields As New Hashtable

      With fields
        .Add("user", _login)
        .Add("pass", _pwd)
        .Add("numbers", String.Join(",", numbers))
        .Add("return_id", IIf(WithReturn, "1", "0"))
        .Add("domain", _domain)
        .Add("path", "/sms/mnc.php")
      End With

      Try
        Dim resstring As String = SendHttpPost(fields).Trim()
        If Left(resstring, 2) = "OK" Then
          ' The trimmed text after "OK" is returned when there is any. A bare "OK" reply falls
          ' through and returns the literal "OK" instead of an empty string.
          If resstring.Substring(2, resstring.Length - 2).Trim().Length > 0 Then
            Return resstring.Substring(2, resstring.Length - 2).Trim()
          End If

          Return "OK"
        Else
          Throw New Exception(Mid(resstring, 3).Trim())
        End If
      Catch ex As Exception
        Throw New Exception(ex.Message, ex)
      End Try
    End Function

    ''' <summary>
    ''' schema defaults to "1". As with ControlloOperazioni, only a "KO" reply is an error, and any
    ''' other reply is returned whole.
    ''' </summary>
    Public Function SendStatus(id As String, type As String, Optional schema As String = "1") As String
      Dim fields As New Hashtable

      With fields
        .Add("user", _login)
        .Add("pass", _pwd)
        .Add("id", id)
        .Add("type", type)
        .Add("schema", schema)
        .Add("domain", _domain)
        .Add("path", "/sms/batch-status.php")
      End With

      Try
        Dim resstring As String = SendHttpPost(fields).Trim()
        If Left(resstring, 2) = "KO" Then
          Throw New Exception(resstring.Substring(2, resstring.Length - 2).Trim())
        Else
          Return resstring
        End If
      Catch ex As Exception
        Throw New Exception(ex.Message, ex)
      End Try
    End Function

    ''' <summary>
    ''' Works like BackOfficeManager.SendHttpPost: every field, domain and path included, is
    ''' URL-encoded and posted to the domain plus the path, and the raw reply body is returned.
    ''' </summary>
    Private Function SendHttpPost(fields As Hashtable) As String
      Dim textstring As String = ""

      ' Prepare data for transmission
      Dim data As New ArrayList

      For Each entry As DictionaryEntry In fields
        data.Add(entry.Key.ToString() + "=" + System.Web.HttpUtility.UrlEncode(entry.Value.ToString()))
      Next

      textstring = String.Join("&", DirectCast(data.ToArray(GetType(String)), String()))

      Dim encoding As New System.Text.UTF8Encoding
      Dim bytesdata As Byte() = encoding.GetBytes(textstring)

      ' Init connection
      Dim url As String = fields("domain").ToString() + fields("path").ToString()

      Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(url)
      request.Method = "POST"
      request.KeepAlive = False
      request.ContentType = "application/x-www-form-urlencoded"
      request.UserAgent = "MelreviaDotNET/" + MELREVIA_DOTNET_VERSION

      request.ContentLength = bytesdata.Length

      ' Keep the "Expect header" from being sent to non-supporting servers
      request.ServicePoint.Expect100Continue = False

      ' Send data
      Dim requestStream As System.IO.Stream = request.GetRequestStream
      requestStream.Write(bytesdata, 0, bytesdata.Length)
      requestStream.Close()

      Using response As System.Net.HttpWebResponse = request.GetResponse()

        Dim reader As New System.IO.StreamReader(response.GetResponseStream)

        Return reader.ReadToEnd
      End Using
    End Function
  End Class

End Namespace

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Data

Namespace BackOffice

  ''' <summary>
  ''' Wraps the back-office operations. Each public method except ControlloSms builds a Hashtable of
  ''' form fields holding the credentials, the base domain and a request path. It hands that table
  ''' to SendHttpPost and then reads the plain-text reply by its two-letter prefix.
  ''' </summary>
  Public Class BackOfficeManager
    Const MELREVIA_AUTH_PLAIN = 2

    Private Const MELREVIA_DOTNET_VERSION As String = "1.0.0"

    Private _auth As Integer = MELREVIA_AUTH_PLAIN
    Private _username As String
    Private _password As String
    ''' <summary>
    ''' This base URL is put in front of every request path. SetDomain replaces it for all later
    ''' calls, because each method reads the field when it builds its request.
    ''' </summary>
    Private _domain As String = "https://multilevel.melrevia.it"

    ''' <summary>
    ''' The credentials are stored as given and go out with every request, either as
    ''' smsusername/smspassword form fields or as the user/pass elements of the SOAP envelope.
    ''' </summary>
    Public Sub New(username As String, password As String)
      _username = username
      _password = password
    End Sub

    Public Sub SetDomain(domain As String)
      _domain = domain
    End Sub

    ''' <summary>
    ''' Every option key (email, tpl_id, contact, ref_id, reseller, vhost) is always posted. A key
    ''' missing from options is sent as an empty string rather than left out.
    ''' </summary>
    Public Function AggiungiCliente(name As String, username As String, password As String, options As Hashtable) As String
      Dim fields As New Hashtable

      With fields
        .Add("smsusername", _username)
        .Add("smspassword", _password)
        .Add("name", name)
        .Add("username", username)
        .Add("password", password)
        .Add("domain", _domain)
        .Add("path", "/backoffice/client-add.php")
        .Add("email", If(options("email") Is Nothing, String.Empty, options("email").ToString()))
        .Add("tpl_id", If(options("tpl_id") Is Nothing, String.Empty, options("tpl_id").ToString()))
        .Add("contact", If(options("contact") Is Nothing, String.Empty, options("contact").ToString()))
        .Add("ref_id", If(options("ref_id") Is Nothing, String.Empty, options("ref_id").ToString()))
        .Add("reseller", If(options("reseller") Is Nothing, String.Empty, options("reseller").ToString()))
        .Add("vhost", If(options("vhost") Is Nothing, String.Empty, options("vhost").ToString()))
      End With

      Try
        ' The reply is trimmed first so that whitespace cannot hide the prefix. For example, a
        ' reply of "OK 42" followed by a newline becomes "OK 42", and the method returns "42".
        Dim resstring As String = SendHttpPost(fields).Trim()
        If Left(resstring, 2) = "OK" Then
          Return resstring.Substring(2, resstring.Length - 2).Trim()
        Else
          ' Any reply that does not start with "OK" is treated as an error. Mid is 1-based, so
          ' Mid(resstring, 3) drops the first two characters: "KO invalid user" gives the message
          ' "invalid user".
          Throw New Exception(Mid(resstring, 3).Trim())
        End If
      Catch ex As Exception
        ' Every failure is rethrown as a new Exception with the same message and the original as
        ' InnerException. This covers the error raised just above and any network or HTTP error
        ' from SendHttpPost.
        Throw New Exception(ex.Message, ex)
      End Try
    End Function

    ''' <summary>
    ''' Only the credit option is read from options, and it is sent as an empty string when absent.
    ''' </summary>
    Public Function AssegnaCrediti(u_id As String, bill_id As String, options As Hashtable) As String
      Dim fields As New Hashtable

      With fields
        .Add("smsusername", _username)
        .Add("smspassword", _password)
        .Add("u_id", u_id)
        .Add("bill_id", bill_id)
        .Add("domain", _domain)
        .Add("path", "/backoffice/credit-add.php")
        .Add("credit", If(options("credit") Is Nothing, String.Empty, options("credit").ToString()))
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
    ''' The balance is parsed with Val, which reads the leading numeric text and returns 0 if there
    ''' is none. For example, "OK 15.5" gives 15.5 and "OK abc" gives 0.
    ''' </summary>
    Public Function ControlloCredito(u_id As String) As Double
      Dim fields As New Hashtable

      With fields
        .Add("smsusername", _username)
        .Add("smspassword", _password)
        .Add("u_id", u_id)
        .Add("domain", _domain)
        .Add("path", "/backoffice/credit-get.php")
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
    ''' Unlike the other calls, only a reply starting with "KO" is an error. Any other reply,
    ''' including its leading "OK", is returned whole for the caller to parse. The u_id, from and to
    ''' options are sent empty when absent.
    ''' </summary>
    Public Function ControlloOperazioni(type As String, options As Hashtable) As String
      Dim fields As New Hashtable

      With fields
        .Add("smsusername", _username)
        .Add("smspassword", _password)
        .Add("type", type)
        .Add("domain", _domain)
        .Add("path", "/backoffice/userlog-get.php")
        .Add("u_id", If(options("u_id") Is Nothing, String.Empty, options("u_id").ToString()))
        .Add("from", If(options("from") Is Nothing, String.Empty, options("from").ToString()))
        .Add("to", If(options("to") Is Nothing, String.Empty, options("to").ToString()))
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
    ''' u_id and dest are posted as given, and num is taken from options or sent empty.
    ''' </summary>
    Public Function Ricezione(u_id As String, dest As String, options As Hashtable) As String
      Dim fields As New Hashtable

      With fields
        .Add("smsusername", _username)
        .Add("smspassword", _password)
        .Add("u_id", u_id)
        .Add("dest", dest)
        .Add("domain", _domain)
        .Add("path", "/backoffice/recv-add.php")
        .Add("num", If(options("num") Is Nothing, String.Empty, options("num").ToString()))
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
    ''' All three arguments are posted directly, and there is no options table.
    ''' </summary>
    Public Function RevocaRicezione(u_id As String, dest As String, sharecode As String) As String
      Dim fields As New Hashtable

      With fields
        .Add("smsusername", _username)
        .Add("smspassword", _password)
        .Add("u_id", u_id)
        .Add("dest", dest)
        .Add("sharecode", sharecode)
        .Add("domain", _domain)
        .Add("path", "/backoffice/recv-del.php")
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
    ''' active is sent as its decimal text, so 1 is posted as "1".
    ''' </summary>
    Public Function GestioneClienti(u_id As String, active As Integer) As String
      Dim fields As New Hashtable

      With fields
        .Add("smsusername", _username)
        .Add("smspassword", _password)
        .Add("u_id", u_id)
        .Add("active", active.ToString())
        .Add("domain", _domain)
        .Add("path", "/backoffice/client-status.php")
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
    ''' Each Hashtable entry becomes key=UrlEncode(value), and the pairs are joined with "&amp;".
    ''' The domain and path entries are included in the body too. Hashtable order is unspecified, so
    ''' the field order can vary between calls.
    ''' </summary>
    Private Function SendHttpPost(fields As Hashtable) As String
      Dim textstring As String = ""

      ' Prepare data for transmission
      Dim data As New ArrayList

      For Each entry As DictionaryEntry In fields
        ' Keys are not encoded. Every value must be non-null, since ToString is called on it.
        data.Add(entry.Key.ToString() + "=" + System.Web.HttpUtility.UrlEncode(entry.Value.ToString()))
      Next

      textstring = String.Join("&", DirectCast(data.ToArray(GetType(String)), String()))

      Dim encoding As New UTF8Encoding
      ' ContentLength must be the byte count, not the character count, so the body is encoded
      ' before the length is set. A character such as "è" takes two UTF-8 bytes.
      Dim bytesdata As Byte() = encoding.GetBytes(textstring)

      ' Init connection
      Dim url As String = fields("domain").ToString() + fields("path").ToString()

      ' The URL is the domain followed by the path, for example the base domain plus
      ' "/backoffice/credit-get.php".
      Dim request As HttpWebRequest = HttpWebRequest.Create(url)
      request.Method = "POST"
      request.KeepAlive = False
      request.ContentType = "application/x-www-form-urlencoded"
      request.UserAgent = "MelreviaDotNET/" + MELREVIA_DOTNET_VERSION

      request.ContentLength = bytesdata.Length

      ' Keep the "Expect header" from being sent to non-supporting servers
      request.ServicePoint.Expect100Continue = False

      ' Send data
      Dim requestStream As Stream = request.GetRequestStream
      requestStream.Write(bytesdata, 0, bytesdata.Length)
      ' The body is written in full and the stream closed before GetResponse, which waits for the
      ' reply.
      requestStream.Close()

      ' GetResponse throws a WebException on an HTTP error status, and the callers' catch blocks
      ' wrap it. The response is disposed once its body has been read.
      Using response As HttpWebResponse = request.GetResponse()

        Dim reader As New StreamReader(response.GetResponseStream)

        Return reader.ReadToEnd
      End Using
    End Function

    ''' <summary>
    ''' Received messages are fetched with a SOAP call instead of a form post. The recipients are
    ''' joined with commas into a single rcpt element, and each item element in the reply becomes
    ''' one recvSms.
    ''' </summary>
    Public Function ControlloSms(rcpts As String(), sharecode As String, messages As Integer) As recvSms()
      ' Prepare XML for transmission
      Dim doc As New XmlDocument
      ' With no resolver set, LoadXml does not fetch external DTDs or entities named in the reply.
      doc.XmlResolver = Nothing
      ' String values go through SecurityElement.Escape, so characters such as "<" and "&" become
      ' entities and cannot change the envelope's structure. messages is an Integer, and version
      ' is always 0.
      Dim xml As String = "<SOAP-ENV:Envelope xmlns:SOAP-ENV=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:ns1=""urn:receiveSmswsdl"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:SOAP-ENC=""http://schemas.xmlsoap.org/soap/encoding/"" SOAP-ENV:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"">" + Environment.NewLine +
                          "  <SOAP-ENV:Body>" + Environment.NewLine +
                          "    <ns1:receiveSms>" + Environment.NewLine +
                          "      <user xsi:type=""xsd:string"">" + System.Security.SecurityElement.Escape(_username) + "</user>" + Environment.NewLine +
                          "      <pass xsi:type=""xsd:string"">" + System.Security.SecurityElement.Escape(_password) + "</pass>" + Environment.NewLine +
                          "      <rcpt xsi:type=""xsd:string"">" + System.Security.SecurityElement.Escape(String.Join(",", rcpts)) + "</rcpt>" + Environment.NewLine +
                          "      <sharecode xsi:type=""xsd:string"">" + System.Security.SecurityElement.Escape(sharecode) + "</sharecode>" + Environment.NewLine +
                          "      <messages xsi:type=""xsd:string"">" + CStr(messages) + "</messages>" + Environment.NewLine +
                          "      <version xsi:type=""xsd:string"">0</version>" + Environment.NewLine +
                          "    </ns1:receiveSms>" + Environment.NewLine +
                          "  </SOAP-ENV:Body>" + Environment.NewLine +
                          "</SOAP-ENV:Envelope>"

      ' Setting ServicePointManager.Expect100Continue affects the whole process for service points
      ' created afterwards, unlike the per-request setting in SendHttpPost.
      Try
        ' To avoid "Expect header" problems
        ServicePointManager.Expect100Continue = False

        ' Send XML
        Using client As WebClient = New WebClient
          client.Headers.Add("user-agent", "MelreviaDotNET/" + MELREVIA_DOTNET_VERSION)
          client.Headers.Add("Content-Type", "application/soap+xml; charset=utf-8")

          ' UploadString posts the envelope to the domain plus "/wsdl/index.php" and returns the
          ' body. A non-success status raises the WebException handled below.
          doc.LoadXml(client.UploadString(_domain + "/wsdl/index.php", xml))
        End Using

        Dim reader As New XmlNodeReader(doc)
        Dim ds As New DataSet
        ' DataSet infers tables from element names. Each repeated item element becomes a row of
        ' table "item", with columns named after its child elements.
        ds.ReadXml(reader)

        ' Check if there are rows in results
        If Not ds.Tables("item") Is Nothing Then
          ' A VB array declaration gives the upper bound, so Count - 1 yields exactly Count slots:
          ' 3 rows give indices 0 to 2.
          Dim items(ds.Tables("item").Rows.Count - 1) As recvSms
          Dim i As Integer = 0

          For Each row As DataRow In ds.Tables("item").Rows
            ' A row missing any of the four columns throws. The date text is read with Date.Parse
            ' under the current culture.
            items(i) = New recvSms(
              CType(row.Item("id"), Integer),
              row.Item("sender").ToString(),
              row.Item("text").ToString(),
              Date.Parse(row.Item("date").ToString()))

            i += 1
          Next

          Return items
        Else
          ' This exception is not a WebException, so it leaves the method without being rewrapped.
          Throw New Exception("Nessuna riga trovata!")
        End If
      Catch ex As WebException
        ' An HTTP error body may contain a SOAP fault. When one is present, its faultstring
        ' replaces the generic WebException message.
        Dim message As String = ex.Message

        ' Find detailed error
        If ex.Response IsNot Nothing Then
          Using reader As New StreamReader(ex.Response.GetResponseStream)
            Dim ds As New DataSet
            ' If the error body is not XML, ReadXml throws, and that exception propagates in place
            ' of the fault message.
            ds.ReadXml(reader)
            If ds.Tables("fault") IsNot Nothing AndAlso ds.Tables("fault").Rows.Count > 0 Then
              message = ds.Tables("fault").Rows(0).Item("faultstring").ToString()
            End If
          End Using
        End If

        ' Only the message is kept, and the caller receives a plain Exception.
        Throw New Exception(message)
      End Try
    End Function
  End Class

End Namespace

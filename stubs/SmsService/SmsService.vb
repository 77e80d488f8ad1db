' Stand-in for the SMS web service (SOAP, namespace http://tempuri.org/) that obriVel's proxy
' de.alvedor_online.webservice.sms.Service calls; the real service cannot be had here. It answers
' SendTextSMS on http://localhost:PORT/Service.asmx: it checks the account it was started with,
' counts each message in parts of 160 characters against a quota that it lowers, and appends every
' accepted message to a file (receiver, sender, user, text, tab-separated, one line each).
Imports System.Net
Imports <xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">
Imports <xmlns:t="http://tempuri.org/">

Module modSmsService
    Private Account As String
    Private Password As String
    Private Quota As Integer
    Private MessageFile As String
    Private Counter As Integer

    ''' <summary>Arguments: port account password quota file; defaults 8731 kunde geheim 100 /tmp/obrivel-sms.txt.</summary>
    Sub Main(ByVal args() As String)
        Dim arg = Function(i As Integer, d As String) If(args.Length > i, args(i), d)
        Account = arg(1, "kunde")
        Password = arg(2, "geheim")
        Quota = Integer.Parse(arg(3, "100"))
        MessageFile = arg(4, "/tmp/obrivel-sms.txt")
        Dim listener As New HttpListener
        ' Every path under the port is answered, not only /Service.asmx as an ASMX service would
        ' be. A GET, or any request whose body is not XML, fails in XDocument.Load and comes back
        ' as a SOAP fault with status 500.
        listener.Prefixes.Add("http://localhost:" & arg(0, "8731") & "/")
        listener.Start()
        Console.WriteLine("SMS service stand-in on http://localhost:" & arg(0, "8731") & "/Service.asmx")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim answer As XElement
            Dim status As Integer = 200
            Try
                Dim request As XDocument = XDocument.Load(context.Request.InputStream)
                Dim call1 As XElement = request...<t:SendTextSMS>.FirstOrDefault()
                If call1 Is Nothing Then Throw New NotSupportedException("Nur SendTextSMS wird unterstützt.")
                answer = SendTextSMS(call1.<t:WebUser>.Value, call1.<t:Passwort>.Value, call1.<t:receiver>.Value, call1.<t:sender>.Value,
                                     call1.<t:msg>.Value, call1.<t:BnwinUser>.Value)
            Catch ex As Exception
                status = 500
                answer = <soap:Fault><faultcode>soap:Server</faultcode><faultstring><%= ex.Message %></faultstring></soap:Fault>
            End Try
            Dim body As Byte() = Text.Encoding.UTF8.GetBytes(<?xml version="1.0" encoding="utf-8"?><soap:Envelope><soap:Body><%= answer %></soap:Body></soap:Envelope>.ToString())
            context.Response.StatusCode = status
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function SendTextSMS(ByVal user As String, ByVal pass As String, ByVal receiver As String, ByVal sender As String, ByVal msg As String, ByVal bnwinUser As String) As XElement
        Dim parts As Integer = Math.Max(1, CInt(Math.Ceiling(If(msg, "").Length / 160.0)))
        Dim reason As String = Nothing
        If user <> Account OrElse pass <> Password Then
            reason = "Anmeldung fehlgeschlagen: unbekannter Account oder falsches Passwort."
        ElseIf String.IsNullOrEmpty(receiver) Then
            reason = "Kein Empfänger angegeben."
        ElseIf parts > Quota Then
            reason = "Das SMS-Kontingent reicht nicht aus (" & Quota & " übrig, " & parts & " benötigt)."
        End If
        Dim id As String = ""
        If reason Is Nothing Then
            Quota -= parts
            Counter += 1
            id = "SMS-" & Counter.ToString("000000")
            File.AppendAllText(MessageFile, String.Join(vbTab, {receiver, sender, bnwinUser, msg.Replace(vbCr, " ").Replace(vbLf, " ")}) & vbLf)
        End If
        Return <t:SendTextSMSResponse>
                   <t:SendTextSMSResult><%= If(reason Is Nothing, "true", "false") %></t:SendTextSMSResult>
                   <t:getID><%= id %></t:getID>
                   <t:countMsg><%= If(reason Is Nothing, parts, 0) %></t:countMsg>
                   <t:getLimit><%= Quota %></t:getLimit>
                   <t:status><%= If(reason, "Die SMS wurde angenommen.") %></t:status>
               </t:SendTextSMSResponse>
    End Function
End Module

' STAND-IN for the NHSO authentication web service (ucauthenmx, SOAP 1.1 over HTTP) on this machine.
' It knows the cards of cards.txt beside it; see README.md. Usage: AuthenServer [prefix], by default
' the address that the program's app.config names.
Module AuthenServer
    ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    ReadOnly Ns As XNamespace = "http://ucauthen.nhso.go.th/"
    ' Each XKey issued in step 1, with the card it was issued for, until step 2 takes it.
    ReadOnly issued As New Dictionary(Of String, String())
    ReadOnly random As New Security.Cryptography.RNGCryptoServiceProvider

    Sub Main(args As String())
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add(If(args.Length > 0, args(0), "http://localhost:8731/ucauthenmx/"))
        listener.Start()
        Console.WriteLine("listening on " & listener.Prefixes.First)
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Try
                Dim request As XElement = XDocument.Load(context.Request.InputStream).Root.Element(Soap + "Body").Elements.First
                Dim field As Func(Of String, String) = Function(name) CStr(request.Elements.FirstOrDefault(Function(e) e.Name.LocalName = name))
                Dim result() As XElement = If(request.Name.LocalName = "authenStep1", Step1(field), Step2(field))
                Dim envelope As New XElement(Soap + "Envelope", New XElement(Soap + "Body",
                    New XElement(Ns + (request.Name.LocalName & "Response"), New XElement(Ns + "return", result))))
                Dim bytes() As Byte = New Text.UTF8Encoding(False).GetBytes(envelope.ToString(SaveOptions.DisableFormatting))
                context.Response.ContentType = "text/xml; charset=utf-8"
                ' Each answer closes its connection, so no client keeps one to a stand-in that was stopped.
                context.Response.KeepAlive = False
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                context.Response.StatusCode = 400
            End Try
            context.Response.Close()
        Loop
    End Sub

    ' Step 1 knows the card by PID and card ID and issues a fresh XKey for it.
    Function Step1(field As Func(Of String, String)) As XElement()
        Dim card() As String = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cards.txt")).
            Select(Function(line) line.Split("|"c)).
            FirstOrDefault(Function(f) f.Length >= 7 AndAlso f(1) = field("pid") AndAlso f(2) = field("cid"))
        If card Is Nothing Then Return Result("XKey", "", "status", "E101", "status_desc", "E101:ไม่พบข้อมูลบัตรประจำตัวประชาชนนี้ในระบบ")
        Dim xkey As String = Fresh()
        issued(xkey) = card
        Return Result("XKey", xkey, "status", "E000", "status_desc", "OK")
    End Function

    ' Step 2 takes an XKey once, and only with the envelope that the card's key gives for it.
    Function Step2(field As Func(Of String, String)) As XElement()
        Dim card() As String = Nothing
        Dim xkey As String = field("xkey")
        If xkey IsNot Nothing AndAlso issued.TryGetValue(xkey, card) Then
            issued.Remove(xkey)
            If card(1) = field("pid") AndAlso card(2) = field("cid") AndAlso field("ykey") = Envelope(card(5), xkey) Then
                Dim token As String = Fresh()
                Return Result("tokenws", token, "status", "E000", "status_desc", "OK", "paramname", "token", "param", token, "pidname", "smcpid")
            End If
        End If
        Return Result("tokenws", "", "status", "E201", "status_desc", "E201:การยืนยันตัวตนด้วยบัตรไม่ถูกต้อง")
    End Function

    ' The card signs the XKey's first 32 characters as hex text with its key (HMAC-SHA256).
    Function Envelope(key As String, xkey As String) As String
        Dim challenge As String = String.Concat(xkey.Take(32).Select(Function(c) AscW(c).ToString("X2")))
        Using hmac As New Security.Cryptography.HMACSHA256(Text.Encoding.ASCII.GetBytes(key))
            Return BitConverter.ToString(hmac.ComputeHash(Text.Encoding.ASCII.GetBytes(challenge))).Replace("-", "")
        End Using
    End Function

    ' 32 random hex characters.
    Function Fresh() As String
        Dim bytes(15) As Byte
        random.GetBytes(bytes)
        Return BitConverter.ToString(bytes).Replace("-", "")
    End Function

    Function Result(ParamArray namesAndValues() As String) As XElement()
        Return Enumerable.Range(0, namesAndValues.Length \ 2).Select(Function(i) New XElement(Ns + namesAndValues(2 * i), namesAndValues(2 * i + 1))).ToArray
    End Function
End Module

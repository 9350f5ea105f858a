' STAND-IN for the vendor's SCAPI smart-card library (a Windows DLL), its card-reader driver and the
' Thai ID card in the reader. Readers and cards come from cards.txt beside this library, or from the
' file that the environment variable SCAPI_DATA names; see README.md.

Public Enum SCAPIERROR
    SUCCESS = 0
End Enum

Public Enum ReadPart
    PERSONAL = 17
End Enum

Public Enum DataType
    PERSONALID = 1
    CHANAME = 2
End Enum

Public Module SCAPI
    Private Const FAILED As Integer = 1
    Private Const ST_NO_READER As Integer = 1
    Private Const ST_NO_CARD As Integer = 2
    Private Const ST_NO_APPLET As Integer = 3
    Private Const ST_BAD_PARAM As Integer = 4
    Private Const ST_WRONG_PIN As Integer = 1001
    Private Const ST_PIN_LOCKED As Integer = 1002
    Private Const ST_CANCELLED As Integer = 1003
    Private Const ST_NOT_VERIFIED As Integer = 1004
    Private Const PIN_TRIES As Integer = 3

    Private Class Card
        Public Pid, CardId, Name, Pin, Key, Uid, Challenge As String
        Public TriesLeft As Integer = PIN_TRIES
        Public Verified As Boolean
    End Class

    Private ReadOnly readers As New List(Of KeyValuePair(Of String, Card))
    ' Cards by their data line, so the PIN tries stay counted when the reader list is read again.
    Private ReadOnly cards As New Dictionary(Of String, Card)
    Private current As Card

    Private Sub LoadReaders()
        Dim path As String = Environment.GetEnvironmentVariable("SCAPI_DATA")
        If String.IsNullOrEmpty(path) Then path = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SCAPI).Assembly.Location), "cards.txt")
        readers.Clear()
        For Each line As String In IO.File.ReadAllLines(path)
            If line.Trim = "" OrElse line.StartsWith("#") Then Continue For
            Dim f() As String = line.Split("|"c)
            Dim c As Card = Nothing
            If f.Length >= 7 AndAlso Not cards.TryGetValue(line, c) Then
                c = New Card With {.Pid = f(1), .CardId = f(2), .Name = f(3), .Pin = If(f(4) = "none", Nothing, f(4)), .Key = f(5), .Uid = f(6)}
                cards(line) = c
            End If
            readers.Add(New KeyValuePair(Of String, Card)(f(0), c))
        Next
    End Sub

    ' Writes value over the start of a caller's space-filled buffer, as the DLL fills its memory.
    Private Sub Fill(ByRef buffer As String, ByVal value As String)
        buffer = value.PadRight(buffer.Length)
    End Sub

    Private Function Fail(ByRef status As Integer, ByVal code As Integer) As Integer
        status = code
        Return FAILED
    End Function

    Private Function Succeed(ByRef status As Integer) As Integer
        status = 0
        Return SCAPIERROR.SUCCESS
    End Function

    Public Function ListReader(ByRef list As String, ByRef status As Integer) As Integer
        LoadReaders()
        If readers.Count = 0 Then Return Fail(status, ST_NO_READER)
        Dim sb As New Text.StringBuilder
        For Each r In readers
            sb.Append(r.Key.Length.ToString("00")).Append(r.Key)
        Next
        Fill(list, sb.Append(vbNullChar).ToString)
        Return Succeed(status)
    End Function

    Public Function OpenReader(ByVal name As String, ByRef status As Integer) As Integer
        Dim found = readers.FirstOrDefault(Function(r) r.Key = name)
        If found.Key Is Nothing Then Return Fail(status, ST_NO_READER)
        current = found.Value
        If current IsNot Nothing Then current.Verified = False : current.Challenge = Nothing
        Return Succeed(status)
    End Function

    Public Function GetCardStatus(ByRef atr As String, ByRef atrLen As Integer, ByRef timeout As Integer, ByRef state As Integer, ByRef status As Integer) As Integer
        state = If(current Is Nothing, 0, 1)
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        Return Succeed(status)
    End Function

    ''' <summary>aid is the first byte of the applet ID, passed by reference as the DLL takes it.</summary>
    Public Function SelectApplet(ByRef aid As Byte, ByVal aidLen As Integer, ByRef status As Integer) As Integer
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        If aid <> &HA0 OrElse aidLen <> 8 Then Return Fail(status, ST_NO_APPLET)
        Return Succeed(status)
    End Function

    Public Function ReadData(ByVal fn As Integer, ByVal part As Integer, ByVal type As Integer, ByRef data As String, ByRef status As Integer) As Integer
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        Select Case type
            Case DataType.PERSONALID : Fill(data, current.Pid)
            Case DataType.CHANAME : Fill(data, current.Name)
            Case Else : Return Fail(status, ST_BAD_PARAM)
        End Select
        Return Succeed(status)
    End Function

    Public Function GetCardInfo(ByRef cardId As String, ByRef profile As String, ByRef pk As String, ByRef issuer As String, ByRef revision As String, ByRef status As Integer) As Integer
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        Fill(cardId, current.CardId)
        Return Succeed(status)
    End Function

    Public Function GetInfoADM(ByRef pinVersion As String, ByRef pinVersionLen As Integer, ByRef pinPolicy As Integer, ByRef pinPolicyText As String, ByRef status As Integer) As Integer
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        pinPolicy = If(current.Pin Is Nothing, 0, 1)
        Return Succeed(status)
    End Function

    ''' <summary>
    ''' Asks for the PIN as the reader's own prompt does, or takes it from SCAPI_PIN in an unattended
    ''' run. A wrong PIN gives status 1001 and the tries left; the last wrong try locks the card.
    ''' </summary>
    Public Function VerifyPIN(ByVal pinType As Integer, ByVal mode As Integer, ByRef remain As Integer, ByRef status As Integer) As Integer
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        If current.TriesLeft = 0 Then Return Fail(status, ST_PIN_LOCKED)
        Dim pin As String = Environment.GetEnvironmentVariable("SCAPI_PIN")
        If pin Is Nothing Then pin = PinPrompt.Ask()
        If pin Is Nothing Then Return Fail(status, ST_CANCELLED)
        If current.Pin IsNot Nothing AndAlso pin = current.Pin Then
            current.TriesLeft = PIN_TRIES
            current.Verified = True
            remain = PIN_TRIES
            Return Succeed(status)
        End If
        current.TriesLeft -= 1
        remain = current.TriesLeft
        Return Fail(status, If(current.TriesLeft = 0, ST_PIN_LOCKED, ST_WRONG_PIN))
    End Function

    ''' <summary>After a right PIN, the card takes the challenge in inBuf and gives its uid.</summary>
    Public Function GetMatchStatus(ByVal commu As Integer, ByVal card As Integer, ByVal inBuf As String, ByVal inBufLen As Integer, ByRef uid As String, ByRef uidLen As Integer, ByRef cStatus As Integer, ByRef status As Integer) As Integer
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        cStatus = 0
        If Not current.Verified Then Return Fail(status, ST_NOT_VERIFIED)
        current.Challenge = inBuf.Substring(0, inBufLen)
        Fill(uid, current.Uid)
        uidLen = current.Uid.Length
        cStatus = 1
        Return Succeed(status)
    End Function

    ''' <summary>Signs the challenge of the match with the card key: HMAC-SHA256, as hex.</summary>
    Public Function EnvelopeGMSx(ByVal mode As Integer, ByVal uid As String, ByVal uidLen As Integer, ByRef data As String, ByRef dataLen As Integer, ByRef status As Integer) As Integer
        If current Is Nothing Then Return Fail(status, ST_NO_CARD)
        If current.Challenge Is Nothing Then Return Fail(status, ST_NOT_VERIFIED)
        If uid.Substring(0, uidLen) <> current.Uid Then Return Fail(status, ST_BAD_PARAM)
        Using hmac As New Security.Cryptography.HMACSHA256(Text.Encoding.ASCII.GetBytes(current.Key))
            Dim envelope As String = BitConverter.ToString(hmac.ComputeHash(Text.Encoding.ASCII.GetBytes(current.Challenge))).Replace("-", "")
            Fill(data, envelope)
            dataLen = envelope.Length
        End Using
        Return Succeed(status)
    End Function

    Public Class SCAPI_STATUS
        Public Function GetStatus(ByVal status As Integer) As String
            Select Case status
                Case 0 : Return "Success"
                Case ST_NO_READER : Return "No card reader found"
                Case ST_NO_CARD : Return "No card in the reader"
                Case ST_NO_APPLET : Return "Applet not found on the card"
                Case ST_BAD_PARAM : Return "Invalid parameter"
                Case ST_WRONG_PIN : Return "Wrong PIN"
                Case ST_PIN_LOCKED : Return "PIN locked"
                Case ST_CANCELLED : Return "PIN entry cancelled"
                Case ST_NOT_VERIFIED : Return "PIN not verified"
                Case Else : Return "Unknown status"
            End Select
        End Function
    End Class
End Module

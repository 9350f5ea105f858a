' STAND-IN for the linkage centre's AMI client library (a Windows DLL) and the linkage server behind
' it. It answers ActionCode 6000 searches for three services from linkage.json beside this library;
' see README.md.

Public Module AMI
    Private Const ST_OK As Integer = 0
    Private Const ST_BAD_REQUEST As Integer = 400
    Private Const ST_NO_SESSION As Integer = 401
    Private Const ST_BAD_TOKEN As Integer = 403
    Private Const ST_TOO_LARGE As Integer = 413
    ' Return statuses inside an answer.
    Private Const RS_OK As String = "00000"
    Private Const RS_BAD_KEY As String = "00400"
    Private Const RS_NOT_FOUND As String = "00404"
    Private Const RS_UNKNOWN_SERVICE As String = "00501"

    Private session As String

    Public Sub AMI_SESSION(ByVal sid As String, ByVal sidLen As Integer)
        session = sid.Substring(0, sidLen)
    End Sub

    ''' <summary>
    ''' Sends a request: "6000", the 32-character Tkey, office (5), version (2), service (3), then
    ''' the URL-encoded input. The answer, "6000", a 5-character return status and JSON, is written
    ''' into outBuffer and its byte count into outSize.
    ''' </summary>
    Public Function AMI_REQUEST(ByRef pStatus As String, ByVal request As String, ByVal requestLen As Integer, ByVal outBuffer As IntPtr, ByVal outMem As Integer, ByRef outSize As Integer, ByVal timeOut As Integer, ByRef statusCode As Integer) As Integer
        outSize = 0
        If String.IsNullOrEmpty(session) Then Return Refuse(statusCode, ST_NO_SESSION)
        request = request.Substring(0, requestLen)
        If request.Length < 46 OrElse Not request.StartsWith("6000") Then Return Refuse(statusCode, ST_BAD_REQUEST)
        If Not request.Substring(4, 32).All(AddressOf Char.IsLetterOrDigit) Then Return Refuse(statusCode, ST_BAD_TOKEN)

        Dim keys As New Dictionary(Of String, String)
        For Each pair As String In request.Substring(46).Split("&"c)
            Dim kv() As String = pair.Split({"="c}, 2)
            keys(kv(0)) = If(kv.Length > 1, Net.WebUtility.UrlDecode(kv(1)), "")
        Next
        Dim answer() As Byte = Text.Encoding.UTF8.GetBytes("6000" & Search(request.Substring(36, 10), keys))
        If answer.Length > outMem Then Return Refuse(statusCode, ST_TOO_LARGE)
        Runtime.InteropServices.Marshal.Copy(answer, 0, outBuffer, answer.Length)
        outSize = answer.Length
        statusCode = ST_OK
        Return 0
    End Function

    Private Function Refuse(ByRef statusCode As Integer, ByVal code As Integer) As Integer
        statusCode = code
        Return -1
    End Function

    ' service is office, version and service code together, such as "0002301042".
    Private Function Search(ByVal service As String, ByVal keys As Dictionary(Of String, String)) As String
        Dim required() As String, maxLimit As Integer = 1
        Select Case service
            Case "0002301042" : required = {"limit", "firstName", "lastName"}
            Case "0002301043" : required = {"limit", "documentNumber"}
            Case "0002301007" : required = {"limit", "hid"} : maxLimit = 60
            Case Else : Return Answer(RS_UNKNOWN_SERVICE, "unknown service " & service)
        End Select
        Dim missing As String = required.FirstOrDefault(Function(k) Not keys.ContainsKey(k) OrElse keys(k) = "")
        If missing IsNot Nothing Then Return Answer(RS_BAD_KEY, missing & " is required")
        Dim limit As Integer, start As Integer = 1
        If Not Integer.TryParse(keys("limit"), limit) OrElse limit < 1 OrElse limit > maxLimit Then Return Answer(RS_BAD_KEY, "limit must be from 1 to " & maxLimit)
        Dim startKey As String = If(service.EndsWith("042"), "recordNumber", "startRecord")
        If keys.ContainsKey(startKey) AndAlso Not Integer.TryParse(keys(startKey), start) OrElse start < 1 Then Return Answer(RS_BAD_KEY, startKey & " must be a number from 1")

        Dim searched = required.Skip(1).Concat(keys.Keys.Where(Function(k) k = "middleName"))
        Dim path As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(AMI).Assembly.Location), "linkage.json")
        Dim found = JObject.Parse(IO.File.ReadAllText(path))("persons").Children(Of JObject)().
            Where(Function(p) searched.All(Function(k) CStr(p(k)) = keys(k))).ToList
        If found.Count < start Then Return Answer(RS_NOT_FOUND, "no record found")
        Dim result As New JObject From {{"total", found.Count}, {startKey, start}, {"data", New JArray(found.Skip(start - 1).Take(limit))}}
        Return RS_OK & result.ToString(Newtonsoft.Json.Formatting.None)
    End Function

    Private Function Answer(ByVal returnStatus As String, ByVal message As String) As String
        Return returnStatus & New JObject From {{"message", message}}.ToString(Newtonsoft.Json.Formatting.None)
    End Function

    ''' <summary>Reads an answer: action code (4 characters), return status (5), then the JSON.</summary>
    Public Class Recive5000
        Public ReadOnly ReActioCode4 As String
        Public ReadOnly ReturnStatus5 As String
        Public ReadOnly DataJSON As String

        Public Sub New(ByVal buffer() As Byte)
            Dim answer As String = Text.Encoding.UTF8.GetString(buffer).TrimEnd(ChrW(0))
            ReActioCode4 = answer.Substring(0, 4)
            ReturnStatus5 = answer.Substring(4, 5)
            DataJSON = answer.Substring(9)
        End Sub
    End Class

    ''' <summary>Answer of ActionCode 9080; the program declares it and reads nothing of it.</summary>
    Public Class Recive9080
    End Class

    ''' <summary>Answer of ActionCode 9081; the program declares it and reads nothing of it.</summary>
    Public Class Recive9081
    End Class

    Public Class AMI_STATUS
        Public Function GetStatus3Description(ByVal statusCode As Integer) As String
            Select Case statusCode
                Case ST_OK : Return "OK"
                Case ST_BAD_REQUEST : Return "Bad request"
                Case ST_NO_SESSION : Return "No session"
                Case ST_BAD_TOKEN : Return "Invalid token"
                Case ST_TOO_LARGE : Return "Answer larger than the buffer"
                Case Else : Return "Unknown status"
            End Select
        End Function
    End Class
End Module

''' <summary>
''' Lets the user build a URL-encoded query string from key/value pairs, pick one of three services
''' and send it as a "6000" request through AMI_SESSION and AMI_REQUEST. The reply lands in an
''' unmanaged buffer, is copied into a byte array and parsed by Recive5000, and the fields are
''' listed in TextBoxOutPut. Tkey and SID come from outside through the two properties and must be
''' set before sending. The combo box's index chooses both the service codes sent and the key-name
''' help text shown.
''' </summary>
Public Class Form6000
    Private Tkey As String
    Private SID As String
    Private ami_stt As AMI.AMI_STATUS = New AMI.AMI_STATUS
    Private showKey As New FormShowKeyName

    ''' <summary>
    ''' Tkey is placed right after the "6000" prefix of every request string, so it must be assigned
    ''' before ButtonSend6000 is clicked.
    ''' </summary>
    Public Property setTkey As String
        Get
            Return Tkey
        End Get
        Set(value As String)
            Tkey = value
        End Set

    End Property
    ''' <summary>
    ''' SID and its length go to AMI_SESSION before each request; if SID was never set, SID.Length
    ''' throws and the Catch block shows the error.
    ''' </summary>
    Public Property setSID As String
        Get
            Return SID
        End Get
        Set(value As String)
            SID = value
        End Set

    End Property

    ''' <summary>
    ''' Setting index 0 raises SelectedIndexChanged, so the first service's key-name help is filled
    ''' as soon as the form opens.
    ''' </summary>
    Private Sub Form6000_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBoxServices.SelectedIndex = 0
    End Sub
    Private Sub ButtonClear_Click(sender As Object, e As EventArgs) Handles ButtonClear.Click
        TextBoxUrlEncode.Text = ""
    End Sub
    ''' <summary>
    ''' Only the value is URL-encoded; the key is used as typed. With an empty box, key "limit" and
    ''' value "1" give "limit=1"; a following key "hid" then gives "limit=1&amp;hid=…". A box
    ''' holding a single character is overwritten, not joined with "&amp;". Both input fields are
    ''' cleared whether or not a pair was added.
    ''' </summary>
    Private Sub ButtonAddInput_Click(sender As Object, e As EventArgs) Handles ButtonAddInput.Click
        If TextBoxKeyName.TextLength > 0 Then
            If TextBoxUrlEncode.TextLength > 1 Then
                TextBoxUrlEncode.Text = TextBoxUrlEncode.Text & "&" & TextBoxKeyName.Text & "=" & Net.WebUtility.UrlEncode(TextBoxValue.Text)
            Else
                TextBoxUrlEncode.Text = TextBoxKeyName.Text & "=" & Net.WebUtility.UrlEncode(TextBoxValue.Text)
            End If
        Else
            MessageBox.Show("ไม่ได้ใส่ KeyName", ButtonAddInput.Text)
        End If
        TextBoxKeyName.Text = ""
        TextBoxValue.Text = ""
    End Sub
    Private Sub ButtonSend6000_Click(sender As Object, e As EventArgs) Handles ButtonSend6000.Click
        If ComboBoxServices.SelectedIndex < 0 Then
            MessageBox.Show("ต้องเลือก Services ก่อน", ButtonSend6000.Text)
            Exit Sub
        End If
        ' A query of three characters or fewer is rejected with a message and nothing is sent.
        If TextBoxUrlEncode.TextLength > 3 Then
            TextBoxOutPut.Text = ""
            ' DoEvents lets the cleared output box repaint before the blocking native call.
            System.Windows.Forms.Application.DoEvents()
            Try
                Dim reCode As Integer = 99, statusCode As Integer = -99
                ' pOutMem is the byte capacity of the unmanaged reply buffer handed to
                ' AMI_REQUEST; pOutSize receives how many bytes were written.
                Dim pOutSize As Integer = 0, pOutMem As Integer = 65536
                Dim OFFICE As String = "", VERSION As String = "", SERVICE As String = ""
                ' Each index maps to fixed office, version and service codes; any other index
                ' leaves all three empty.
                Select Case (ComboBoxServices.SelectedIndex)
                    Case 0
                        OFFICE = "00023"
                        VERSION = "01"
                        SERVICE = "042"
                    Case 1
                        OFFICE = "00023"
                        VERSION = "01"
                        SERVICE = "043"
                    Case 2
                        OFFICE = "00023"
                        VERSION = "01"
                        SERVICE = "007"
                End Select
                ' The parts are joined with no separators. For example, index 1 with Tkey "T" and
                ' query "limit=1" gives "6000T0002301043limit=1".
                Dim sInput As String = String.Format("{0}{1}{2}{3}{4}{5}", "6000", Tkey, OFFICE, VERSION, SERVICE, TextBoxUrlEncode.Text.Trim)
                Dim pTimeOut As Integer = 30
                ' This buffer is released by FreeHGlobal after the result is shown.
                Dim pOutBuffer As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(pOutMem)

                AMI.AMI_SESSION(SID, SID.Length)

                Dim pStatus As String = ""
                reCode = AMI.AMI_REQUEST(pStatus, sInput, sInput.Length, pOutBuffer, pOutMem, pOutSize, pTimeOut, statusCode)
                If reCode = 0 Then
                    TextBoxOutPut.Text &= Environment.NewLine & Environment.NewLine


                    ' The upper bound pOutSize - 1 makes the array exactly pOutSize bytes long, so
                    ' Copy fills it completely; a size of zero gives an empty array.
                    Dim aOutBuffer(pOutSize - 1) As Byte
                    Runtime.InteropServices.Marshal.Copy(pOutBuffer, aOutBuffer, 0, pOutSize)
                    Dim res5000 = New AMI.Recive5000(aOutBuffer)

                    TextBoxOutPut.Text = "Action: " & res5000.ReActioCode4
                    TextBoxOutPut.Text &= Environment.NewLine & "Office: " & OFFICE
                    TextBoxOutPut.Text &= Environment.NewLine & "Version: " & VERSION
                    TextBoxOutPut.Text &= Environment.NewLine & "Service: " & SERVICE
                    TextBoxOutPut.Text &= Environment.NewLine & Environment.NewLine
                    TextBoxOutPut.Text &= "INPUT URL Encode: " & TextBoxUrlEncode.Text.Trim
                    TextBoxOutPut.Text &= Environment.NewLine & Environment.NewLine
                    TextBoxOutPut.Text &= "ReturnCode: " & reCode.ToString & Environment.NewLine
                    ' GetStatus3Description turns the numeric status into text, on both the
                    ' success and the error path.
                    TextBoxOutPut.Text &= "Status: " & statusCode.ToString & " " & ami_stt.GetStatus3Description(statusCode) & Environment.NewLine
                    TextBoxOutPut.Text &= "ReturnStatus: " & res5000.ReturnStatus5
                    TextBoxOutPut.Text &= Environment.NewLine & Environment.NewLine
                    TextBoxOutPut.Text &= "Data JSON: " & Environment.NewLine & res5000.DataJSON & ">"
                    TextBoxOutPut.Text &= Environment.NewLine & " "
                Else
                    ' On failure, the exact request string and its length are echoed so the sent
                    ' input can be checked.
                    TextBoxOutPut.Text = "AMI_REQUEST() Send Error ReturnCode: " & reCode.ToString & " and status: " & statusCode.ToString & " " & ami_stt.GetStatus3Description(statusCode) & Environment.NewLine

                    TextBoxOutPut.Text &= "Send String Size : " & sInput.Length.ToString() & Environment.NewLine

                    TextBoxOutPut.Text &= "Send String : [" & sInput & Environment.NewLine & "]"
                End If
                Runtime.InteropServices.Marshal.FreeHGlobal(pOutBuffer)
            Catch ex As Exception
                ' sender is cast to Button only to use its caption as the dialog title.
                Dim b As Button = sender
                MessageBox.Show(ex.Message, b.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End Try
        Else
            MessageBox.Show(Label3.Text & " ไม่ถูกต้อง", ButtonSend6000.Text)
        End If
    End Sub

    Private Sub ButtonShowKey_Click(sender As Object, e As EventArgs) Handles ButtonShowKey.Click
        ' Any earlier key-name window is closed and disposed before a new one is created and
        ' shown.
        If showKey IsNot Nothing Then
            showKey.Close()
            showKey.Dispose()
        End If
        showKey = New FormShowKeyName
        showKey.Show()
    End Sub

    Private Sub ComboBoxServices_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxServices.SelectedIndexChanged
        ' The help text is cleared and rebuilt on every selection change; an index outside 0–2
        ' leaves it empty.
        TextBoxShowKeyName.Text = ""
        Select Case (ComboBoxServices.SelectedIndex)
            Case 0
                TextBoxShowKeyName.Text = "limit : Number -(*) ต้องใส่เป็นเลข 1 เท่านั้น" & vbCrLf
                TextBoxShowKeyName.Text &= "firstName : String -(*) ชื่อบุคคล ที่ต้องการค้นหา" & vbCrLf
                TextBoxShowKeyName.Text &= "lastName : String -(*) นามสกุล ที่ต้องการค้นหา" & vbCrLf
                TextBoxShowKeyName.Text &= "middleName : String - ชื่อกลาง ที่ต้องการค้นหา" & vbCrLf
                TextBoxShowKeyName.Text &= "recordNumber : Number - ระบุเลขลำดับรายการที่ ต้องการค้นหา [พบมากกว่า 1 รายการ]" & vbCrLf
                TextBoxShowKeyName.Text &= ">>> เครื่องหมาย (*) คือ KeyName ที่ต้องใส่" & vbCrLf
            Case 1
                TextBoxShowKeyName.Text = "limit : Number -(*) ต้องใส่เป็นเลข 1 เท่านั้น" & vbCrLf
                TextBoxShowKeyName.Text &= "documentNumber : String -(*) หมายเลขคำขอมีบัตร" & vbCrLf
                TextBoxShowKeyName.Text &= ">>> เครื่องหมาย (*) คือ KeyName ที่ต้องใส่" & vbCrLf
            Case 2
                TextBoxShowKeyName.Text = "limit : Number -(*) จำนวนรายการที่ต้องการขอข้อมูล (จะต้องไม่เกิน 60)" & vbCrLf
                TextBoxShowKeyName.Text &= "hid : Number -(*) เลขรหัสประจำบ้าน (11 หลัก)" & vbCrLf
                TextBoxShowKeyName.Text &= "startRecord : Number -  ลำดับที่ของข้อมูลเริ่มต้น" & vbCrLf
                TextBoxShowKeyName.Text &= ">>> เครื่องหมาย (*) คือ KeyName ที่ต้องใส่" & vbCrLf
        End Select
    End Sub
End Class

' Runs a smart-card login: on load it fills the reader combo box, and the Login button reads the
' ID number, name and card ID from the card, then runs a two-step web authentication around an
' on-card PIN match, saves the returned token and opens Form6000. The click handler moves a stage
' counter ST from 0 up to 3, and each stage runs only if the one before set it, so a failure at
' any point just leaves a message in MsgPro. Every SCAPI call shares the returnCode and status
' fields, which are reset to sentinels before each call. ButtonWeb_Click builds its browser
' address from the step-2 response, which is kept in a field.
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports Newtonsoft.Json



Public Class FormLogin


    ''' <summary>
    ''' Fixed-size buffer that SCAPI.ListReader fills. int_form then trims it and splits it into
    ''' reader names.
    ''' </summary>
    Dim list_Reader As String
    ''' <summary>
    ''' Shared output of every SCAPI call. It is set to -99 before each call so that a value left
    ''' over from an earlier call is never read as a fresh result.
    ''' </summary>
    Dim status As Integer = -99
    ''' <summary>
    ''' Shared SCAPI return code. It is reset to 99 before each call and compared against
    ''' SCAPIERROR.SUCCESS afterwards.
    ''' </summary>
    Dim returnCode As Integer = 99
    ''' <summary>
    ''' Turns a SCAPI status number into text for the message box shown when PIN verification fails
    ''' with a status other than 1001.
    ''' </summary>
    Dim scapi_stt As New SCAPI.SCAPI_STATUS
    Dim ami_stt As New AMI.AMI_STATUS

    Dim rc9080 As AMI.Recive9080
    Dim rc9081 As AMI.Recive9081
    ''' <summary>
    ''' Session identifier handed to Form6000: the application's product name followed by the
    ''' current process id, so it stays the same for the life of the process.
    ''' </summary>
    Dim SID As String = Application.ProductName & Process.GetCurrentProcess.Id.ToString

    ''' <summary>
    ''' Kept at form level so later logins reuse the same Form6000 while it is still open.
    ''' </summary>
    Dim F6K As New Form6000
    ''' <summary>
    ''' The step-2 client, request and response live at form level, unlike the step-1 objects.
    ''' ButtonWeb_Click reads the response after a successful login.
    ''' </summary>
    Dim Objucauthenstep2 As New ucauthenmx.authenservicesClient
    Dim ObjucauthenReqStep2 As New ucauthenmx.authenStep2Request
    Dim ObjucauthenResStep2 As New ucauthenmx.authenStep2Response

    Private Sub FormLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        int_form()
    End Sub

    Private Sub ButtonLogin_Click(sender As Object, e As EventArgs) Handles ButtonLogin.Click
        Const CARD_TIMEOUT As Integer = 1000

        ' New Byte(64) holds 65 bytes. Str2Bin writes the applet id into it and sets pBCIDLen to
        ' the byte count.
        Dim arBCID() As Byte = New Byte(64) {}
        Dim pBCIDLen As Integer
        Dim uti As New Utilities
        Dim strPID As String
        Dim strName As String
        Dim strT As String
        Dim strF As String
        Dim strL As String
        Dim strLast As String
        Dim ST As Integer = 0

        ' Clears the result of the previous click and hides every data field, so that only the
        ' stages that succeed this time show anything.
        returnCode = 99
        status = -99
        MsgPro.Text = ""
        MsgPro.ForeColor = Color.Red

        Label2.Visible = False
        Label3.Visible = False
        Label4.Visible = False
        TextBoxPID.Visible = False
        TextBoxFname.Visible = False
        TextBoxLname.Visible = False
        LabelWS.Visible = False
        TextBoxWSToken.Visible = False
        ButtonWeb.Visible = False


        Try

            ' Opens the reader named in ComboBox1, so int_form must have listed at least one
            ' reader first.
            returnCode = SCAPI.OpenReader(ComboBox1.Text, status)
            ToolStripStatusLabel1.Text = "กำลังอ่านข้อมูลจากบัตรประชาชน..."

            ' ====================
            ' Open Card Reader
            ' ====================
            If returnCode = SCAPIERROR.SUCCESS Then
                returnCode = 99
                status = -99
                Dim strATR As String = Space(100)
                Dim pcchATR As Integer = 0
                ' The one-second CARD_TIMEOUT is passed as the wait time for the card status
                ' check.
                Dim nTimeout As Integer = CARD_TIMEOUT
                Dim pState As Integer = -999

                returnCode = SCAPI.GetCardStatus(strATR, pcchATR, nTimeout, pState, status)

                ' =============================
                ' Select Applet Technology
                ' =============================
                returnCode = 99
                status = -99
                Call uti.Str2Bin("A000000054480001", arBCID, pBCIDLen)
                returnCode = SCAPI.SelectApplet(arBCID(0), pBCIDLen, status)

                If returnCode = SCAPIERROR.SUCCESS Then
                    '===================
                    ' Read PID
                    '===================
                    returnCode = 99
                    status = -99
                    Dim select_fn As Integer = 0
                    Dim select_part As Integer = ReadPart.PERSONAL
                    Dim datatype_pid As Integer = DataType.PERSONALID

                    ' The card writes into a 15-character space-filled buffer. After Trim, only a
                    ' 13-character ID lets the flow go on to the web service.
                    strT = Space(15)
                    returnCode = SCAPI.ReadData(select_fn, select_part, datatype_pid, strT, status)
                    TextBoxPID.Text = strT
                    strPID = strT.Trim
                    '===================
                    ' Read First & Last Name
                    '===================
                    select_fn = 0
                    select_part = ReadPart.PERSONAL
                    datatype_pid = DataType.CHANAME
                    strT = Space(120)
                    returnCode = SCAPI.ReadData(select_fn, select_part, datatype_pid, strT, status)
                    strName = strT
                    ' Empty fields show up as "##". Turning them into "#-#" gives each empty field
                    ' the placeholder "-", so every field still ends in its own '#'.
                    strName = strName.Replace("##", "#-#")
                    ' Each piece runs from the start up to and including the first '#' found from
                    ' index 1. For "Mr.#John#-#Doe" the pieces are "Mr.#", "John#" and "-#", and
                    ' "Doe" is left over as strLast. If no '#' remains, the piece is empty,
                    ' String.Replace with an empty old value throws, and the Catch below shows the
                    ' message.
                    strL = strName.Substring(0, strName.IndexOf("#", 1) + 1)
                    strName = strName.Replace(strL, "")
                    strL = strL.Replace("#", "")

                    strF = strName.Substring(0, strName.IndexOf("#", 1) + 1)
                    strName = strName.Replace(strF, "")
                    strF = strF.Replace("#", "")

                    strT = strName.Substring(0, strName.IndexOf("#", 1) + 1)
                    strName = strName.Replace(strT, "")
                    strT = strT.Replace("#", "")

                    strLast = strName.Trim    'Last name
                    TextBoxFname.Text = strF
                    TextBoxLname.Text = strLast

                    ' Switches to a second applet before GetCardInfo. The card ID read here is
                    ' sent to both web-service steps together with the PID.
                    Call uti.Str2Bin("A000000084060002", arBCID, pBCIDLen)
                    returnCode = SCAPI.SelectApplet(arBCID(0), pBCIDLen, status)
                    '
                    '=================
                    ' Get CardID
                    '=================
                    Dim strCardID As String = Space(16)
                    Dim strCardIssuer As String = Space(20)
                    Dim strCardRevision As String = Space(20)
                    Dim strCardProfile As String = Space(20)
                    Dim strPK As String = Space(20)

                    returnCode = SCAPI.GetCardInfo(strCardID, strCardProfile, strPK, strCardIssuer, strCardRevision, status)

                    TextBoxCID.Text = strCardID
                    ToolStripStatusLabel1.Text = "อ่านข้อมูลจากบัตรสำเร็จ..."
                Else

                    'Applet fail

                End If
            Else

                'Open Reader Fail

            End If

        Catch ex As Exception
            Dim btn As Button = sender
            MessageBox.Show(ex.Message, btn.Text, MessageBoxButtons.OK, _
                        MessageBoxIcon.Warning, _
                        MessageBoxDefaultButton.Button1)
        End Try

        ' strPID gets a value only if the PID read above ran. An earlier reader, applet or
        ' exception failure therefore ends up here with the E002 prompt.
        If String.IsNullOrEmpty(strPID) Then
            MsgPro.Text = "E002:กรุณาเสียบบัตรประจำตัวประชาชนแล้วกดปุ่ม ""Login"" เพื่อเริ่มต้นใหม่"
            ToolStripStatusLabel1.Text = "ไม่สามารถอ่านข้อมูลจากบัตรประจำตัวประชาชนได้!!!"
        Else
            ' ST = 1 means a full 13-character PID was read. Anything shorter or longer stops the
            ' login quietly, with the fields still hidden.
            If strPID.Length = 13 Then
                ST = 1
                Label2.Visible = True
                Label3.Visible = True
                Label4.Visible = True

                TextBoxPID.Visible = True
                TextBoxFname.Visible = True
                TextBoxLname.Visible = True

            End If
        End If

        If ST = 1 Then
            ToolStripStatusLabel1.Text = "กำลังเชื่อมต่อกับระบบ Authentication Service..."
            Try


                ' The step-1 client is created and closed on every click. Its XKey is kept in
                ' TextBoxKEY because the card match and step 2 both need it later.
                Dim Objucauthenstep1 As New ucauthenmx.authenservicesClient
                Dim ObjucauthenReqstep1 As New ucauthenmx.authenStep1Request
                Dim ObjucauthenResStep1 As New ucauthenmx.authenStep1Response

                ObjucauthenReqstep1.pid = TextBoxPID.Text.Trim
                ObjucauthenReqstep1.cid = TextBoxCID.Text.Trim
                ObjucauthenReqstep1.clientversion = "10001"

                ObjucauthenResStep1 = Objucauthenstep1.authenStep1(ObjucauthenReqstep1)
                Objucauthenstep1.Close()
                TextBoxKEY.Text = ObjucauthenResStep1.[return].XKey


                ' "E000" is the only status treated as success. Any other status shows the
                ' service's own description and leaves ST at 1.
                If ObjucauthenResStep1.[return].status = "E000" Then

                    ST = 2
                    ToolStripStatusLabel1.Text = "เชื่อมต่อกับระบบ Authentication Service สำเร็จ..."

                Else
                    MsgPro.Text = ObjucauthenResStep1.[return].status_desc

                End If

            Catch ex As Exception
                MsgPro.Text = "E003:ไม่สามารถเชื่อมต่อกับระบบสปสช.ได้"
                ToolStripStatusLabel1.Text = "พบปัญหาไม่สามารถเชื่อมต่อกับระบบสปสช.ได้..."
            End Try
        End If

        ' ====================================
        ' PIN Verification
        ' ====================================
        returnCode = 99
        status = -99

        If ST = 2 Then
            ToolStripStatusLabel1.Text = "กำลังเริ่มกระบวนการ Match on Card  ด้วย PIN Code..."

            Try

            ' Selects the same applet again before the PIN stage, since the card may be left in
            ' another state between clicks.
            Call uti.Str2Bin("A000000084060002", arBCID, pBCIDLen)
            returnCode = SCAPI.SelectApplet(arBCID(0), pBCIDLen, status)


            Dim str_PinVersion As String = Space(5)
            Dim pcchPinVerion As Integer = 0

            Dim str_PinPolicy As String = Space(33)
            Dim pcchPinPolicy As Integer = 0
            returnCode = 99
            status = -99

            ' Reads the card's PIN settings. A PIN-policy length of zero is handled as a card with
            ' no PIN set, and the login is refused with E005.
            returnCode = SCAPI.GetInfoADM(str_PinVersion, pcchPinVerion, pcchPinPolicy, str_PinPolicy, status)
            ' Check PinPolicy
                If returnCode = SCAPIERROR.SUCCESS Then
                    'สำเร็จ=========================
                    If pcchPinPolicy = 0 Then
                        'Pinpolicy=0 ใบสั่งยาไม่มี PIN Code


                        MsgPro.Text = "E005:ไม่สามารถใช้งานระบบได้ เนื่องจากบัตรยังไม่ได้กำหนดค่า PIN Code"
                        ToolStripStatusLabel1.Text = "กระบวนการ Match on Card ไม่สำเร็จ..."
                    Else
                        ' Pinpolicy!=0 ให้ใส่ PIN Code
                        '------------------------------------------------
                        Dim RemainTime As Integer = 0

                        ' ------------------------
                        ' Verify PIN
                        ' ------------------------

                        returnCode = 99
                        status = -99
                        ' RemainTime comes back from the call. When status is 1001 it is treated
                        ' as a wrong PIN, and the message tells the user how many tries remain
                        ' before the card locks. Any other failure, such as a cancelled entry,
                        ' shows the raw rc/st values and SCAPI's status text.
                        returnCode = SCAPI.VerifyPIN(1, 0, RemainTime, status)
                        If returnCode = SCAPIERROR.SUCCESS Then
                            ToolStripStatusLabel1.Text = "กระบวนการ Match on Card สำเร็จ..."
                            Dim buCard As Integer = 0
                            Dim buCommu As Integer = 1

                            ' Get MatchStatus-------------------------------
                            Dim inBuf As String
                            Dim inBufLen As Integer
                            Dim cStatus As Integer
                            Dim uid_value As String
                            Dim uidLen As Integer

                            ' The XKey from step 1 is converted by Bin2Str with length 32 and
                            ' becomes the input buffer for the on-card match check.
                            inBuf = uti.Bin2Str(TextBoxKEY.Text, 32)
                            inBufLen = inBuf.Length
                            uid_value = Space(64)
                            uidLen = 64
                            cStatus = 0

                            returnCode = 99
                            status = -99

                            returnCode = SCAPI.GetMatchStatus(buCommu, buCard, inBuf, inBufLen, uid_value, uidLen, cStatus, status)
                            If returnCode = SCAPIERROR.SUCCESS Then
                                ' cStatus = 1 is the only value taken as a card-accepted match.
                                ' The uid buffer it returns is then passed to EnvelopeGMSx.
                                If cStatus = 1 Then

                                    TextBox4.Text = uid_value

                                    Dim rc_Data As String = Space(255)
                                    Dim rc_Datalen As Integer = 255

                                    returnCode = 99
                                    status = -99

                                    returnCode = SCAPI.EnvelopeGMSx(1, uid_value, uidLen, rc_Data, rc_Datalen, status)
                                    '------------------------------------------------------------------------
                                    If returnCode = SCAPIERROR.SUCCESS Then
                                        ' The envelope output becomes the ykey of the step-2
                                        ' request. Setting ST = 3 is the only way the step-2 call
                                        ' runs.
                                        TextBox5.Text = rc_Data
                                        ST = 3

                                    End If
                                Else
                                    'การ์ดไม่ยอมรับ

                                End If
                            Else
                                'GetMatchStatus Fail

                            End If
                        Else
                            If status = 1001 Then
                                MessageBox.Show("E004:PIN Code ไม่ถูกต้องหากผิดต่อเนื่องอีก " & RemainTime.ToString & " ครั้ง บัตรจะถูก Lock กดปุ่ม""Login""เพื่อเริ่มต้นอีกครั้ง ")
                                MsgPro.Text = "E004:PIN Code ไม่ถูกต้องหากผิดต่อเนื่องอีก " & RemainTime.ToString & " ครั้ง บัตรจะถูก Lock  กดปุ่ม""Login""เพื่อเริ่มต้นอีกครั้ง  "
                                ToolStripStatusLabel1.Text = "กระบวนการ Match on Card ไม่สำเร็จ..."
                            Else
                                'ถ้ากด Cancel ให้ทำงาน
                                MessageBox.Show(System.Environment.NewLine & "[rc=" & returnCode.ToString & "] [st=" & status.ToString & "] " & scapi_stt.GetStatus(status))
                                MsgPro.Text = "E004:PIN Code ไม่ถูกต้องหากผิดต่อเนื่องเกิน 3 ครั้งบัตรจะถูก Lock  กดปุ่ม""Login""เพื่อเริ่มต้นอีกครั้ง "
                                ToolStripStatusLabel1.Text = "กระบวนการ Match on Card ไม่สำเร็จ..."

                            End If
                            'ถ้าผิดติดต่อกันบัตรจะถูก  Lock 
                        End If
                    End If
                Else
                    'ไม่สำเร็จ=========================

                End If

            Catch ex As Exception
                Dim btn As Button = sender
                MessageBox.Show(ex.Message, btn.Text, MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)
            End Try

        End If

        If ST = 3 Then
            ToolStripStatusLabel1.Text = "กำลังเชื่อมต่อกับระบบ Authentication Service เพื่อตรวจสอบความถูกต้องกระบวนการ Match on Card ..."
            Try


            ' Step 2 resends pid, cid and client version together with both keys. xkey goes back
            ' exactly as received, while ykey is trimmed of buffer padding.
            ObjucauthenReqStep2.pid = TextBoxPID.Text.Trim
            ObjucauthenReqStep2.cid = TextBoxCID.Text.Trim
            ObjucauthenReqStep2.clientversion = "10001"
            ObjucauthenReqStep2.xkey = TextBoxKEY.Text
            ObjucauthenReqStep2.ykey = TextBox5.Text.Trim

            ObjucauthenResStep2 = Objucauthenstep2.authenStep2(ObjucauthenReqStep2)

            TextBoxWSToken.Text = ObjucauthenResStep2.[return].tokenws

            If ObjucauthenResStep2.[return].status = "E000" Then
                ButtonWeb.Visible = True
                TextBoxWSToken.Visible = True
                LabelWS.Visible = True
                ButtonWeb.Focus()

                ' Overwrites, without appending, nhso_token.txt in the working directory with one
                ' line "pid#token".
                Dim MyFile As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("nhso_token.txt", False)
                MyFile.WriteLine(TextBoxPID.Text.Trim & "#" & TextBoxWSToken.Text.Trim)
                MyFile.Close()

                MsgPro.ForeColor = Color.Green
                MsgPro.Text = "Authentication successful "
                ToolStripStatusLabel1.Text = " Authentication successful..."

                ' A 6000 form that the user closed is disposed, so a new one is opened.
                If F6K.IsDisposed Then F6K = New Form6000
                ' Form6000 gets the session id and token before Show, so they are in place when it
                ' opens.
                F6K.setSID = SID
                F6K.setTkey = TextBoxWSToken.Text.Trim
                F6K.Show()
            Else
                MsgPro.Text = ObjucauthenResStep2.[return].status_desc
            End If

            Catch ex As Exception
                MsgPro.Text = "E003:ไม่สามารถเชื่อมต่อกับระบบสปสช.ได้"
                ToolStripStatusLabel1.Text = "พบปัญหาไม่สามารถเชื่อมต่อกับระบบสปสช.ได้..."
            End Try
        End If

    End Sub

    Private Sub ButtonWeb_Click(sender As Object, e As EventArgs) Handles ButtonWeb.Click
        ' Builds the query string from parameter names and values returned by step 2. The button
        ' is only shown after step 2 returns "E000", which is when these response fields are
        ' filled.
        Dim MyString As String = "http://ucsearch.nhso.go.th/ucsearch/login_smc.jsp?" & ObjucauthenResStep2.[return].paramname.ToString & "=" & ObjucauthenResStep2.[return].param & "&pid=" & TextBoxPID.Text.Trim & "&" & ObjucauthenResStep2.[return].pidname.Trim & "=" & TextBoxPID.Text

        Process.Start(MyString)

    End Sub

    ''' <summary>
    ''' Called on load and by Refresh. It repopulates the reader list and enables Login only when
    ''' SCAPI.ListReader succeeds.
    ''' </summary>
    Sub int_form()
        MsgPro.Text = " "
        ComboBox1.Items.Clear()
        ToolStripStatusLabel1.Text = "กำลังตรวจสอบเครื่องอ่านบัตรที่เชื่อมต่อในระบบ..."
        list_Reader = Space(1000)
        returnCode = SCAPI.ListReader(list_Reader, status)
        If returnCode = SCAPIERROR.SUCCESS Then
            list_Reader = list_Reader.Trim
            ' After trimming and removing null characters, the list is a run of entries, each a
            ' two-digit length followed by that many characters. "05ABCDE03XYZ" gives the readers
            ' "ABCDE" and "XYZ".
            list_Reader = list_Reader.Replace(vbNullChar, "")
            Dim s_len As String
            While list_Reader.Length > 0
                s_len = list_Reader.Substring(0, 2)

                Dim n As Integer = Integer.Parse(s_len)

                ComboBox1.Items.Add(list_Reader.Substring(2, n))
                list_Reader = list_Reader.Substring(n + 2)

            End While

            ToolStripStatusLabel1.Text = "พบเครื่องอ่านบัตรที่เชื่อมต่อในระบบ..."
            ButtonLogin.Enabled = True
            ToolStripStatusLabel1.Text = "สถานะเครื่องอ่านบัตรพร้อมใช้งาน..."
            Me.ActiveControl = ButtonLogin
        Else
            'ListReader
            MsgPro.Text = "E001:ไม่พบเครื่องอ่านบัตร กรุณาตรวจสอบเครื่องอ่านบัตรและกดปุ่ม""Refresh""เพื่อเริ่มต้นใหม่ "
            ButtonLogin.Enabled = False
            Me.ActiveControl = ButtonRefresh
        End If

        ' After Items.Clear the index is -1, so this picks the first reader whenever the list is
        ' not empty.
        If ComboBox1.SelectedIndex + 1 < ComboBox1.Items.Count Then

            ComboBox1.SelectedIndex += 1
        End If
        ButtonLogin.Focus()
    End Sub

    Private Sub ButtonRefresh_Click(sender As Object, e As EventArgs) Handles ButtonRefresh.Click
        int_form()

    End Sub

End Class

''' <summary>
''' Drives Form6000 through its text boxes and buttons and checks the text its send button writes,
''' which comes from AMI_REQUEST searching linkage.json. The first three tests call Ui.StartAuthen
''' and log in through FormLogin with the PIN card before sending real searches. The last three use
''' a Form6000 shown without login, so they reach only the form's own input checks, its send error
''' and its key window. AddInput builds every request, and keys appear in the order of its calls.
''' </summary>
Public Class Form6000Tests

    ' Logs in with the PIN card, as a user does, and gives the Form6000 that FormLogin opens.
    Private Function LoggedIn() As Form6000
        ' VerifyPIN reads SCAPI_PIN before it would show the PIN dialog, so the login runs without
        ' one; 1234 must be the first reader's card PIN.
        Environment.SetEnvironmentVariable("SCAPI_PIN", "1234")
        Shown(Of FormLogin)().ButtonLogin.PerformClick()
        Return OpenForm(Of Form6000)()
    End Function

    Private Sub AddInput(f As Form6000, key As String, value As String)
        f.TextBoxKeyName.Text = key
        f.TextBoxValue.Text = value
        f.ButtonAddInput.PerformClick()
    End Sub

    <Fact>
    Sub Service042FindsThePersonByName()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Dim f = LoggedIn()
                   Assert.Contains("firstName", f.TextBoxShowKeyName.Text)
                   ' Service 042 accepts only limit 1 (maxLimit in AMI.Search) and also requires
                   ' firstName and lastName.
                   AddInput(f, "limit", "1")
                   AddInput(f, "firstName", "สมชาย")
                   AddInput(f, "lastName", "ใจดี")
                   f.ButtonSend6000.PerformClick()
                   Assert.Contains("ReturnCode: 0", f.TextBoxOutPut.Text)
                   Assert.Contains("ReturnStatus: 00000", f.TextBoxOutPut.Text)
                   ' total counts every match, here 2, while data holds only limit records from
                   ' the start record, so one person is listed.
                   Assert.Contains("""total"":2", f.TextBoxOutPut.Text)
                   Assert.Contains("""pid"":""1101700230015""", f.TextBoxOutPut.Text)
               End Sub)
    End Sub

    <Fact>
    Sub Service007ListsTheHouse()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Dim f = LoggedIn()
                   ' Index 2 picks the third service, 007, which needs hid and allows limit up to
                   ' 60, the largest value accepted.
                   f.ComboBoxServices.SelectedIndex = 2
                   Assert.Contains("hid", f.TextBoxShowKeyName.Text)
                   AddInput(f, "limit", "60")
                   AddInput(f, "hid", "10010012345")
                   f.ButtonSend6000.PerformClick()
                   Assert.Contains("Service: 007", f.TextBoxOutPut.Text)
                   Assert.Contains("""total"":3", f.TextBoxOutPut.Text)
                   Assert.Contains("3100500678902", f.TextBoxOutPut.Text)
               End Sub)
    End Sub

    <Fact>
    Sub UnknownPersonAndMissingKeyAreRefused()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Dim f = LoggedIn()
                   AddInput(f, "limit", "1")
                   ' No person has this first name, so found is empty; its count 0 is below start
                   ' 1, giving 00404.
                   AddInput(f, "firstName", "ไม่มี")
                   AddInput(f, "lastName", "ใจดี")
                   f.ButtonSend6000.PerformClick()
                   Assert.Contains("ReturnStatus: 00404", f.TextBoxOutPut.Text)

                   f.ButtonClear.PerformClick()
                   ' With limit alone, Search checks the required keys in order and reports the
                   ' first one missing, firstName, with 00400.
                   AddInput(f, "limit", "1")
                   f.ButtonSend6000.PerformClick()
                   Assert.Contains("ReturnStatus: 00400", f.TextBoxOutPut.Text)
                   Assert.Contains("firstName is required", f.TextBoxOutPut.Text)
               End Sub)
    End Sub

    <Fact>
    Sub InputJoinsEncodedPairsAndRefusesAnEmptyKeyOrShortInput()
        Ui.Run(Sub()
                   Dim f = Shown(Of Form6000)()
                   AddInput(f, "limit", "1")
                   AddInput(f, "firstName", "ก ข")
                   ' Pairs are joined with & in the order added; each Thai character becomes three
                   ' UTF-8 percent escapes and the space a +.
                   Assert.Equal("limit=1&firstName=%E0%B8%81+%E0%B8%82", f.TextBoxUrlEncode.Text)

                   ' An empty key is refused with a single box titled Add Input.
                   Dim boxes = WithDialogs(Sub() AddInput(f, "", "x"))
                   Assert.Equal({"Add Input"}, boxes)

                   f.ButtonClear.PerformClick()
                   AddInput(f, "a", "1")
                   ' The form refuses input a=1 with a box before any request goes out, so the
                   ' output stays empty.
                   boxes = WithDialogs(AddressOf f.ButtonSend6000.PerformClick)
                   Assert.Equal({"ส่ง 6000"}, boxes)
                   Assert.Equal("", f.TextBoxOutPut.Text)
               End Sub)
    End Sub

    <Fact>
    Sub RequestWithoutTokenShowsTheSendError()
        Ui.Run(Sub()
                   Dim f = Shown(Of Form6000)()
                   ' A session id is set but no login gave a token, so AMI_REQUEST refuses; Refuse
                   ' returns -1 for every kind of refusal, which the form shows as the send error.
                   f.setSID = "valvoria1"
                   AddInput(f, "limit", "1")
                   f.ButtonSend6000.PerformClick()
                   Assert.StartsWith("AMI_REQUEST() Send Error ReturnCode: -1", f.TextBoxOutPut.Text)
               End Sub)
    End Sub

    <Fact>
    Sub ShowKeyOpensTheKeyNameWindow()
        Ui.Run(Sub()
                   Dim f = Shown(Of Form6000)()
                   f.ButtonShowKey.PerformClick()
                   Assert.True(OpenForm(Of FormShowKeyName)().Visible)
               End Sub)
    End Sub
End Class

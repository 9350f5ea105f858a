''' <summary>
''' Checks FormLogin's login against the SCAPI and AuthenServer code: the reader list, the card
''' checks behind the E001 to E005 messages, both authentication steps, and what a successful login
''' leaves behind. Card data come from cards.txt or from the lines given to UseCards, and PINs from
''' SCAPI_PIN or from the PIN dialog answered through WithDialogs. Tests that reach the service call
''' Ui.StartAuthen first, and Ui.StopAuthen makes a step fail.
''' </summary>
Public Class LoginTests
    ''' <summary>
    ''' The PID of the first reader's card, checked on the form, in the saved token file and in the
    ''' browser address.
    ''' </summary>
    Const PID As String = "1101700230015"

    <Fact>
    Sub StartListsTheReadersAndSelectsTheFirst()
        Ui.Run(Sub()
                   Dim f = Shown(Of FormLogin)()
                   ' ListReader puts a two-digit length before each name, 17 before the
                   ' 17-character first one, so the form must split them back into these three.
                   Assert.Equal({"Stand-in Reader 1", "Stand-in Reader 2", "Stand-in Reader 3"}, f.ComboBox1.Items.Cast(Of String))
                   Assert.Equal(0, f.ComboBox1.SelectedIndex)
                   Assert.True(f.ButtonLogin.Enabled)
               End Sub)
    End Sub

    <Fact>
    Sub NoReaderGivesE001AndRefreshReadsTheListAgain()
        Ui.Run(Sub()
                   ' LoadReaders skips lines beginning with #, so this file gives no readers;
                   ' ListReader fails with status 1 and the form shows E001.
                   UseCards("# no reader")
                   Dim f = Shown(Of FormLogin)()
                   Assert.StartsWith("E001:", f.MsgPro.Text)
                   Assert.False(f.ButtonLogin.Enabled)
                   Assert.Empty(f.ComboBox1.Items)

                   ' Clearing SCAPI_DATA makes LoadReaders read cards.txt beside the SCAPI library
                   ' again, so Refresh lists its three readers.
                   Environment.SetEnvironmentVariable("SCAPI_DATA", Nothing)
                   f.ButtonRefresh.PerformClick()
                   Assert.Equal(3, f.ComboBox1.Items.Count)
                   Assert.True(f.ButtonLogin.Enabled)
               End Sub)
    End Sub

    <Fact>
    Sub LoginShowsAndSavesTheTokenAndOpensForm6000()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Environment.SetEnvironmentVariable("SCAPI_PIN", "1234")
                   Dim f = Shown(Of FormLogin)()
                   f.ButtonLogin.PerformClick()

                   ' Fill pads each value with spaces to its buffer's length, hence the Trim on
                   ' PID and card ID.
                   Assert.Equal(PID, f.TextBoxPID.Text.Trim)
                   Assert.Equal("สมชาย", f.TextBoxFname.Text)
                   Assert.Equal("ใจดี", f.TextBoxLname.Text)
                   Assert.Equal("03F1A2B3C4D5E6F7", f.TextBoxCID.Text.Trim)
                   Assert.Equal("Authentication successful ", f.MsgPro.Text)
                   Assert.Equal(Color.Green, f.MsgPro.ForeColor)
                   Assert.True(f.ButtonWeb.Visible)
                   Dim token As String = f.TextBoxWSToken.Text
                   ' Fresh writes 16 random bytes as 32 upper-case hex digits without dashes.
                   Assert.Matches("^[0-9A-F]{32}$", token)
                   ' The token file holds the PID and the token joined by #.
                   Assert.Equal(PID & "#" & token, IO.File.ReadAllText("nhso_token.txt").TrimEnd())
                   Assert.True(OpenForm(Of Form6000)().Visible)

                   ' The user closes the 6000 form, and the next login opens it again.
                   OpenForm(Of Form6000)().Close()
                   ' The second login must show a new Form6000, since the first was closed.
                   f.ButtonLogin.PerformClick()
                   Assert.True(OpenForm(Of Form6000)().Visible)
               End Sub)
    End Sub

    <Fact>
    Sub ButtonWebHandsTheUcsearchAddressToTheBrowser()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Environment.SetEnvironmentVariable("SCAPI_PIN", "1234")
                   Dim f = Shown(Of FormLogin)()
                   f.ButtonLogin.PerformClick()
                   ' The stand-in's paramname is "token", its param the token, its pidname "smcpid".
                   Dim address As String = "http://ucsearch.nhso.go.th/ucsearch/login_smc.jsp?token=" & f.TextBoxWSToken.Text &
                       "&pid=" & PID & "&smcpid=" & f.TextBoxPID.Text
                   ' Mono here starts an address only as a program at its own path (stubs/Browser).
                   Dim browser As String = address.Replace("http://", "http:/")
                   IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(browser))
                   IO.File.Copy("Browser.exe", browser, True)
                   ' A log left by an earlier run would end the wait below at once, so it is
                   ' removed first.
                   IO.File.Delete("browser.log")

                   f.ButtonWeb.PerformClick()
                   Dim waited As Integer = 0
                   ' Polls at most 100 times at 100 ms, about 10 seconds, since the browser
                   ' program runs in its own process.
                   While Not IO.File.Exists("browser.log") AndAlso waited < 100
                       Threading.Thread.Sleep(100)
                       waited += 1
                   End While
                   ' The copied tree is deleted before the assert, so it goes even when the
                   ' address does not match.
                   IO.Directory.Delete("http:", True)
                   Assert.Equal(address, IO.File.ReadAllText("browser.log"))
               End Sub)
    End Sub

    <Fact>
    Sub EmptySlotGivesE002()
        Ui.Run(Sub()
                   Dim f = Shown(Of FormLogin)()
                   ' Index 2 is the third reader. A reader line with fewer than seven fields gets
                   ' no card, so GetCardStatus fails with ST_NO_CARD and the form shows E002.
                   f.ComboBox1.SelectedIndex = 2
                   f.ButtonLogin.PerformClick()
                   Assert.StartsWith("E002:", f.MsgPro.Text)
                   Assert.False(f.TextBoxPID.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub CardWithoutPinGivesE005()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Dim f = Shown(Of FormLogin)()
                   ' A card whose PIN field reads none gets pinPolicy 0 from GetInfoADM, and
                   ' VerifyPIN can never succeed for it; the form stops with E005.
                   f.ComboBox1.SelectedIndex = 1
                   f.ButtonLogin.PerformClick()
                   Assert.StartsWith("E005:", f.MsgPro.Text)
                   Assert.False(f.ButtonWeb.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub WrongPinGivesE004WithTheTriesLeftUntilTheRightPin()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Environment.SetEnvironmentVariable("SCAPI_PIN", "0000")
                   Dim f = Shown(Of FormLogin)()
                   ' Each wrong PIN lowers TriesLeft from 3 to 2, then to 1, and the right PIN
                   ' sets it back to 3. A third wrong try would lock the card at 0, after which
                   ' even 1234 fails with status 1002.
                   For Each triesLeft In {2, 1}
                       Dim boxes = WithDialogs(AddressOf f.ButtonLogin.PerformClick)
                       ' With SCAPI_PIN set, VerifyPIN shows no PIN dialog, so the single window
                       ' is the form's own message.
                       Assert.Single(boxes)
                       Assert.StartsWith("E004:", f.MsgPro.Text)
                       Assert.Contains("อีก " & triesLeft & " ครั้ง", f.MsgPro.Text)
                   Next
                   Environment.SetEnvironmentVariable("SCAPI_PIN", "1234")
                   f.ButtonLogin.PerformClick()
                   Assert.True(f.ButtonWeb.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub CancelledPinPromptStopsTheLogin()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Dim f = Shown(Of FormLogin)()
                   ' The PIN dialog shows only when SCAPI_PIN is unset. Cancel makes PinPrompt.Ask
                   ' return Nothing and VerifyPIN fail with 1003, which the form reports under
                   ' E004 as it does a wrong PIN.
                   Dim windows = WithDialogs(AddressOf f.ButtonLogin.PerformClick,
                                             Sub(w) If w.Text = "PIN" Then w.CancelButton.PerformClick() Else w.Close())
                   Assert.Equal("PIN", windows.First)
                   Assert.StartsWith("E004:", f.MsgPro.Text)
                   Assert.False(f.ButtonWeb.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub CardUnknownToTheServiceShowsItsStatusDescription()
        Ui.StartAuthen()
        Ui.Run(Sub()
                   ' Step 1 answers E101 when no line of AuthenServer's cards.txt has this PID and
                   ' card ID; the card was read first, so its PID box is shown.
                   UseCards("Other Reader|3100900000001|0399999999999999|นาย#ทดสอบ##ระบบ|1234|00|UID")
                   Dim f = Shown(Of FormLogin)()
                   f.ButtonLogin.PerformClick()
                   Assert.StartsWith("E101:", f.MsgPro.Text)
                   Assert.True(f.TextBoxPID.Visible)

                   ' A known card whose key is not the one the service holds is refused at step 2.
                   UseCards("Stand-in Reader 1|1101700230015|03F1A2B3C4D5E6F7|นาย#สมชาย##ใจดี|1234|00000000000000000000000000000000|UID")
                   Environment.SetEnvironmentVariable("SCAPI_PIN", "1234")
                   ' Refresh runs LoadReaders again; the new line becomes a new card entry with
                   ' its full PIN tries.
                   f.ButtonRefresh.PerformClick()
                   f.ButtonLogin.PerformClick()
                   Assert.StartsWith("E201:", f.MsgPro.Text)
                   Assert.False(f.ButtonWeb.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub ServiceDownAtEitherStepGivesE003()
        ' With the service stopped, step 1 cannot be reached and the form shows E003.
        Ui.StopAuthen()
        Ui.Run(Sub()
                   Dim f = Shown(Of FormLogin)()
                   f.ButtonLogin.PerformClick()
                   Assert.StartsWith("E003:", f.MsgPro.Text)
               End Sub)

        ' The service stops while the PIN is asked for, after step 1 and before step 2.
        Ui.StartAuthen()
        Ui.Run(Sub()
                   Dim f = Shown(Of FormLogin)()
                   ' The handler runs when the PIN dialog opens, after step 1. It stops the
                   ' service, types into the box named pinBox and presses OK, so step 2 is the
                   ' step that fails.
                   WithDialogs(AddressOf f.ButtonLogin.PerformClick,
                               Sub(w)
                                   Ui.StopAuthen()
                                   w.Controls("pinBox").Text = "1234"
                                   w.AcceptButton.PerformClick()
                               End Sub)
                   Assert.StartsWith("E003:", f.MsgPro.Text)
                   Assert.False(f.ButtonWeb.Visible)
               End Sub)
    End Sub
End Class

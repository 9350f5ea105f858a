''' <summary>
''' Runs the forms on one thread of their own, answers the modal windows they open, and starts
''' and stops the authentication stand-in.
''' </summary>
Friend Module Ui
    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private server As Process

    Sub New()
        Dim thread As New Threading.Thread(Sub()
                                               For Each item In work.GetConsumingEnumerable()
                                                   item()
                                               Next
                                           End Sub) With {.IsBackground = True}
        ' This thread pumps no messages between clicks, and Mono's HTTP client may post its completion
        ' to the forms' synchronization context, which would then wait for the call's timeout.
        WindowsFormsSynchronizationContext.AutoInstall = False
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() StopAuthen()
    End Sub

    ''' <summary>Runs body on the forms' thread and closes every form that it left open.</summary>
    Sub Run(body As Action)
        Dim failure As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim
            work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         End Try
                         For Each f In Application.OpenForms.Cast(Of Form).ToList
                             f.Dispose()
                         Next
                         Environment.SetEnvironmentVariable("SCAPI_DATA", Nothing)
                         Environment.SetEnvironmentVariable("SCAPI_PIN", Nothing)
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
    End Sub

    ''' <summary>
    ''' Does action while a timer answers each modal window it opens: answer gets the window (by
    ''' default it is closed). Gives the windows' texts.
    ''' </summary>
    Function WithDialogs(action As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form).Where(Function(w) w.Modal).ToList
                                           texts.Add(f.Text)
                                           If answer Is Nothing Then f.Close() Else answer(f)
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    Function Shown(Of T As {Form, New})() As T
        Dim f As New T
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault
    End Function

    ''' <summary>A card-reader data file for the stand-in, in place of its own.</summary>
    Sub UseCards(ParamArray lines() As String)
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, lines)
        Environment.SetEnvironmentVariable("SCAPI_DATA", path)
    End Sub

    Sub StartAuthen()
        If server IsNot Nothing AndAlso Not server.HasExited Then Return
        server = Process.Start(New ProcessStartInfo("mono", "AuthenServer.exe") With {
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.StartsWith("listening", server.StandardOutput.ReadLine())
    End Sub

    Sub StopAuthen()
        If server Is Nothing OrElse server.HasExited Then Return
        server.Kill()
        server.WaitForExit()
    End Sub
End Module

' Each test opens Form1 as the program does and drives it as a user would. The tests stay in one
' class, so that they run one after another.
Public Class Form1Tests

    ''' <summary>
    ''' Phoneme strings the form is expected to show in tbPhonemes after speaking its text with the
    ''' Dutch voice and with the American English voice.
    ''' </summary>
    Private Const DutchPhonemes As String = "spr'e:k@nd'uj'@z'o:"
    Private Const AmericanEnglishPhonemes As String = "spr'Ek@nd'oUdZ'i:z'oU"

    ''' <summary>
    ''' Collects what Application.ThreadException reports, so the close test can assert that nothing
    ''' failed.
    ''' </summary>
    Private ReadOnly _threadExceptions As New List(Of Exception)

    ' The wrapper's events come back through the synchronization context that is current when
    ' Form1 makes it, and Application.DoEvents delivers them, as the program's message loop does.
    Private Function OpenForm(Optional culture As String = "nl-NL") As Form1
        Thread.CurrentThread.CurrentUICulture = New CultureInfo(culture)
        ' Must be set before Form1 is made, because the Wrapper captures
        ' SynchronizationContext.Current in its constructor; with a plain context, Send would run
        ' the handlers on the speaking thread.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        AddHandler Application.ThreadException, Sub(sender, e) _threadExceptions.Add(e.Exception)
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    Private Shared Sub SpeakAndWait(form As Form1)
        form.btnSpeak.PerformClick()
        Dim limit As Date = Date.Now.AddSeconds(60)
        ' Send blocks the speaking thread until DoEvents pumps the message, so the loop must keep
        ' pumping; btnSpeak turning enabled again ends the wait, and the limit fails the test
        ' rather than hanging it.
        Do Until form.btnSpeak.Enabled
            Assert.True(Date.Now < limit, "Speaking did not finish in time.")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Sub Raise(target As Object, handlerName As String, ParamArray arguments As Object())
        ' Reaches protected On… methods and private handlers by name; a wrong name leaves
        ' GetMethod returning Nothing, so Invoke fails.
        target.GetType().GetMethod(handlerName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, arguments)
    End Sub

    <Fact>
    Public Sub StartListsEspeakVoicesAndSelectsTheDutchOne()
        Dim form As Form1 = OpenForm()
        ' Parses the listing the same way the Wrapper does, skipping the header and taking the
        ' fourth column, so the combo box must keep espeak-ng's order.
        Dim listing As Process = Process.Start(New ProcessStartInfo("espeak-ng", "--voices") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim voiceNames As IEnumerable(Of String) =
            listing.StandardOutput.ReadToEnd().Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Skip(1).
            Select(Function(line) line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)(3))

        Assert.Equal(voiceNames, form.cmbInstalledVoices.Items.Cast(Of String)())
        Assert.Equal("Dutch", form.cmbInstalledVoices.SelectedItem)
        form.Close()

        ' The invariant culture's language has no voice, so the first voice is taken.
        form = OpenForm("")
        Assert.Equal(voiceNames.First(), form.cmbInstalledVoices.SelectedItem)
        form.Close()
    End Sub

    <Fact>
    Public Sub SpeakLogsEachWordAndShowsItsPhonemes()
        Dim form As Form1 = OpenForm()
        Dim sound As String = Path.Combine(Path.GetTempPath(), "speech.wav")
        File.Delete(sound)
        ' Added after Form1's own handlers, so it runs after them in the same click.
        AddHandler form.btnSpeak.Click,
            Sub()
                Dim typed As New KeyPressEventArgs("x"c)
                Raise(form.tbText, "OnKeyPress", typed)
                Assert.True(typed.Handled, "Typing is not blocked while speaking.")
            End Sub

        SpeakAndWait(form)

        Dim log As String() = form.lbxLog.Items.Cast(Of String)().ToArray()
        Assert.Equal("start", log.First())
        Assert.Equal("finish", log.Last())
        ' The Wrapper raises one Progress per whitespace-separated word.
        Assert.Equal(4, log.Count(Function(line) line = "progress"))
        Assert.Equal(DutchPhonemes, form.tbPhonemes.Text)
        Assert.Equal(form.tbText.Text.Length, form.tbText.SelectionStart)
        Assert.True(File.Exists(sound))
        form.Close()
    End Sub

    <Fact>
    Public Sub ChosenVoiceSpeaksNext()
        Dim form As Form1 = OpenForm()
        form.cmbInstalledVoices.SelectedItem = "English_(America)"
        ' Setting SelectedItem in code does not raise SelectionChangeCommitted, so the test raises
        ' it as a user's choice would.
        Raise(form.cmbInstalledVoices, "OnSelectionChangeCommitted", EventArgs.Empty)

        SpeakAndWait(form)

        Assert.Equal(AmericanEnglishPhonemes, form.tbPhonemes.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub CloseRunsFormClosedWithoutAnError()
        Dim form As Form1 = OpenForm()
        form.Close()
        Assert.True(form.IsDisposed)
        Assert.Empty(_threadExceptions)
    End Sub

    <Fact>
    Public Sub ProgressPastInt32IsLoggedNotThrown()
        Dim form As Form1 = OpenForm()
        ' 2147483648 is one past Int32's range; the form must log the failure on it rather than
        ' throw.
        Raise(form, "_fluencyTTSWrapper_Progress", form, New ProgressEventArgs(CUInt(Integer.MaxValue) + 1UI, 1UI))
        Assert.Contains("exception during Progress event handling", form.lbxLog.Items.Cast(Of String)())
        form.Close()
    End Sub

End Class

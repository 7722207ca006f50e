' Stand-in for the speech engine's .NET wrapper, a Windows DLL that can't be had here. It lists
' espeak-ng's voices and hands the speech work to espeak-ng and sox, run as processes; the sound
' goes to speech.wav in the temp folder, which stands in for the sound card.
Public Class Wrapper
    Implements IDisposable

    Public Event StartedSpeaking As EventHandler
    Public Event Phoneme As EventHandler(Of PhonemeEventArgs)
    Public Event Progress As EventHandler(Of ProgressEventArgs)
    Public Event FinishedSpeaking As EventHandler

    Private Class Voice
        Public Language As String
        Public Name As String
        Public File As String
    End Class

    Private Class Channel
        Public VoiceFile As String
        Public Tempo As Integer
        Public Volume As Integer = 100
        Public Balance As Integer
    End Class

    ' espeak-ng's normal speed, in words a minute; each tempo step is a tenth of it.
    Private Const NormalWordsPerMinute As Integer = 175

    Private ReadOnly _context As SynchronizationContext
    Private ReadOnly _voices As New List(Of Voice)
    Private _voice As Voice
    Private _channel As Channel

    Public ReadOnly Property MajorVersion As Integer
    Public ReadOnly Property MinorVersion As Integer
    Public ReadOnly Property UserDataPath As String

    Public Sub New()
        _context = If(SynchronizationContext.Current, New SynchronizationContext())

        ' "eSpeak NG text-to-speech: 1.51  Data at: <folder>"
        Dim version As Match = Regex.Match(Run("espeak-ng", "--version", Nothing), "(\d+)\.(\d+)\s+Data at:(.*)")
        MajorVersion = CInt(version.Groups(1).Value)
        MinorVersion = CInt(version.Groups(2).Value)
        UserDataPath = version.Groups(3).Value.Trim()

        ' Columns: Pty, Language, Age/Gender, VoiceName, File, Other Languages, under a header line.
        For Each line As String In Run("espeak-ng", "--voices", Nothing).Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
            Dim columns As String() = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            _voices.Add(New Voice With {.Language = columns(1), .Name = columns(3), .File = columns(4)})
        Next
    End Sub

    Public ReadOnly Property VoiceCount As UInteger
        Get
            Return CUInt(_voices.Count)
        End Get
    End Property

    Public Function GetVoiceName(id As UInteger) As String
        Return _voices(CInt(id) - 1).Name
    End Function

    Public ReadOnly Property PreferredVoiceName As String
        Get
            Dim language As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
            Return _voices.Find(Function(v) v.Language = language)?.Name
        End Get
    End Property

    Public Sub CreateVoice(name As String)
        _voice = _voices.Find(Function(v) v.Name = name)
        If _voice Is Nothing Then Throw New ArgumentException("espeak-ng lists no voice named " & name, NameOf(name))
    End Sub

    Public Sub DeleteVoice()
        _voice = Nothing
    End Sub

    Public Sub CreateChannel()
        If _voice Is Nothing Then Throw New InvalidOperationException("A channel needs a voice: create one first.")
        _channel = New Channel With {.VoiceFile = _voice.File}
    End Sub

    Public Sub DeleteChannel()
        _channel = Nothing
    End Sub

    Private ReadOnly Property CurrentChannel As Channel
        Get
            If _channel Is Nothing Then Throw New InvalidOperationException("There is no channel: create a voice and a channel first.")
            Return _channel
        End Get
    End Property

    Public Sub SetTempo(tempo As Integer)
        CurrentChannel.Tempo = tempo
    End Sub

    Public Sub SetVolume(volume As Integer)
        CurrentChannel.Volume = volume
    End Sub

    Public Sub SetBalance(balance As Integer)
        CurrentChannel.Balance = balance
    End Sub

    ' Raises StartedSpeaking and returns; a background thread raises Progress for each word and
    ' Phoneme for each of its phonemes, writes the sound and raises FinishedSpeaking. The thread
    ' raises each event through Send, which keeps them in order, on the context the Wrapper was made on.
    Public Sub Speak(text As String)
        Dim channel As Channel = CurrentChannel
        Dim voiceFile As String = channel.VoiceFile
        Dim wordsPerMinute As Integer = NormalWordsPerMinute * (10 + channel.Tempo) \ 10
        Dim volume As Integer = channel.Volume
        ' Balance -100 leaves the left side only and 100 the right side only; the other side stays at full.
        Dim leftGain As Double = Math.Min(1, (100 - channel.Balance) / 100)
        Dim rightGain As Double = Math.Min(1, (100 + channel.Balance) / 100)

        RaiseEvent StartedSpeaking(Me, EventArgs.Empty)
        Dim speaking As New Thread(
            Sub()
                For Each word As Match In Regex.Matches(text, "\S+")
                    Dim progressArgs As New ProgressEventArgs(CUInt(word.Index), CUInt(word.Length))
                    _context.Send(Sub(state) RaiseEvent Progress(Me, progressArgs), Nothing)
                    Dim phonemes As String = Run("espeak-ng", "-q -x --sep=_ --stdin -v " & voiceFile, word.Value)
                    For Each phonemeName As String In phonemes.Split({"_"c, " "c, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                        Dim phonemeArgs As New PhonemeEventArgs(phonemeName)
                        _context.Send(Sub(state) RaiseEvent Phoneme(Me, phonemeArgs), Nothing)
                    Next
                Next

                Dim monoFile As String = Path.Combine(Path.GetTempPath(), "speech-mono.wav")
                Run("espeak-ng", String.Format("-w ""{0}"" -s {1} -a {2} --stdin -v {3}", monoFile, wordsPerMinute, volume, voiceFile), text)
                Run("sox", String.Format(CultureInfo.InvariantCulture, """{0}"" ""{1}"" remix 1v{2} 1v{3}",
                                         monoFile, Path.Combine(Path.GetTempPath(), "speech.wav"), leftGain, rightGain), Nothing)
                File.Delete(monoFile)
                _context.Send(Sub(state) RaiseEvent FinishedSpeaking(Me, EventArgs.Empty), Nothing)
            End Sub) With {.IsBackground = True}
        speaking.Start()
    End Sub

    Private Shared Function Run(program As String, arguments As String, input As String) As String
        Dim startInfo As New ProcessStartInfo(program, arguments) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = input IsNot Nothing}
        Using process As Process = Process.Start(startInfo)
            If input IsNot Nothing Then
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(input)
                process.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
                process.StandardInput.Close()
            End If
            Dim output As String = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return output
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        DeleteChannel()
        DeleteVoice()
    End Sub

End Class

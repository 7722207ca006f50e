''' <summary>
''' Builds a speech-test window around a wrapper object that lists installed voices, speaks typed
''' text and reports its progress through events. On load the voice list is filled and the preferred
''' voice is selected, which creates a voice and channel on the wrapper. Each later voice choice
''' tears down the current channel and voice before creating new ones. Speaking raises start,
''' phoneme, progress and finish events that lock the controls, highlight spoken text and log
''' activity. On close the channel and voice are deleted before the wrapper is disposed.
''' </summary>
Public Class Form1

#Region "Form Properties and Methods"

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the wrapper's events; created in
    ''' Load and disposed in FormClosed.
    ''' </summary>
    Private WithEvents _fluencyTTSWrapper As Wrapper

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _fluencyTTSWrapper = New Wrapper()

        With _fluencyTTSWrapper
            Dim majorVersion As Integer = .MajorVersion
            Dim minorVersion As Integer = .MinorVersion
            Dim userDataPath As String = .UserDataPath
            Dim defaultVoiceName As String = .PreferredVoiceName
            Dim voices As List(Of String) = New List(Of String)(CInt(.VoiceCount))
            Dim curVoiceIndex As Integer = 0

            ' Voice ids are 1-based while the list is 0-based, so id 3 maps to index 2. If no name
            ' matches the preferred voice, index 0 stays selected; if several match, the last one
            ' wins.
            For id As UInteger = 1 To .VoiceCount
                voices.Add(.GetVoiceName(id))

                If (voices(voices.Count - 1) = defaultVoiceName) Then
                    curVoiceIndex = CInt(id - 1)
                End If
            Next

            bsVoices.DataSource = voices

            If (voices.Count > 0) Then
                cmbInstalledVoices.SelectedIndex = curVoiceIndex
                ' Setting SelectedIndex from code does not raise SelectionChangeCommitted, so the
                ' handler is called directly to create the initial voice and channel.
                cmbVoices_SelectionChangeCommitted(cmbInstalledVoices, New EventArgs)
            End If
        End With
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        DeleteChannelAndVoice()
        _fluencyTTSWrapper.Dispose()
    End Sub

#End Region

#Region "Voice and Channel management"

    ''' <summary>
    ''' The voice is created before the channel.
    ''' </summary>
    Private Sub CreateVoiceAndChannel(ByVal voiceName As String)
        _fluencyTTSWrapper.CreateVoice(voiceName)
        _fluencyTTSWrapper.CreateChannel()
    End Sub

    ''' <summary>
    ''' Teardown runs in the reverse order of creation: channel first, then voice.
    ''' </summary>
    Private Sub DeleteChannelAndVoice()
        _fluencyTTSWrapper.DeleteChannel()
        _fluencyTTSWrapper.DeleteVoice()
    End Sub

#End Region

#Region "Form events"

    Private Sub cmbVoices_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInstalledVoices.SelectionChangeCommitted
        DeleteChannelAndVoice()
        CreateVoiceAndChannel(cmbInstalledVoices.SelectedValue.ToString())
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpeak.Click

        lbxLog.Items.Clear()
        Try
            ' The same tempo, volume and balance are applied before every Speak; any failure is
            ' shown in a message box.
            _fluencyTTSWrapper.SetTempo(-4)
            _fluencyTTSWrapper.SetVolume(40)
            _fluencyTTSWrapper.SetBalance(-60)
            _fluencyTTSWrapper.Speak(tbText.Text)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub _fluencyTTSWrapper_StartedSpeaking(ByVal sender As Object, ByVal e As System.EventArgs) Handles _fluencyTTSWrapper.StartedSpeaking
        lbxLog.Items.Add("start")
        ' Controls stay locked until FinishedSpeaking re-enables them.
        btnSpeak.Enabled = False
        cmbInstalledVoices.Enabled = False
        tbPhonemes.Clear()
    End Sub

    Private Sub _fluencyTTSWrapper_Phoneme(ByVal sender As Object, ByVal pea As PhonemeEventArgs) Handles _fluencyTTSWrapper.Phoneme
        tbPhonemes.AppendText(pea.Phoneme)
        lbxLog.Items.Add("phoneme")
    End Sub

    Private Sub _fluencyTTSWrapper_Progress(ByVal sender As Object, ByVal pae As ProgressEventArgs) Handles _fluencyTTSWrapper.Progress
        Try
            ' Highlights the span being spoken; a conversion or range failure is logged instead of
            ' being thrown.
            tbText.SelectionStart = CInt(pae.FromIndex)
            tbText.SelectionLength = CInt(pae.Length)
            lbxLog.Items.Add("progress")
        Catch ex As Exception
            lbxLog.Items.Add("exception during Progress event handling")
            lbxLog.Items.Add(ex.Message)
            If (Not ex.InnerException Is Nothing) Then
                lbxLog.Items.Add("inner exception :")
                lbxLog.Items.Add(ex.InnerException.Message)
            End If
        End Try
    End Sub

    Private Sub _fluencyTTSWrapper_FinishedSpeaking(ByVal sender As Object, ByVal e As System.EventArgs) Handles _fluencyTTSWrapper.FinishedSpeaking
        btnSpeak.Enabled = True
        cmbInstalledVoices.Enabled = True
        ' The selection length is cleared first so that setting SelectionStart leaves only the
        ' caret at the end of the text.
        tbText.SelectionLength = 0
        tbText.SelectionStart = tbText.Text.Length
        lbxLog.Items.Add("finish")
    End Sub

    Private Sub tbText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbText.KeyPress
        ' Blocks typing while speech runs, because the Progress offsets refer to the text as it
        ' was when Speak was called.
        If Not btnSpeak.Enabled Then e.Handled = True
    End Sub

#End Region

End Class

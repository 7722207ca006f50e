' Stand-in for the event argument classes of the speech engine's .NET wrapper, a Windows DLL that
' can't be had here.
Public Class PhonemeEventArgs
    Inherits EventArgs

    Public ReadOnly Property Phoneme As String

    Public Sub New(phoneme As String)
        Me.Phoneme = phoneme
    End Sub
End Class

Public Class ProgressEventArgs
    Inherits EventArgs

    Public ReadOnly Property FromIndex As UInteger
    Public ReadOnly Property Length As UInteger

    Public Sub New(fromIndex As UInteger, length As UInteger)
        Me.FromIndex = fromIndex
        Me.Length = length
    End Sub
End Class

Imports System.IO

Namespace Resources2

    ''' <summary>
    ''' The form's sounds, embedded in the program. Each call gives a new stream for
    ''' My.Computer.Audio.Play. The sound files are silent placeholders.
    ''' </summary>
    Module LocalizedResources

        Public Function OpenStreamA() As Stream
            Return OpenSound("SoundA")
        End Function

        Public Function OpenStreamB() As Stream
            Return OpenSound("SoundB")
        End Function

        Public Function OpenStreamC() As Stream
            Return OpenSound("SoundC")
        End Function

        Public Function OpenStreamD() As Stream
            Return OpenSound("SoundD")
        End Function

        Public Function OpenStreamF() As Stream
            Return OpenSound("SoundF")
        End Function

        Private Function OpenSound(name As String) As Stream
            Return GetType(LocalizedResources).Assembly.GetManifestResourceStream("Resources2." & name & ".wav")
        End Function

    End Module

End Namespace

''' <summary>
''' Where the chat server and the speech service are: the environment variables GIC_SERVER and
''' GIC_TTS, when set, replace the built-in base address that each caller names.
''' </summary>
Friend Module ServiceAddresses
    Friend Function ChatServer(builtIn As String) As String
        Return If(Environment.GetEnvironmentVariable("GIC_SERVER"), builtIn)
    End Function

    Friend Function SpeechService(builtIn As String) As String
        Return If(Environment.GetEnvironmentVariable("GIC_TTS"), builtIn)
    End Function
End Module

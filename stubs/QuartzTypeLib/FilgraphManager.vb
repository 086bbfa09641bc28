' Stand-in for DirectShow's filter graph manager (QuartzTypeLib.FilgraphManager), with the members that 009
' (TPCountdownTimer) calls. A renderer that can't be had here: it keeps the file it was given and whether it would
' be playing, and makes no sound.
Public Class FilgraphManager
    ''' <summary>0 stopped, 1 paused, 2 running (DirectShow's filter states).</summary>
    Public ReadOnly Property State As Integer
    Public ReadOnly Property FileName As String = ""

    Public Sub RenderFile(ByVal strFilename As String)
        If Not IO.File.Exists(strFilename) Then Throw New IO.FileNotFoundException("The sound file was not found.", strFilename)
        _FileName = strFilename
    End Sub

    Public Sub Run()
        _State = 2
    End Sub

    Public Sub Pause()
        _State = 1
    End Sub

    Public Sub [Stop]()
        _State = 0
    End Sub
End Class

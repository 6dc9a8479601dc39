' Plays the scale beep sound resource through a SoundPlayer.
Imports Brivorio.Util

Namespace Hardware
Public Module ScaleUtil

    Public Sub ScaleBeep()
        Util.Eval(New System.Media.SoundPlayer(My.Resources.balance_beep)).Play()
    End Sub

End Module
End Namespace

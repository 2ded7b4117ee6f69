' Stand-in for the Windows Media Player control, which is not there under Mono:
' setting URL plays the file (a .wav) through System.Media.SoundPlayer.
Namespace Global.AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control

        Private player As New System.Media.SoundPlayer
        Private file As String = ""

        Public Property URL As String
            Get
                Return file
            End Get
            Set(ByVal value As String)
                file = value
                player.SoundLocation = value
                player.Play()
            End Set
        End Property
    End Class
End Namespace

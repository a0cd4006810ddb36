' Stand-in for Windows Media Player's ActiveX control, which needs COM. Setting URL plays the
' wave file it names through the framework's SoundPlayer.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Private m_URL As String = ""
        Private m_Player As New System.Media.SoundPlayer

        Public Property OcxState As AxHost.State

        Public Property URL As String
            Get
                Return m_URL
            End Get
            Set(ByVal value As String)
                m_URL = value
                m_Player.SoundLocation = value
                m_Player.Play()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

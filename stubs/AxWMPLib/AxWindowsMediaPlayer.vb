' Stand-in for the Windows Media Player ActiveX control (AxWMPLib): plays nothing, but shows the
' address it was given, so the screen tells what would play.

Public Class _WMPOCXEvents_DoubleClickEvent
End Class

Public Class WMPSettings
    Public Property autoStart() As Boolean
End Class

Public Class AxWindowsMediaPlayer
    Inherits Label
    Implements System.ComponentModel.ISupportInitialize

    Public Event DoubleClickEvent(ByVal sender As Object, ByVal e As _WMPOCXEvents_DoubleClickEvent)

    Public Property OcxState() As AxHost.State
    Public ReadOnly Property settings() As New WMPSettings
    Public Property fullScreen() As Boolean

    Public Property URL() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent DoubleClickEvent(Me, New _WMPOCXEvents_DoubleClickEvent)
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class

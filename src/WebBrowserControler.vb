''' <summary>The browser's download-control flags, with their standard values.</summary>
<Flags()> Public Enum DLCTL
    DLCTL_DLIMAGES = &H10
    DLCTL_NO_JAVA = &H100
    DLCTL_NO_RUNACTIVEXCTLS = &H200
    DLCTL_NO_DLACTIVEXCTLS = &H400
    DLCTL_NO_FRAMEDOWNLOAD = &H1000
    DLCTL_SILENT = &H40000000
End Enum

''' <summary>
''' Holds the download-control flags of a WebBrowser. The WinForms browser has a setting only for
''' DLCTL_SILENT (ScriptErrorsSuppressed); the other flags are kept as they are.
''' </summary>
Public Class WebBrowserControler
    Private ReadOnly TargetBrowser As WebBrowser
    Private Flags As DLCTL

    Public Sub New(ByVal browser As WebBrowser)
        TargetBrowser = browser
    End Sub

    Public Property DlControl() As DLCTL
        Get
            Return Flags
        End Get
        Set(ByVal value As DLCTL)
            Flags = value
            TargetBrowser.ScriptErrorsSuppressed = (value And DLCTL.DLCTL_SILENT) = DLCTL.DLCTL_SILENT
        End Set
    End Property
End Class

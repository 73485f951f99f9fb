' Stand-in for the embedded Chromium browser control, a renderer that doesn't run here:
' it loads no page and only shows the address it was sent to.
Namespace CefSharp
    Public Class RequestContextSettings
        Public Property CachePath As String
    End Class

    ' Chromium keeps its cache under these settings; the stand-in has nothing to keep.
    Public Class RequestContext
        Public Sub New(settings As RequestContextSettings)
        End Sub
    End Class
End Namespace

Namespace CefSharp.WinForms
    Public Class ChromiumWebBrowser
        Inherits Label

        Public Sub New(address As String, requestContext As RequestContext)
            Text = address
        End Sub
    End Class
End Namespace

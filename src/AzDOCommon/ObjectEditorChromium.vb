Namespace AzDOCommon
    ' Shows one item's web page in an embedded Chromium browser.
    Public Class ObjectEditorChromium
        Inherits UserControl

        ''' <summary>
        ''' Creates the cache folder before the browser, so a cache path taken by a file throws here
        ''' with no browser added; on success returns editorId unchanged.
        ''' </summary>
        Public Function Initialize(editorId As String, url As String, cachePath As String) As String
            IO.Directory.CreateDirectory(cachePath)
            Dim browser As New CefSharp.WinForms.ChromiumWebBrowser(url, New CefSharp.RequestContext(New CefSharp.RequestContextSettings With {.CachePath = cachePath}))
            browser.Dock = DockStyle.Fill
            Controls.Add(browser)
            Return editorId
        End Function
    End Class
End Namespace

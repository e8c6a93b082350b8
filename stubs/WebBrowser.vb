''' <summary>
''' Stand-in for the browser engine behind Form2's WB_Bing: Mono's WebBrowser has no engine here,
''' so Navigate never completes. This one downloads nothing: for the address it is asked to load it
''' raises DocumentCompleted, as the real control does once the page and its pictures are in the
''' browser cache (the cache folder's content is the input).
''' </summary>
Public Class WebBrowser
    Inherits System.Windows.Forms.WebBrowser

    Public Shadows Sub Navigate(ByVal urlString As String)
        OnDocumentCompleted(New WebBrowserDocumentCompletedEventArgs(New Uri(urlString)))
    End Sub
End Class

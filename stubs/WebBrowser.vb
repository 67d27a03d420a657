' Plain stand-in for the browser engine behind WebBrowser, which Mono lacks here: Navigate downloads
' the page with WebClient and raises DocumentCompleted afterwards on the UI thread, as a browser does.
Public Class WebBrowser
    Inherits Control

    Public Property Url As Uri
    Public Property DocumentText As String
    Public Property ScriptErrorsSuppressed As Boolean
    Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler

    Public Sub Navigate(ByVal urlString As String)
        Dim address As New Uri(urlString)
        Threading.ThreadPool.QueueUserWorkItem(
            Sub(state)
                Dim page As String = ""
                Try
                    page = New Net.WebClient().DownloadString(address)
                Catch ex As Net.WebException
                    ' A page that can't be had completes empty, as a browser shows an error page.
                End Try
                BeginInvoke(New MethodInvoker(
                    Sub()
                        Url = address
                        DocumentText = page
                        RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(address))
                    End Sub))
            End Sub)
    End Sub
End Class

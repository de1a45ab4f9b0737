' Stand-in for the browser pane: Mono's WebBrowser has no engine here, and a web browser engine is
' not rebuilt. It shows, as plain text, the address it was sent to or the text it was given. It
' logs nobody in: its cookie is only what code sets. Built off Windows only.
Namespace System.Windows.Forms
Public Class WebBrowser
    Inherits TextBox

    Public Property ScriptErrorsSuppressed As Boolean
    Public ReadOnly Property Document As New HtmlDocument
    Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler

    Public Sub New()
        Multiline = True
        [ReadOnly] = True
    End Sub

    Public Sub Navigate(ByVal urlString As String)
        Text = urlString
        Completed(New Uri(urlString))
    End Sub

    Public Property DocumentText As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
            Completed(New Uri("about:blank"))
        End Set
    End Property

    ' Raised once the caller's code has run, as a browser does when the page has loaded.
    Private Sub Completed(ByVal url As Uri)
        Threading.SynchronizationContext.Current.Post(Sub(state) RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(url)), Nothing)
    End Sub
End Class

Public Class HtmlDocument
    Public Property Cookie As String = ""
End Class
End Namespace

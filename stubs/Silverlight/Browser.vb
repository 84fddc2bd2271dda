' Stand-in for the Silverlight run time's bridge to the browser page. The page's address and script
' members are given by the host; every request the application makes is kept, in order, so the host
' can show it.
Imports System.Collections.Concurrent

Namespace System.Windows.Browser
    Public NotInheritable Class HtmlPage
        Public Shared ReadOnly Property Document As New HtmlDocument()
        Public Shared ReadOnly Property Window As New HtmlWindow()
    End Class

    Public Class HtmlDocument
        Public Property DocumentUri As Uri
    End Class

    Public Class HtmlWindow
        Public ReadOnly Property ScriptMembers As New Dictionary(Of String, Func(Of Object(), Object))
        Public ReadOnly Property Requests As New ConcurrentQueue(Of String)

        Public Sub Navigate(ByVal navigateToUri As Uri, ByVal target As String)
            Requests.Enqueue("navigate " & target & " " & navigateToUri.AbsoluteUri)
        End Sub

        Public Function GetProperty(ByVal name As String) As Object
            Requests.Enqueue("get " & name)
            Dim member As Func(Of Object(), Object) = Nothing
            ScriptMembers.TryGetValue(name, member)
            Return member
        End Function

        Public Function Invoke(ByVal name As String, ByVal ParamArray args() As Object) As Object
            Requests.Enqueue("invoke " & name & "(" & String.Join(", ", args) & ")")
            Return ScriptMembers(name)(args)
        End Function

        Public Function Eval(ByVal code As String) As Object
            Requests.Enqueue("eval " & code)
            Return Nothing
        End Function
    End Class

    Public NotInheritable Class HttpUtility
        Public Shared Function UrlEncode(ByVal str As String) As String
            Return Net.WebUtility.UrlEncode(str)
        End Function
    End Class
End Namespace

Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization
Public Class GoogleTranslateText

    ' Google's translation service by default; JALSARIX_TRANSLATE_URL points it elsewhere.
    Private Shared ReadOnly ServiceUrl As String = _
        If(Environment.GetEnvironmentVariable("JALSARIX_TRANSLATE_URL"), "https://translate.googleapis.com/")

    Public Shared Function Google_Translate(ByVal text As String, ByVal fromLanguage As String, ByVal toLanguage As String) As String
        ' Each parameter is escaped, and a trailing slash on the base is dropped, so "ciao mondo"
        ' is sent as q=ciao%20mondo under /translate_a/single.
        Dim url As String = ServiceUrl.TrimEnd("/"c) & "/translate_a/single?client=gtx&sl=" & Uri.EscapeDataString(fromLanguage) & _
            "&tl=" & Uri.EscapeDataString(toLanguage) & "&dt=t&q=" & Uri.EscapeDataString(text)
        Dim json As String
        Using wc As New WebClient()
            wc.Encoding = Encoding.UTF8
            ' Network or HTTP errors from DownloadString aren't caught here and reach the caller.
            json = wc.DownloadString(url)
        End Using
        ' The first item lists the segments, each [translated, original, ...].
        Dim answer As Object = New JavaScriptSerializer().DeserializeObject(json)
        Dim sb As New StringBuilder()
        ' Segments are joined in order, so [[["hello ","ciao"],["world","mondo"]]] gives "hello
        ' world"; the lookups are late-bound.
        For Each segment As Object In answer(0)
            sb.Append(segment(0))
        Next
        Return sb.ToString()
    End Function

End Class

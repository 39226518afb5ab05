' Stand-in for Google's translation service, which can't be reached here. It answers
' translate_a/single on 127.0.0.1 in the service's JSON shape: each word of q that the glossary
' lists for the target language tl becomes its translation, the rest stays as it is.
' Usage: mono TranslateServer.exe PORT GLOSSARY_FILE
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web.Script.Serialization
Module TranslateServer

    Sub Main(ByVal args As String())
        ' Glossary lines: target language, word, translation.
        Dim glossary As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each line As String In File.ReadAllLines(args(1))
            Dim parts As String() = line.Split(New Char() {" "c}, 3)
            If parts.Length = 3 Then glossary(parts(0) & " " & parts(1)) = parts(2)
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim query As New Dictionary(Of String, String)
            For Each pair As String In context.Request.Url.Query.TrimStart("?"c).Split("&"c)
                Dim kv As String() = pair.Split(New Char() {"="c}, 2)
                If kv.Length = 2 Then query(kv(0)) = Uri.UnescapeDataString(kv(1).Replace("+", " "))
            Next
            Dim q As String = query("q").Trim()
            Dim translated As String = Regex.Replace(q, "\w+", _
                Function(m) If(glossary.ContainsKey(query("tl") & " " & m.Value), glossary(query("tl") & " " & m.Value), m.Value))
            Dim answer As Object() = {New Object() {New Object() {translated, q}}, Nothing, query("sl")}
            Dim body As Byte() = Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(answer))
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

End Module

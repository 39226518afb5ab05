' Translates file contents or file names through GoogleTranslateText.Google_Translate, with the
' mode chosen by PatternIndex. TranslateFile reads and normalises the text, picks a regex for the
' mode, and rebuilds it by translating each match while copying the text between matches
' unchanged. Modes 0, 6 and 7–9 return early without that loop. TranslateAndWriteFile writes the
' result over the file or renames it; TranslateFileToNotepad shows the result instead;
' TranslateAllFiles walks a list, highlighting each file in Form1 first. Source and target
' languages are read from Form1's combo boxes on every Translate call.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Module Module_TranslateFiles

    Friend Sub TranslateFileToNotepad(ByVal file As String, ByVal PatternIndex As Integer)
        Try
            Dim result As String = TranslateFile(file, PatternIndex)
            OpenNotepadWithText(file, result)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Message from JalsaRix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Friend Sub TranslateAllFiles(ByVal FilesArray As String(), ByVal PatternIndex As Integer)

        For i As Integer = 0 To FilesArray.Length - 1
            Form1.SelectFoundFilesLine(FilesArray(i))
            TranslateAndWriteFile(FilesArray(i), PatternIndex)
        Next
    End Sub

    Friend Sub TranslateAndWriteFile(ByVal File As String, ByVal PatternIndex As Integer)


        Dim result As String
        ' Must equal the constant of the same name in TranslateFile.
        Const FileNamesPatternIndex As Integer = 6

        If Not System.IO.File.Exists(File) Then
            MessageBox.Show("File not found", "Message from JalsaRix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If PatternIndex = FileNamesPatternIndex Then
            ' Only the name without its folder is translated, and spaces become underscores, so a
            ' result " my file.txt " becomes "my_file.txt"; RenameFile keeps the file in its
            ' folder.
            result = TranslateFile(Path.GetFileName(File.Trim()), PatternIndex)
            Dim newFileName As String = result.Trim().Replace(" ", "_")
            If Path.GetFileName(File.Trim()) <> newFileName Then
                Try
                    My.Computer.FileSystem.RenameFile(File, newFileName)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Message from JalsaRix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Else
            result = TranslateFile(File, PatternIndex)
            ' The translated text replaces the original file's contents.
            WriteTextFile(File, result)
        End If

    End Sub

    Private Function TranslateFile(ByVal fileName As String, ByVal PatternIndex As Integer) As String


        fileName = fileName.Trim()
        Dim s As String = ""

        Const FileNamesPatternIndex As Integer = 6


        ' Mode 6 reads no file: s stays empty and fileName itself is translated below.
        If PatternIndex <> FileNamesPatternIndex Then

            If PatternIndex = 0 Then
                ' Mode 0 reads as GB2312 and Case 0 returns the text untranslated.
                s = ReadTextFile_GB2312(fileName)
            Else
                s = ReadTextFile_UTF8(fileName)

            End If
        End If
        ' Normalised first so patterns that use \r or \n see uniform CrLf endings.
        s = AllLineEndingsToCrLf(s)

        If PatternIndex = 2 Then
            ' Mode 2 first rewrites block comments as "//" lines before they are matched.
            s = Module_TranslateFiles.ConvertMultiLineComments(s)
        End If

        Dim ReplString As String = ""
        Select Case PatternIndex
            Case 0
                Return s
            Case 1
                ' Each line ending in a line break is one match; the last line without a break is
                ' not matched and is copied untranslated.
                ReplString = ".*[\r\n]"
            Case 2
                ReplString = "//.*|/\*[\s\S]*?\*/"
            Case 3
                ' An apostrophe not preceded by a double quote, up to the end of the line; the
                ' apostrophe itself is part of the match.
                ReplString = "(?<!\"")'([^'\r\n]*)"
            Case 4
                ReplString = """[^""]*"""
            Case 5
                ReplString = "'[^']*'"
            Case FileNamesPatternIndex
                ' traduce il nome del file, il ritorno è necessario altrimenti rinnamva il file tradotto, es file_TR.tr.tr
                Return Translate(fileName)
            Case 7
                ' Modes 7, 8 and 9 only replace tabs with 2, 3 or 4 spaces.
                Return s.Replace(vbTab, "  ")
            Case 8
                Return s.Replace(vbTab, "   ")
            Case 9
                Return s.Replace(vbTab, "    ")
        End Select


        Dim r As New Regex(ReplString)
        Dim matches As MatchCollection = r.Matches(s)


        Dim sb As New StringBuilder()
        Dim lastIndex As Integer = 0

        Form1.ProgressBar_START()
        For i As Integer = 0 To matches.Count - 1
            Form1.ProgressBar_UPDATE(i, matches.Count)
            Application.DoEvents()

            ' Copies the unmatched text between the previous match's end and this match's start.
            sb.Append(s.Substring(lastIndex, matches(i).Index - lastIndex))
            Dim ms As String = matches(i).Value

            Select Case PatternIndex
                Case 3
                    ms += vbCrLf
                Case 4
                    ' Trim removes every leading and trailing quote, and the quotes are put back
                    ' after translation.
                    ms = ms.Trim(""""c)
                Case 5
                    ms = ms.Trim("'"c)
            End Select

            ms = Translate(ms)

            Select Case PatternIndex
                Case 1
                    ms += vbCrLf
                Case 4
                    ms = """" + ms + """"
                Case 5
                    ms = "'" + ms + "'"
            End Select

            sb.Append(ms)
            lastIndex = matches(i).Index + matches(i).Length

            ' When Key reports Escape the loop stops, and the rest of the text is appended
            ' untranslated below.
            If (Key(Keys.Escape)) Then Exit For

        Next
        Form1.ProgressBar_END()
        ' Appends the text after the last processed match.
        sb.Append(s.Substring(lastIndex))

        s = sb.ToString()

        s = AllLineEndingsToCrLf(s)

        Return s


    End Function


    Private Function AllLineEndingsToCrLf(ByVal s As String) As String
        ' CrLf is folded to Lf first so it is not doubled; "a\r\nb\rc\n" becomes
        ' "a\r\nb\r\nc\r\n".
        s = s.Replace(vbCrLf, vbLf)
        s = s.Replace(vbCr, vbLf)
        s = s.Replace(vbLf, vbCrLf)
        Return s

    End Function

    Private Function Translate(ByVal str As String) As String
        Translate = GoogleTranslateText.Google_Translate(str, _
                    Form1.Cmb_TranslateFromLanguage.Text.ToLower, _
                    Form1.Cmb_TranslateToLanguage.Text.ToLower)
    End Function


    Public Function ConvertMultiLineComments(ByVal input As String) As String


        Dim sPattern As String = "(/\*([^*]|[\r\n]|(\*+([^*/]|[\r\n])))*\*+/)|(//.*)"
        Dim mc As MatchCollection = Regex.Matches(input, sPattern)
        For Each m As Match In mc
            Dim lines() As String = Regex.Split(m.Value, "\r?\n")
            Dim commentLines As New List(Of String)
            For Each ln As String In lines
                Dim commentLine As String
                commentLine = "//" + ln
                If commentLine.StartsWith("////") Then commentLine = commentLine.Replace("////", "//")
                If commentLine.StartsWith("///*") Then commentLine = commentLine.Replace("///*", "//*")
                If commentLine.StartsWith("//*") Then commentLine = commentLine.Replace("//*", "//")
                If commentLine.EndsWith("*/") Then commentLine = commentLine.Replace("*/", "")
                commentLines.Add(commentLine)
            Next
            ' String.Replace changes every occurrence of the matched text, including identical
            ' comments elsewhere.
            input = input.Replace(m.Value, String.Join(Environment.NewLine, commentLines.ToArray()))
        Next
        Return input

    End Function


    Public Function ConvertSingleLineComments(ByVal input As String) As String

        Dim lines() As String = Split(input, vbCrLf)
        input = ""
        For Each l As String In lines
            If l.StartsWith("/*") And l.EndsWith("*/") Then
                l = "//" + l.Substring(2)
                l = l.Substring(0, l.Length - 2).TrimEnd()
            End If
            input += l + vbCrLf
        Next
        Return input
    End Function


End Module

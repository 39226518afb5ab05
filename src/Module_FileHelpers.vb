Imports System.IO
Imports System.Text
Module Module_FileHelpers

    ' Set by Form1's KeyDown (KeyPreview is on), read and cleared by Key.
    Friend PressedKey As Keys

    Friend Function ReadTextFile_GB2312(ByVal file As String) As String
        Return System.IO.File.ReadAllText(file, Encoding.GetEncoding("GB2312"))
    End Function

    Friend Function ReadTextFile_UTF8(ByVal file As String) As String
        Return System.IO.File.ReadAllText(file, Encoding.UTF8)
    End Function

    Friend Sub WriteTextFile(ByVal file As String, ByVal text As String)
        System.IO.File.WriteAllText(file, text, Encoding.UTF8)
    End Sub

    ' Writes the text to name_TR.ext in the temp folder and opens it in Notepad.
    Friend Sub OpenNotepadWithText(ByVal file As String, ByVal text As String)
        Dim tempFile As String = Path.Combine(Path.GetTempPath(), _
            Path.GetFileNameWithoutExtension(file) & "_TR" & Path.GetExtension(file))
        WriteTextFile(tempFile, text)
        Process.Start("notepad", """" & tempFile & """")
    End Sub

    ' True when k was pressed in the window since the last call.
    Friend Function Key(ByVal k As Keys) As Boolean
        Key = (PressedKey = k)
        PressedKey = Keys.None
    End Function

End Module

Imports System.IO
Public Class Form1

    ''' <summary>
    ''' The default option is set first, and EventsAreEnabled becomes true only after Load_INI, so
    ''' path or file-type changes made while settings load don't each start a search; the one
    ''' ListFoundFiles call then lists what was loaded.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Cmb_TranslateOptions.SelectedIndex = 3
        GCI = Globalization.CultureInfo.InvariantCulture
        Load_INI()
        EventsAreEnabled = True
        ListFoundFiles()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Load_INI reads these settings back the next time the form loads, as the restart test
        ' checks.
        Save_INI()
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Only the latest key is kept until Key reads and clears it.
        PressedKey = e.KeyCode
    End Sub

    Private Sub FileOrFolderPath_Changed(ByVal sender As Object, ByVal e As EventArgs) _
            Handles TXT_FileOrFolderPath.TextChanged, Cmb_FileTypes.TextChanged
        If EventsAreEnabled Then ListFoundFiles()
    End Sub

    ' A folder is searched with its subfolders for each pattern; any other path is listed as it is.
    Private Sub ListFoundFiles()
        Dim p As String = TXT_FileOrFolderPath.Text.Trim()
        Dim found As New List(Of String)
        If Directory.Exists(p) Then
            ' A folder that can't be read whole (while a path is typed, "/" or "C:\") lists what was found.
            Try
                ' Each non-blank pattern runs its own recursive search, so "*.c;*.h" lists every
                ' .c file before any .h file, and a file matching two patterns is listed twice.
                For Each pattern As String In Cmb_FileTypes.Text.Split(";"c)
                    If pattern.Trim() <> "" Then found.AddRange(Directory.GetFiles(p, pattern.Trim(), SearchOption.AllDirectories))
                Next
            Catch : End Try
        ElseIf p <> "" Then
            ' A path that isn't a folder is listed without checking that such a file exists.
            found.Add(p)
        End If
        TXT_FoundFiles.Lines = found.ToArray()
    End Sub

    Friend Sub SelectFoundFilesLine(ByVal file As String)
        ' Only an exact whole-line match is selected; otherwise nothing happens.
        Dim n As Integer = Array.IndexOf(TXT_FoundFiles.Lines, file)
        If n < 0 Then Exit Sub
        TXT_FoundFiles.Select(TXT_FoundFiles.GetFirstCharIndexFromLine(n), file.Length)
        TXT_FoundFiles.ScrollToCaret()
    End Sub

    Friend Sub ProgressBar_START()
        ProgressBar1.Value = 0
    End Sub

    Friend Sub ProgressBar_UPDATE(ByVal i As Integer, ByVal count As Integer)
        ' Maximum is set before Value so that a position above the old maximum is accepted; i must
        ' lie between 0 and count.
        ProgressBar1.Maximum = count
        ProgressBar1.Value = i
    End Sub

    Friend Sub ProgressBar_END()
        ProgressBar1.Value = 0
    End Sub

    Private Sub Btn_Preview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Preview.Click
        ' Line breaks before the caret give its line (Mono's GetLineFromCharIndex counts from 1).
        Dim n As Integer = UBound(Split(TXT_FoundFiles.Text.Substring(0, TXT_FoundFiles.SelectionStart), vbLf))
        If n < TXT_FoundFiles.Lines.Length Then TranslateFileToNotepad(TXT_FoundFiles.Lines(n), Cmb_TranslateOptions.SelectedIndex)
    End Sub

    Private Sub Btn_Translate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Translate.Click
        ' Translating can rename files (option 6), so the list is rebuilt.
        TranslateAllFiles(TXT_FoundFiles.Lines, Cmb_TranslateOptions.SelectedIndex)
        ListFoundFiles()
    End Sub

End Class

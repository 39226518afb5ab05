Imports System.Text
Imports JalsaRix
Public Class Tests

    Private ReadOnly Property Form1 As Form1
        Get
            ' The default instance is shared by all tests; once Close disposes it, the next access
            ' creates a fresh form whose Load runs again.
            Return Global.JalsaRix.My.MyProject.Forms.Form1
        End Get
    End Property

    Private Shared Function NewFolder() As String
        ' A random name gives each test its own empty folder.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ' Writes the text to a new file, runs the option on it as the translate button does, and reads it back.
    Private Function Run(ByVal text As String, ByVal ext As String, ByVal PatternIndex As Integer) As String
        Dim file As String = Path.Combine(NewFolder(), "a" & ext)
        System.IO.File.WriteAllText(file, text)
        ' The languages are set on the form before translating, as a user would set them before
        ' pressing the button.
        Form1.Cmb_TranslateFromLanguage.Text = "it"
        Form1.Cmb_TranslateToLanguage.Text = "en"
        TranslateAllFiles({file}, PatternIndex)
        Return System.IO.File.ReadAllText(file)
    End Function

    <Fact>
    Public Sub Settings_ComeBackAfterRestart_AndWindowBackOnScreen()
        Dim folder As String = NewFolder()
        Form1.Show()
        Form1.TXT_FileOrFolderPath.Text = folder
        Form1.Cmb_FileTypes.Text = "*.c;*.h"
        Form1.Cmb_TranslateOptions.SelectedIndex = 8
        Form1.Cmb_TranslateFromLanguage.Text = "zh-CN"
        Form1.Cmb_TranslateToLanguage.Text = "it"
        ' The window is moved far past the right edge; after the restart only its left edge is
        ' expected to change, to 200 pixels inside the working area, while the 500 by 400 size
        ' stays.
        Form1.SetBounds(20000, 30, 500, 400)
        ' Closing runs Save_INI, and Show on the new default instance runs Load_INI.
        Form1.Close()
        Form1.Show()
        Assert.Equal(folder, Form1.TXT_FileOrFolderPath.Text)
        Assert.Equal("*.c;*.h", Form1.Cmb_FileTypes.Text)
        Assert.Equal(8, Form1.Cmb_TranslateOptions.SelectedIndex)
        Assert.Equal("zh-CN", Form1.Cmb_TranslateFromLanguage.Text)
        Assert.Equal("it", Form1.Cmb_TranslateToLanguage.Text)
        Assert.Equal({500, 400}, {Form1.Width, Form1.Height})
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Right - 200, Form1.Left)
        Form1.Close()
        ' An INI file that can't be opened is passed over and the start goes on.
        Using New FileStream(Application.StartupPath & "\JalsaRix_INI.txt", FileMode.Open, FileAccess.Read, FileShare.None)
            Dim start As New Threading.Thread(AddressOf Load_INI) With {.IsBackground = True}
            start.Start()
            Assert.True(start.Join(10000))
        End Using
    End Sub

    <Fact>
    Public Sub Folder_ListsFilesOfEachPattern_SubfoldersIncluded()
        Dim folder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        For Each name As String In {"a.c", "sub/b.h", "c.vb"}
            File.WriteAllText(Path.Combine(folder, name), "")
        Next
        Form1.Show()
        ' Each TextChanged relists the files; setting the patterns first means the final list
        ' comes from the path change.
        Form1.Cmb_FileTypes.Text = "*.c;*.h"
        Form1.TXT_FileOrFolderPath.Text = folder
        ' c.vb matches neither pattern, and the .c file precedes the .h file because the patterns
        ' are searched in order.
        Assert.Equal({Path.Combine(folder, "a.c"), Path.Combine(folder, "sub/b.h")}, Form1.TXT_FoundFiles.Lines)
        Form1.Close()
    End Sub

    <Fact>
    Public Sub Option0_TurnsGB2312IntoUTF8()
        Dim file As String = Path.Combine(NewFolder(), "a.c")
        System.IO.File.WriteAllText(file, "// 你好世界" & vbCrLf, Encoding.GetEncoding("GB2312"))
        TranslateAllFiles({file}, 0)
        ' The first three bytes are skipped, the length of a UTF-8 byte order mark.
        Assert.Equal(Encoding.UTF8.GetBytes("// 你好世界" & vbCrLf), System.IO.File.ReadAllBytes(file).Skip(3))
    End Sub

    <Fact>
    Public Sub Options7To9_TurnTabsIntoSpaces()
        ' Options 7, 8 and 9 use two, three and four spaces per tab; a lone LF comes back as CRLF,
        ' and text without a final line break gets none.
        Assert.Equal("  a  b" & vbCrLf, Run(vbTab & "a" & vbTab & "b" & vbCrLf, ".c", 7))
        Assert.Equal("   a" & vbCrLf, Run(vbTab & "a" & vbLf, ".c", 8))
        Assert.Equal("    a", Run(vbTab & "a", ".c", 9))
    End Sub

    <Fact>
    Public Sub Comments_BlocksBecomeLineComments()
        Assert.Equal("a // x" & Environment.NewLine & "//y  b" & vbCrLf & "// c", _
                     ConvertMultiLineComments("a /* x" & vbCrLf & "y */ b" & vbCrLf & "// c"))
        ' The converted comment ends with CRLF even though the input's last line has none.
        Assert.Equal("// a" & vbCrLf & "x" & vbCrLf, ConvertSingleLineComments("/* a */" & vbCrLf & "x"))
    End Sub

    <Fact>
    Public Sub Option3_TranslatesQuoteComments()
        ' Only the text after the quote mark is translated; the string "ciao" is left alone.
        Assert.Equal("x = ""ciao"" ' hello world" & vbCrLf & "y = 2" & vbCrLf, _
                     Run("x = ""ciao"" ' ciao mondo" & vbCrLf & "y = 2" & vbCrLf, ".vb", 3))
    End Sub

    <Fact>
    Public Sub Options1245_TranslateTheirOwnPart()
        ' The final line, which has no line break, is expected back untranslated.
        Assert.Equal("hello" & vbCrLf & "world" & vbCrLf & "ciao", Run("ciao" & vbCrLf & "mondo" & vbLf & "ciao", ".c", 1))
        Assert.Equal("x = 1; // hello" & vbCrLf & "// world" & vbCrLf, Run("x = 1; // ciao" & vbCrLf & "/* mondo */" & vbCrLf, ".c", 2))
        Assert.Equal("s = ""hello"" ' mondo", Run("s = ""ciao"" ' mondo", ".vb", 4))
        Assert.Equal("c = 'world'; // ciao", Run("c = 'mondo'; // ciao", ".c", 5))
    End Sub

    <Fact>
    Public Sub Option6_RenamesFileToTranslatedName()
        Dim folder As String = NewFolder()
        File.WriteAllText(Path.Combine(folder, "ciao mondo.c"), "x")
        Form1.Cmb_TranslateToLanguage.Text = "en"
        TranslateAllFiles({Path.Combine(folder, "ciao mondo.c")}, 6)
        ' The translated name has its space replaced by an underscore, and only the renamed file
        ' remains.
        Assert.Equal({Path.Combine(folder, "hello_world.c")}, Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub Preview_WritesTranslationToTempFile_SourceStays()
        Dim file As String = Path.Combine(NewFolder(), "nota.vb")
        System.IO.File.WriteAllText(file, "' ciao" & vbCrLf)
        Form1.Cmb_TranslateToLanguage.Text = "en"
        TranslateFileToNotepad(file, 3)
        ' The preview lands in the temp folder as name_TR.ext, while the source keeps its text.
        Assert.Equal("' hello" & vbCrLf, System.IO.File.ReadAllText(Path.Combine(Path.GetTempPath(), "nota_TR.vb")))
        Assert.Equal("' ciao" & vbCrLf, System.IO.File.ReadAllText(file))
    End Sub

End Class

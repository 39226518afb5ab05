' Saves the main form's restore bounds, window state and five translation settings to a text file
' beside the executable, and reads them back at load. Save_INI writes one padded "Name= value"
' line per setting through TabString. Load_INI splits each line at its first "=" with
' ExtractParamName, assigns the value by name, then clamps the form onto the screens. The clamping
' helpers share the field SB, which GetMaxScreenBounds must fill before EnsureFormVisible or
' EnsureFormCompletelyVisible read it. Errors while saving or loading are swallowed, so a missing
' or damaged file leaves the current values in place.
Imports System.IO
Module Module_SaveLoad

    Friend EventsAreEnabled As Boolean ' To avoid rewriting during autosave / autoload
    ''' <summary>
    ''' Culture passed to Double.ToString in TabString when numbers are written.
    ''' </summary>
    Friend GCI As Globalization.CultureInfo

#Region " Save and Load position of forms "

    ' Correggi le forms se sono fuori schermo
    Friend Sub LimitFormPosition(ByVal f As Form)
        ' Only a form in the Normal state is moved or resized.
        If f.WindowState <> FormWindowState.Normal Then Exit Sub
        GetMaxScreenBounds()
        EnsureFormVisible(f)
    End Sub

    Friend Sub LimitFormPosition_CompletelyVisible(ByVal f As Form)
        If f.WindowState <> FormWindowState.Normal Then Exit Sub
        GetMaxScreenBounds()
        EnsureFormCompletelyVisible(f)
    End Sub

    ''' <summary>
    ''' SB is the union of every screen's working area, made anew on each call.
    ''' </summary>
    Dim SB As Rectangle

    ' Calcola Screen Bounds
    Private Sub GetMaxScreenBounds()
        ' Seeded with the first screen rather than an empty rectangle so the union cannot be
        ' stretched to include the origin; working areas (0,0,1920,1040) and (1920,0,1280,984)
        ' give SB = (0,0,3200,1040).
        SB = Screen.AllScreens(0).WorkingArea
        For Each M As Screen In Screen.AllScreens
            SB = Rectangle.Union(SB, M.WorkingArea)
        Next
    End Sub


    ' Make sure the form is completely visible
    Private Sub EnsureFormCompletelyVisible(ByVal frm As Form)
        With frm
            .Width = Math.Min(.Width, SB.Width)
            .Height = Math.Min(.Height, SB.Height)
            .Width = Math.Max(.Width, 32)
            .Height = Math.Max(.Height, 24)
            ' The right and bottom edges are clamped before the left and top ones, so a form as
            ' large as SB ends at SB's top-left; with SB 0..1920, width 800 and Left 1500, Left
            ' becomes Min(1500, 1120) = 1120.
            .Left = Math.Min(.Left, SB.Right - .Width)
            .Top = Math.Min(.Top, SB.Bottom - .Height)
            .Left = Math.Max(.Left, SB.Left)
            .Top = Math.Max(.Top, SB.Top)
        End With
    End Sub

    ' Make sure the form is at least partially visible
    Private Sub EnsureFormVisible(ByVal frm As Form)
        With frm
            .Width = Math.Min(.Width, SB.Width)
            .Height = Math.Min(.Height, SB.Height)
            .Width = Math.Max(.Width, 32)
            .Height = Math.Max(.Height, 24)
            ' Keeps at least 200 pixels of the form across and the top edge inside SB; with
            ' SB.Left 0, width 800 and Left -900, Left becomes Max(-900, -600) = -600, leaving 200
            ' pixels on screen.
            .Left = Math.Min(.Left, SB.Right - 200)
            .Top = Math.Min(.Top, SB.Bottom - 150)
            .Left = Math.Max(.Left, SB.Left + 200 - .Width)
            .Top = Math.Max(.Top, SB.Top)
        End With
    End Sub


    ' If Windows is minimized, returns the window position ESTIMATED AT RESTORE TIME
    Friend Function GetFormRectangle(ByVal frm As Form) As Rectangle
        ' For a minimized or maximized form RestoreBounds gives the normal-state size, so Save_INI
        ' never stores the maximized size.
        If frm.WindowState = FormWindowState.Normal Then
            Return frm.Bounds
        Else
            Return frm.RestoreBounds
        End If
    End Function

#End Region

#Region " TabString "
    Private Function TabString(ByVal Name As String, _
                      Optional ByVal Value As Double = Double.NaN, _
                      Optional ByVal fmt As String = "") As String
        ' Pads names so values line up; "Form1_Top" (9 chars) gets 13 spaces after "=". The NaN
        ' default writes the bare name, and Integer arguments land in this Double overload.
        Dim Tab As Integer = Math.Max(0, 22 - Name.Length)
        If Double.IsNaN(Value) Then Return Name Else Return Name & "=" & StrDup(Tab, " ") & Value.ToString(fmt, GCI)
    End Function
    Private Function TabString(ByVal Name As String, ByVal Value As Boolean) As String
        Dim Tab As Integer = Math.Max(0, 22 - Name.Length)
        Return Name & "=" & StrDup(Tab, " ") & Value.ToString
    End Function
    Private Function TabString(ByVal Name As String, ByVal Value As String) As String
        Dim Tab As Integer = Math.Max(0, 22 - Name.Length)
        Return Name & "=" & StrDup(Tab, " ") & Value
    End Function
#End Region

#Region " Save_INI "

    Friend Sub Save_INI()
        ' Load_INI builds the same path, so both must change together.
        Dim FileName As String = Application.StartupPath & "\" & AssemblyName() & "_INI.txt"
        Dim Wr As StreamWriter = Nothing
        Try
            Wr = File.CreateText(FileName)
            With Wr
                ' Header lines have no "=", so on loading they match no Case and are skipped.
                .WriteLine(" Program Params")
                .WriteLine("===========================================")
                Dim B As Rectangle = GetFormRectangle(Form1)
                ' Write FORM rectangle
                .WriteLine(TabString("Form1_Top", B.Top))
                .WriteLine(TabString("Form1_Left", B.Left))
                .WriteLine(TabString("Form1_Width", B.Width))
                .WriteLine(TabString("Form1_Height", B.Height))
                .WriteLine(TabString("Form1_WindowState", CInt(Form1.WindowState)))


                ' Write translate parameters

                .WriteLine(TabString("FileOrFolderPath", Form1.TXT_FileOrFolderPath.Text))
                .WriteLine(TabString("FileTypes", Form1.Cmb_FileTypes.Text))
                .WriteLine(TabString("TranslateOptions", Form1.Cmb_TranslateOptions.Text))
                .WriteLine(TabString("TranslateFromLanguage", Form1.Cmb_TranslateFromLanguage.Text))
                .WriteLine(TabString("TranslateToLanguage", Form1.Cmb_TranslateToLanguage.Text))


            End With
        Catch : End Try
        ' In a Try of its own because Wr is still Nothing when CreateText fails.
        Try : Wr.Close() : Catch : End Try
    End Sub
#End Region

#Region " Load_INI "

    Friend Sub Load_INI()
        ' Any failing conversion or assignment skips only that statement, so one bad line does not
        ' stop the rest loading.
        On Error Resume Next
        '
        Dim FileName As String = Application.StartupPath & "\" & AssemblyName() & "_INI.txt"
        If My.Computer.FileSystem.FileExists(FileName) Then
            Dim Rd As StreamReader = File.OpenText(FileName)
            While Rd IsNot Nothing AndAlso Rd.EndOfStream = False
                Dim l As String = Rd.ReadLine
                ' ExtractParamName takes l ByRef and leaves it holding the trimmed value, which
                ' each Case then uses.
                Select Case ExtractParamName(l)

                    ' System

                    Case "Form1_Top" : Form1.Top = Val_Int(l)
                    Case "Form1_Left" : Form1.Left = Val_Int(l)
                    Case "Form1_Width" : Form1.Width = Val_Int(l)
                    Case "Form1_Height" : Form1.Height = Val_Int(l)
                    Case "Form1_WindowState" : Form1.WindowState = Val_Int(l)


                        ' Read variable params

                    Case "FileOrFolderPath" : Form1.TXT_FileOrFolderPath.Text = l
                    Case "FileTypes" : Form1.Cmb_FileTypes.Text = l
                    Case "TranslateOptions" : Form1.Cmb_TranslateOptions.Text = l
                    Case "TranslateFromLanguage" : Form1.Cmb_TranslateFromLanguage.Text = l
                    Case "TranslateToLanguage" : Form1.Cmb_TranslateToLanguage.Text = l


                End Select
            End While
            Rd.Close()

        End If
        ' Runs even when no file exists, and does nothing if the loaded state is not Normal.
        LimitFormPosition(Form1)
    End Sub

    Private Function Val_Double(ByVal l As String) As Double
        ' Val only reads "." as the decimal mark, so "1,5" becomes "1.5" and gives 1.5.
        Return Val(l.Replace(",", "."))
    End Function
    Private Function Val_Int(ByVal l As String) As Integer
        ' Val reads the leading number only, so "abc" gives 0; CInt then rounds.
        Return CInt(Val(l))
    End Function
    Private Function ExtractParamName(ByRef s As String) As String
        Dim n As Integer
        ' Only the first "=" splits, so values containing "=" stay whole; "FileTypes=   *.txt"
        ' gives name "FileTypes" and s "*.txt".
        n = InStr(s, "=")
        If n > 0 Then
            ExtractParamName = Trim(Left(s, n - 1))
            s = Trim(Mid(s, n + 1))
        Else
            ExtractParamName = Trim(s)
            ' A line without "=" becomes a name with an empty value.
            s = ""
        End If
    End Function
    Private Function AssemblyName() As String
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
    End Function

#End Region

End Module

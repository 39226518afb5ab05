<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TXT_FileOrFolderPath = New System.Windows.Forms.TextBox()
        Me.Cmb_FileTypes = New System.Windows.Forms.ComboBox()
        Me.Cmb_TranslateOptions = New System.Windows.Forms.ComboBox()
        Me.Cmb_TranslateFromLanguage = New System.Windows.Forms.ComboBox()
        Me.Cmb_TranslateToLanguage = New System.Windows.Forms.ComboBox()
        Me.Btn_Preview = New System.Windows.Forms.Button()
        Me.Btn_Translate = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TXT_FoundFiles = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TXT_FileOrFolderPath
        '
        Me.TXT_FileOrFolderPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_FileOrFolderPath.Location = New System.Drawing.Point(12, 12)
        Me.TXT_FileOrFolderPath.Size = New System.Drawing.Size(560, 20)
        '
        'Cmb_FileTypes
        '
        Me.Cmb_FileTypes.Items.AddRange(New Object() {"*.vb", "*.cs", "*.c;*.cpp;*.h", "*.*"})
        Me.Cmb_FileTypes.Location = New System.Drawing.Point(12, 40)
        Me.Cmb_FileTypes.Size = New System.Drawing.Size(120, 21)
        Me.Cmb_FileTypes.Text = "*.vb"
        '
        'Cmb_TranslateOptions
        '
        Me.Cmb_TranslateOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_TranslateOptions.Items.AddRange(New Object() {"GB2312 to UTF-8", "Translate all lines", _
            "Translate // and /* */ comments", "Translate ' comments", "Translate ""strings""", "Translate 'strings'", _
            "Translate file names", "Tabs to 2 spaces", "Tabs to 3 spaces", "Tabs to 4 spaces"})
        Me.Cmb_TranslateOptions.Location = New System.Drawing.Point(138, 40)
        Me.Cmb_TranslateOptions.Size = New System.Drawing.Size(210, 21)
        '
        'Cmb_TranslateFromLanguage
        '
        Me.Cmb_TranslateFromLanguage.Items.AddRange(New Object() {"auto", "zh-CN", "it", "en"})
        Me.Cmb_TranslateFromLanguage.Location = New System.Drawing.Point(354, 40)
        Me.Cmb_TranslateFromLanguage.Size = New System.Drawing.Size(70, 21)
        Me.Cmb_TranslateFromLanguage.Text = "auto"
        '
        'Cmb_TranslateToLanguage
        '
        Me.Cmb_TranslateToLanguage.Items.AddRange(New Object() {"en", "it", "zh-CN"})
        Me.Cmb_TranslateToLanguage.Location = New System.Drawing.Point(430, 40)
        Me.Cmb_TranslateToLanguage.Size = New System.Drawing.Size(70, 21)
        Me.Cmb_TranslateToLanguage.Text = "en"
        '
        'Btn_Preview
        '
        Me.Btn_Preview.Location = New System.Drawing.Point(12, 68)
        Me.Btn_Preview.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Preview.Text = "Preview"
        '
        'Btn_Translate
        '
        Me.Btn_Translate.Location = New System.Drawing.Point(93, 68)
        Me.Btn_Translate.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Translate.Text = "Translate"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(174, 68)
        Me.ProgressBar1.Size = New System.Drawing.Size(398, 23)
        '
        'TXT_FoundFiles
        '
        Me.TXT_FoundFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXT_FoundFiles.HideSelection = False
        Me.TXT_FoundFiles.Location = New System.Drawing.Point(12, 98)
        Me.TXT_FoundFiles.Multiline = True
        Me.TXT_FoundFiles.ReadOnly = True
        Me.TXT_FoundFiles.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TXT_FoundFiles.Size = New System.Drawing.Size(560, 250)
        Me.TXT_FoundFiles.WordWrap = False
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(584, 360)
        Me.Controls.Add(Me.TXT_FileOrFolderPath)
        Me.Controls.Add(Me.Cmb_FileTypes)
        Me.Controls.Add(Me.Cmb_TranslateOptions)
        Me.Controls.Add(Me.Cmb_TranslateFromLanguage)
        Me.Controls.Add(Me.Cmb_TranslateToLanguage)
        Me.Controls.Add(Me.Btn_Preview)
        Me.Controls.Add(Me.Btn_Translate)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TXT_FoundFiles)
        Me.KeyPreview = True
        Me.Text = "JalsaRix"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TXT_FileOrFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents Cmb_FileTypes As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_TranslateOptions As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_TranslateFromLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_TranslateToLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Preview As System.Windows.Forms.Button
    Friend WithEvents Btn_Translate As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TXT_FoundFiles As System.Windows.Forms.TextBox

End Class

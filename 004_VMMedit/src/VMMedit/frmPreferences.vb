Namespace VMMedit
''' <summary>
''' Edit › Preferences: the options kept in the emulated registry (prompts, window, highlight,
''' scroll bar transparency, grid font, sound editor) and the custom row colours in My.Settings.
''' frmMain reloads its settings afterwards; bDirtyFonts asks it to rebuild the grid font and
''' row colours, bDirtyAutoComplete the autocomplete lists.
''' </summary>
Public Class frmPreferences

    ''' <summary>
    ''' Set to True only in cmdOK_Click, when the saved font differs from the chosen one or any row
    ''' colour setting changes; closing the form any other way leaves both flags False and writes
    ''' nothing.
    ''' </summary>
    Public bDirtyFonts As Boolean = False
    Public bDirtyAutoComplete As Boolean = False

    Private Const KEY_OPTIONS As String = "SOFTWARE\SYMEDOR\AMPS4\Options"
    Private Const KEY_FONTS As String = "SOFTWARE\SYMEDOR\AMPS4\Fonts"
    Private Const KEY_PROGRAMS As String = "SOFTWARE\SYMEDOR\AMPS4\Programs"

    Private Sub frmPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each checkbox value is stored as the string "1" or "0", which CBool turns into True or
        ' False; the last argument is the value asked for when the entry is absent.
        chkExitPrompt.Checked = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "ExitPrompt", "1"))
        chkMaxWindow.Checked = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "MaxWindow", "1"))
        chkHighLight.Checked = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "HighLight", "1"))
        chkRemovePrompt.Checked = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "RemovePrompt", "1"))
        chkDeletePrompt.Checked = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "DeletePrompt", "1"))
        nudScrollAlpha.Value = GetScrollAlpha()

        ' Size is stored as a whole number and bold as "True" or "False", the text cmdOK_Click
        ' writes with Boolean.ToString, so CSng and CBool can read back what was saved.
        txtFont.Font = New Font(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Name", "Tahoma"), _
            CSng(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Size", "9")), _
            If(CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Bold", "False")), FontStyle.Bold, FontStyle.Regular))
        ShowFontName()

        chkSoundEditor.Checked = CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_PROGRAMS, "SoundEditor", "0"))
        txtTarget.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_PROGRAMS, "Target", "%file%")

        chkCustomRowColor.Checked = My.Settings.bCustomRowColor
        btnRowColor1.BackColor = My.Settings.RowColor1
        btnRowColor2.BackColor = My.Settings.RowColor2
    End Sub

    Private Sub ShowFontName()
        ' Example: Tahoma at 9 points, bold, shows as "Tahoma, 9, Bold"; a regular font gets no
        ' suffix.
        txtFont.Text = txtFont.Font.Name & ", " & txtFont.Font.SizeInPoints & If(txtFont.Font.Bold, ", Bold", "")
    End Sub

    ''' <summary>
    ''' The dialog opens on the current font, and txtFont only changes on OK; nothing reaches the
    ''' registry until cmdOK_Click.
    ''' </summary>
    Private Sub btnFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.Click
        Using dlg As New FontDialog
            dlg.Font = txtFont.Font
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                txtFont.Font = dlg.Font
                ShowFontName()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' One handler serves both colour buttons, and each button's BackColor holds its pending colour
    ''' until cmdOK_Click compares it with My.Settings.
    ''' </summary>
    Private Sub btnRowColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRowColor1.Click, btnRowColor2.Click
        Dim btn As Button = DirectCast(sender, Button)
        Using dlg As New ColorDialog
            dlg.Color = btn.BackColor
            If dlg.ShowDialog(Me) = DialogResult.OK Then btn.BackColor = dlg.Color
        End Using
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "ExitPrompt", If(chkExitPrompt.Checked, "1", "0"))
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "MaxWindow", If(chkMaxWindow.Checked, "1", "0"))
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "HighLight", If(chkHighLight.Checked, "1", "0"))
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "RemovePrompt", If(chkRemovePrompt.Checked, "1", "0"))
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "DeletePrompt", If(chkDeletePrompt.Checked, "1", "0"))
        ' CInt rounds the NumericUpDown's Decimal value to a whole number before it is stored.
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_OPTIONS, "ScrollAlpha", CInt(nudScrollAlpha.Value).ToString)

        ' Both sides are built as name|size|bold, for example "Tahoma|9|True"; the new size is
        ' rounded by CInt, so 9.75 points compares and saves as 10.
        Dim sFont As String = txtFont.Font.Name & "|" & CInt(txtFont.Font.SizeInPoints) & "|" & txtFont.Font.Bold
        Dim sOldFont As String = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Name", "Tahoma") & "|" & _
            fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Size", "9") & "|" & _
            CBool(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Bold", "False"))
        ' Only a real change writes the three font values and raises bDirtyFonts, so pressing OK
        ' with the font untouched does not make frmMain rebuild the grid font.
        If sFont <> sOldFont Then
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Name", txtFont.Font.Name)
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Size", CInt(txtFont.Font.SizeInPoints).ToString)
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_FONTS, "Font1Bold", txtFont.Font.Bold.ToString)
            bDirtyFonts = True
        End If

        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_PROGRAMS, "SoundEditor", If(chkSoundEditor.Checked, "1", "0"))
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, KEY_PROGRAMS, "Target", txtTarget.Text)

        ' The row colours are applied by DoPrepareFonts, so a change there counts as a font change.
        If chkCustomRowColor.Checked <> My.Settings.bCustomRowColor OrElse _
            btnRowColor1.BackColor <> My.Settings.RowColor1 OrElse btnRowColor2.BackColor <> My.Settings.RowColor2 Then
            My.Settings.bCustomRowColor = chkCustomRowColor.Checked
            My.Settings.RowColor1 = btnRowColor1.BackColor
            My.Settings.RowColor2 = btnRowColor2.BackColor
            bDirtyFonts = True
        End If

        ' The caller sees DialogResult.OK only from this path, after every value above has been
        ' written.
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
End Namespace

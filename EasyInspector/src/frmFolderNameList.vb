Imports System.IO

''' <summary>
''' New-font dialog of the OCR dictionary tab. ListFonts fills the list with the existing font
''' folders; the user types the new font name and may pick an existing font to copy from. After
''' OK, selectedname holds the new name and copysrcname the chosen source ("" = start empty).
''' Cancel leaves selectedname "".
''' </summary>
Public Class frmFolderNameList

    Friend selectedname As String = ""
    Friend copysrcname As String = ""
    Private fontsFolder As String = ""

    ''' <summary>
    ''' Every subfolder of folder is a font; a missing folder gives an empty list.
    ''' </summary>
    Friend Sub ListFonts(ByVal folder As String)
        fontsFolder = folder
        lstFonts.Items.Clear()
        If Directory.Exists(folder) Then
            For Each d As String In Directory.GetDirectories(folder, "*", SearchOption.TopDirectoryOnly)
                lstFonts.Items.Add(Path.GetFileName(d))
            Next
        End If
    End Sub

    Private Sub chkCopy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCopy.CheckedChanged
        lstFonts.Enabled = chkCopy.Checked
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim name As String = txtName.Text.Trim()
        If name = "" Then
            MsgBox("Input a font name.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
            MsgBox("The font name contains a character that cannot be used in a folder name.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Directory.Exists(Path.Combine(fontsFolder, name)) Then
            MsgBox("The font " & name & " already exists.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If chkCopy.Checked AndAlso lstFonts.SelectedIndex < 0 Then
            MsgBox("Select the font to copy from.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        selectedname = name
        If chkCopy.Checked Then
            copysrcname = lstFonts.SelectedItem.ToString()
        Else
            copysrcname = ""
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class

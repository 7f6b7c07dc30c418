''' <summary>
''' A dialog that lets the user pick one of 51 inspection methods, each shown with its own image.
''' The caller sets ItemName and then calls Initform. Initform fills the list on first use only,
''' selects the item named ItemName, and places the dialog at the main window's lower right. OK and
''' double-click write the chosen item's name back to ItemName, Cancel leaves it unchanged, and
''' every path hides the form so the list is reused next time.
''' </summary>
Public Class frmMethod

    Public ItemName As String

    Public Sub Initform()
        ' Bounds 0 to 50 give 51 slots, one per list item.
        Dim TXT(50) As String

        ' The form is hidden rather than closed, so its items survive and are added only once.
        If LV.Items.Count = 0 Then
            TXT(0) = Lang.LoadedSentences.MT009
            TXT(1) = Lang.LoadedSentences.MT033

            TXT(2) = Lang.LoadedSentences.MT010
            TXT(3) = Lang.LoadedSentences.MT034

            TXT(4) = Lang.LoadedSentences.MT006
            TXT(5) = Lang.LoadedSentences.MT030

            TXT(6) = Lang.LoadedSentences.MT007
            TXT(7) = Lang.LoadedSentences.MT031

            TXT(8) = Lang.LoadedSentences.MT011
            TXT(9) = Lang.LoadedSentences.MT035

            TXT(10) = Lang.LoadedSentences.MT008
            TXT(11) = Lang.LoadedSentences.MT032

            TXT(12) = Lang.LoadedSentences.MT048
            TXT(13) = Lang.LoadedSentences.MT049

            TXT(14) = Lang.LoadedSentences.MT003
            TXT(15) = Lang.LoadedSentences.MT027

            TXT(16) = Lang.LoadedSentences.MT004
            TXT(17) = Lang.LoadedSentences.MT028
            TXT(18) = Lang.LoadedSentences.MT000
            TXT(19) = Lang.LoadedSentences.MT024

            TXT(20) = Lang.LoadedSentences.MT001
            TXT(21) = Lang.LoadedSentences.MT025

            TXT(22) = Lang.LoadedSentences.MT005
            TXT(23) = Lang.LoadedSentences.MT029

            TXT(24) = Lang.LoadedSentences.MT002
            TXT(25) = Lang.LoadedSentences.MT026

            TXT(26) = Lang.LoadedSentences.MT015
            TXT(27) = Lang.LoadedSentences.MT039

            TXT(28) = Lang.LoadedSentences.MT016
            TXT(29) = Lang.LoadedSentences.MT040

            TXT(30) = Lang.LoadedSentences.MT012
            TXT(31) = Lang.LoadedSentences.MT036

            TXT(32) = Lang.LoadedSentences.MT013
            TXT(33) = Lang.LoadedSentences.MT037

            TXT(34) = Lang.LoadedSentences.MT017
            TXT(35) = Lang.LoadedSentences.MT041

            TXT(36) = Lang.LoadedSentences.MT014
            TXT(37) = Lang.LoadedSentences.MT038

            TXT(38) = Lang.LoadedSentences.MT021
            TXT(39) = Lang.LoadedSentences.MT045

            TXT(40) = Lang.LoadedSentences.MT022
            TXT(41) = Lang.LoadedSentences.MT046

            TXT(42) = Lang.LoadedSentences.MT018
            TXT(43) = Lang.LoadedSentences.MT042

            TXT(44) = Lang.LoadedSentences.MT019
            TXT(45) = Lang.LoadedSentences.MT043

            TXT(46) = Lang.LoadedSentences.MT023
            TXT(47) = Lang.LoadedSentences.MT047

            TXT(48) = Lang.LoadedSentences.MT020
            TXT(49) = Lang.LoadedSentences.MT044
            TXT(50) = Lang.LoadedSentences.MT050

            ' Position i ties text TXT(i) to image i and to name key i, so the text order must
            ' follow the image list order.
            Dim i As Integer
            For i = 0 To 50
                LV.Items.Add(TXT(i), i)
                ' Names come from the image list keys, so IL needs at least 51 keyed images. These
                ' names are what ItemName holds and what the lookup below matches.
                LV.Items(i).Name = IL.Images.Keys(i)
            Next
        End If
        ' The lookup is by item name, so ItemName must equal one of the image keys before Initform
        ' runs.
        LV.Items(ItemName).Selected = True
        ' For example, a main window with Right 1200 and a dialog 300 wide gives x = 900. The
        ' clamp keeps the whole dialog on a screen.
        Location = InspectionEngine.ClampPointToScreens(New Point(My.Forms.FrmMain.Right - Width, _
       My.Forms.FrmMain.Bottom - Height), Size)

    End Sub

    Private Sub LV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV.DoubleClick
        ' A double-click lands on an item, so a selection is present to read.
        ItemName = LV.SelectedItems(0).Name
        ' Hiding instead of closing keeps the filled list and ItemName for the caller and the next
        ' Initform. The result ends ShowDialog and enables the main form again, as Hide alone does not
        ' under Mono.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        My.Forms.FrmMain.Activate()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With no selection, ItemName keeps its previous value.
        If LV.SelectedItems.Count > 0 Then
            ItemName = LV.SelectedItems(0).Name
        End If
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        My.Forms.FrmMain.Activate()
    End Sub

    ''' <summary>
    ''' Cancel leaves ItemName unchanged, so the caller tells OK from Cancel only by the dialog
    ''' result.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
        My.Forms.FrmMain.Activate()
    End Sub
End Class

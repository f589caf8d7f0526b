''' <summary>
''' Lists Config.CollRecents and lets the user pick an entry as Config.Destination, rename it or
''' delete it. The list box is filled in collection order, so every handler uses
''' lsbRecents.SelectedIndex as an index into both the list and the collection. Renames and deletes
''' keep the two aligned and persist through Utils.SaveRecents.
''' </summary>
Public Class Recents

    Private Sub Recents_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tmpMyCoords As MyCoords

        ' Select stays disabled until a row is chosen, because its handler indexes the collection
        ' with SelectedIndex.
        mniSelect.Enabled = False
        lsbRecents.Items.Clear()
        For Each tmpMyCoords In Config.CollRecents
            lsbRecents.Items.Add(tmpMyCoords.NamePos & " (" & tmpMyCoords.TimeGetPos & ")")
        Next

    End Sub
    Private Sub mniCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mniCancel.Click

        Close()

    End Sub
    Private Sub mniSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniSelect.Click

        ' Assigns the collection's own MyCoords object rather than a copy, because MyCoords is a
        ' class.
        Config.Destination = Config.CollRecents.Item(lsbRecents.SelectedIndex)
        Close()

    End Sub
    Private Sub mniDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniDelete.Click

        If MessageBox.Show("Are you sure to delete """ & Config.CollRecents(lsbRecents.SelectedIndex).NamePos & """ ?", "Request confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            ' The collection entry is removed first because removing the list item changes
            ' SelectedIndex.
            Config.CollRecents.RemoveAt(lsbRecents.SelectedIndex)
            lsbRecents.Items.RemoveAt(lsbRecents.SelectedIndex)
            Utils.SaveRecents()
        End If

    End Sub
    Private Sub lsbRecents_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsbRecents.SelectedIndexChanged

        If lsbRecents.SelectedIndex < 0 Then
            lsbRecents.ContextMenu = Nothing
            mniSelect.Enabled = False
        Else
            lsbRecents.ContextMenu = ctmRecents
            mniSelect.Enabled = True
        End If

    End Sub
    Private Sub mniRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniRename.Click
        Dim tmpMyCoords As MyCoords
        Dim OldName, NewName As String

        OldName = Config.CollRecents.Item(lsbRecents.SelectedIndex).NamePos
        NewName = InputBox("Rename the recent:", "Rename", OldName)
        ' InputBox returns an empty string when cancelled, so a cancel and an empty name both skip
        ' the rename.
        If NewName <> String.Empty Then
            If NewName <> OldName Then
                tmpMyCoords = Config.CollRecents.Item(lsbRecents.SelectedIndex)
                ' tmpMyCoords refers to the object held in the collection, so setting NamePos
                ' renames the stored entry itself.
                tmpMyCoords.NamePos = NewName
                lsbRecents.Items.Item(lsbRecents.SelectedIndex) = tmpMyCoords.NamePos & " (" & tmpMyCoords.TimeGetPos & ")"
                tmpMyCoords = Nothing
                'SALVO IL FILE XML CON LE ELENCO DEI RECENTS
                Utils.SaveRecents()
            End If
        End If

    End Sub

End Class

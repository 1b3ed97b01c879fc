' Lists every .mft manifest under datapath's Manifests folder and its subfolders, showing each
' one's name and version, and permanently deletes the selected ones. datapath must be set before
' the form loads, because the load handler builds the search path from it. Each row's Tag joins
' the manifest path and its rfm value with a pipe, and the delete handler splits it to remove both
' files.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Public Class dMods
    Public datapath As String

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dMods_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        For Each mftPath As String In FileIO.FileSystem.GetFiles(Path.Combine(datapath, "Manifests"), FileIO.SearchOption.SearchAllSubDirectories, "*.mft")
            Dim modfile As New mftFile(mftPath, "")
            Dim modItem As New ListViewItem(modfile.name)

            ' A manifest named All Tracks & Cars is never listed, so it can't be deleted here.
            If modfile.name = "All Tracks & Cars" Then Continue For

            modItem.Tag = mftPath & "|" & modfile.rfm
            modItem.SubItems.Add(modfile.version)
            lvMods.Items.Add(modItem)
        Next

    End Sub

    Private Sub bDelMod_Click(sender As System.Object, e As System.EventArgs) Handles bDelMod.Click

        For Each item As ListViewItem In lvMods.SelectedItems
            FileIO.FileSystem.DeleteFile(item.Tag.ToString().Split("|"c)(0), FileIO.UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
            ' With a Tag ending in |x.rfm, this deletes datapath\Installed\rFm\x.rfm.
            FileIO.FileSystem.DeleteFile(Path.Combine(datapath, "Installed\rFm\", item.Tag.ToString().Split("|"c)(1)), FileIO.UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently)
            item.Remove()
        Next

    End Sub
End Class

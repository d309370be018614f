''' <summary>
''' Checks the selection commands on the left panel and the replace check, which marks each
''' container of a selected part as replaceable or not. The tests start in Pr1, where the panel
''' holds the folder Sub and three files.
''' </summary>
Public Class SelectionTests

    <Fact>
    Public Sub OnlyPartsAreSelectedAndCounted()
        Dim frm As SyneTro.frmMain = StartMainForm(NewProjectsFolder(), "LastDirLeft", "/Pr1", "LastActivePanelName", "lvL")
        SelectItem(frm.lvL, "asm.a3d")
        frm.mnuSelOnlyPart.PerformClick()
        Assert.Equal({"part1.m3d"}, frm.lvL.SelectedItems.Cast(Of ListViewItem).Select(Function(i) Path.GetFileName(i.Name)))
        ' One part selected out of three files; the folder is not counted.
        Assert.Contains("файлов: 1 из 3", frm.lblCountL.Text)
        frm.mnuSelAllFiles.PerformClick()
        Assert.Equal(3, frm.lvL.SelectedItems.Count)
    End Sub

    <Fact>
    Public Sub ReplaceCheckMarksAReadOnlyContainerNotReplaceable()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartAndSearch(sProj)
        Dim sCdw As String = Path.Combine(sProj, "Pr1", "part1.cdw")
        ' The attribute is cleared again before the asserts, so a failing assert still leaves the
        ' file writable for later tests.
        File.SetAttributes(sCdw, FileAttributes.ReadOnly)
        SelectItem(frm.lvL, "part1.m3d")
        Answer(DialogResult.OK)
        frm.mnuCmdReplaceCheck.PerformClick()
        Dim lviAsm As ListViewItem = frm.lvCons.Items.Cast(Of ListViewItem).Single(Function(i) i.Name.EndsWith("asm.a3d"))
        Dim lviCdw As ListViewItem = frm.lvCons.Items.Cast(Of ListViewItem).Single(Function(i) i.Name.EndsWith("part1.cdw"))
        File.SetAttributes(sCdw, FileAttributes.Normal)
        ' Both keys end in "rep", so the assembly's key is also checked not to hold "norep".
        Assert.EndsWith("rep", lviAsm.ImageKey)
        Assert.DoesNotContain("norep", lviAsm.ImageKey)
        Assert.EndsWith("norep", lviCdw.ImageKey)
        ' A single container that can't be replaced marks the whole column header.
        Assert.Equal("refsnoreplaceable", frm.lvCons.Columns(0).ImageKey)
    End Sub

    <Fact>
    Public Sub ReplaceCheckOnAnEmptyContainersListLeavesTheFileCommands()
        Dim frm As SyneTro.frmMain = StartAndSearch(NewProjectsFolder())
        SelectItem(frm.lvL, "part1.m3d")
        ' The filter boxes leave its containers list empty.
        frm.chkShowA3d.Checked = False
        frm.chkShowCdw.Checked = False
        frm.mnuCmdReplaceCheck.PerformClick()
        SelectItem(frm.lvL, "asm.a3d")
        ' The file commands must still be enabled for the next selection after a check on an empty
        ' list.
        Assert.True(frm.mnuFileRename.Enabled)
    End Sub

End Class

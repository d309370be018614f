Public Class StartTests

    <Fact>
    Public Sub MainFormStartsAndListsTheProjectsFolder()
        Dim sProj As String = NewProjectsFolder()
        Dim frm As SyneTro.frmMain = StartMainForm(sProj)
        Assert.True(frm.Visible)
        Assert.Contains(sProj, frm.Text)
        Assert.Contains(frm.lvL.Items.Cast(Of ListViewItem), Function(lvi) lvi.Text = "Pr1")
    End Sub

End Class

''' <summary>
''' Starts the program's own main form (the default instance the modules use) on a projects
''' folder of stand-in KOMPAS-3D files, and answers its dialogs as a user would.
''' </summary>
Public Module TestHelpers

    Public Function NewProjectsFolder() As String
        Dim sProj As String = Path.Combine(Path.GetTempPath(), "synetro-tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(sProj, "Pr1", "Sub"))
        Directory.CreateDirectory(Path.Combine(sProj, "Pr2"))
        WriteDoc(sProj, "Pr1/asm.a3d", "Обозначение=АБВ.100", "Наименование=Узел", "Ссылка=" & sProj & "/Pr1/part1.m3d", "Ссылка=" & sProj & "/Pr1/Sub/part2.m3d", "Ссылка=" & sProj & "/Pr1/missing.m3d")
        WriteDoc(sProj, "Pr1/part1.m3d", "Обозначение=АБВ.101", "Наименование=Деталь1")
        WriteDoc(sProj, "Pr1/Sub/part2.m3d", "Обозначение=АБВ.102", "Наименование=Деталь2")
        WriteDoc(sProj, "Pr1/part1.cdw", "Обозначение=АБВ.101", "Наименование=Деталь1", "Ссылка=" & sProj & "/Pr1/part1.m3d")
        Return sProj
    End Function

    Public Sub WriteDoc(ByVal sProj As String, ByVal sRel As String, ByVal ParamArray arrLines() As String)
        File.WriteAllLines(Path.Combine(sProj, sRel), arrLines)
    End Sub

    ''' <summary>Closes any earlier main form, writes the settings and shows a new one.</summary>
    Public Function StartMainForm(ByVal sProj As String, ByVal ParamArray arrSettings() As String) As SyneTro.frmMain
        If SyneTro.My.MyProject.Forms.frmMain IsNot Nothing AndAlso SyneTro.My.MyProject.Forms.frmMain.Visible Then SyneTro.My.MyProject.Forms.frmMain.Close()
        SyneTro.My.MyProject.Forms.frmMain = Nothing
        Dim sZendeTec As String = Path.Combine(SyneTro.My.MyProject.Application.Info.DirectoryPath, "ZendeTec")
        If Directory.Exists(sZendeTec) Then Directory.Delete(sZendeTec, True)
        ' The program keeps its settings under the product name of the running application.
        Dim sAppName As String = SyneTro.My.MyProject.Application.Info.ProductName
        Try
            DeleteSetting(sAppName)
        Catch ex As Exception
        End Try
        SaveSetting(sAppName, "Settings", "ProjectsPath", sProj)
        SaveSetting(sAppName, "Settings", "RequestToWorkingMode", "0")
        For i As Integer = 0 To arrSettings.Length - 2 Step 2
            SaveSetting(sAppName, "Settings", arrSettings(i), arrSettings(i + 1))
        Next
        Dim frm As SyneTro.frmMain = SyneTro.My.MyProject.Forms.frmMain
        frm.Show()
        System.Windows.Forms.Application.DoEvents()
        Return frm
    End Function

End Module

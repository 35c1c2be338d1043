Imports valroNex

''' <summary>The main window's jobs (M1 to M10), each through its buttons and handlers.</summary>
<Collection("forms")>
Public Class MainWindowTests

    Public Sub New()
        Harness.Reset()
    End Sub

    <Fact>
    Public Sub M1_SavedDefinitionLoadsBackWithItsFiles()
        Dim files = Harness.MakeFiles("a.txt")
        Dim frm = Harness.OpenMain()
        frm.LstFile.Items.Add(files(0))
        frm.ChkSaveFileList.Checked = True
        Harness.SaveDefinition(frm, "Sales", basvalroNex.pMSG_PASSWORD_固定, "s3cret", Harness.Desktop)
        frm.Close()

        Dim strIni = File.ReadAllText(Path.Combine(Harness.AppDir, "Setting", "Sales", "ArcSetting.ini"))
        Assert.Contains("PASSWORD:" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("s3cret")), strIni)
        Assert.Contains("Sales", File.ReadAllLines(Path.Combine(Harness.AppDir, "valroNex", "ArcName.lst")))

        Dim frm2 = Harness.OpenMain()
        frm2.CmbZipNm.SelectedItem = "Sales"
        Application.DoEvents()
        Assert.Equal("s3cret", frm2.TxtPassword.Text)
        Assert.Equal(basvalroNex.pMSG_PASSWORD_固定, frm2.CmbPassword.Text)
        Assert.Equal(Harness.Desktop, frm2.TxtPathPut.Text)
        Assert.Equal({files(0)}, frm2.LstFile.Items.Cast(Of String).ToArray())
        frm2.Close()
    End Sub

End Class

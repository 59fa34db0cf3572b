Public Class MainFormTest

    ''' <summary>The image-selection dialog as Load shows it: the given files picked and registered.</summary>
    Private Shared Function Register(ParamArray names() As String) As Action(Of Form)
        Return Sub(dialog)
                   For Each file As String In SourceFiles(names)
                       CallPrivate(dialog, "SetPanoramaInfo", file)
                   Next
                   CType(dialog, frmPanorama).btnAdd.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub LoadShowsTheImageDialogFirstThenTheKeysTheTemplateAndAWorkspace()
        StartFor("1001", "0")
        Using form As New frmTorviRen()
            Answering(AddressOf form.Show, Register("room1.swf", "room2.swf"), Press(DialogResult.OK))
            Application.DoEvents()

            Assert.Equal(28 + 16, form.dgvFixedKey.Rows.Count)
            Assert.Equal("[[ %物件番号% ]]", form.dgvFixedKey.Rows(0).Cells("FixedKey").Value)
            Assert.Equal("[[ %会員物件数% ]]", form.dgvFixedKey.Rows(43).Cells("FixedKey").Value)
            Assert.Contains("<title>TorviRen Solution</title>", form.rtbHtml.Text)
            Assert.Equal({"Panorama.xml", "autoviewer3.js", "flashvr.swf", "room1.swf", "room2.swf", "torviren.html"},
                         Directory.GetFiles(Workspace()).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
            Assert.True(form.tsbAddHtml.Enabled)
        End Using
    End Sub
End Class

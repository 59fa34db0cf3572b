''' <summary>
''' Checks INIIO.GetIniString against a small INI file, and checks the design-source editor of
''' frmTorviRen as a user types into it.
''' </summary>
Public Class EditorTest

    <Fact>
    Public Sub GetIniStringReadsTheKeyOrGivesTheDefault()
        Dim ini As String = Path.Combine(NewAppDir(), "viewer.ini")
        ' Entries are LF-separated, and one entry has spaces around its name and value, which the
        ' reader trims.
        File.WriteAllText(ini, "[Other]" & vbLf & "Title=other" & vbLf & "[Viewer]" & vbLf & " Title = パノラマ " & vbLf & "Width=360" & vbLf)

        Assert.Equal("パノラマ", INIIO.GetIniString("Viewer", "Title", "none", 256, ini))
        ' A size of 3 returns two characters, '36' from 360, so the size counts one place beyond
        ' the text.
        Assert.Equal("36", INIIO.GetIniString("Viewer", "Width", "none", 3, ini))
        Assert.Equal("none", INIIO.GetIniString("Viewer", "Height", "none", 256, ini))
        Assert.Equal("none", INIIO.GetIniString("Missing", "Title", "none", 256, ini))
        Assert.Equal("none", INIIO.GetIniString("Viewer", "Title", "none", 256, ini & ".missing"))
    End Sub

    <Fact>
    Public Sub TypingInTheDesignSourceKeepsTheTextAsTypedBoldsTheKeysAndMarksTheWorkUnsaved()
        Using form As New frmTorviRen()
            Dim text As String = "@media all {IE\:clientCaps {behavior:url(#default#clientcaps)}}" & vbLf & "<!-- ▼ 編集不可領域 -->" & vbLf & "<p>[[ %会社名% ]] 様 [[ %物件番号% ]]</p>"
            form.rtbHtml.Text = text
            ' Typed at the caret, one change of the text a key.
            form.rtbHtml.Select(text.IndexOf("様"), 0)
            For Each key As Char In "御中 "
                form.rtbHtml.SelectedText = key
            Next
            text = text.Insert(text.IndexOf("様"), "御中 ")

            Assert.Equal(text, form.rtbHtml.Text)
            For Each key As String In {"[[ %会社名% ]]", "[[ %物件番号% ]]"}
                form.rtbHtml.Select(text.IndexOf(key), key.Length)
                Assert.True(form.rtbHtml.SelectionFont.Bold, key)
            Next
            form.rtbHtml.Select(text.IndexOf("様"), 1)
            Assert.False(form.rtbHtml.SelectionFont.Bold)
            ' checkChangeFlag is private, so it is read by reflection; True means the form counts
            ' the work as unsaved.
            Assert.True(CBool(GetType(frmTorviRen).GetField("checkChangeFlag", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)))
        End Using
    End Sub
End Class

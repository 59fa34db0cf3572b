''' <summary>
''' Checks the two XML stores. XMLPanorama's FileInfo table survives a write followed by a read in a
''' new instance. XMLTorviRenConfig keeps one data set for the process, so each config test first
''' empties it and points it at a new folder. Missing files give an empty table, or the default
''' width of 360 and height of 280.
''' </summary>
Public Class XmlFilesTest

    <Fact>
    Public Sub PanoramaWithoutFileGivesEmptyFileInfoTableAndRoundTrips()
        Dim path As String = IO.Path.Combine(NewAppDir(), "Panorama.xml")
        Dim xml As New XMLPanorama("Panorama")
        ' The folder is new, so the file is absent; the read still supplies a FileInfo table with
        ' no rows.
        xml.ReadXML(path)
        Dim table As DataTable = xml.ds.Tables("FileInfo")
        Assert.Equal(0, table.Rows.Count)
        ' Values fill FileName, then DisplayName, by column order.
        table.Rows.Add("room1.swf", "Room 1")
        xml.WriteXML(path)

        Dim again As New XMLPanorama("Panorama")
        again.ReadXML(path)
        Dim row As DataRow = again.ds.Tables("FileInfo").Rows(0)
        Assert.Equal("room1.swf", row("FileName"))
        Assert.Equal("Room 1", row("DisplayName"))
    End Sub

    ''' <summary>Each test starts from an empty data set and a new program folder.</summary>
    Private Shared Sub ResetConfig()
        ' The config data set is static, so without this, one test's fields would carry into the
        ' next.
        EmptyConfig()
        SystemProperty.ConfigXMLPath = IO.Path.Combine(NewAppDir(), "system", "TorviRenConfig.xml")
    End Sub

    <Fact>
    Public Sub ConfigWithoutFileHasDefaultsAndChangesOrAddsFieldsInMemory()
        ResetConfig()
        Assert.True(XMLTorviRenConfig.ReadXML(SystemProperty.ConfigXMLPath))
        Assert.Equal("360", XMLTorviRenConfig.GetField("Width"))
        Assert.Equal("280", XMLTorviRenConfig.GetField("Height"))

        XMLTorviRenConfig.AddField("Width", "500")
        Assert.Equal("500", XMLTorviRenConfig.GetField("Width"))
        XMLTorviRenConfig.AddField("Title", "abc")
        Assert.Equal("abc", XMLTorviRenConfig.GetField("Title"))
        ' With no earlier WriteXML, AddField changes only memory and creates no file.
        Assert.False(File.Exists(SystemProperty.ConfigXMLPath))
    End Sub

    <Fact>
    Public Sub ConfigNewFieldIsWrittenToTheFileAndReadBack()
        ResetConfig()
        XMLTorviRenConfig.ReadXML(SystemProperty.ConfigXMLPath)
        Assert.True(XMLTorviRenConfig.WriteXML(SystemProperty.ConfigXMLPath))

        ' No WriteXML follows: once the file exists, AddField alone puts the new field in it,
        ' while Width keeps its default.
        XMLTorviRenConfig.AddField("Title", "abc")

        Assert.Contains("<Title>abc</Title>", File.ReadAllText(SystemProperty.ConfigXMLPath))
        Assert.Equal("abc", XMLTorviRenConfig.GetField("Title"))
        Assert.Equal("360", XMLTorviRenConfig.GetField("Width"))
    End Sub

    <Fact>
    Public Sub ConfigMissingOrEmptyFieldGivesEmptyString()
        ResetConfig()
        XMLTorviRenConfig.ReadXML(SystemProperty.ConfigXMLPath)
        Assert.Equal(String.Empty, XMLTorviRenConfig.GetField("Depth"))
        ' A field set to an empty value reads back as an empty string, as a missing field does.
        XMLTorviRenConfig.AddField("Height", "")
        Assert.Equal(String.Empty, XMLTorviRenConfig.GetField("Height"))
    End Sub
End Class

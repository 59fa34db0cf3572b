''' <summary>
''' Drives the panorama image dialog end to end inside the test process. Each test builds a dialog
''' over a fresh workspace whose list already holds old.swf, then shows it modally through
''' Answering. The first handler acts on the form itself, and the later handlers answer, in order,
''' the windows the form opens. The helpers reach the grid by invoking its protected OnDragDrop and
''' OnCellContentClick, and they fill the file dialog by walking its control tree. Assertions then
''' read back the grid's names, the messages recorded by Seen, Panorama.xml and the workspace files.
''' </summary>
Public Class PanoramaFormTest

    ''' <summary>
    ''' Flattens the control tree depth-first, each parent before its children, so the file dialog's
    ''' combo box and Open button are found whatever panel nests them.
    ''' </summary>
    Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    ''' <summary>The file dialog answered as a user would: these names typed in the folder it opened in, then Open.</summary>
    Private Shared Function Pick(ParamArray names() As String) As Action(Of Form)
        Return Sub(dialog)
                   ' The editable combo box is the file-name field; names are quoted and
                   ' space-joined, e.g. "room1.swf" "room2.swf", which is how several files are
                   ' entered at once, relative to the folder the dialog opened in.
                   Descendants(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text =
                       String.Join(" ", names.Select(Function(n) """" & n & """"))
                   Descendants(dialog).OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
               End Sub
    End Function

    Private Shared Function Names(dialog As frmPanorama) As String
        ' DisplayName cells row by row, e.g. "old,room1,room2", so a whole order is compared as
        ' one string.
        Return String.Join(",", dialog.dgvPanorama.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("DisplayName").Value))
    End Function

    ''' <summary>An image-selection dialog for property 1001 whose workspace already lists old.swf.</summary>
    Private Shared Function NewDialog() As frmPanorama
        ' StartFor lays out a program folder and sets the command line for property 1001,
        ' classification 0; the workspace and list paths below then point into that folder.
        StartFor("1001", "0")
        SystemProperty.WorkspacePath = Workspace()
        SystemProperty.PanoramaXMLPath = Path.Combine(Workspace(), "Panorama.xml")
        Directory.CreateDirectory(Workspace())
        File.WriteAllText(Path.Combine(Workspace(), "old.swf"), "swf")
        ' With no Panorama.xml yet, the read gives an empty FileInfo table, so old is its only
        ' row; it is written before the form is created so the list starts as "old".
        Dim xml As New XMLPanorama("Panorama")
        xml.ReadXML(SystemProperty.PanoramaXMLPath)
        xml.ds.Tables("FileInfo").Rows.Add("old.swf", "old")
        xml.WriteXML(SystemProperty.PanoramaXMLPath)
        Return New frmPanorama()
    End Function

    ''' <summary>Files dropped on the list, as dragging them from a file manager does.</summary>
    Private Shared Sub Drop(dialog As frmPanorama, ParamArray names() As String)
        ' SourceFiles creates the files and returns full paths, so the form has real files to copy
        ' later.
        Dim data As New DataObject(DataFormats.FileDrop, SourceFiles(names))
        ' OnDragDrop is protected, so it is invoked by reflection instead of a real drag; Copy is
        ' both the allowed and the chosen effect.
        CallPrivate(dialog.dgvPanorama, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Private Shared Sub DeleteFirstRow(dialog As frmPanorama)
        ' The current cell is moved to row 0 before the click on the Button column's content in
        ' that row, as a user's click would move it.
        dialog.dgvPanorama.CurrentCell = dialog.dgvPanorama.Rows(0).Cells("DisplayName")
        CallPrivate(dialog.dgvPanorama, "OnCellContentClick", New DataGridViewCellEventArgs(dialog.dgvPanorama.Columns("Button").Index, 0))
    End Sub

    <Fact>
    Public Sub ReadAddsSeveralHalfWidthFilesRefusesOthersAndRemembersTheFolder()
        Dim dialog As frmPanorama = NewDialog()
        Dim source As String = Path.GetDirectoryName(SourceFiles("room1.swf", "room2.swf", "部屋.swf")(0))
        ' Written in code page 932 so the file dialog opens in the source folder and Pick's bare
        ' names resolve there; the assertion below checks the form leaves it unchanged.
        File.WriteAllText(SystemProperty.SourceImageDirPath, source, Encoding.GetEncoding(932))

        Dim shown As String = Nothing, keptOpen As Boolean
        ' Handlers in order: the form, the file dialog, the half-width warning, the first close
        ' confirmation answered Cancel, the second answered OK; Seen(n) counts from the form as 0.
        Answering(Sub() dialog.ShowDialog(),
                  Sub(d)
                      dialog.btnFileRead.PerformClick()
                      shown = Names(dialog)
                      ' Cancel on this confirmation keeps the form open, so keptOpen is True and
                      ' the second close, answered OK, ends it.
                      dialog.btnClose.PerformClick()
                      keptOpen = dialog.Visible
                      dialog.btnClose.PerformClick()
                  End Sub,
                  Pick("room1.swf", "room2.swf", "部屋.swf"), Press(DialogResult.OK), Press(DialogResult.Cancel), Press(DialogResult.OK))
        dialog.Dispose()

        ' 部屋.swf is refused; the other names follow old in pick order, shown without their
        ' extension.
        Assert.Equal("old,room1,room2", shown)
        Assert.StartsWith("警告:ファイル名は半角英数で作成してください。", Seen(2))
        Assert.StartsWith("確認:保存を行っていない作業があります。", Seen(3))
        Assert.True(keptOpen)
        Assert.Equal(source, File.ReadAllText(SystemProperty.SourceImageDirPath, Encoding.GetEncoding(932)))
        ' Reading files copies nothing into the workspace; that waits for registering.
        Assert.False(File.Exists(Path.Combine(Workspace(), "room1.swf")))
    End Sub

    <Fact>
    Public Sub RegisterSavesTheListCopiesDroppedFilesAndRemovesDeletedOnes()
        Dim dialog As frmPanorama = NewDialog()
        ' The two handlers answer the deletion and save confirmations; notes.txt brings no
        ' message, since Seen.Skip(1) holds exactly these two.
        Answering(Sub() dialog.ShowDialog(),
                  Sub(d)
                      Drop(dialog, "room1.swf", "room2.swf", "notes.txt")
                      DeleteFirstRow(dialog)
                      dialog.btnAdd.PerformClick()
                  End Sub,
                  Press(DialogResult.OK), Press(DialogResult.OK))
        Dim result As DialogResult = dialog.DialogResult
        dialog.Dispose()

        Assert.Equal({"確認:画像情報を削除しますか？", "確認:パノラマ画像の情報を保存します。" & vbCrLf & "よろしいですか？"}, Seen.Skip(1))
        Dim xml As New XMLPanorama("Panorama")
        xml.ReadXML(SystemProperty.PanoramaXMLPath)
        ' old was deleted, so only the dropped .swf files are saved, in drop order, and notes.txt
        ' never reaches the list.
        Assert.Equal({"room1.swf", "room2.swf"}, xml.ds.Tables("FileInfo").Rows.Cast(Of DataRow)().Select(Function(r) r("FileName")))
        Assert.True(File.Exists(Path.Combine(Workspace(), "room2.swf")))
        ' Registering removes workspace files that are no longer listed.
        Assert.False(File.Exists(Path.Combine(Workspace(), "old.swf")))
        Assert.Equal(DialogResult.OK, result)
    End Sub

    <Fact>
    Public Sub RegisterThatFailsToCopyKeepsTheDialogOpenWithTheWorkUnsaved()
        Dim dialog As frmPanorama = NewDialog()
        Answering(Sub() dialog.ShowDialog(),
                  Sub(d)
                      Drop(dialog, "room1.swf")
                      ' Removing the workspace after the drop makes the copy on register fail,
                      ' which brings the error box answered by the third handler.
                      Directory.Delete(Workspace(), True)
                      dialog.btnAdd.PerformClick()
                  End Sub,
                  Press(DialogResult.OK),
                  Sub(errorBox)
                      ' 閉じる once the error box and the closing it stopped are over.
                      errorBox.DialogResult = DialogResult.OK
                      ' The timer fires once, since it disposes itself on its first tick; the
                      ' close it presses meets the unsaved-work confirmation answered by the last
                      ' handler.
                      Dim later As New Timer With {.Interval = 300, .Enabled = True}
                      AddHandler later.Tick, Sub()
                                                 later.Dispose()
                                                 dialog.btnClose.PerformClick()
                                             End Sub
                  End Sub,
                  Press(DialogResult.OK))
        Dim result As DialogResult = dialog.DialogResult
        dialog.Dispose()

        Assert.StartsWith("エラー:", Seen(2))
        Assert.StartsWith("確認:保存を行っていない作業があります。", Seen(3))
        ' Closing after the failed register gives Cancel, unlike the OK a successful register
        ' leaves.
        Assert.Equal(DialogResult.Cancel, result)
    End Sub

    <Fact>
    Public Sub RegisterWithoutRowsWarns()
        Dim dialog As frmPanorama = NewDialog()
        ' The handlers answer the deletion confirmation, the no-image warning, and the close
        ' confirmation.
        Answering(Sub() dialog.ShowDialog(),
                  Sub(d)
                      DeleteFirstRow(dialog)
                      dialog.btnAdd.PerformClick()
                      dialog.btnClose.PerformClick()
                  End Sub,
                  Press(DialogResult.OK), Press(DialogResult.OK), Press(DialogResult.OK))
        dialog.Dispose()

        Assert.Equal("警告:画像がありません", Seen(2))
        ' The warning stops the register before anything is saved or removed, so old.swf stays.
        Assert.True(File.Exists(Path.Combine(Workspace(), "old.swf")))
    End Sub

    <Fact>
    Public Sub TopUpDownAndBottomMoveTheCurrentRow()
        Dim dialog As frmPanorama = NewDialog()
        Dim orders As New List(Of String)
        Answering(Sub() dialog.ShowDialog(),
                  Sub(d)
                      ' Rows become old,b,c,d at indices 0 to 3, and each move below targets the
                      ' row c is on.
                      Drop(dialog, "b.swf", "c.swf", "d.swf")
                      ' Trace: Top on row 2 gives c,old,b,d@0; Bottom on 0 gives old,b,d,c@3; Up
                      ' on 3 gives old,b,c,d@2; Down on 2 gives @3 again; Down on the last row
                      ' changes nothing.
                      For Each move As Tuple(Of Button, Integer) In {Tuple.Create(dialog.btnTop, 2), Tuple.Create(dialog.btnBottom, 0),
                                                                     Tuple.Create(dialog.btnUp, 3), Tuple.Create(dialog.btnDown, 2), Tuple.Create(dialog.btnDown, 3)}
                          dialog.dgvPanorama.CurrentCell = dialog.dgvPanorama.Rows(move.Item2).Cells("DisplayName")
                          move.Item1.PerformClick()
                          orders.Add(Names(dialog) & "@" & dialog.dgvPanorama.CurrentRow.Index)
                      Next
                      dialog.btnClose.PerformClick()
                  End Sub,
                  Press(DialogResult.OK))
        dialog.Dispose()

        Assert.Equal({"c,old,b,d@0", "old,b,d,c@3", "old,b,c,d@2", "old,b,d,c@3", "old,b,d,c@3"}, orders)
    End Sub

    <Fact>
    Public Sub DisplayNamesWithMarkupCharactersOrEmptyAreRefused()
        Dim dialog As frmPanorama = NewDialog()
        Dim refused As New List(Of Boolean)
        Answering(Sub() dialog.ShowDialog(),
                  Sub(d)
                      ' Rows become old,b, so there is a row 1 to move the current cell to.
                      Drop(dialog, "b.swf")
                      Dim grid As DataGridView = dialog.dgvPanorama
                      For Each name As String In {"a<b", "", "居間"}
                          grid.CurrentCell = grid.Rows(0).Cells("DisplayName")
                          grid.BeginEdit(True)
                          grid.EditingControl.Text = name
                          ' Leaving the cell validates the edit; a refused name keeps the current
                          ' cell on row 0.
                          grid.CurrentCell = grid.Rows(1).Cells("DisplayName")
                          refused.Add(grid.CurrentCell.RowIndex = 0)
                          ' Drops any edit still open so each name starts a fresh edit of row 0.
                          grid.CancelEdit()
                      Next
                      dialog.btnClose.PerformClick()
                  End Sub,
                  Press(DialogResult.OK), Press(DialogResult.OK), Press(DialogResult.OK))
        dialog.Dispose()

        Assert.Equal("警告:表示名に「<」、「>」、「&」は使用できません。", Seen(1))
        Assert.Equal("警告:表示名が空です。", Seen(2))
        ' Unlike a file name, the full-width 居間 is accepted as a display name.
        Assert.Equal({True, True, False}, refused)
    End Sub
End Class

' Edits the list of panorama SWF files kept in an XML data set. The FileInfo table is loaded into
' dgvPanorama, where rows are added from a file dialog or by drag and drop, removed with the
' grid's delete button, reordered with four sort buttons and renamed in the DisplayName column.
' File work waits until save: additions and removals are only recorded in addFileList and
' delFileList, keyed by file name. They are carried out in FormClosing when DialogResult is OK,
' and the XML is written after them. checkChangeFlag marks unsaved edits so closing can ask first,
' and the last source folder is read at load and written back at close in code page 932.
Imports System.IO

Public Class frmPanorama

#Region "プロパティ変数"
	''' <summary>
	''' Holds the data set whose FileInfo table the grid is bound to; it is disposed and set to
	''' Nothing when a close goes ahead.
	''' </summary>
	Private _xml As New XMLPanorama("Panorama")
	''' <summary>
	''' Pending copies: the key is the file name used in the workspace, the value the source path it
	''' is copied from on save.
	''' </summary>
	Private addFileList As New Hashtable
	''' <summary>
	''' Pending removals: the key is the file name, the value its full workspace path, deleted on
	''' save.
	''' </summary>
	Private delFileList As New Hashtable
	''' <summary>
	''' True after any add, delete, reorder or failed save since load or the last confirmed save;
	''' FormClosing asks before discarding.
	''' </summary>
	Private checkChangeFlag As Boolean
	''' <summary>
	''' Folder the open dialog starts in; cleared at load when the recorded path no longer exists.
	''' </summary>
	Private readDirPath As String
#End Region


#Region "コンストラクタ"
	Public Sub New()

		InitializeComponent()

		' These handlers are removed again in Form_Exit once the form has closed.
		AddHandler Me.FormClosed, AddressOf Form_Exit

		AddHandler btnTop.Click, AddressOf SortButton_Click
		AddHandler btnUp.Click, AddressOf SortButton_Click
		AddHandler btnDown.Click, AddressOf SortButton_Click
		AddHandler btnBottom.Click, AddressOf SortButton_Click

	End Sub


	Private Sub Form_Exit(ByVal sender As Object, ByVal e As System.EventArgs)

		RemoveHandler Me.FormClosed, AddressOf Form_Exit

		RemoveHandler btnTop.Click, AddressOf SortButton_Click
		RemoveHandler btnUp.Click, AddressOf SortButton_Click
		RemoveHandler btnDown.Click, AddressOf SortButton_Click
		RemoveHandler btnBottom.Click, AddressOf SortButton_Click

	End Sub
#End Region


#Region "パノラマ情報入れ替え処理"
	''' <summary>
	''' Moves the current row to the top, up, down or to the bottom by passing FileInfo and the
	''' bound table to SortTable.DataSort. It then rebinds the grid and reselects the moved row at
	''' its expected new index. It does nothing when the grid is empty.
	''' </summary>
	Private Sub SortButton_Click(ByVal sender As Object, ByVal e As EventArgs)

		If dgvPanorama.RowCount = 0 Then Exit Sub

		Dim btn As Button = CType(sender, Button)
		Dim idx As Integer
		Dim sort As New SortTable
		Dim sortType As SortTable.SortType

		idx = dgvPanorama.CurrentRow.Index

		' The pressed button is identified by its control Name.
		Select Case btn.Name
			Case "btnTop"
				sortType = SortTable.SortType.Top

			Case "btnUp"
				sortType = SortTable.SortType.Up

			Case "btnDown"
				sortType = SortTable.SortType.Down

			Case "btnBottom"
				sortType = SortTable.SortType.Bottom
		End Select

		sort.DataSort(_xml.ds.Tables("FileInfo"), CType(dgvPanorama.DataSource, DataTable), sortType, idx)

		' Rebinding and DGVMolding restore the layout and the 50-pixel row heights after DataSort
		' has changed the table.
		dgvPanorama.DataSource = _xml.ds.Tables("FileInfo")
		DGVMolding(dgvPanorama)

		dgvPanorama.ClearSelection()

		' Predicts where the moved row lands: Up from row 3 gives 2, and Down from the last row
		' gives an index one past the end.
		Select Case sortType
			Case SortTable.SortType.Top
				idx = 0

			Case SortTable.SortType.Up
				idx = idx - 1

			Case SortTable.SortType.Down
				idx = idx + 1

			Case SortTable.SortType.Bottom
				idx = dgvPanorama.Rows.Count - 1
		End Select

		' An index outside the rows, such as -1 after Up on row 0, falls back to selecting the
		' first or last row without moving CurrentCell.
		If (idx >= 0) AndAlso (idx <= dgvPanorama.Rows.Count - 1) Then
			dgvPanorama.CurrentCell = dgvPanorama.Rows(idx).Cells(1)
			dgvPanorama.Rows(idx).Selected = True
		Else
			If idx <= 0 Then
				dgvPanorama.Rows(0).Selected = True
			ElseIf idx >= dgvPanorama.Rows.Count - 1 Then
				dgvPanorama.Rows(dgvPanorama.Rows.Count - 1).Selected = True
			End If
		End If

		sort.Dispose()
		sort = Nothing

		' Any sort press counts as a change, even when the row could not move.
		checkChangeFlag = True

	End Sub
#End Region


#Region "フォームイベント"
	Private Sub frmPanorama_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		WindowPosition.ReadWindowPosition(Me)

		' SourceImageDirPath names a file that holds the folder path, not the folder itself.
		If File.Exists(SystemProperty.SourceImageDirPath) Then
			Using sr As New StreamReader(SystemProperty.SourceImageDirPath, System.Text.Encoding.GetEncoding(932))
				' 記録されたパスの読込
				Me.readDirPath = sr.ReadToEnd()

				' 読み込んだパスが無効なパスだったらメンバ変数をクリア
				If (Directory.Exists(Me.readDirPath) = False) Then
					Me.readDirPath = String.Empty
				End If
			End Using
		End If

		' XML読込
		_xml.ReadXML(SystemProperty.PanoramaXMLPath)
		dgvPanorama.DataSource = _xml.ds.Tables("FileInfo")

		DGVMolding(dgvPanorama)

		If (dgvPanorama.Rows.Count <> 0) Then
			dgvPanorama.FirstDisplayedScrollingRowIndex = 0
			dgvPanorama.Rows(0).Cells(1).Selected = True
		End If

	End Sub


	''' <summary>
	''' Asks for confirmation when checkChangeFlag is set, and a Cancel keeps the form open. Only a
	''' close with DialogResult OK, set by btnAdd, applies the pending copies and deletions and
	''' writes the XML. Any other close discards them but still stores the source folder and the
	''' window position.
	''' </summary>
	Private Sub frmPanorama_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		If checkChangeFlag = True Then
			If MessageBox.Show("保存を行っていない作業があります。" & vbCrLf & "このまま終了すると作業内容は保存されません" & vbCrLf & "よろしいですか？", _
								"確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
				e.Cancel = True
			End If
		End If

		If e.Cancel = False Then
			If Me.DialogResult = DialogResult.OK Then
				Try
					' データ保存開始
					Dim skey As String

					' Each pending addition is copied into the workspace under its key name,
					' overwriting an existing file; a source that no longer exists is skipped.
					For Each skey In addFileList.Keys
						If File.Exists(addFileList(skey).ToString()) Then
							File.Copy(addFileList(skey).ToString(), Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & skey, True)
						End If
					Next

					Dim selectFile As String
					' Pending removals are deleted permanently rather than sent to the recycle
					' bin; missing files are skipped.
					For Each selectFile In delFileList.Keys
						If File.Exists(delFileList(selectFile).ToString()) Then
							My.Computer.FileSystem.DeleteFile(delFileList(selectFile).ToString(), Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
															  Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
						End If
					Next

					' An exception in a copy or delete skips this step, so the XML keeps its
					' earlier contents and the dialog stays open with the work unsaved.
					_xml.WriteXML(SystemProperty.PanoramaXMLPath)
				Catch ex As Exception
					' On failure the form stays open and the flag is set again, so the next close
					' asks before discarding.
					MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
					checkChangeFlag = True
					e.Cancel = True
					Exit Sub
				End Try
			End If

			' 読込元ディレクトリ保存
			Try
				' The folder is only recorded when it still exists, so an empty path leaves the
				' stored file as it was.
				If Directory.Exists(Me.readDirPath) = True Then
					Using sw As New StreamWriter(SystemProperty.SourceImageDirPath, False, System.Text.Encoding.GetEncoding(932))
						' 文字列の書き込み
						sw.Write(Me.readDirPath)
						sw.Close()
					End Using
				End If
			Catch ex As Exception
				MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End Try

			_xml.Dispose()
			_xml = Nothing

			WindowPosition.WriteWindowPosition(Me)
		End If

	End Sub
#End Region


#Region "グリッドビュー設定"
	''' <summary>
	''' Applies the grid's fixed layout after each bind or row change. It adds a delete button
	''' column, hides FileName, limits DisplayName to 30 characters, turns off header sorting and
	''' sets every existing row to 50 pixels, so rows added later need another call to get that
	''' height.
	''' </summary>
	Private Sub DGVMolding(ByVal dgv As DataGridView)

		With dgv
			.AllowUserToAddRows = False			'行追加不可
			.AllowUserToDeleteRows = False		'行削除不可
			.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
			.SelectionMode = DataGridViewSelectionMode.CellSelect
			.RowHeadersVisible = False
			.AllowUserToResizeColumns = False	'列幅変更不可
			.AllowUserToResizeRows = False		'行幅変更不可
			.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
			.MultiSelect = False			' 複数選択不可
			.ScrollBars = System.Windows.Forms.ScrollBars.Both

			'ボタン追加
			If (Not dgv.Columns.Contains("Button")) Then
				Dim button As New System.Windows.Forms.DataGridViewButtonColumn()
				button.Name = "Button"
				button.UseColumnTextForButtonValue = True
				button.Text = "削除"
				.Columns.Add(button)
				.Columns("Button").HeaderText = "削除"
				.Columns("Button").Width = 100
				.Columns("Button").ReadOnly = True
			End If

			.Columns("FileName").Visible = False
			.Columns("DisplayName").HeaderText = "表示名"
			CType(.Columns("DisplayName"), DataGridViewTextBoxColumn).MaxInputLength = 30

			For Each col As DataGridViewColumn In .Columns
				col.SortMode = DataGridViewColumnSortMode.NotSortable	' ソート不可
				col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter 'ヘッダーの文字は中央寄せにする
			Next

			For Each dgr As DataGridViewRow In .Rows
				dgr.Height = 50			'行高さ調節
			Next

		End With

	End Sub


	''' <summary>
	''' Handles the delete button: after confirmation, the row's file name leaves the pending
	''' additions and joins the pending removals, so its workspace file is deleted on save.
	''' </summary>
	Private Sub dgvPanorama_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
			dgvPanorama.CellContentClick

		Dim dgv As DataGridView = CType(sender, DataGridView)

		If (e.ColumnIndex >= 0) And (e.RowIndex >= 0) Then
			' 削除ボタン処理
			If (dgv.Columns(e.ColumnIndex).Name = "Button") Then
				If MessageBox.Show("画像情報を削除しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.OK Then
					Dim fileName As String = dgv.Rows(dgv.CurrentRow.Index).Cells("FileName").Value.ToString()
					Dim filePath As String = Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & fileName

					' 追加リストから削除
					If addFileList.Contains(fileName) Then
						addFileList.Remove(fileName)
					End If

					' 削除リストに追加
					delFileList.Add(fileName, Utils.AddBackslashEndsWith(SystemProperty.WorkspacePath, "\") & fileName)

					' Deleting the bound row removes it from FileInfo and the grid, so it is left
					' out of the saved XML.
					CType(dgv.Rows(e.RowIndex).DataBoundItem, DataRowView).Delete()

					checkChangeFlag = True
				End If
			End If
		End If

	End Sub
#End Region


#Region "ドラッグ＆ドロップ"
	''' <summary>
	''' Accepts only file drops, shown with the copy effect.
	''' </summary>
	Private Sub dgvPanorama_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _
			dgvPanorama.DragEnter

		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			e.Effect = DragDropEffects.Copy
		Else
			e.Effect = DragDropEffects.None
		End If

	End Sub


	Private Sub dgvPanorama_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _
			dgvPanorama.DragDrop

		Dim dgv As DataGridView = CType(sender, DataGridView)
		Dim files As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())

		' Only names ending in .swf, in any letter case, are considered, and other files are
		' skipped without a message. A name that fails Utils.IsHalf gets a warning and is not
		' added.
		For Each file As String In files
			If (file.EndsWith(".swf", StringComparison.OrdinalIgnoreCase) = True) Then
				If Utils.IsHalf(Path.GetFileNameWithoutExtension(file)) = True Then
					SetPanoramaInfo(file)
				Else
					MessageBox.Show("ファイル名は半角英数で作成してください。" & vbCrLf & "ファイル名：" & Path.GetFileNameWithoutExtension(file), "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End If
			End If
		Next

		DGVMolding(dgv)

		' Scrolls to and selects the last row, where new entries were appended.
		If (dgv.RowCount <> 0) Then
			dgv.FirstDisplayedScrollingRowIndex = dgv.Rows.Count - 1
			dgv.Rows(dgv.Rows.Count - 1).Cells(1).Selected = True
		End If

	End Sub
#End Region


#Region "ボタンコントロール"
	''' <summary>
	''' Confirms saving when the grid has rows. Setting DialogResult closes a modally shown form,
	''' and clearing checkChangeFlag first skips the unsaved-work prompt, so FormClosing goes
	''' straight to saving.
	''' </summary>
	Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

		If dgvPanorama.Rows.Count <> 0 Then
			If MessageBox.Show("パノラマ画像の情報を保存します。" & vbCrLf & "よろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
				checkChangeFlag = False
				Me.DialogResult = Windows.Forms.DialogResult.OK
			End If
		Else
			MessageBox.Show("画像がありません", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End If

	End Sub


	''' <summary>
	''' Lets the user pick several SWF files; the folder of the first one becomes the new start
	''' folder, which is saved on close.
	''' </summary>
	Private Sub btnFileRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileRead.Click

		Dim dlg As New OpenFileDialog()
		Dim fileNames() As String

		With dlg
			.InitialDirectory = Me.readDirPath
			.Title = "ファイルの選択"
			.CheckFileExists = True
			.CheckPathExists = True
			.Filter = "SWFファイル(*.swf)|*.swf"
			.FileName = ""
			.Multiselect = True

			If dlg.ShowDialog() = DialogResult.OK Then
				fileNames = .FileNames
				Me.readDirPath = Path.GetDirectoryName(fileNames(0)) '読込元ディレクトリ記録

				For Each selectFile As String In fileNames
					If Utils.IsHalf(Path.GetFileNameWithoutExtension(selectFile)) = True Then
						SetPanoramaInfo(selectFile)
					Else
						MessageBox.Show("ファイル名は半角英数で作成してください。" & vbCrLf & "ファイル名：" & Path.GetFileNameWithoutExtension(selectFile), "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					End If
				Next

				' データグリッドをモールディング
				DGVMolding(dgvPanorama)

				If (dgvPanorama.RowCount <> 0) Then
					dgvPanorama.FirstDisplayedScrollingRowIndex = dgvPanorama.Rows.Count - 1
					dgvPanorama.Rows(dgvPanorama.Rows.Count - 1).Cells(1).Selected = True
				End If
			End If

		End With

	End Sub


	''' <summary>
	''' Adds a FileInfo row for a file whose name is not yet in the table and records its source
	''' path for copying on save. A name already present is ignored, so dropping the same file twice
	''' adds one row.
	''' </summary>
	Private Sub SetPanoramaInfo(ByVal filePath As String)

		Dim fileName As String = Path.GetFileName(filePath)
		' Single quotes are doubled so that a name such as a'b.swf still forms a valid filter
		' expression.
		Dim rows() As DataRow = _xml.ds.Tables("FileInfo").Select("FileName = '" & fileName.Replace("'", "''") & "'")

		If rows.Length = 0 Then
			_xml.ds.Tables("FileInfo").Rows.Add(_xml.ds.Tables("FileInfo").NewRow())
			' The new row is the last one: with two rows before the add, Count becomes 3 and i is
			' 2.
			Dim i As Integer = IIf(_xml.ds.Tables("FileInfo").Rows.Count >= 1, _xml.ds.Tables("FileInfo").Rows.Count - 1, 0)

			' The values are written through the grid row at the same index, which expects the
			' grid to show FileInfo rows in table order.
			dgvPanorama.Rows(i).Cells("FileName").Value = fileName
			dgvPanorama.Rows(i).Cells("DisplayName").Value = Path.GetFileNameWithoutExtension(filePath)

			' 追加リストに追加
			addFileList.Add(_xml.ds.Tables("FileInfo").Rows(i).Item("FileName").ToString(), filePath)

			' 削除リストから除去
			If delFileList.Contains(fileName) Then
				delFileList.Remove(fileName)
			End If

			checkChangeFlag = True
		End If

	End Sub


	Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

		Me.Close()

	End Sub
#End Region


#Region "入力制限"
	''' <summary>
	''' Checks DisplayName only when its value was edited, rejecting the characters &lt;, &gt; and
	''' &amp; and an empty name. Cancelling keeps the user in the cell until the value is corrected.
	''' </summary>
	Private Sub dgvPanorama_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles _
			dgvPanorama.CellValidating

		Dim dgv As DataGridView = CType(sender, DataGridView)

		If (e.RowIndex <> dgv.NewRowIndex) Then
			If dgv.IsCurrentCellDirty OrElse (dgv.IsCurrentCellInEditMode AndAlso CType(dgv.EditingControl, IDataGridViewEditingControl).EditingControlValueChanged) Then
				If (dgv.Columns(e.ColumnIndex).Name = "DisplayName") Then
					If System.Text.RegularExpressions.Regex.IsMatch(e.FormattedValue.ToString(), "[\<\>\&]", _
																	System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
						MessageBox.Show("表示名に「<」、「>」、「&」は使用できません。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)

						e.Cancel = True
					ElseIf e.FormattedValue.ToString() = String.Empty Then
						MessageBox.Show("表示名が空です。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)

						e.Cancel = True
					End If
				End If
			End If
		End If

	End Sub
#End Region

End Class

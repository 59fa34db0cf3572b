''' <summary>
''' Edits a stored width and height: loading restores the window position and fills both number
''' boxes from XMLTorviRenConfig, the add button stores them back and writes the config file, and
''' closing saves the window position.
''' </summary>
Public Class frmTorviRenConfig

    Private Sub frmTorviRenConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        WriteWindowPosition(Me)
    End Sub
    Private Sub frmTorviRenConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadWindowPosition(Me)

        '初期化
        numWidth.Value = XMLTorviRenConfig.GetField("Width")
        ' A stored value outside the box's Minimum–Maximum range makes this assignment throw.
        numHeight.Value = XMLTorviRenConfig.GetField("Height")

    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        '書き込み
        XMLTorviRenConfig.AddField("Width", numWidth.Value.ToString)
        XMLTorviRenConfig.AddField("Height", numHeight.Value.ToString)
        XMLTorviRenConfig.WriteXML(SystemProperty.ConfigXMLPath)

        DialogResult = Windows.Forms.DialogResult.OK


    End Sub

    Private Sub btnEstablish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEstablish.Click
        'デフォルトに戻す
        numWidth.Value = 360
        numHeight.Value = 280
    End Sub
End Class

''' <summary>
''' キー項目（gudt項目Data(2～8)）の画面定義の設定（Shift+F5）。保存で Yes を返す
''' </summary>
Public Class frmH0510MT_設定
    Inherits System.Windows.Forms.Form

    Private WithEvents dgv項目 As New DataGridView
    Private WithEvents btnSave As New Button
    Private WithEvents btnCancel As New Button
    ''' <summary>
    ''' Holds one row per key item, added in KeyCtrl order from 店舗 to 適用時刻_To, so row 0 is 店舗; the
    ''' save handler relies on this order.
    ''' </summary>
    Private mdtb項目 As New DataTable

    Public Sub New()
        Me.Text = "画面項目の設定"
        Me.ClientSize = New Size(900, 260)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        dgv項目.Name = "dgv項目"
        dgv項目.SetBounds(10, 10, 880, 200)
        dgv項目.AllowUserToAddRows = False
        dgv項目.AllowUserToDeleteRows = False
        btnSave.Name = "btnSave"
        btnSave.Text = "保存"
        btnSave.SetBounds(710, 220, 85, 30)
        btnCancel.Name = "btnCancel"
        btnCancel.Text = "中止"
        btnCancel.SetBounds(805, 220, 85, 30)
        ' Cancel closes the dialog through its DialogResult, and as CancelButton it also answers
        ' Escape. Save has no DialogResult, so its handler sets one itself.
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {dgv項目, btnSave, btnCancel})

        With mdtb項目.Columns
            .Add("名称", GetType(String))
            .Add("レベル", GetType(Integer))
            .Add("初期化", GetType(Integer))
            .Add("Index", GetType(Integer))
            .Add("TabStop", GetType(Integer))
            .Add("Focus", GetType(Integer))
            .Add("初期値", GetType(String))
            .Add("メモ1", GetType(String))
            .Add("メモ2", GetType(String))
        End With
        ' The grid edits a copy in the table; gudt項目Data is untouched until Save, so Cancel
        ' discards all edits.
        For i As Integer = KeyCtrl.店舗 To KeyCtrl.適用時刻_To
            With gudt項目Data(i)
                mdtb項目.Rows.Add(.strName, .intLevel, .intInit, .intIndex, .intTabStop, .intFocus, .strNewSet, .strMemo1, .strMemo2)
            End With
        Next
        dgv項目.DataSource = mdtb項目
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' Commits the cell still being edited, so its typed value is in the table before the rows
        ' are read.
        dgv項目.EndEdit()
        For i As Integer = KeyCtrl.店舗 To KeyCtrl.適用時刻_To
            ' Undoes the offset used when loading, e.g. item 店舗 + 2 reads table row 2.
            Dim row As DataRow = mdtb項目.Rows(i - KeyCtrl.店舗)
            With gudt項目Data(i)
                .strName = row(0).ToString
                .intLevel = CInt(row(1))
                .intInit = CInt(row(2))
                .intIndex = CInt(row(3))
                .intTabStop = CInt(row(4))
                .intFocus = CInt(row(5))
                .strNewSet = row(6).ToString
                .strMemo1 = row(7).ToString
                .strMemo2 = row(8).ToString
            End With
        Next
        ' Setting DialogResult on a modal form also closes it.
        Me.DialogResult = DialogResult.Yes
    End Sub

End Class

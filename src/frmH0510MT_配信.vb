''' <summary>
''' 特売の配信先店舗の選択（F12）。Yes で配信する
''' </summary>
Public Class frmH0510MT_配信
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Store code to check at load. Each list item whose CD equals it starts checked, so if no row
    ''' matches, the list opens with nothing checked.
    ''' </summary>
    Public mintInTenpo As Integer               '入力中の店舗（初期選択）
    ''' <summary>
    ''' Must be set before the form loads, because Load reads it. btnOK_Click maps checked list
    ''' positions back to these rows by index, so the table must not change while the dialog is
    ''' open.
    ''' </summary>
    Public mdtbInTenpo As DataTable             '店舗一覧 CD, NM
    ''' <summary>
    ''' Filled only by btnOK_Click, which clears it first. After Cancel it still holds whatever an
    ''' earlier OK on the same instance left in it.
    ''' </summary>
    Public mlstSelTenpo As New List(Of Integer) '選択された店舗

    Private WithEvents clbTenpo As New CheckedListBox
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button

    Public Sub New()
        Me.Text = "配信先の選択"
        Me.ClientSize = New Size(300, 330)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        clbTenpo.Name = "clbTenpo"
        clbTenpo.CheckOnClick = True
        clbTenpo.SetBounds(10, 10, 280, 270)
        btnOK.Name = "btnOK"
        btnOK.Text = "配信"
        btnOK.SetBounds(110, 290, 85, 30)
        btnCancel.Name = "btnCancel"
        btnCancel.Text = "中止"
        btnCancel.SetBounds(205, 290, 85, 30)
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {clbTenpo, btnOK, btnCancel})
    End Sub

    Private Sub frmH0510MT_配信_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each row As DataRow In mdtbInTenpo.Rows
            clbTenpo.Items.Add(row("CD").ToString & " " & row("NM").ToString, CInt(row("CD")) = mintInTenpo)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        mlstSelTenpo.Clear()
        ' CheckedIndices are list positions. They match row positions only because Load added
        ' exactly one item per row, in table order.
        For Each intIdx As Integer In clbTenpo.CheckedIndices
            mlstSelTenpo.Add(CInt(mdtbInTenpo.Rows(intIdx)("CD")))
        Next
        ' Setting DialogResult closes the modal dialog. Yes is returned even when no store is
        ' checked, and mlstSelTenpo is then empty.
        Me.DialogResult = DialogResult.Yes
    End Sub

End Class

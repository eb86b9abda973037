' Stand-in for the suite's frmMASTER_GET: master lookup list (3 stores, 14 staff, 20 sales of a store) returning the chosen code and name.
Imports clsDBMaster.modDB

Namespace frmMASTER_GET

    Public Class frmMASTER_GET
        Inherits Form

        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String
        Public mlngInCond1_From, mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String
        Public mlngInCond2_From, mlngInCond2_To As Long
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long = -1
        Public mstrOutNM As String = ""

        Private mobjCommDB As clsCommDB.mclsCommDB
        Private WithEvents dgvList As New DataGridView With {.Name = "dgvList", .Dock = DockStyle.Fill, .ReadOnly = True,
            .MultiSelect = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
        Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Dock = DockStyle.Right}
        Private WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .Dock = DockStyle.Right}

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
            Me.Size = New Size(400, 450)
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ShowInTaskbar = False
            dgvList.Columns.Add("CD", "コード")
            dgvList.Columns.Add("NM", "名称")
            dgvList.Columns("NM").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
            pnl.Controls.Add(btnOK)
            pnl.Controls.Add(btnCancel)
            Me.Controls.Add(dgvList)
            Me.Controls.Add(pnl)
        End Sub

        ' 表示の度に結果をクリアして一覧を読み直す
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            If Me.Visible Then subList()
            MyBase.OnVisibleChanged(e)
        End Sub

        Private Sub subList()
            mblnOutFlag = False : mlngOutCD = -1 : mstrOutNM = ""
            dgvList.Rows.Clear()
            Dim strSQL As String
            Select Case mintInMaster
                Case 3 : Me.Text = "店舗" : strSQL = "SELECT CD, NM FROM TENPO WHERE KAISYA = @p0 ORDER BY CD"
                Case 14 : Me.Text = "担当者" : strSQL = "SELECT CD, NM FROM TANTO WHERE KAISYA = @p0 ORDER BY CD"
                Case 20 : Me.Text = "特売" : strSQL = "SELECT CD, NM FROM TOKNM WHERE KAISYA = @p0 AND TENPO BETWEEN @p1 AND @p2 ORDER BY TENPO, CD"
                Case Else : Return
            End Select
            Using cmd = fncCmd(mobjCommDB, strSQL, mintInKaisya, mlngInCond1_From, mlngInCond1_To)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        dgvList.Rows.Add(Convert.ToInt64(dr("CD")), CStr(dr("NM")))
                    End While
                End Using
            End Using
        End Sub

        Private Sub subOK()
            If dgvList.CurrentRow Is Nothing Then Return
            mlngOutCD = CLng(dgvList.CurrentRow.Cells("CD").Value)
            mstrOutNM = CStr(dgvList.CurrentRow.Cells("NM").Value)
            mblnOutFlag = True
            Me.Close()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subOK()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            Me.Close()
        End Sub

        Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
            If e.RowIndex >= 0 Then subOK()
        End Sub

        ' Enter = OK, Esc = キャンセル (グリッドより先に受ける)
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Enter : subOK() : Return True
                Case Keys.Escape : Me.Close() : Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

End Namespace

' Stand-in for the suite's frmSYOHN_SELECT: product list of a company/store (table SYOHN) to pick one or several products from.
Imports clsDBMaster.modDB

Namespace frmSYOHN_SELECT

    Public Class mFrmSYOHN_SELECT
        Inherits Form

        Public Structure OutSYOHN
            Public lngCD As Long
            Public strSYOHNNM As String
            Public intBUMON, intTAX As Integer
            Public decDKINZ, decUKINZ, decDKINS, decUKINS, decTEIKA As Decimal     'Z 税抜 / S 税込
            Public intMIX As Integer
        End Structure

        Public CommDB As clsCommDB.mclsCommDB
        Public mintInKaisya, mintInTENPO As Integer
        Public mblnMultiSelect As Boolean
        Public WithEvents rbn定価 As New RadioButton With {.Name = "rbn定価", .Text = "定価", .AutoSize = True}
        Public WithEvents rbn売単価 As New RadioButton With {.Name = "rbn売単価", .Text = "売単価", .AutoSize = True}
        Public mbln初期表示 As Boolean
        Public mintSyohnTenpoLock As Integer
        Public mblnOutFlag As Boolean
        Public mintOutSYOHN_Max As Integer
        Public mudtOutSYOHN() As OutSYOHN = {}

        Private WithEvents dgvList As New DataGridView With {.Name = "dgvList", .Dock = DockStyle.Fill, .ReadOnly = True,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
        Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Dock = DockStyle.Right}
        Private WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .Dock = DockStyle.Right}

        Public Sub New()
            Me.Size = New Size(640, 480)
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ShowInTaskbar = False
            Me.Text = "商品選択"
            For Each str As String In {"CD", "NM", "BUMON", "DKIN", "UKIN", "TEIKA"}
                dgvList.Columns.Add(str, str)
            Next
            dgvList.Columns("NM").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Dim pnlTop As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 28}
            pnlTop.Controls.Add(rbn定価)
            pnlTop.Controls.Add(rbn売単価)
            Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
            pnl.Controls.Add(btnOK)
            pnl.Controls.Add(btnCancel)
            Me.Controls.Add(dgvList)
            Me.Controls.Add(pnlTop)
            Me.Controls.Add(pnl)
            Me.CancelButton = btnCancel
        End Sub

        ' 一覧: 店舗の行 + (ロックなしなら) 同じCDの店舗行が無い全店(TENPO 0)の行。税区分9は部門の区分
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            dgvList.MultiSelect = mblnMultiSelect
            Dim strSQL As String = "SELECT S.*, CASE WHEN S.URITAX = 9 THEN IFNULL(B.URITAX, 9) ELSE S.URITAX END AS TAX " &
                "FROM SYOHN S LEFT JOIN BUMON B ON B.KAISYA = S.KAISYA AND B.CD = S.BUMON " &
                "WHERE S.KAISYA = @p0 AND S.DELDATE = 0 AND (S.TENPO = @p1 OR (@p2 <> 1 AND S.TENPO = 0 AND NOT EXISTS " &
                "(SELECT 1 FROM SYOHN X WHERE X.KAISYA = S.KAISYA AND X.TENPO = @p1 AND X.CD = S.CD))) ORDER BY S.CD"
            Using cmd = fncCmd(CommDB, strSQL, mintInKaisya, mintInTENPO, mintSyohnTenpoLock)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        Dim udt As New OutSYOHN
                        udt.lngCD = Convert.ToInt64(dr("CD"))
                        udt.strSYOHNNM = CStr(dr("NM"))
                        udt.intBUMON = Convert.ToInt32(dr("BUMON"))
                        udt.intTAX = Convert.ToInt32(dr("TAX"))
                        udt.decDKINZ = Convert.ToDecimal(dr("DKIN"))
                        udt.decUKINZ = Convert.ToDecimal(dr("UKIN"))
                        udt.decDKINS = Convert.ToDecimal(dr("DKINS"))
                        udt.decUKINS = Convert.ToDecimal(dr("UKINS"))
                        udt.decTEIKA = Convert.ToDecimal(dr("TEIKA"))
                        udt.intMIX = Convert.ToInt32(dr("MIX"))
                        Dim i As Integer = dgvList.Rows.Add(udt.lngCD, udt.strSYOHNNM, udt.intBUMON, udt.decDKINZ, udt.decUKINZ, udt.decTEIKA)
                        dgvList.Rows(i).Tag = udt
                    End While
                End Using
            End Using
            subColumns()
            MyBase.OnLoad(e)
        End Sub

        ' 定価なら定価列、売単価なら売単価列を表示
        Private Sub subColumns() Handles rbn定価.CheckedChanged, rbn売単価.CheckedChanged
            dgvList.Columns("TEIKA").Visible = rbn定価.Checked
            dgvList.Columns("UKIN").Visible = Not rbn定価.Checked
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim lst As New List(Of OutSYOHN)
            For Each row As DataGridViewRow In dgvList.Rows
                If row.Selected Then lst.Add(CType(row.Tag, OutSYOHN))
            Next
            mudtOutSYOHN = lst.ToArray()
            mintOutSYOHN_Max = lst.Count
            mblnOutFlag = lst.Count > 0
            Me.Close()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mblnOutFlag = False
            mintOutSYOHN_Max = 0
            Me.Close()
        End Sub
    End Class

End Namespace

''' <summary>
''' レイアウト用共通マスタ（店舗・特売名）の取得と名称検索
''' </summary>
Module modH0510MF_Get

    '-- 店舗コンボに gdtbTENPO を行順に表示
    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        ' Item k is row k of gdtbTENPO, so a combo SelectedIndex picks the matching table row.
        subSetCombo(gdtbTENPO, cbo)
    End Sub

    '-- 店舗の特売名を gdtbTOKNM に読み、特売コンボに行順に表示
    Public Sub subMF_Index_Get_TokNM(ByVal strTenpo As String, ByVal cbo As ComboBox)
        ' Each call replaces gdtbTOKNM with a new table. Query errors are not caught here; they go
        ' to the caller.
        gdtbTOKNM = fncGetTable("SELECT CD, NM FROM TOKNM WHERE KAISYA = @P0 AND TENPO = @P1 ORDER BY CD", _
                                gintIni会社, fncCheck_CInt(strTenpo))
        subSetCombo(gdtbTOKNM, cbo)
    End Sub

    Private Sub subSetCombo(ByVal dtb As DataTable, ByVal cbo As ComboBox)
        cbo.Items.Clear()
        For Each row As DataRow In dtb.Rows
            cbo.Items.Add(row("CD").ToString & " " & row("NM").ToString)
        Next
    End Sub

    '-- コード intCD の名称。無ければ "未登録"
    <System.Runtime.CompilerServices.Extension()> _
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal intCD As Integer) As String
        For Each row As DataRow In dtb.Rows
            ' The scan is linear, so the first row with this code wins. An empty table or no match
            ' falls through to 未登録.
            If CInt(row("CD")) = intCD Then Return row("NM").ToString
        Next
        Return "未登録"
    End Function

End Module

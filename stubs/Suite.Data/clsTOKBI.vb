' Stand-in for the suite's clsTOKBI (special sales): reads and writes a sale's header (TOKNM) and lines (TOKBI).
Imports System.Data.Common
Imports clsDBMaster.modDB

Namespace clsTOKBI

    Public Class mclsTOKBI
        Public Structure Data_M
            Public lngJAN As Long
            Public decDKIN, decUKIN, decDkinS, decUkinS, decM_DKIN, decM_UKIN As Decimal
            Public intSTRDATE, intENDDATE, intSTRTIME, intENDTIME, intMIX, intTAISYO, intchkDelete As Integer
        End Structure

        Public mintKaisya, mintTenpo, mintCd As Integer
        Public mstrNM As String
        Public mlngTANTO As Long
        Public mintTNMTNO As Integer
        Public mstrPGMID As String
        Public mudtM() As Data_M
        Public mintM_udt_Max, mintM_Raed_Max As Integer
        Public mblnTAISYO_Add As Boolean        'TOKBIに対象(TAISYO)項目あり
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
            Using cmd = fncCmd(mobjCommDB, "SELECT COUNT(*) FROM pragma_table_info('TOKBI') WHERE name = 'TAISYO'")
                mblnTAISYO_Add = Convert.ToInt32(cmd.ExecuteScalar()) > 0
            End Using
        End Sub

        ' 特売の件数 (エラー時 -1)
        Public Function FncGetCount(ByRef blnGetFlg As Boolean) As Integer
            Try
                Using cmd = fncCmd(mobjCommDB, "SELECT COUNT(*) FROM TOKNM WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2", mintKaisya, mintTenpo, mintCd)
                    Dim intCnt As Integer = Convert.ToInt32(cmd.ExecuteScalar())
                    blnGetFlg = intCnt > 0
                    Return intCnt
                End Using
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ' 1伝票読込: ヘッダ(blnSts)と明細 mudtM(1..n)
        Public Function FncData_Get(ByRef blnSts As Boolean) As Boolean
            Dim lst As New List(Of Data_M)
            Try
                Using cmd = fncCmd(mobjCommDB, "SELECT NM FROM TOKNM WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2", mintKaisya, mintTenpo, mintCd)
                    Dim obj As Object = cmd.ExecuteScalar()
                    blnSts = obj IsNot Nothing
                    If blnSts Then mstrNM = CStr(obj)
                End Using
                Using cmd = fncCmd(mobjCommDB, "SELECT * FROM TOKBI WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2 ORDER BY GYO", mintKaisya, mintTenpo, mintCd)
                    Using dr = cmd.ExecuteReader()
                        While dr.Read()
                            Dim udt As New Data_M
                            udt.lngJAN = Convert.ToInt64(dr("JAN"))
                            udt.decDKIN = Convert.ToDecimal(dr("DKIN"))
                            udt.decUKIN = Convert.ToDecimal(dr("UKIN"))
                            udt.decDkinS = Convert.ToDecimal(dr("DKINS"))
                            udt.decUkinS = Convert.ToDecimal(dr("UKINS"))
                            udt.decM_DKIN = Convert.ToDecimal(dr("M_DKIN"))
                            udt.decM_UKIN = Convert.ToDecimal(dr("M_UKIN"))
                            udt.intSTRDATE = Convert.ToInt32(dr("STRDATE"))
                            udt.intENDDATE = Convert.ToInt32(dr("ENDDATE"))
                            udt.intSTRTIME = Convert.ToInt32(dr("STRTIME"))
                            udt.intENDTIME = Convert.ToInt32(dr("ENDTIME"))
                            udt.intMIX = Convert.ToInt32(dr("MIX"))
                            If mblnTAISYO_Add AndAlso Not IsDBNull(dr("TAISYO")) Then udt.intTAISYO = Convert.ToInt32(dr("TAISYO"))
                            lst.Add(udt)
                        End While
                    End Using
                End Using
            Catch ex As Exception
                Return False
            End Try
            mintM_Raed_Max = lst.Count
            ReDim mudtM(lst.Count)          '0番は未使用
            lst.CopyTo(mudtM, 1)
            Return True
        End Function

        ' 特売実行: 指定店舗ごとに削除してからヘッダと明細を登録 (1トランザクション)。明細が残らなければ削除だけ
        Public Function Fnc特売実行処理_Go(ByVal intTenpo() As Integer) As Boolean
            Dim strKey As String = " WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2"
            Dim strIns As String = "INSERT INTO TOKBI (KAISYA, TENPO, CD, GYO, JAN, DKIN, UKIN, DKINS, UKINS, M_DKIN, M_UKIN, " &
                "STRDATE, ENDDATE, STRTIME, ENDTIME, MIX, TANTO, TNMTNO, PGMID" & If(mblnTAISYO_Add, ", TAISYO", "") &
                ") VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18" &
                If(mblnTAISYO_Add, ", @p19", "") & ")"
            Dim trn As DbTransaction = Nothing
            Try
                If mobjCommDB.mcnnMate.State = ConnectionState.Closed Then mobjCommDB.mcnnMate.Open()
                trn = mobjCommDB.mcnnMate.BeginTransaction()
                For Each intT As Integer In intTenpo
                    subExec(trn, "DELETE FROM TOKNM" & strKey, mintKaisya, intT, mintCd)
                    subExec(trn, "DELETE FROM TOKBI" & strKey, mintKaisya, intT, mintCd)
                    Dim intGYO As Integer = 0
                    Dim udtH As New Data_M      'ヘッダの日付・時刻 = 最初に書いた明細
                    For i As Integer = 1 To mintM_udt_Max
                        With mudtM(i)
                            If .intchkDelete = 1 OrElse .lngJAN = 0 Then Continue For
                            intGYO += 1
                            If intGYO = 1 Then udtH = mudtM(i)
                            Dim lstPrm As New List(Of Object) From {mintKaisya, intT, mintCd, intGYO, .lngJAN, .decDKIN, .decUKIN,
                                .decDkinS, .decUkinS, .decM_DKIN, .decM_UKIN, .intSTRDATE, .intENDDATE, .intSTRTIME, .intENDTIME,
                                .intMIX, mlngTANTO, mintTNMTNO, mstrPGMID}
                            If mblnTAISYO_Add Then lstPrm.Add(.intTAISYO)
                            subExec(trn, strIns, lstPrm.ToArray())
                        End With
                    Next
                    If intGYO = 0 Then Continue For     '残る明細が無い店舗は削除のみ
                    subExec(trn, "INSERT INTO TOKNM (KAISYA, TENPO, CD, NM, STRDATE, ENDDATE, STRTIME, ENDTIME, TANTO, TNMTNO, PGMID) " &
                            "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)", mintKaisya, intT, mintCd, mstrNM,
                            udtH.intSTRDATE, udtH.intENDDATE, udtH.intSTRTIME, udtH.intENDTIME, mlngTANTO, mintTNMTNO, mstrPGMID)
                Next
                trn.Commit()
                Return True
            Catch ex As Exception
                If trn IsNot Nothing Then trn.Rollback()
                Return False
            End Try
        End Function

        Private Sub subExec(ByVal trn As DbTransaction, ByVal strSQL As String, ByVal ParamArray objPrm() As Object)
            Using cmd = fncCmd(mobjCommDB, strSQL, objPrm)
                cmd.Transaction = trn
                cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

End Namespace

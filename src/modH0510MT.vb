''' <summary>
''' H0510MT 特売入力 の大域変数・構造体と起動処理
''' </summary>
Module modH0510MT

#Region "列挙・構造体"
    Public Enum 処理Mode
        Free
        新規
        変更
        削除
    End Enum

    '-- キー項目（Tag の値が gudt項目Data の添字）
    Public Enum KeyCtrl
        店舗 = 2
        特売番号 = 3
        特売名称 = 4
        適用日付_From = 5
        適用日付_To = 6
        適用時刻_From = 7
        適用時刻_To = 8
    End Enum

    '-- 画面定義XMLの項目定義（名称,レベル,初期化,TabIndex,TabStop,フォーカス,初期値,メモ1,メモ2）
    Public Structure 項目
        Dim strName As String
        Dim intLevel As Integer
        Dim intInit As Integer
        Dim intIndex As Integer
        Dim intTabStop As Integer
        Dim intFocus As Integer
        Dim strNewSet As String
        Dim strMemo1 As String
        Dim strMemo2 As String
    End Structure

    '-- 明細行の商品マスタ情報（gudtMeisai と同じ添字）
    Public Structure EtcInfo
        Dim strJAN_NM As String
        Dim intBumon As Integer
        Dim intTax As Integer
        Dim decDKIN_SYOHN As Decimal
        Dim decUKIN_SYOHN As Decimal
        Dim decDKINS_SYOHN As Decimal
        Dim decUKINS_SYOHN As Decimal
        Dim decTEIKA_SYOHN As Decimal
    End Structure
#End Region

#Region "大域変数"
    Public Const gstrPGMID As String = "H0510MT"
    Public gstrAPL_PATH As String

    Public genmMode As 処理Mode
    ''' <summary>
    ''' Nine elements, indices 0 to 8, so every KeyCtrl value (2 to 8) is a valid index. Indices 0
    ''' and 1 have no KeyCtrl name.
    ''' </summary>
    Public gudt項目Data(8) As 項目
    Public gudtEtc() As EtcInfo
    Public gudtMeisai() As clsTOKBI.mclsTOKBI.Data_M
    Public gintReadMax As Integer

    '-- 初期設定（clsCommDB.Xml初期設定）
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni処理店舗 As Integer          '99999 = 全店
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gstrIniCSV_WRITE_PATHLast As String

    '-- システム設定（SYSTM）
    Public gintTaxType As Integer
    Public gint原価_税抜 As Integer            '2 = 原価は税抜表示
    Public gbln定価_税抜 As Boolean
    Public gstrTaxName As String
    Public gint端数処理 As Integer             '0 切捨 1 四捨五入 2 切上
    Public gint値引端数処理 As Integer
    Public gintLimit As Integer                '値引限度率は 100 - gintLimit %
    Public gintSyohnTenpoLock As Integer

    ''' <summary>
    ''' Starts as an empty table, so filling the store combo before fncInitDB gives an empty list
    ''' rather than an error. fncInitDB assigns a new object, so a reference taken earlier keeps
    ''' pointing at the old empty table.
    ''' </summary>
    Public gdtbTENPO As New DataTable         'CD, NM（fncInitDB で読込）
    ''' <summary>
    ''' Stays Nothing until subMF_Index_Get_TokNM loads it. Passing it to fncGetNM_MyTable or
    ''' subSetCombo before then throws NullReferenceException.
    ''' </summary>
    Public gdtbTOKNM As DataTable             'CD, NM

    '-- 画面の色と表示
    Public gcolB新規 As Color = Color.LightGreen
    Public gcolB変更 As Color = Color.LightSkyBlue
    Public gcolB削除 As Color = Color.LightPink
    Public gcolBフリー As Color = Color.FromArgb(224, 224, 224)
    Public gcolF新規 As Color = Color.DarkGreen
    Public gcolF変更 As Color = Color.Navy
    Public gcolF削除 As Color = Color.Red
    Public gcolF取込HT As Color = Color.DarkBlue
    Public gcolB印字 As Color = Color.LightYellow
    Public gcolF印字 As Color = Color.Black
    Public gstr新規処理 As String = "新規"
    Public gstr変更処理 As String = "変更"
    Public gstr削除処理 As String = "削除"

    Public gstrMsg店舗未登録 As String = "店舗 未登録"
    Public gstrMsg部門未登録 As String = "部門 未登録"
    Public gstrMsg部門扱い As String = "部門扱い"
    Public gstrMsg商品未登録 As String = "商品 未登録"
    Public gstrMsg担当者未登録 As String = "担当者 未登録"
    Public gstrMsg税区分不正 As String = "税区分 不正"
    Public gblnFlgGuidMsg残す As Boolean

    '-- 共有オブジェクト
    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gobjTOKBI As clsTOKBI.mclsTOKBI
    Public gobjSYOHN As clsSYOHN.mclsSYOHN
    Public gobjBumon As clsBUMON.mclsBUMON
    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjTokNM As clsTOKNM.mclsTOKNM
    Public gobjPassWord As frmPASSWORD.frmPASSWORD
    Public gFrmMs_Get As frmMASTER_GET.frmMASTER_GET
    Public gobj共通4Out5In As 共通.cls4Out5In
#End Region

    ''' <summary>
    ''' Main only enables visual styles and runs the main form. Nothing in this module calls
    ''' fncStartMain or fncInitDB, so that start-up order is left to the form.
    ''' </summary>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmH0510MT())
    End Sub

    '----------------------------------------------------------
    '機能：起動処理（初期設定の取得と共有オブジェクトの作成）
    '戻値：False なら終了
    '----------------------------------------------------------
    Public Function fncStartMain() As Boolean
        ' gobjCommDB must already be assigned when this runs. It is read in the With block and
        ' handed to every master object below, and this function never creates it.
        gstrAPL_PATH = My.Application.Info.DirectoryPath
        ' A setting that CInt or CLng cannot convert throws InvalidCastException and lands in the
        ' Catch. Settings assigned before the failing one keep their new values.
        Try
            With gobjCommDB.Xml初期設定
                gintIni会社 = CInt(.Xml会社)
                gintIni店舗 = CInt(.Xml店舗)
                gintIni処理店舗 = CInt(.Xml処理店舗)
                gintIni端末 = CInt(.Xml端末)
                glngIni担当者 = CLng(.Xml担当者)
                gintIni担当Level = CInt(.Xml担当Level)
                gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
            End With
        Catch ex As Exception
            MessageBox.Show("初期設定が正しくありません。" & vbCrLf & "プログラムを終了します", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        ' The shared objects are created only after every setting converted. After a False return
        ' they all remain Nothing, as do gobj共通4Out5In, which fncGet税込額 needs.
        gobjTOKBI = New clsTOKBI.mclsTOKBI(gobjCommDB)
        gobjSYOHN = New clsSYOHN.mclsSYOHN(gobjCommDB)
        gobjBumon = New clsBUMON.mclsBUMON(gobjCommDB)
        gobjTanto = New clsTANTO.mclsTANTO(gobjCommDB)
        gobjTokNM = New clsTOKNM.mclsTOKNM(gobjCommDB)
        gobjPassWord = New frmPASSWORD.frmPASSWORD
        gFrmMs_Get = New frmMASTER_GET.frmMASTER_GET(gobjCommDB)
        gobj共通4Out5In = New 共通.cls4Out5In
        Return True
    End Function

    '----------------------------------------------------------
    '機能：システム設定と店舗マスタの取得
    '戻値：""=正常、それ以外はエラー内容
    '----------------------------------------------------------
    Public Function fncInitDB() As String
        Try
            ' The connection is opened only when it is Closed. fncGetTable itself never opens it,
            ' so any call to fncGetTable needs this, or some other open, to have run first.
            If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
            Dim dtbSYSTM As DataTable = fncGetTable("SELECT * FROM SYSTM WHERE KAISYA = @P0", gintIni会社)
            ' A missing SYSTM row gives a message instead of an exception. The system-setting
            ' globals and gdtbTENPO then keep their previous values.
            If dtbSYSTM.Rows.Count = 0 Then Return "システム設定がありません。（会社 " & gintIni会社 & "）"
            With dtbSYSTM.Rows(0)
                gintTaxType = CInt(.Item("TAXTYPE"))
                gint原価_税抜 = CInt(.Item("GENKA_ZEINUKI"))
                ' Only a stored 1 means list prices are tax-exclusive; any other number gives
                ' False.
                gbln定価_税抜 = CInt(.Item("TEIKA_ZEINUKI")) = 1
                gstrTaxName = .Item("TAXNAME").ToString
                gint端数処理 = CInt(.Item("HASU"))
                gint値引端数処理 = CInt(.Item("NEBIKI_HASU"))
                gintLimit = CInt(.Item("NEBIKI_LIMIT"))
                gintSyohnTenpoLock = CInt(.Item("SYOHN_TENPO_LOCK"))
            End With
            ' Stores are read last. If any SYSTM column is missing or not numeric, the exception
            ' skips this line and gdtbTENPO keeps its previous table.
            gdtbTENPO = fncGetTable("SELECT CD, NM FROM TENPO WHERE KAISYA = @P0 ORDER BY CD", gintIni会社)
        Catch ex As Exception
            Return "初期情報の取得エラー" & vbCrLf & ex.Message
        End Try
        ' An empty string means success; any other return is the text to show.
        Return ""
    End Function

    '----------------------------------------------------------
    '機能：部門の税率で税込額を求め、端数処理で円単位に丸める
    '----------------------------------------------------------
    Public Function fncGet税込額(ByVal dec金額 As Decimal, ByVal int端数処理 As Integer, ByVal int部門 As Integer) As Decimal
        ' One query per call. Callers that compute many rows run this query once for each row.
        Dim dtb As DataTable = fncGetTable("SELECT TAXRITU FROM BUMON WHERE KAISYA = @P0 AND CD = @P1", gintIni会社, int部門)
        Dim dec税率 As Decimal = 0
        ' An unknown department leaves the rate at 0, so the amount is only passed through
        ' rounding.
        If dtb.Rows.Count > 0 Then dec税率 = CDec(dtb.Rows(0).Item("TAXRITU"))
        ' gobj共通4Out5In is a single shared object whose input fields are set, then run, then read
        ' back. It must not be used by other code between those steps, and it is Nothing until
        ' fncStartMain creates it.
        With gobj共通4Out5In
            ' Example: 998 with a department rate of 10 gives 998 * 110 / 100 = 1097.8.
            ' Multiplying before dividing keeps the Decimal exact, and sub4Out5In then applies
            ' int端数処理 at 0 decimal places.
            .mdecInData = dec金額 * (100 + dec税率) / 100
            .mintInType = int端数処理
            .mintInKETA = 0
            .sub4Out5In()
            Return .mdecOutData
        End With
    End Function

    '-- SQL を実行して表を返す（値は @P0, @P1 … のパラメータ）
    Friend Function fncGetTable(ByVal strSQL As String, ByVal ParamArray objValue() As Object) As DataTable
        ' Values are bound by position as @P0, @P1 and so on, so the SQL must use those names in
        ' the same order as the arguments.
        Dim dtb As New DataTable
        Using cmd As System.Data.Common.DbCommand = gobjCommDB.mcnnMate.CreateCommand()
            cmd.CommandText = strSQL
            ' With no values passed, the ParamArray is an empty array and no parameters are added.
            For i As Integer = 0 To objValue.Length - 1
                Dim prm As System.Data.Common.DbParameter = cmd.CreateParameter()
                prm.ParameterName = "@P" & i
                prm.Value = objValue(i)
                cmd.Parameters.Add(prm)
            Next
            ' Exceptions are not caught here. fncInitDB turns them into a message, while
            ' subMF_Index_Get_TokNM and fncGet税込額 let them reach their callers.
            dtb.Load(cmd.ExecuteReader())
        End Using
        Return dtb
    End Function

End Module

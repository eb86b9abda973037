' Reads a fixed-width price-change file from a handheld terminal into the shared detail arrays
' gudtMeisai and gudtEtc, looking up each product and choosing its discount price from the tax
' settings. It also builds the header panel, the function-key panel and the MultiRow detail grid.
' The screen layout is loaded from an XML file into mXml画面定義 and gudt項目Data, then applied to the
' header controls. Key handlers on the sale-number and end-time boxes use the existing-record
' count from fncCheck_TOKBI_STOKBI to switch between new entry and change mode. The header and
' grid setup read mXml画面定義, so they depend on subXml_画面定義_Read having loaded it.
Option Strict On

Imports MultiRow = GrapeCity.Win.MultiRow
Imports System.IO
Imports System.Text

Partial Public Class frmH0510MT
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------
    ' 定数定義
    '-------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------
    ' Fkey番号
    '-------------------------------------------------------------------------------
    ' 変数定義
    '-------------------------------------------------------------------------------

    Private Function fncToMrsfromHT(ByVal strFileName As String) As Integer
        ' Each record whose JAN fncCheck_SameJan does not report becomes one new entry at the same
        ' index in gudtMeisai and gudtEtc, starting at index 1. The return value is the number of
        ' entries added, or -1 when any record fails to read or convert. On that failure reading
        ' stops, but entries already written stay in the arrays.
        Dim blnGetFlg As Boolean
        Dim strMsg As String = ""
        Dim strAry() As String
        Dim intAddCnt As Integer = 0
        ' Collects JANs that fncCheck_SameJan reports as already entered. Only the first one is
        ' quoted in the final message; the count decides whether that sentence is added at all.
        Dim lngChkJAN As New List(Of Long)

        '-------------------------------------------------------------------------------
        CntFP.mcntFPstrMsg = "ハンディーの売価変更データを取込み中・・・"
        ' Shows the progress text before the loop. Refresh forces it to paint, because the loop
        ' runs on the UI thread. The same slot is cleared with an empty message after reading.
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' Using disposes the parser on normal end of data and also after the Exit Do in the Catch.
        Using dr As New FileIO.TextFieldParser(strFileName)
            dr.TextFieldType = FileIO.FieldType.FixedWidth
            ' Padding is kept, so each field holds its raw fixed-width content.
            dr.TrimWhiteSpace = False
            With dr
                ' The width order fixes the field indexes used below: strAry(1) is the store and
                ' strAry(4) is the JAN. Changing one configured width shifts every field after it.
                .SetFieldWidths( _
                         CInt(gudtMyIni.Xml桁数_区分), _
                         CInt(gudtMyIni.Xml桁数_店番), _
                         CInt(gudtMyIni.Xml桁数_号機), _
                         CInt(gudtMyIni.Xml桁数_汎用), _
                         CInt(gudtMyIni.Xml桁数_JAN), _
                         CInt(gudtMyIni.Xml桁数_数量), _
                         CInt(gudtMyIni.Xml桁数_日付), _
                         CInt(gudtMyIni.Xml桁数_時刻), _
                         CInt(gudtMyIni.Xml桁数_担当), _
                         CInt(gudtMyIni.Xml桁数_仕入先))
            End With
            ' Each call starts from fresh 21-element arrays (0 to 20), so a previous import is
            ' discarded. mudtSYOHN and mudtBUMON become single-slot buffers that carry both the
            ' lookup key and the result of fnc商品_get and fnc部門_get.
            ReDim gudtMeisai(20)
            ReDim gudtEtc(20)
            ReDim gobjSYOHN.mudtSYOHN(0)
            ReDim gobjBumon.mudtBUMON(0)

            ' A record that throws while being read or converted ends the whole import instead of
            ' being skipped.
            Do Until dr.EndOfData
                Try
                    strAry = dr.ReadFields
                    '------------------------------------------------------------------------------------
                    If fncCheck_SameJan(CLng(strAry(4))) = True Then
                        '2回目以降なら
                        lngChkJAN.Add(CLng(strAry(4)))
                    Else
                        ' The counter is raised before use, so index 0 of gudtMeisai and gudtEtc
                        ' is never filled here.
                        intAddCnt += 1

                        ' Growth example: the arrays start with length 21. When intAddCnt reaches
                        ' 21, 21 <= 21 holds, so both are resized to upper bound 41, leaving room
                        ' for 20 more entries. Preserve keeps the entries already filled, and both
                        ' arrays grow together so the indexes stay aligned.
                        If gudtMeisai.Length <= intAddCnt Then
                            ReDim Preserve gudtMeisai(intAddCnt + 20)
                            ReDim Preserve gudtEtc(intAddCnt + 20)
                        End If

                        ' The key is the company from the ini settings, the store from field 1 and
                        ' the product code from the JAN field.
                        With gobjSYOHN.mudtSYOHN(0)
                            .mintKAISYA = gintIni会社
                            .mintTENPO = CInt(strAry(1))
                            .mlngCD = CLng(strAry(4))
                        End With
                        ' A missing product, or one with a positive mintDELDATE, marks the row
                        ' with intchkDelete = 1, but the row is still added from mudtSYOHN(0).
                        ' strMsg keeps only the latest message, so a later department failure
                        ' replaces this one.
                        blnGetFlg = gobjSYOHN.fnc商品_get()
                        If blnGetFlg = False Or 0 < gobjSYOHN.mudtSYOHN(0).mintDELDATE Then
                            strMsg = gstrMsg商品未登録
                            gudtMeisai(intAddCnt).intchkDelete = 1
                        End If
                        '-- 明細に追加
                        gudtMeisai(intAddCnt).lngJAN = gobjSYOHN.mudtSYOHN(0).mlngCD

                        '税計算の判定。内税で部門に税があれば部門マスタより
                        If gintTaxType = 1 Then
                            ' When gintTaxType is 1 and the product's tax class is 9, the class is
                            ' replaced by the department's mintURITAX. That replaced value then
                            ' decides the price below and is also what gudtEtc.intTax receives.
                            If gobjSYOHN.mudtSYOHN(0).mintURITAX = 9 Then   '9 内税の場合
                                ' 部門マスタをセット。
                                gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                                ' The department code comes from the product just read, so this
                                ' lookup must follow fnc商品_get.
                                gobjBumon.mudtBUMON(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintBUMON
                                '部門マスターの読込
                                blnGetFlg = gobjBumon.fnc部門_get()
                                If blnGetFlg = True Then
                                    gobjSYOHN.mudtSYOHN(0).mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX
                                Else
                                    ' If the department is missing, the row is marked, mintURITAX
                                    ' stays 9, and the mdecDKIN branch is taken.
                                    strMsg = gstrMsg部門未登録
                                    gudtMeisai(intAddCnt).intchkDelete = 1
                                End If
                            End If
                            ' Example: gintTaxType 1, product class 9 and department class 1 give
                            ' mdecDKINS; department class 2 gives mdecDKIN. When gintTaxType is
                            ' not 1, mdecDKINS is always used.
                            If gobjSYOHN.mudtSYOHN(0).mintURITAX = 1 Then
                                gudtMeisai(intAddCnt).decDKIN = gobjSYOHN.mudtSYOHN(0).mdecDKINS
                            Else
                                gudtMeisai(intAddCnt).decDKIN = gobjSYOHN.mudtSYOHN(0).mdecDKIN
                            End If
                        Else
                            gudtMeisai(intAddCnt).decDKIN = gobjSYOHN.mudtSYOHN(0).mdecDKINS
                        End If

                        ' gudtEtc keeps the name, department, final tax class and the five price
                        ' fields for later tax calculation. It is written at the same index as
                        ' gudtMeisai.
                        With gudtEtc(intAddCnt)
                            .strJAN_NM = gobjSYOHN.mudtSYOHN(0).mstrNM
                            .intBumon = gobjSYOHN.mudtSYOHN(0).mintBUMON
                            '消費税計算用
                            .intTax = gobjSYOHN.mudtSYOHN(0).mintURITAX             '課税区分
                            .decDKIN_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecDKIN        '通常値引金額
                            .decUKIN_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecUKIN        '通常売上金額
                            .decDKINS_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecDKINS      '内税値引金額
                            .decUKINS_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecUKINS      '内税売上金額
                            .decTEIKA_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecTEIKA      '通常定価金額
                        End With
                    End If

                Catch ex As Exception
                    ' -1 tells the caller the import failed. The message block below still runs
                    ' with whatever was gathered before the failure.
                    intAddCnt = -1
                    Exit Do
                End Try
            Loop

        End Using
        '-------------------------------------------------------------------------------
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)

        ' The message is built with the duplicate notice first, then any lookup message, then the
        ' closing request. Whenever duplicates exist, strMsg is non-empty and the dialog appears.
        If lngChkJAN.Count > 0 Then
            strMsg = "既に入力されている" & mXml画面定義.XmlSYOHN & "がありました。 " & lngChkJAN(0).ToString() & "  等。" & vbCrLf & "これらは追加登録されません。" & vbCrLf & strMsg
        End If
        If strMsg <> "" Then
            strMsg = strMsg & "  のデータがありました。 確認して下さい。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' The return is the number of rows added, 0 when the file has no new JANs, or -1 after a
        ' failure.
        Return intAddCnt
        '-------------------------------------------------------------------------------

    End Function

    ''' <summary>
    ''' Fills the header labels from mXml画面定義 and the ini globals and fixes the form's window
    ''' behaviour. It also links each header textbox to its KeyCtrl slot in two directions: through
    ''' Tag and through mctrlKey.
    ''' </summary>
    Private Sub subInit_HeadPanel()
        ' ヘッダーパネル
        With CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = mXml画面定義.XmlTitle
            .mcntHP_NAME(1) = gstrPGMID
            .mcntHP_NAME(2) = "Ver " & Me.ProductVersion
            .mcntHP_NAME(3) = mXml画面定義.XmlTENPO & "番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString()
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString()
            .mcntHP_NAME(7) = mXml画面定義.XmlTANTO & ":"
            .mcntHP_NAME(8) = glngIni担当者.ToString()
        End With
        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            ' KeyPreview lets the form receive key events before the focused control does.
            .KeyPreview = True
            .Text = " "
            .lbl処理区分.BorderStyle = BorderStyle.None

        End With
        With Me
            ' Tag maps a control to its KeyCtrl value, and mctrlKey maps the value back to the
            ' control. The two sets of assignments must list the same pairs.
            .txtTenpo.Tag = KeyCtrl.店舗
            .txtTOKUBAI.Tag = KeyCtrl.特売番号
            .txtTOKUBAI_NM.Tag = KeyCtrl.特売名称
            .txtSDate_From.Tag = KeyCtrl.適用日付_From
            .txtSDate_To.Tag = KeyCtrl.適用日付_To
            .txtSTIME_From.Tag = KeyCtrl.適用時刻_From
            .txtSTIME_To.Tag = KeyCtrl.適用時刻_To
            mctrlKey(KeyCtrl.店舗) = .txtTenpo
            mctrlKey(KeyCtrl.特売番号) = .txtTOKUBAI
            mctrlKey(KeyCtrl.特売名称) = .txtTOKUBAI_NM
            mctrlKey(KeyCtrl.適用日付_From) = .txtSDate_From
            mctrlKey(KeyCtrl.適用日付_To) = .txtSDate_To
            mctrlKey(KeyCtrl.適用時刻_From) = .txtSTIME_From
            mctrlKey(KeyCtrl.適用時刻_To) = .txtSTIME_To
        End With


    End Sub
    ''' <summary>
    ''' Sets the label, caption, colours and enabled flag of each function-key slot in CntFP, then
    ''' copies the enabled flags of slots 1 to 24 into blnFkeyUse. The caller's array therefore
    ''' needs an upper bound of at least 24. At start only F終了, F担当, F設定 and slot 0 are enabled.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intFuncNo As Integer
        '-------------------------------------------------------------------------------
        '   ファンクションキー定義
        '   　　Ｆ１　：　終了
        '   　　Ｆ３　：　中止
        '-------------------------------------------------------------------------------
        With CntFP
            .mcntFP_Init()
            ' Slot 0 is enabled, but the copy loop starts at 1, so blnFkeyUse(0) is not set here.
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
            .mcntFPcolFColor(F終了) = System.Drawing.Color.Black
            '----------------------------
            .mcntFPintF_FUNC(F中止) = False
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(F中止) = System.Drawing.Color.Red
            '----------------------------
            '---------------------------------------------------------------
            '修正---ハンディー連動の為取込ボタンを表示---------------------------------------------
            .mcntFPintF_FUNC(F取込HT) = False
            .mcntFPstrL_NAME(F取込HT) = "F5"                              'ファンクションキーのラベル
            .mcntFPstrB_NAME(F取込HT) = "HT取込"                               'ファンクションキーの名称
            .mcntFPcolBColor(F取込HT) = gcolBフリー
            .mcntFPcolFColor(F取込HT) = gcolF取込HT
            '-----------------------------------------------------------
            '-----------------------------------------------------------
            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "値引"
            .mcntFPcolBColor(6) = gcolB印字
            .mcntFPcolFColor(6) = gcolF印字
            '-----------------------------------------------------------
            '-----------------------------------------------------------
            .mcntFPintF_FUNC(F商品選択) = False
            .mcntFPstrL_NAME(F商品選択) = "F7"
            .mcntFPstrB_NAME(F商品選択) = mXml画面定義.XmlSYOHN
            .mcntFPcolBColor(F商品選択) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(F商品選択) = System.Drawing.Color.Black
            '-----------------------------------------------------------
            .mcntFPintF_FUNC(F対象) = False
            .mcntFPstrL_NAME(F対象) = "F9"
            .mcntFPstrB_NAME(F対象) = "全対象"
            .mcntFPcolBColor(F対象) = gcolB変更
            .mcntFPcolFColor(F対象) = gcolF変更
            '-----------------------------------------------------------
            .mcntFPintF_FUNC(F対外) = False
            .mcntFPstrL_NAME(F対外) = "F10"
            .mcntFPstrB_NAME(F対外) = "全対外"
            .mcntFPcolBColor(F対外) = gcolB削除
            .mcntFPcolFColor(F対外) = gcolF削除

            '-----------------------------------------------------------
            .mcntFPintF_FUNC(F検索) = False
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(F検索) = System.Drawing.Color.Black
            '-----------------------------------------------------------
            '-----------------------------------------------------------
            .mcntFPintF_FUNC(F実行) = False
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = System.Drawing.Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = System.Drawing.Color.DarkGreen

            ' F担当 and F設定 use the labels "F1 " and "F5 " with a trailing space. Those strings
            ' differ from the "F1" and "F5" given to F終了 and F取込HT.
            .mcntFPintF_FUNC(F担当) = True
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = mXml画面定義.XmlTANTO
            .mcntFPcolBColor(F担当) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(F担当) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(F設定) = True
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(F設定) = System.Drawing.Color.Black
            '-----------------------------------------------------------
            .mcntFPintF_FUNC(F削消) = False
            .mcntFPstrL_NAME(F削消) = "F9"
            .mcntFPstrB_NAME(F削消) = "全削消"
            .mcntFPcolBColor(F削消) = gcolB変更
            .mcntFPcolFColor(F削消) = gcolF変更
            '-----------------------------------------------------------
            .mcntFPintF_FUNC(F削除) = False
            .mcntFPstrL_NAME(F削除) = "F10"
            .mcntFPstrB_NAME(F削除) = "全削除"
            .mcntFPcolBColor(F削除) = gcolB削除
            .mcntFPcolFColor(F削除) = gcolF削除


            ' The panel's enabled flags are the source of truth; blnFkeyUse only mirrors them at
            ' this moment.
            For intFuncNo = 1 To 24
                blnFkeyUse(intFuncNo) = .mcntFPintF_FUNC(intFuncNo)
            Next

        End With
    End Sub
    ''' <summary>
    ''' Gives alternating rows the same colour at both gradient stops, which makes a uniform fill.
    ''' It also makes Enter move to the next cell, starts editing on a keystroke or F2, and stops
    ''' users from adding rows. The first three column headers are built from the XML product and
    ''' department names.
    ''' </summary>
    Private Sub subSet_MrsPropaty()

        With mrsMeisai
            .AlternatingRowsDefaultCellStyle.GradientColors = New Color() {Color.FromArgb(192, 255, 255), _
                                              Color.FromArgb(192, 255, 255)}
            .AlternatingRowsDefaultCellStyle.GradientDirection = MultiRow.GradientDirection.Center
            .AlternatingRowsDefaultCellStyle.GradientStyle = MultiRow.GradientStyle.Vertical
            .ShortcutKeyManager.Register(GrapeCity.Win.MultiRow.SelectionActions.MoveToNextCell, Keys.Enter)

            .EditMode = MultiRow.EditMode.EditOnKeystrokeOrF2
            .AllowUserToAddRows = False
            .ColumnHeaders(0).Cells(0).Value = mXml画面定義.XmlSYOHN & "コード*"
            .ColumnHeaders(0).Cells(1).Value = mXml画面定義.XmlSYOHN & "名称"
            .ColumnHeaders(0).Cells(2).Value = mXml画面定義.XmlBUMON

        End With

    End Sub

    Private Sub subXml_画面定義_Read()
        ' The layout file is read from the application folder with the system default ANSI
        ' encoding.
        Dim strXmlFullePath As String = gstrAPL_PATH & C_FILE_MyXML
        Dim rd As System.Xml.Serialization.XmlSerializer
        '-------------------------------------------------------------------------------
        rd = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
        Dim sr As System.IO.StreamReader = Nothing
        ' The conversion and control-setup helpers run inside the Try. A missing file, bad XML, or
        ' a malformed or non-numeric item in any definition string shows the message and then ends
        ' the whole application.
        Try
            sr = New System.IO.StreamReader(strXmlFullePath, Encoding.Default)
            mXml画面定義 = CType(rd.Deserialize(sr), XmlData)
            ' The reader is closed before the helpers run. The Catch closes it too if the failure
            ' happened before this point.
            sr.Close()
            Call subXml_to_項目Data()
            Call sub画面項目セット処理()
        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()

            '例外が発生したときの処理
            Dim strMsg As String = "運用設定情報の取得エラー" & vbCrLf
            strMsg = strMsg & "プログラムを終了します"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Entries 0 and 1 receive only a name. Each other entry is a comma-separated string that must
    ''' hold at least nine items.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        gudt項目Data(0).strName = mXml画面定義.XmlTitle
        gudt項目Data(1).strName = mXml画面定義.XmlMyPrinter
        Dim strArray() As String

        ' Split yields one element for a string without commas, so indexing item 1 or higher in
        ' the converter fails. That failure is caught by the caller.
        strArray = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strArray, KeyCtrl.店舗)
        strArray = Split(mXml画面定義.Xml特売番号, ",")
        Call sub各項目定義変換処理(strArray, KeyCtrl.特売番号)
        strArray = Split(mXml画面定義.Xml特売名称, ",")
        Call sub各項目定義変換処理(strArray, KeyCtrl.特売名称)
        strArray = Split(mXml画面定義.Xml適用日付_From, ",")
        Call sub各項目定義変換処理(strArray, KeyCtrl.適用日付_From)
        strArray = Split(mXml画面定義.Xml適用日付_To, ",")
        Call sub各項目定義変換処理(strArray, KeyCtrl.適用日付_To)
        strArray = Split(mXml画面定義.Xml適用時刻_From, ",")
        Call sub各項目定義変換処理(strArray, KeyCtrl.適用時刻_From)
        strArray = Split(mXml画面定義.Xml適用時刻_To, ",")
        Call sub各項目定義変換処理(strArray, KeyCtrl.適用時刻_To)

    End Sub

    ''' <summary>
    ''' Maps the items in order: name, level, initial value, tab index, tab stop, focus, new-entry
    ''' value and two memos. Items 1 to 5 go through CInt, so each must be numeric. The name is not
    ''' trimmed here; it is trimmed when shown as a label.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strName = strData(0)
            .intLevel = CInt(strData(1))
            .intInit = CInt(strData(2))
            .intIndex = CInt(strData(3))
            .intTabStop = CInt(strData(4))
            .intFocus = CInt(strData(5))
            .strNewSet = strData(6).Trim()
            .strMemo1 = strData(7).Trim().TrimEnd()
            .strMemo2 = strData(8).TrimEnd()
        End With
    End Sub

    ''' <summary>
    ''' The date and time From/To pairs share a label. The To call runs last, and because every call
    ''' hides its label before deciding, each shared label ends up visible only when the To entry's
    ''' level is above 0.
    ''' </summary>
    Private Sub sub画面項目セット処理()
        With Me
            Call subSet画面項目属性(KeyCtrl.店舗, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            Call subSet画面項目属性(KeyCtrl.特売番号, .lbl特売CD, .txtTOKUBAI)
            ' The sale-name field has no label, so Nothing is passed.
            Call subSet画面項目属性(KeyCtrl.特売名称, Nothing, .txtTOKUBAI_NM)
            Call subSet画面項目属性(KeyCtrl.適用日付_From, .lblSDate, .txtSDate_From)
            Call subSet画面項目属性(KeyCtrl.適用日付_To, .lblSDate, .txtSDate_To)
            Call subSet画面項目属性(KeyCtrl.適用時刻_From, .lblSTIME, .txtSTIME_From)
            Call subSet画面項目属性(KeyCtrl.適用時刻_To, .lblSTIME, .txtSTIME_To)
        End With
    End Sub
    Private Sub subSet画面項目属性(ByVal intI As Integer, _
                                    ByVal lbl項目名 As Windows.Forms.Label, _
                                    ByVal NnsTxt As Windows.Forms.Control, _
                                    Optional ByVal lblコメント As Windows.Forms.Label = Nothing)

        ' Everything is hidden first, so a level of 0 or below leaves the label, the control and
        ' the comment label hidden.
        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False
        With gudt項目Data(intI)
            If .intLevel > 0 Then
                If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
                NnsTxt.Visible = True
                If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(.strName)
                NnsTxt.TabIndex = .intIndex
                ' CBool turns 0 into False and any other value into True.
                NnsTxt.TabStop = CBool(.intTabStop)
                ' Only the comment label's visibility is set; its text is left unchanged.
                If lblコメント IsNot Nothing Then lblコメント.Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Home runs the master search and writes the returned code back only when it is 0 or more,
    ''' then redraws the sale details either way. Enter or Tab act only while the grid has no rows.
    ''' A count of -1 or 0 leaves the mode unchanged here. A positive count loads the existing
    ''' record and switches to change mode only when fncGet_1伝票 succeeds with gintReadMax above 0.
    ''' mblnChk_Cancel is reset after every check.
    ''' </summary>
    Private Sub txtTOKUBAI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTOKUBAI.KeyDown
        Dim lngCd As Long
        '-------------------------------------------------------------------------------
        Dim intReadFlds As Integer = 20

        If e.KeyCode = Keys.Home Then
            lngCd = fnc検索ByMasterGet(intReadFlds, Me.txtTOKUBAI_NM)
            If -1 < lngCd Then
                txtTOKUBAI.Text = lngCd.ToString()
            End If
            fncGetDsp_TOKUBAI()
        ElseIf e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Tab Then
            If mrsMeisai.RowCount = 0 Then
                Select Case fncCheck_TOKBI_STOKBI()
                    Case -1
                    Case 0
                    Case Else
                        If fncGet_1伝票(gintReadMax) = True Then
                            If 0 < gintReadMax Then
                                genmMode = 処理Mode.変更
                                Call sub処理区分画面設定(genmMode)
                                Call sub表示_1伝票()
                            End If
                        End If
                End Select
                mblnChk_Cancel = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' On Enter the end time must pass fcCheckHHMM, which returns an empty string for an invalid
    ''' time. With rows already in the grid, focus only moves to the grid. Otherwise the header
    ''' values are checked and the record count decides the mode.
    ''' </summary>
    Private Sub txtSTIME_To_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSTIME_To.KeyDown
        Dim intRET As Integer
        Dim strMsg As String = ""
        '-------------------------------------------------------------------------------
        If e.KeyCode = Keys.Enter Then
            If "" = fcCheckHHMM(Me.txtSTIME_To.Text) Then
                strMsg = "適用終了時刻が正しくありません。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If mrsMeisai.RowCount > 0 Then
                mrsMeisai.Focus()
                ' Handled stops further processing of this Enter once focus has moved to the grid.
                e.Handled = True
            Else
                If fncCheck_HeddaKeyValue() = False Then Exit Sub
                '
                intRET = fncCheck_TOKBI_STOKBI()
                Select Case intRET
                    Case -1
                    Case 0
                        ' A count of 0 starts new entry with one blank row and locks the store and
                        ' sale-number inputs so the key cannot change while rows are entered.
                        If mrsMeisai.RowCount = 0 Then
                            mrsMeisai.RowCount = 1
                            MultiRow.SelectionActions.MoveToFirstCell.Execute(mrsMeisai)
                        End If
                        Me.txtTenpo.Enabled = False
                        Me.cboTenpo.Enabled = False
                        Me.txtTOKUBAI.Enabled = False
                        Me.cboTOKUBAI.Enabled = False
                        genmMode = 処理Mode.新規
                        Call sub処理区分画面設定(genmMode)
                        Call sub処理区分Fkey設定(genmMode)
                        Me.ActiveControl = mrsMeisai
                    Case Else
                        ' With existing records the key inputs are locked before the load. They
                        ' stay disabled even if fncGet_1伝票 fails or gintReadMax is 0.
                        Me.txtTenpo.Enabled = False
                        Me.cboTenpo.Enabled = False
                        Me.txtTOKUBAI.Enabled = False
                        Me.cboTOKUBAI.Enabled = False
                        If fncGet_1伝票(gintReadMax) = True Then
                            If 0 < gintReadMax Then
                                genmMode = 処理Mode.変更
                                Call sub処理区分画面設定(genmMode)
                                Call sub表示_1伝票()
                            End If
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the store changes, the store name is looked up in gdtbTENPO and painted at once, the
    ''' sale display is refreshed, and the sale-number list in cboTOKUBAI is rebuilt for that store.
    ''' </summary>
    Private Sub txtTenpo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.Validated

        Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtTenpo.Text))
        Me.lblTenpoNM.Refresh()
        fncGetDsp_TOKUBAI()
        subMF_Index_Get_TokNM(txtTenpo.Text, cboTOKUBAI)
    End Sub


    Private Sub txtTOKUBAI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTOKUBAI.Validated
        fncGetDsp_TOKUBAI()
    End Sub
    ''' <summary>
    ''' Sets the lookup key in gobjTOKBI from the ini company and the store and sale-number boxes,
    ''' both converted through fncCheck_CInt. It returns the count from FncGetCount, or -1 after
    ''' showing an error when that count is negative. Callers treat 0 as new entry and a positive
    ''' value as existing data.
    ''' </summary>
    Private Function fncCheck_TOKBI_STOKBI() As Integer
        '-------------------------------------------------------------------------------
        Dim strMsg As String = ""
        Dim intCnt As Integer
        Dim blnGetFlg As Boolean
        '-------------------------------------------------------------------------------

        With gobjTOKBI
            .mintKaisya = gintIni会社
            .mintTenpo = fncCheck_CInt(txtTenpo.Text)
            .mintCd = fncCheck_CInt(txtTOKUBAI.Text)
        End With
        '---------------------------------------------------------------------
        '   変更再
        '---------------------------------------------------------------------
        blnGetFlg = False
        intCnt = gobjTOKBI.FncGetCount(blnGetFlg)
        ' Only a negative count is an error here; 0 and positive counts are passed through
        ' unchanged.
        If intCnt < 0 Then
            strMsg = "特売番号のチェック エラー。"
        End If
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        Else
            Return intCnt
        End If

    End Function
End Class

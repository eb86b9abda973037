' Drives the keyboard and function-key panel of a sale-price entry form whose detail rows live
' both in the mrsMeisai grid and in the gudtMeisai array, where grid row i maps to element i+1.
' Key presses reach frmH0510MT_KeyDown and are passed to CntFP, whose cntFkey_Down event is
' handled by CntFP_cntFkey_Down. That handler dispatches to reset, handheld import, product
' selection, bulk discount, bulk flag setting, the settings dialog or execution. genmMode sets the
' screen colors and the enabled keys in mblnFkeyUse, and subFkey_Function has to run after that
' array changes for the panel to show it. Execution checks the grid, asks for target stores, hands
' the rows to gobjTOKBI and reports the result. mblnChk_Cancel suppresses field checks while keys
' are clicked or controls are reset, and mblnDoubleAction blocks a second execute.
Partial Public Class frmH0510MT
    Inherits System.Windows.Forms.Form

    '=========Fkey文字(50文字以内）================================
    '↓--CntFpanel_KeyDown用----
    '***** Xml定義用 *****
    '******************************************
    '定数(画面状態制御用) 

    '画面共通変数

#Region "特売入力　初期処理など"

    '----------------------------------------------------------
    '機能：画面初期化処理 
    '======引数=================================================
    'blnKeyInit: 0:(直接（初期表示）)から呼ばれた時も Keyのみ
    'blnKeyInit: 1:(フォーム終了処理)から呼ばれた時も Keyのみ
    'blnKeyInit: 2:ファンクション開始(新規（初期表示）)
    'blnKeyInit: 3:ファンクション開始(新規（初期表示）)
    '----------------------------------------------------------
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)

        ' The cancel flag is raised first so that checks gated by it, such as subTANTO_Get, do not
        ' run while controls are reset. It is lowered again at the end.
        mblnChk_Cancel = True                       'start 000
        subInit_KeyControl(blnKeyInit)              '---初期画面状態にする
        genmMode = 処理Mode.Free                   '---初期に戻す
        sub処理区分画面設定(genmMode)              '---初期モードの色設定
        ' With False the whole entry state is reset: key fields are re-enabled, the discount rate
        ' returns to 0.00, the idle key set is applied, and the grid and detail arrays are
        ' emptied. With True only the key controls and the idle-mode colors are reset, which is
        ' how the settings path reloads without clearing the grid here.
        If blnKeyInit <> True Then                  '---初期画面状態にして確定状態（検索キー状態以外にする）
            With Me
                If .pnlKey.Enabled <> True Then
                    .pnlKey.Enabled = True
                End If
                ' The store fields are re-enabled only when gintIni処理店舗 is 99999 and the store
                ' text box is disabled. Otherwise they are left as they are.
                If gintIni処理店舗 = 99999 AndAlso .txtTenpo.Enabled <> True Then     '' 処理店舗が全店

                    If .txtTenpo.Enabled <> True Then
                        .txtTenpo.Enabled = True
                    End If
                    If .cboTenpo.Enabled <> True Then
                        .cboTenpo.Enabled = True
                    End If

                End If
                If .txtTOKUBAI.Enabled <> True Then
                    .txtTOKUBAI.Enabled = True
                End If
                If .cboTOKUBAI.Enabled <> True Then
                    .cboTOKUBAI.Enabled = True
                End If

            End With
            txt値引率.Text = "0.00"

            ' This is the idle key set. Close, abort, staff and settings (settings only outside
            ' ASP mode) are usable. Import, selection, index 6, search, execute and the bulk flag
            ' keys stay off until sub処理区分Fkey設定 enables them for a mode.
            mblnFkeyUse(F終了) = True               'CLOSE
            mblnFkeyUse(F中止) = True               '初期化
            mblnFkeyUse(F取込HT) = False               '検索
            mblnFkeyUse(F商品選択) = False               '選択
            mblnFkeyUse(6) = False              'false   'start 000 30/12/2019
            mblnFkeyUse(F検索) = False              '検索
            mblnFkeyUse(F実行) = False              '実行
            mblnFkeyUse(F担当) = True              '担当
            mblnFkeyUse(F設定) = Not mblnModeASP              '設定
            mblnFkeyUse(F対象) = False              '全対象
            mblnFkeyUse(F対外) = False              '全対外
            mblnFkeyUse(F削消) = False              '削消
            mblnFkeyUse(F削除) = False              '全削除
            subFkey_Function()                          'キーの表示制御

            ' The grid is emptied and gudtMeisai and gudtEtc are redimensioned to 21 slots
            ' (0..20), which drops all detail data. gintReadMax = 0 records that no rows are
            ' loaded.
            With mrsMeisai
                If .RowCount > 0 Then .RowCount = 0
            End With

            ReDim gudtMeisai(20)              '---Clear 特売データ
            ReDim gudtEtc(20)
            gintReadMax = 0
        End If
        mblnChk_Cancel = False       'end 000
        ' Clearing the double-press flag lets the next execute start after a reset.
        mblnDoubleAction = False

    End Sub
#End Region

#Region "キー入力と共通処理"

    Private Sub frmH0510MT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        '----ファンクションキーのキーダウンと共通処理
        Select Case e.KeyCode
            ' Holding Shift switches the key panel to display 2, and the KeyUp handler returns it
            ' to display 1 on release.
            Case Keys.ShiftKey
                CntFP.cntsubFP_Disp(2)

            ' F1..F24 are turned into key numbers 1..24 before being passed to the panel's down
            ' check. For example, F5 gives F5 − F1 + 1 = 5.
            Case Keys.F1 To Keys.F24
                'Activeコントロールがある時
                Me.CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
            ' Up moves to the previous control in tab order. Nothing happens while the grid is
            ' active, which leaves the arrow keys to it. txtTenpo is treated as the top field, so
            ' Up does nothing from there. mblnFlgUpKey is True only during the move, so handlers
            ' fired by the focus change can tell it is a backward move.
            Case Keys.Up    '矢印キー上/下でコントロールを移動
                If Me.ActiveControl IsNot mrsMeisai Then
                    If Me.ActiveControl Is txtTenpo Then
                        Exit Sub
                    End If
                    mblnFlgUpKey = True
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                    mblnFlgUpKey = False
                End If

            ' Down moves forward in tab order, except from the grid and from txtSTIME_To, which
            ' acts as the last header field.
            Case Keys.Down
                If Me.ActiveControl IsNot mrsMeisai Then
                    If Me.ActiveControl IsNot txtSTIME_To Then
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    End If
                End If

            ' PageUp, PageDown and Next have empty cases, so these keys do nothing here.
            Case Keys.PageUp

            Case Keys.PageDown

            Case Keys.Next

            Case Else

        End Select

    End Sub

    Private Sub frmH0510MT_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        '----ファンクションキーのキーアップと共通処理
        Select Case e.KeyCode
            Case Keys.ShiftKey
                CntFP.cntsubFP_Disp(1)
        End Select

    End Sub

#End Region

#Region "基本画面のファンクションボタン入力処理"

    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse

        ' A False event clears the cancel flag and turns NnsExitCheckSh back on. A True event for
        ' close, abort, staff, key 6 or 対外 turns exit checks off and raises the cancel flag, so
        ' leaving the current field for those keys skips the checks gated by these flags.
        If e = False Then
            mblnChk_Cancel = False      'start 000

            NnsTextBox.NnsTextBox.NnsExitCheckSh = True  '2017/10/13
        Else
            If intI = F終了 Or intI = F中止 Or intI = F担当 Or intI = 6 Or intI = F対外 Then
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False '2017/10/13
                mblnChk_Cancel = True     'end 000
            End If
        End If

    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Select Case e
            Case F終了                 'Close（画面BackColor色部分をクリック）
                Me.Close()

            ' The screen is fully reset, then the panel message is cleared and redrawn, and focus
            ' returns to the key controls.
            Case F中止                 '初期化
                Call sub画面初期化(False)
                Me.CntFP.mcntFPstrMsg = ""      '----FKeyPanelのmessageクリア
                Me.CntFP.cntsubFP_Disp(5)       '----FKeyPanel表示

                subSetFocus_KeyControl()


            Case F取込HT                 '---検索
                subReadHTdata()

            Case F商品選択                 '----条件選択ボタン表示
                ' The selection dialog is given the DB connection, the company, the current store
                ' from txtTenpo and multi-select mode. It also gets the same price basis (定価 or
                ' 売単価) that is chosen on this form.
                Dim frmSYOHN_SELECT As New frmSYOHN_SELECT.mFrmSYOHN_SELECT
                With frmSYOHN_SELECT
                    .CommDB = gobjCommDB
                    .mintInKaisya = gintIni会社
                    .mintInTENPO = fncCheck_CInt(txtTenpo.Text) '0415に店舗変更は既存商品がクリア必要
                    .mblnMultiSelect = True
                    .rbn定価.Checked = rbn定価.Checked
                    .rbn売単価.Checked = rbn売単価.Checked
                    .mbln初期表示 = False     '20140207

                    .mintSyohnTenpoLock = gintSyohnTenpoLock   '0415マスタ情報にてロックの有無

                End With
                ' ↓これしないと他の画面が開いてしまう
                frmSYOHN_SELECT.ShowDialog()
                Me.Refresh()
                ' ↓上に実行するとアクティブコントロールが消えてしまうので
                Me.ActiveControl = mrsMeisai
                ' Rows are added only when the dialog reports output with at least one product. An
                ' idle screen is first switched to new-entry mode, so the colors and enabled keys
                ' match a form that now holds data.
                If frmSYOHN_SELECT.mblnOutFlag And frmSYOHN_SELECT.mintOutSYOHN_Max > 0 Then
                    '同じ定価で複数の明細を表示
                    If genmMode = 処理Mode.Free Then
                        genmMode = 処理Mode.新規
                        sub処理区分画面設定(genmMode)
                        sub処理区分Fkey設定(genmMode)
                    End If

                    ' 2023/04/18 Revise Start
                    ' ↓予備欄が表示されてしまう対応のため、戻り値を画面に渡す
                    ' ↓戻り値を設定
                    Dim intMeisaiStartRowIndex As Integer
                    ' The returned value is the row number, counted from 1 like gudtMeisai, where
                    ' the added products start. After jumping to the last cell and redrawing, the
                    ' cursor goes to grid row start − 1 in column NEW_DKIN. For example, a start
                    ' of 4 puts it on grid row 3.
                    intMeisaiStartRowIndex = fncSetMeisaiArrayFromSyohn(frmSYOHN_SELECT)
                    With mrsMeisai
                        '↓最終行に移動することによって、
                        '　複数商品を選択した時に、追加した行位置に移動する
                        GrapeCity.Win.MultiRow.SelectionActions.MoveToLastCell.Execute(mrsMeisai)
                        Call Me.sub表示MrsGrid(gintReadMax, intMeisaiStartRowIndex)
                        .CurrentCellPosition = _
                            New GrapeCity.Win.MultiRow.CellPosition( _
                            intMeisaiStartRowIndex - 1, _
                            "NEW_DKIN")
                    End With
                    ' 2023/04/18 Revise End
                End If

                frmSYOHN_SELECT.Dispose()
                frmSYOHN_SELECT = Nothing


            ' Key 6 applies the bulk discount to every data row.
            Case 6                  '------全て処理
                Set値引額()

            ' fnc実行処理_通常 sets mblnDoubleAction at its start, and this case clears it after the
            ' call returns, so a repeated press arriving meanwhile just exits. On success the
            ' screen is reset and gblnFlgGuidMsg残す keeps the guide message.
            Case F実行               '----実行ボタン

                '2度押し対策
                If mblnDoubleAction Then
                    Exit Sub
                Else
                    CntFP.Focus()
                End If

                If fnc実行処理(genmMode) Then       '----fnc実行処理(Mode)
                    Call sub画面初期化(False)
                    gblnFlgGuidMsg残す = True
                    subSetFocus_KeyControl()
                End If
                mblnDoubleAction = False    '2度押し対策

            ' Lowering the cancel flag lets the staff lookup proceed. It is called with the
            ' negative TANTO master number, the same value subTANTO_Get uses on its error paths.
            Case F担当
                mblnChk_Cancel = False     'start 000
                fnc検索ByMasterGet(-CInt(clsDBMaster.MTNO.TANTO), Nothing)
                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()

            ' On Yes the edited layout is saved to XML, read back, rebuilt into item data and
            ' applied to the screen. Only then is sub画面初期化(True) called, which resets the key
            ' controls without clearing the grid.
            Case F設定               '----設定ダイアログ表示
                Dim frmH0510MT_配信設定 As New frmH0510MT_設定
                frmH0510MT_配信設定.ShowDialog()
                If frmH0510MT_配信設定.DialogResult = Windows.Forms.DialogResult.Yes Then '2014/03/11    (If文　追加)
                    subSaveMyXML()              '---設定内容をINIXMLに戻す
                    subXml_画面定義_Read()      '---再度ReadXmlする
                    subXml_to_項目Data()        '---Copyデータ作成
                    sub画面項目セット処理()
                    Call sub画面初期化(True)         '---再読込
                End If

                frmH0510MT_配信設定.Dispose()
                frmH0510MT_配信設定 = Nothing
                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()

            ' 対象 clears the ChkTaisyo flag on every row, and 対外 sets it on every row.
            Case F対象
                Sub全対象()

            Case F対外
                Sub全対象外()

            Case F削消
                Sub全削除取消()

            Case F削除
                Sub全削除()
        End Select

    End Sub

#End Region

#Region "共通処理"

    Private Sub subSaveMyXML()
        ' The settings XML under gstrAPL_PATH is overwritten (append False, system default
        ' encoding). Only the seven header key item definitions in mXml画面定義 are refreshed, each as
        ' one comma line from fncMake1Line, before the whole object is serialized.
        Dim outFile As String = gstrAPL_PATH & C_FILE_MyXML
        Dim srWrite As New IO.StreamWriter(outFile, False, System.Text.Encoding.Default)
        Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

        '********************************************************
        mXml画面定義.Xml店舗 = fncMake1Line(gudt項目Data(KeyCtrl.店舗))
        mXml画面定義.Xml特売番号 = fncMake1Line(gudt項目Data(KeyCtrl.特売番号))
        mXml画面定義.Xml特売名称 = fncMake1Line(gudt項目Data(KeyCtrl.特売名称))
        mXml画面定義.Xml適用日付_From = fncMake1Line(gudt項目Data(KeyCtrl.適用日付_From))
        mXml画面定義.Xml適用日付_To = fncMake1Line(gudt項目Data(KeyCtrl.適用日付_To))
        mXml画面定義.Xml適用時刻_From = fncMake1Line(gudt項目Data(KeyCtrl.適用時刻_From))
        mXml画面定義.Xml適用時刻_To = fncMake1Line(gudt項目Data(KeyCtrl.適用時刻_To))
        Serializer.Serialize(srWrite, mXml画面定義)
        srWrite.Close()
    End Sub

    '------------------------------------------------------------
    'MyIni.XML 処理   資源末尾に記載
    '------------------------------------------------------------

    '----------------------------------------------------------
    ' 機能：処理モードに応じて画面の色と処理区分を設定する処理
    ' 引数：処理モード
    '----------------------------------------------------------
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)

        ' The form and key panel take the mode's background color. lbl処理区分 is written twice and
        ' the second write wins, so the label shows that mode's own text. Delete mode makes the
        ' grid read-only. Idle mode blanks the label and gives its text the background color.
        Select Case enmMode
            Case 処理Mode.新規
                Me.BackColor = gcolB新規
                pnlKey.BackColor = gcolB新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF新規
                lbl処理区分.Text = gstr新規処理
                mrsMeisai.ReadOnly = False
            Case 処理Mode.変更
                Me.BackColor = gcolB変更
                pnlKey.BackColor = gcolB変更
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF変更
                lbl処理区分.Text = gstr変更処理
                mrsMeisai.ReadOnly = False
            Case 処理Mode.削除
                Me.BackColor = gcolB削除
                pnlKey.BackColor = gcolB削除
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF削除
                lbl処理区分.Text = gstr削除処理
                mrsMeisai.ReadOnly = True
            Case 処理Mode.Free
                Me.BackColor = gcolBフリー
                pnlKey.BackColor = gcolBフリー
                Me.lbl処理区分.Text = ""
                Me.lbl処理区分.ForeColor = gcolBフリー
                lbl処理区分.Text = ""
                mrsMeisai.ReadOnly = False
        End Select

    End Sub

    '----------------------------------------------------------
    '機能：ファンクションキーの表示、使用可Enabled設定 
    '----------------------------------------------------------
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)

        ' Every key is first put in a base state where only abort and execute are usable, and the
        ' mode then adds keys. As a result, close stays off in any mode until abort resets the
        ' screen to idle.
        mblnFkeyUse(F終了) = False     ' Fkeyの_ENABLED値 F1Close F2.. False:使用不可能
        mblnFkeyUse(F中止) = True    ' Fkeyの_ENABLED値 F3初期化 
        mblnFkeyUse(6) = False
        mblnFkeyUse(6) = False     ' Fkeyの_ENABLED値 F6全て処理
        mblnFkeyUse(F検索) = False               ' Fkeyの_ENABLED値 F11検索
        mblnFkeyUse(F実行) = True     ' Fkeyの_ENABLED値 F12実行
        mblnFkeyUse(F担当) = False     ' Fkeyの_ENABLED値 F13担当
        mblnFkeyUse(F設定) = False  ' Fkeyの_ENABLED値 F17設定
        mblnFkeyUse(F対象) = False              '全対象
        mblnFkeyUse(F対外) = False              '全対外
        mblnFkeyUse(F削消) = False              '削消
        mblnFkeyUse(F削除) = False              '全削除

        Select Case enmMode
            ' New and idle modes enable import, selection, key 6 and the bulk delete keys. 対象 and
            ' 対外 are enabled only when gobjTOKBI.mblnTAISYO_Add is set. Change mode is the same
            ' without import, and delete mode keeps import, selection and key 6 off.
            Case 処理Mode.新規, 処理Mode.Free
                mblnFkeyUse(F取込HT) = True     ' Fkeyの_ENABLED値 F5特売読込
                mblnFkeyUse(F商品選択) = True      ' Fkeyの_ENABLED値 F7条件選択
                mblnFkeyUse(6) = True      ' Fkeyの_ENABLED値 F6全て処理  30/12/2019 start 000
                If gobjTOKBI.mblnTAISYO_Add Then    '対象対象追加項目ならば
                    mblnFkeyUse(F対象) = True
                    mblnFkeyUse(F対外) = True
                End If
                mblnFkeyUse(F削消) = True
                mblnFkeyUse(F削除) = True

            Case 処理Mode.変更
                mblnFkeyUse(F取込HT) = False     ' Fkeyの_ENABLED値 F5特売読込
                mblnFkeyUse(F商品選択) = True  '  ' Fkeyの_ENABLED値 F7条件選択
                mblnFkeyUse(6) = True      ' Fkeyの_ENABLED値 F6全て処理  30/12/2019 start 000
                If gobjTOKBI.mblnTAISYO_Add Then    '対象対象追加項目ならば
                    mblnFkeyUse(F対象) = True
                    mblnFkeyUse(F対外) = True
                End If
                mblnFkeyUse(F削消) = True
                mblnFkeyUse(F削除) = True

            Case 処理Mode.削除
                mblnFkeyUse(F取込HT) = False     ' Fkeyの_ENABLED値 F5特売読込
                mblnFkeyUse(F商品選択) = False     ' Fkeyの_ENABLED値 F7条件選択
                mblnFkeyUse(6) = False      ' Fkeyの_ENABLED値 F6全て処理  30/12/2019 start 000
        End Select

        ' The flags take effect on the panel only once subFkey_Function runs.
        subFkey_Function()

    End Sub

    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        Dim lngTANTO As Long            ' 取得した項目(担当者CD)を退避
        Dim blnTantoFlg As Boolean
        Dim strMSG As String
        Dim intERR_F As Integer = -CInt(clsDBMaster.MTNO.TANTO)

        ' Nothing is checked while mblnChk_Cancel is True, but the panel is still redrawn and the
        ' flag cleared at the end. The code in header slot 8 is checked against the staff master
        ' for the company. With blnCheck False it is accepted directly. A stored password of 0
        ' counts as unset and is also accepted; otherwise the value from the password dialog must
        ' match. mblnERR_On stays True unless subTANTO_OK runs.
        mblnERR_On = True
        If mblnChk_Cancel = False Then
            lngTANTO = CntHP.mcntHP_NAME(8)
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO          ' 取得した項目(担当者CD)
            blnTantoFlg = gobjTanto.fncTANTO_Check() ' マスターチェック
            If blnTantoFlg = True Then
                If blnCheck = False Then    '-----パスワードチェックOFF
                    Call subTANTO_OK(lngTANTO)

                Else
                    If gobjTanto.mintPassWord = 0 Then      '-------まだレコードに 今回追加(0は未設定)

                        Call subTANTO_OK(lngTANTO)
                    Else
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(lngTANTO)
                        Else
                            strMSG = "パスワードが違います。" & mXml画面定義.XmlTANTO & "入力できません"
                            MessageBox.Show(strMSG, "確認", _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            Call fnc検索ByMasterGet(intERR_F, Nothing)
                        End If
                    End If
                End If
            Else

                ' For an unknown code, slot 9 shows the staff label plus 未登録, and the lookup runs
                ' with the negative TANTO number.
                CntHP.mcntHP_NAME(9) = mXml画面定義.XmlTANTO & "未登録"

                mblnERR_On = True
                Call fnc検索ByMasterGet(intERR_F, Nothing)

            End If
        End If
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False  'start 000
    End Sub

    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        ' The accepted code goes into slot 8 padded to five digits (42 becomes "00042"), and the
        ' name goes into slot 9. The code and level are copied to the globals, and the error flag
        ' is cleared.
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO                            '取得した担当を大域変数にセット
        gintIni担当Level = gobjTanto.mintLevel              '取得 担当レベル
        mblnERR_On = False

    End Sub

#End Region

#Region "実行処理"

    '----------------------------------------------------------
    '機能：実行処理 
    '戻値:TRUE:実行 OK False:実行 NG
    '----------------------------------------------------------
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
        Dim blnReturn As Boolean = True

        ' Delete mode does no work here and reports success, so the caller still resets the
        ' screen.
        If enmMode <> 処理Mode.削除 Then
            blnReturn = fnc実行処理_通常(enmMode)

        End If

        Return blnReturn

    End Function

    Private Function fnc実行処理_通常(ByVal enmMode As 処理Mode) As Boolean
        Dim blnReturn As Boolean = False
        Dim frmH0510MT_配信 As frmH0510MT_配信
        Dim intTenpoCD() As Integer
        Dim intTenpo_Max As Integer
        Dim i As Integer
        Dim strMSG As String = ""
        Dim strPG_ID As String = ""
        Dim intUpdSTIME_To As Integer
        intUpdSTIME_To = 0
        ' The double-press flag is raised before any check. An early return leaves it raised, and
        ' the caller clears it.
        mblnDoubleAction = True '2度押し対策
        With mrsMeisai
            ' The checks run in order, and any failure returns False before the store dialog
            ' opens. A RowCount of 1 or less counts as no data. mblnFlgMrsNG must be False. Then
            ' come the header keys, a JAN duplicate scan (any result of 0 or more stops), and the
            ' column length check.
            If .RowCount <= 1 Then
                Me.CntFP.mcntFPstrMsg = "登録データがありません。"
                Me.CntFP.cntsubFP_Disp(5)
                Return False
            End If

            If mblnFlgMrsNG = True Then
                strMSG = "正しくない入力値があります。 " & "処理を中止します。"
                MessageBox.Show(strMSG, "確認", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                Return False
            End If
        End With
        '-----------同一CD商品チェック
        If fncCheck_HeddaKeyValue() = False Then
            Return False
        End If
        'JANコード（商品）重複チェック
        If fncCheck_RedundantJan(-1, -1) >= 0 Then
            Return False
        End If
        '各項目のDBレングスチェック
        If fncCheck_ItemLength() = False Then
            Return False
        End If
        '基本画面にある「配信する店番号」をセット()
        Me.CntFP.mcntFPstrMsg = "配信する" & mXml画面定義.XmlTENPO & "を選択して下さい。"
        Me.CntFP.cntsubFP_Disp(5)
        ' The store dialog starts from the store in txtTenpo and the table gdtbTENPO. Any result
        ' other than Yes clears the message and cancels.
        frmH0510MT_配信 = New frmH0510MT_配信
        With frmH0510MT_配信
            .mintInTenpo = fncCheck_CInt(txtTenpo.Text)
            .mdtbInTenpo = gdtbTENPO
        End With
        frmH0510MT_配信.ShowDialog()
        If frmH0510MT_配信.DialogResult <> System.Windows.Forms.DialogResult.Yes Then
            frmH0510MT_配信.Dispose()
            frmH0510MT_配信 = Nothing
            Me.CntFP.mcntFPstrMsg = ""
            Me.CntFP.cntsubFP_Disp(5)
            Return False
        End If

        ' The selected store codes are copied out before the dialog is disposed.
        intTenpo_Max = frmH0510MT_配信.mlstSelTenpo.Count
        intTenpoCD = frmH0510MT_配信.mlstSelTenpo.ToArray()
        frmH0510MT_配信.Dispose()
        frmH0510MT_配信 = Nothing


        Me.CntFP.mcntFPstrMsg = "配信" & mXml画面定義.XmlTENPO & "の特売データ作成中・・・"
        Me.CntFP.cntsubFP_Disp(5)
        Me.Refresh()
        '　↓ヘッダーデータを明細に組み込む
        subSet_HeddaData()

        ' subSet_HeddaData runs first so the header values are inside the detail rows.
        ' gobjTOKBI.mudtM is then assigned the gudtMeisai array itself, and mintM_udt_Max is
        ' RowCount − 1; a 5-row grid gives 4.
        ReDim gobjTOKBI.mudtM(gudtMeisai.Length)

        gobjTOKBI.mudtM = gudtMeisai

        gobjTOKBI.mintM_udt_Max = mrsMeisai.RowCount - 1

        gobjTOKBI.mintTNMTNO = gintIni端末
        gobjTOKBI.mstrPGMID = gstrPGMID
        gobjTOKBI.mintKaisya = gintIni会社

        ' The sale number comes from txtTOKUBAI through fncCheck_CInt, and the sale name is
        ' right-trimmed.
        gobjTOKBI.mintCd = fncCheck_CInt(txtTOKUBAI.Text)
        gobjTOKBI.mlngTANTO = glngIni担当者
        gobjTOKBI.mstrNM = txtTOKUBAI_NM.Text.TrimEnd()

        ' Registration covers every selected store. On success the message reports the store
        ' count, for example 3 stores gives 3件. On failure a message box is shown and the panel
        ' text is cleared.
        blnReturn = gobjTOKBI.Fnc特売実行処理_Go(intTenpoCD)

        If blnReturn = True Then                    '処理成功

            strMSG = "特売番号 : " & txtTOKUBAI.Text & " を  配信" & mXml画面定義.XmlTENPO & "数 : " & intTenpo_Max.ToString() & "件に登録しました。"
            Me.CntFP.mcntFPstrMsg = strMSG
            Me.CntFP.cntsubFP_Disp(5)       '----FKeyPanel表示

        Else    '処理失敗
            strMSG = "特売番号 : " & txtTOKUBAI.Text & " の登録(削除)に失敗しました。"
            MessageBox.Show(strMSG, "確認", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Me.CntFP.mcntFPstrMsg = ""
            Me.CntFP.cntsubFP_Disp(5)       '----FKeyPanel表示

        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' The item is built as name, level, initial value, index and tab stop as four digits, focus as
    ''' five digits, the new-set value right-aligned in 8 characters, then both memos. For example,
    ''' 店舗, 1, 0, 2, 1, 3, "AB" gives "店舗,0001,0000,0002,0001,00003,      AB,m1,m2".
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String
        Dim strLine As String
        strLine = udt項目Data.strName
        strLine = strLine & "," & Format(udt項目Data.intLevel, "0000")
        strLine = strLine & "," & Format(udt項目Data.intInit, "0000")
        strLine = strLine & "," & Format(udt項目Data.intIndex, "0000")
        strLine = strLine & "," & Format(udt項目Data.intTabStop, "0000")        '--1009移動Add--
        strLine = strLine & "," & Format(udt項目Data.intFocus, "00000")
        strLine = strLine & "," & udt項目Data.strNewSet.PadLeft(8)
        strLine = strLine & "," & udt項目Data.strMemo1
        strLine = strLine & "," & udt項目Data.strMemo2

        Return strLine

    End Function

    Private Sub Set値引額()
        Dim decGaKin As Decimal             '値引額
        Dim decUKin As Decimal              '売価
        Dim decZeiKin As Decimal            '値引後価格を計算するため
        Dim intKBumon As Integer
        Dim strMSG As String = ""
        Dim str定価区分 As String
        Dim str値引率 As String
        ' The rate is shown full-width only inside the confirmation message. The calculation uses
        ' the half-width text.
        str定価区分 = CStr(IIf(rbn定価.Checked, "[ 定価 ] の ", "[ 売単価 ] の "))
        str値引率 = StrConv(txt値引率.Text, VbStrConv.Wide)
        With mrsMeisai
            ' A RowCount of 1 or less means no data, which matches the execute check.
            If .RowCount <= 1 Then
                Me.CntFP.mcntFPstrMsg = "登録データがありません。"
                Me.CntFP.cntsubFP_Disp(5)
                Exit Sub
            End If
        End With

        strMSG = "全ての新売価を " & str定価区分 & str値引率 & " %引" & "  に設定します。" & vbCrLf & _
                 "                    よろしいですか ？"

        If MessageBox.Show(strMSG, "確認", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question) _
        <> DialogResult.Yes Then
            Exit Sub
        End If

        With Me.mrsMeisai
            Dim i As Integer
            ' The loop stops at RowCount − 2, so the last grid row is skipped. Grid row i writes
            ' to gudtMeisai(i + 1).
            For i = 0 To .RowCount - 2
                '定価をマイナスする時
                If rbn定価.Checked Then
                    '定価を取得
                    decUKin = .Item(i, "TEIKA").Value
                    ' When list prices are held without tax, the price is first made tax-inclusive
                    ' from the row's department and gint端数処理, and the discount is taken from that
                    ' amount.
                    If gbln定価_税抜 Then
                        '部門を取得
                        intKBumon = .Item(i, "BUMON").Value
                        '定価を税込にする
                        decUKin = fncGet税込額(decUKin, gint端数処理, intKBumon)
                    End If
                Else
                    decUKin = .Item(i, "UKIN").Value
                End If
                ' For example, a base of 1000 at a rate of 10.00 gives a discount of 100. The
                ' helper then rounds it to 0 decimals by gint値引端数処理, and the new price is 1000 −
                ' 100 = 900.
                decGaKin = decUKin * CDec(txt値引率.Text) / 100

                With gobj共通4Out5In                 'start    30/12/2019 Start 000
                    .mdecInData = decGaKin
                    .mintInType = gint値引端数処理
                    .mintInKETA = 0
                    .sub4Out5In()
                End With                            'end      30/12/2019 Start 000

                decZeiKin = decUKin - gobj共通4Out5In.mdecOutData

                ' The new price is stored in the detail array and in NEW_UKIN, so the grid and
                ' gudtMeisai agree.
                gudtMeisai(i + 1).decUKIN = decZeiKin
                .Item(i, "NEW_UKIN").Value = gudtMeisai(i + 1).decUKIN


            Next i

        End With
    End Sub

    Private Function fnc実行処理_削除() As Boolean
        Dim blnReturn As Boolean = True

        ' Always returns True without doing any work.
        Return blnReturn

    End Function

#End Region

#Region "全対象、全削除(Sub)"
    Private Sub Sub全対象()
        Dim i As Integer

        With mrsMeisai
            ' Every grid row, including the last, is unchecked, and the matching gudtMeisai(i +
            ' 1).intTAISYO is set to 0. Sub全対象外 mirrors this with True and 1.
            For i = 0 To .RowCount - 1
                .Item(i, "ChkTaisyo").Value = False
                gudtMeisai(i + 1).intTAISYO = 0
            Next
        End With

    End Sub
    Private Sub Sub全対象外()
        ' 将来的に取消にするかも
        Dim i As Integer

        With mrsMeisai
            For i = 0 To .RowCount - 1
                .Item(i, "ChkTaisyo").Value = True
                gudtMeisai(i + 1).intTAISYO = 1
            Next
        End With

    End Sub

    Private Sub Sub全削除取消()
        Dim i As Integer
        With mrsMeisai
            ' The delete flag works the same way: cancel sets chkDelete False and 0, and 全削除 sets
            ' True and 1 on every row.
            For i = 0 To .RowCount - 1
                .Item(i, "chkDelete").Value = False
                gudtMeisai(i + 1).intchkDelete = 0
            Next
        End With
    End Sub
    Private Sub Sub全削除()
        Dim i As Integer
        With mrsMeisai
            For i = 0 To .RowCount - 1
                .Item(i, "chkDelete").Value = True
                gudtMeisai(i + 1).intchkDelete = 1
            Next
        End With
    End Sub
#End Region

#Region "ハンディー処理"
    ''' <summary>
    ''' Returns the handheld record length as the sum of ten field widths from the INI. It returns
    ''' −1 when no file is found, −2 when the XML cannot be deserialized, and −3 when any width is
    ''' not numeric. gudtMyIni holds the parsed settings afterwards.
    ''' </summary>
    Private Function fncReadHandyIni() As Integer
        Dim FS As System.IO.StreamReader
        Dim intRecCount As Integer
        Dim Serializer As System.Xml.Serialization.XmlSerializer
        Dim enc As System.Text.Encoding

        enc = System.Text.Encoding.GetEncoding("Shift_JIS")
        Serializer = New System.Xml.Serialization.XmlSerializer(GetType(HandyIni))
        intRecCount = 0
        ' Handy_B.xml is preferred, and Handy.xml is used only when it is absent.
        Dim APL_PATH As String = My.Application.Info.DirectoryPath & mstrUserDir & "\INI\Handy_B.xml"
        If My.Computer.FileSystem.FileExists(APL_PATH) = False Then
            APL_PATH = My.Application.Info.DirectoryPath & mstrUserDir & "\INI\Handy.xml"
            If My.Computer.FileSystem.FileExists(APL_PATH) = False Then
                Return -1
            End If
        End If
        FS = New System.IO.StreamReader(APL_PATH, enc)
        Try

            gudtMyIni = CType(Serializer.Deserialize(FS), HandyIni)
            ' The reader is closed on both the success and the failure path.
            FS.Close()

        Catch ex As Exception
            FS.Close()
            Return -2

        End Try

        If IsNumeric(gudtMyIni.Xml桁数_区分) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_店番) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_号機) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_汎用) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_JAN) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_数量) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_日付) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_時刻) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_担当) <> True Then
            Return -3
        End If
        If IsNumeric(gudtMyIni.Xml桁数_仕入先) <> True Then
            Return -3
        End If

        ' For example, widths 1, 5, 2, 4, 13, 5, 8, 4, 5 and 6 add up to a record length of 53.
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_区分)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_店番)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_号機)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_汎用)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_JAN)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_数量)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_日付)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_時刻)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_担当)
        intRecCount = intRecCount + CInt(gudtMyIni.Xml桁数_仕入先)
        Return intRecCount

    End Function

    Private Sub subReadHTdata()
        Dim recCount As Integer
        Dim strPath_File As String
        Dim strMsg As String
        strMsg = ""
        ' The handheld file is read from the Handy folder under the user directory. A missing file
        ' only shows an information message.
        strPath_File = Application.StartupPath & mstrUserDir & "\Handy\HtBaihen.dat"
        If My.Computer.FileSystem.FileExists(strPath_File) Then
            ' fncToMrsfromHT returns the number of rows loaded, or a negative value on error. An
            ' error shows a message and stops.
            recCount = fncToMrsfromHT(strPath_File)
            If recCount >= 0 Then
                '↓同じ定価で複数の明細を表示する場合に合わせるため
                GrapeCity.Win.MultiRow.SelectionActions.MoveToLastCell.Execute(mrsMeisai)
                ' The rows are displayed starting from row 1 and the JAN duplicate scan runs
                ' across all pages. The cursor then goes to the first grid row in NEW_DKIN.
                Call sub表示MrsGrid(recCount, 1)
                fncCheck_RedundantJan(-1, -1) '複数ページにてチェック
                Me.mrsMeisai.Focus()
                mrsMeisai.CurrentCellPosition = _
                    New GrapeCity.Win.MultiRow.CellPosition( _
                    0, _
                    "NEW_DKIN")
            Else
                strMsg = "データ取込みでエラーが発生しました。" & vbCrLf & "      処理を中止します"
                MessageBox.Show(strMsg, "確認", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            strMsg = "取込み用のハンディーデータはありません"
            MessageBox.Show(strMsg, "確認", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)

            Exit Sub
        End If

    End Sub


#End Region

End Class

' Handles the header key fields (store, special-sale number and name, applicable date and time
' range), the discount-rate box with its two radio buttons, and the MultiRow detail grid, and
' checks their values. Each grid row r is mirrored in gudtMeisai(r + 1), so index 0 of that array
' is never read here. mblnChk_Cancel is raised while values or focus are set in code, and while it
' is up the validation messages stay quiet. Validating a sell price sets mblnNextMRow, and the
' next CellEnter uses it to jump to NEW_DKIN. Each store change reruns fncGetDsp_TOKUBAI and
' reloads cboTOKUBAI for that store.
Option Strict On

Imports GrapeCity.Win.MultiRow
Imports cntFkeyPanel
Imports clsCommDB.mclsCommDB
Imports frmSYOHN_SELECT
Imports H0510MT.modH0510MF_Get
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Oracle.DataAccess.Client
Imports System.Windows.Forms.DataGridView

Partial Public Class frmH0510MT
    Inherits System.Windows.Forms.Form

    '-- F1～F12キー使用可否フラグ

    '-- ヘッダキャンセルモード

    '-- 五行目True遷移用フラグ

    '-- 明細マルチロウが正常でない時にTrueなフラグ

    '==============================================================================
    '   機能：ヘッダ入力KEY値チェック
    '   戻値：終了コード（True:正常、False:異常）
    '==============================================================================
    Private Function fncCheck_HeddaKeyValue() As Boolean
        ' i stays on the first empty field when the loop exits early, so the focus call after it
        ' lands on that field.
        Dim i As Integer
        Dim msg As String

        msg = ""

        '-- 入力必須フィールド項目チェック
        For i = KeyCtrl.店舗 To KeyCtrl.適用時刻_To
            ' Fields are checked in KeyCtrl order, and only the first empty one is reported.
            If mctrlKey(i).Text = "" Then
                Select Case i
                    Case KeyCtrl.店舗
                        msg = mXml画面定義.XmlTENPO & "番号の入力がありません"
                    Case KeyCtrl.特売番号
                        msg = "特売番号の入力がありません"
                    Case KeyCtrl.特売名称
                        msg = "特売名称の入力がありません"
                    Case KeyCtrl.適用日付_From
                        msg = "適用日付 開始の入力がありません"
                    Case KeyCtrl.適用日付_To
                        msg = "適用日付 終了の入力がありません"
                    Case KeyCtrl.適用時刻_From
                        msg = "適用時刻 開始の入力がありません"
                    Case KeyCtrl.適用時刻_To
                        msg = "適用時刻 終了の入力がありません"
                End Select

                ' Stopping here keeps both msg and i pointing at that one field.
                Exit For
            End If
        Next

        If msg <> "" Then
            MessageBox.Show(msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            mctrlKey(i).Focus()
            Return False
        End If

        ' Runs only once every key field has text. The store text is converted to Integer for the
        ' lookup, and a returned name of "未登録" means the store is not registered.
        If "未登録" = gdtbTENPO.fncGetNM_MyTable(CType(Me.txtTenpo.Text, Integer)) Then
            msg = mXml画面定義.XmlTENPO & "番号の登録がありません"
            i = KeyCtrl.店舗
        End If

        If msg <> "" Then
            MessageBox.Show(msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            mctrlKey(i).Focus()
            Return False
        End If

        Return True
    End Function

    '==============================================================================
    '   機能：KEY情報表示
    '   引数：In bln初期化 : 初期化ﾌﾗｸﾞ
    '   戻値：
    '==============================================================================
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        ' With bln初期化 True every key field is reset; with False only the fields whose intInit is
        ' above zero are reset.
        Dim intCnt As Integer

        For intCnt = KeyCtrl.店舗 To KeyCtrl.適用時刻_To
            ' mblnChk_Cancel is raised before each assignment so that change and validation
            ' handlers stay quiet while text is set in code.
            If gudt項目Data(intCnt).intInit > 0 Or bln初期化 Then
                mblnChk_Cancel = True

                Select Case intCnt
                    Case KeyCtrl.店舗
                        ' The processing-store setting is used unless it holds 99999, in which
                        ' case the ini store is shown, and its name is looked up at the same time.
                        If gintIni処理店舗 <> 99999 Then
                            mctrlKey(intCnt).Text = gintIni処理店舗.ToString()
                            lblTenpoNM.Text = gdtbTENPO.fncGetNM_MyTable(gintIni処理店舗)
                        Else
                            mctrlKey(intCnt).Text = gintIni店舗.ToString()
                            lblTenpoNM.Text = gdtbTENPO.fncGetNM_MyTable(gintIni店舗)
                        End If

                    Case KeyCtrl.適用日付_From, KeyCtrl.適用日付_To
                        ' A blank setting is written back as "0" so the next test treats blank and
                        ' zero alike.
                        If Trim(gudt項目Data(intCnt).strNewSet) = "" Then
                            gudt項目Data(intCnt).strNewSet = "0"
                        End If
                        If Trim(gudt項目Data(intCnt).strNewSet) = "0" Then
                            mctrlKey(intCnt).Text = Format(CInt(gudt項目Data(intCnt).strNewSet.Trim), "0000/00/00")
                        Else
                            mctrlKey(intCnt).Text = Format(Today, "yyyy/MM/dd")
                        End If

                    ' Time settings are trimmed; every other field takes strNewSet exactly as
                    ' stored.
                    Case KeyCtrl.適用時刻_From, KeyCtrl.適用時刻_To
                        mctrlKey(intCnt).Text = gudt項目Data(intCnt).strNewSet.Trim
                    Case Else
                        mctrlKey(intCnt).Text = gudt項目Data(intCnt).strNewSet

                End Select

            End If
        Next

        ' Lowered once at the end, so handlers that fire after initialisation validate normally.
        mblnChk_Cancel = False
    End Sub

    '==============================================================================
    '   機能：初期フォーカス設定
    '   引数：なし
    '   戻値：なし
    '==============================================================================
    Private Sub subSetFocus_KeyControl()
        Dim intCnt As Integer
        ' Raised so that validation triggered by the focus move shows no messages; both exits
        ' lower it again.
        mblnChk_Cancel = True

        For intCnt = KeyCtrl.店舗 To KeyCtrl.適用時刻_To
            ' The first key field, in KeyCtrl order, whose intFocus is above zero gets the focus;
            ' with none, the special-sale number does.
            If gudt項目Data(intCnt).intFocus > 0 Then
                mctrlKey(intCnt).Focus()
                mblnChk_Cancel = False
                Exit Sub
            End If
        Next

        '-- デフォルトフォーカス
        mctrlKey(KeyCtrl.特売番号).Focus()
        mblnChk_Cancel = False
    End Sub

    '==============================================================================
    '   機能：HH:MM形式ﾁｪｯｸ
    '   戻値：HH:MM形式文字列（OKの場合)
    '==============================================================================
    Private Function fcCheckHHMM(ByVal strValue As String) As String
        Dim intHour, intMinute As Integer
        Dim strWork As String

        ' Colons are removed first, so "09:30" and "0930" are handled alike.
        strWork = strValue.Replace(":", "")
        fcCheckHHMM = ""

        ' Exactly four digits are required. "930" (3 characters) returns "". "0930" gives hour 9
        ' and minute 30, which comes back as "09:30".
        If strWork.Length = 4 Then
            intHour = CInt(strWork) \ 100
            intMinute = CInt(strWork) Mod 100

            ' Out-of-range parts return "". For example "2460" gives hour 24, and "1275" gives
            ' minute 75.
            If intHour < 24 And intMinute < 60 Then
                fcCheckHHMM = Format(intHour, "00") & ":" & Format(intMinute, "00")
            End If
        End If

    End Function

    '------------------------------------------------------------------------------------/
    '   機能　：アイテムの桁数チェック（税込）※小数全部
    '   戻り値：True  → 問題なし                  / False → エラー有り
    '------------------------------------------------------------------------------------/
    Private Function fncCheck_ItemLength() As Boolean
        Dim msg As String = ""
        Dim intIdx As Integer
        Dim decUkinS As Decimal
        Dim decDkinS As Decimal

        ' Starts at 1 because detail data lives in gudtMeisai(1) onward. The first failing row
        ' shows one message and ends the check.
        For intIdx = 1 To UBound(gudtMeisai, 1)
            decUkinS = 0 : decDkinS = 0
            Call subGetTaxIncluded(intIdx, decUkinS, decDkinS) '-- 税込にする
            ' fncCheck_DecLength returns True on error, so Not means "fits". Cost and decDkinS
            ' must fit 7 integer and 2 decimal digits, while UKIN and decUkinS must
            ' be at most 9 characters as text.
            If Not fncCheck_DecLength(gudtMeisai(intIdx).decDKIN, 7, 2) AndAlso Not fncCheck_DecLength(decDkinS, 7, 2) Then
                ' The lengths are taken from the text, so a minus sign and the decimal point
                ' count. 1234567.5 is 9 characters and passes.
                If CStr(gudtMeisai(intIdx).decUKIN).Length <= 9 AndAlso CStr(decUkinS).Length <= 9 Then
                    Continue For
                End If
            End If
            msg = "原価金額、または売上金額が大きすぎます。"
            MessageBox.Show(msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Next

        Return True
    End Function

    '----------------------------------------------------------------/
    '機能：小数桁チェック
    '戻値：True  → エラー / False → エラーではない/
    '----------------------------------------------------------------/
    Private Function fncCheck_DecLength(ByVal decValue As Decimal, _
                                        ByVal IntLength As Integer, _
                                        ByVal decLength As Integer) As Boolean
        Dim ret As Boolean = False
        ' The text form is measured, so a minus sign adds to the integer length. -1234567 gives 8
        ' integer digits and fails a limit of 7.
        Dim strValue As String = decValue.ToString
        Dim intIntLen As Integer
        Dim intDecLen As Integer
        Dim splitCell() As String

        ' With no point there is one part and the decimal length is 0. 1234567.891 splits into 7
        ' and 3 digits, and with limits of 7 and 2 that is an error.
        splitCell = strValue.Split(CChar("."))
        intIntLen = 0
        intDecLen = 0
        Select Case splitCell.Length
            Case 1 : intIntLen = splitCell(0).Length
                intDecLen = 0
            Case 2 : intIntLen = splitCell(0).Length
                intDecLen = splitCell(1).Length
        End Select

        '整数チェック
        If intIntLen > IntLength Then
            ' True means an error, so the integer test is made before the decimal test and either
            ' one is enough.
            ret = True
            'ﾌﾟﾗｽ小数チェック
        ElseIf intDecLen > decLength Then
            ret = True
        End If

        Return ret
    End Function

    '==============================================================================
    '   Control Event
    '==============================================================================
    'GotFocus
    Private Sub HeddaControl_GotFocus(ByVal sender As Object,
                                   ByVal e As System.EventArgs) Handles txtSDate_From.GotFocus,
                                                txtSTIME_From.GotFocus, txtTenpo.GotFocus,
                                                txtSTIME_To.GotFocus, txtSDate_To.GotFocus,
                                                txtTOKUBAI.GotFocus, txtTOKUBAI_NM.GotFocus
        Dim tagIndex As Integer

        ' The flag lets one focus change keep the current guidance message; it is cleared so the
        ' next focus change updates it again.
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        ' Each header control's Tag holds its index into gudt項目Data, and that entry's strMemo1
        ' becomes the function-key panel message.
        tagIndex = CInt(CType(sender, Control).Tag)    'フォーカスインデックス
        With Me.CntFP
            .mcntFPstrMsg = gudt項目Data(tagIndex).strMemo1
            Call .cntsubFP_Disp(5)
        End With
    End Sub

    Private Sub txt値引率_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt値引率.Enter
        With Me.CntFP
            .mcntFPstrMsg = "値引率を設定して下さい。一括値引操作で適用されます。"
            Call .cntsubFP_Disp(5)
        End With
    End Sub

    Private Sub txt値引率_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt値引率.MouseClick
        txt値引率.SelectAll()
    End Sub

    Private Sub txt値引率_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt値引率.Validated
        Dim objRes As System.Windows.Forms.DialogResult
        Dim msg As String = ""
        Dim decRit As Decimal = CDec(Val(txt値引率.Text))
        ' The limit is 100 minus gintLimit. For example, with gintLimit 30 any rate above 70 asks
        ' for confirmation.
        Dim intRitMax As Integer = 100 - gintLimit ' 現金値引率(第8)を設定とする '

        ' Val reads only the leading numeric part of the text. The check is skipped while
        ' mblnChk_Cancel is raised.
        If decRit > intRitMax And Not mblnChk_Cancel Then
            msg = "値引限度率（" & StrConv(intRitMax.ToString, VbStrConv.Wide) & "％） 以上です。" & vbCrLf & _
                  "        よろしいですか？"
            objRes = MessageBox.Show(msg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            ' Any answer other than Yes puts focus back on the rate box; the value itself is kept.
            If objRes <> System.Windows.Forms.DialogResult.Yes Then
                Me.ActiveControl = txt値引率
            End If
        End If
    End Sub

    Private Sub txt値引率_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt値引率.Validating
    End Sub

    Private Sub rbn_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbn売単価.Enter, rbn定価.Enter
        With Me.CntFP
            .mcntFPstrMsg = "値引計算の対象を選択して下さい。一括値引操作で適用されます。"
            Call .cntsubFP_Disp(5)
        End With
    End Sub

    'ラジオボタン用キーダウン処理
    Private Sub rbn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbn売単価.KeyDown, rbn定価.KeyDown

        ' Enter moves forward through the tab order, wrapping past the last control, the same way
        ' Tab does.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            '次のコントロールにフォーカスを移す
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If
    End Sub

    Private Sub txtTenpo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTenpo.KeyDown
        Dim intIdx As Integer
        Dim lngRtn As Long

        ' Home opens the store lookup. A return value of -1 or below means nothing was picked, and
        ' the name is then looked up again from the typed code.
        If e.KeyCode = Keys.Home Then
            intIdx = 3

            lngRtn = fnc検索ByMasterGet(intIdx, lblTenpoNM)

            ' あった場合はラベルに表示
            If -1 < lngRtn Then
                ' The picked code replaces the text. The store name is written into lblTenpoNM by
                ' the lookup call.
                txtTenpo.Text = lngRtn.ToString
            Else
                lblTenpoNM.Text = gdtbTENPO.fncGetNM_MyTable(fncCheck_CInt(txtTenpo.Text))
            End If

            '-- 店舗で使える特売
            Call fncGetDsp_TOKUBAI()
            Call subMF_Index_Get_TokNM(txtTenpo.Text, Me.cboTOKUBAI)
        End If
        ' Runs on every key press, not only on Home.
        lblTenpoNM.Refresh()

    End Sub

    'DoubleClick
    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.DoubleClick, lblTenpoCD.Click
        Dim intIdx As Integer
        Dim lngRtn As Long

        intIdx = 3

        ' The lookup opens only while the store box is enabled, so clicking the label does nothing
        ' once the store is locked.
        If txtTenpo.Enabled Then
            lngRtn = fnc検索ByMasterGet(intIdx, lblTenpoNM)

            ' あった場合はラベルに表示
            If -1 < lngRtn Then
                txtTenpo.Text = lngRtn.ToString
                ' After a pick, focus moves on to the special-sale number; otherwise it stays on
                ' the store.
                Me.txtTOKUBAI.Focus()
            Else
                lblTenpoNM.Text = gdtbTENPO.fncGetNM_MyTable(fncCheck_CInt(txtTenpo.Text))
                Me.txtTenpo.Focus()
            End If
            lblTenpoNM.Refresh()
            '-- 店舗で使える特売
            Call fncGetDsp_TOKUBAI()
            Call subMF_Index_Get_TokNM(txtTenpo.Text, Me.cboTOKUBAI)
        End If

    End Sub

    'DoubleClick
    Private Sub txtTOKUBAI_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTOKUBAI.DoubleClick, lbl特売CD.Click
        Dim intIdx As Integer
        Dim lngRtn As Long

        intIdx = 20

        lngRtn = fnc検索ByMasterGet(intIdx, txtTOKUBAI_NM)
        ' あった場合はラベルに表示
        If -1 < lngRtn Then
            txtTOKUBAI.Text = lngRtn.ToString
        End If

        Call fncGetDsp_TOKUBAI()

    End Sub


    Private Sub cboTenpo_DropDown(sender As Object, e As EventArgs) Handles cboTenpo.DropDown
        ' The list is widened by the name label's width while it is open, and DropDownClosed takes
        ' the same width off again.
        cboTenpo.Width += lblTenpoNM.Width
    End Sub

    Private Sub cboTenpo_DropDownClosed(sender As Object, e As EventArgs) Handles cboTenpo.DropDownClosed
        ' Narrowed only while widened by DropDown (Mono may report the close twice).
        If cboTenpo.Width > lblTenpoNM.Width Then cboTenpo.Width -= lblTenpoNM.Width

        txtTOKUBAI.Focus()
    End Sub

    Private Sub cboTenpo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboTenpo.SelectionChangeCommitted
        ' SelectedIndex is used directly as a row of gdtbTENPO, so the combo items must be in the
        ' same order as that table.
        txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("CD").ToString
        lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("NM").ToString

        Call fncGetDsp_TOKUBAI()
        Call subMF_Index_Get_TokNM(txtTenpo.Text, Me.cboTOKUBAI)
        txtTOKUBAI.Focus()
    End Sub

    Private Sub cboTOKUBAI_DropDown(sender As Object, e As EventArgs) Handles cboTOKUBAI.DropDown
        cboTOKUBAI.Width += txtTOKUBAI_NM.Width
    End Sub

    Private Sub cboTOKUBAI_DropDownClosed(sender As Object, e As EventArgs) Handles cboTOKUBAI.DropDownClosed
        If cboTOKUBAI.Width > txtTOKUBAI_NM.Width Then cboTOKUBAI.Width -= txtTOKUBAI_NM.Width

        txtTOKUBAI.Focus()
    End Sub

    Private Sub cboTOKUBAI_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboTOKUBAI.SelectionChangeCommitted

        ' Here too the combo index is used as a row of gdtbTOKNM, which subMF_Index_Get_TokNM
        ' loads for the current store.
        txtTOKUBAI.Text = gdtbTOKNM.Rows(cboTOKUBAI.SelectedIndex).Item("CD").ToString

        fncGetDsp_TOKUBAI()
        txtTOKUBAI.Focus()
    End Sub

    Private Sub txtDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDate_From.DoubleClick, txtSDate_To.DoubleClick
        ' Focus moves on only when the calendar returns True.
        If subShowCalendar(sender, Me) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If

    End Sub

    Private Sub txtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSDate_From.KeyDown, txtSDate_To.KeyDown
        If e.KeyCode = Keys.Home Then
            If subShowCalendar(sender, Me) Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End If
    End Sub

    '==============================================================================
    '   MultiRow Event
    '==============================================================================
    'CellContentDoubleClick
    Private Sub mrsMeisai_CellContentDoubleClick(ByVal sender As Object, ByVal e As CellEventArgs) Handles mrsMeisai.CellContentDoubleClick
        ' A double click runs the same code as a click, so each call toggles the check value once
        ' more.
        Call mrsMeisai_CellContentClick(sender, e)
    End Sub

    'チェックボックスマルチロウで使う
    Private Sub mrsMeisai_CellContentClick(ByVal sender As Object, ByVal e As CellEventArgs) Handles mrsMeisai.CellContentClick
        Dim intRow As Integer = e.RowIndex
        Dim strColumnName As String = e.CellName

        Select Case strColumnName
            Case "ChkTaisyo"
                ' Each click flips the cell between 0 and 1 and writes the same value to
                ' gudtMeisai(row + 1).
                If CInt(mrsMeisai(intRow, "ChkTaisyo").Value) = 0 Then
                    mrsMeisai(intRow, "ChkTaisyo").Value = 1
                    gudtMeisai(intRow + 1).intTAISYO = 1
                Else
                    mrsMeisai(intRow, "ChkTaisyo").Value = 0
                    gudtMeisai(intRow + 1).intTAISYO = 0
                End If
            Case "chkDelete"
                If CInt(mrsMeisai(intRow, "chkDelete").Value) = 0 Then
                    mrsMeisai(intRow, "chkDelete").Value = 1
                    gudtMeisai(intRow + 1).intchkDelete = 1
                Else
                    mrsMeisai(intRow, "chkDelete").Value = 0
                    gudtMeisai(intRow + 1).intchkDelete = 0
                End If
        End Select

    End Sub

    Private Sub mrsMeisai_CellEnter(ByVal sender As Object, ByVal e As CellEventArgs) Handles mrsMeisai.CellEnter

        ' Cleared on each cell entry; CellValidating raises it again when a value is rejected.
        mblnFlgMrsNG = False

        ' The flag is set by a validated sell price. It moves the entered row's current cell to
        ' NEW_DKIN, and it is cleared first so this happens only once.
        If mblnNextMRow Then
            mblnNextMRow = False
            Me.mrsMeisai.CurrentCellPosition = New CellPosition(e.RowIndex, "NEW_DKIN")
        End If

        Select Case Me.mrsMeisai.CurrentCell.Name
            Case "JAN"
                Me.CntFP.mcntFPstrMsg = mXml画面定義.XmlSYOHN & "コードを入力してください"
            Case "NEW_DKIN"
                Me.CntFP.mcntFPstrMsg = "特売の原単価を確認、入力してください"
            Case "NEW_UKIN"
                Me.CntFP.mcntFPstrMsg = "特売の売単価を確認、入力してください"
            Case "chkDelete"
                Me.CntFP.mcntFPstrMsg = "この" & mXml画面定義.XmlSYOHN & "を特売リストから削除する場合、チェックしてください"
            Case "ChkTaisyo"
                Me.CntFP.mcntFPstrMsg = "この" & mXml画面定義.XmlSYOHN & "を特売の対象外とする場合、チェックしてください"
        End Select
        Call CntFP.cntsubFP_Disp(5)

        ' As soon as the grid has more than one row, the F取込HT function key is disabled and the
        ' key panel is redrawn.
        If mrsMeisai.RowCount > 1 Then
            mblnFkeyUse(F取込HT) = False
            Call subFkey_Function()
        End If

    End Sub

    Private Sub EditingControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        ' Key presses arriving with no current row are ignored.
        If Me.mrsMeisai.CurrentRow Is Nothing Then
            Return
        End If

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Left
            Case System.Windows.Forms.Keys.Right
            Case System.Windows.Forms.Keys.Up
            Case System.Windows.Forms.Keys.Down
            Case System.Windows.Forms.Keys.Home
                ' The arrow keys need no action. Home opens the product lookup, and the key is
                ' marked handled only when a product was picked.
                If -1 < fncShowMaster(sender, False) Then
                    e.Handled = True
                End If
        End Select

    End Sub

    Private Sub EditingControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If -1 < fncShowMaster(sender, True) Then
        End If

    End Sub

    'コモン参照共通処理
    Private Function fncShowMaster(ByRef sender As Object, ByVal blnDoubleClick As Boolean) As Integer
        ' Returns 0 when a product was picked and written into the cell. It returns -1 when the
        ' grid has no rows, the cell is not JAN, or the dialog was closed without a pick.
        Dim intRet As Integer = -1
        Dim intRow As Integer
        Dim frmShow As frmSYOHN_SELECT.mFrmSYOHN_SELECT

        '行がない場合はコモン参照をしない
        If mrsMeisai.RowCount <= 0 Then
            Exit Function
        End If

        ' The row index is read but only the cell name below decides what happens.
        intRow = mrsMeisai.CurrentRow.Index

        Dim ctrlName As String = mrsMeisai.CurrentCell.Name

        Select Case ctrlName
            Case "JAN"
                ' The dialog receives the database object, company, current store, the store-lock
                ' setting and the radio-button state, with single selection and no initial
                ' listing.
                frmShow = New frmSYOHN_SELECT.mFrmSYOHN_SELECT
                With frmShow
                    .CommDB = gobjCommDB
                    .mintInKaisya = gintIni会社
                    .mintInTENPO = fncCheck_CInt(txtTenpo.Text)
                    .mblnMultiSelect = False
                    .mbln初期表示 = False
                    'radio
                    .rbn定価.Checked = rbn定価.Checked
                    .rbn売単価.Checked = rbn売単価.Checked
                    .mintSyohnTenpoLock = gintSyohnTenpoLock


                    Call frmShow.ShowDialog()
                    frmShow.Dispose()
                    Me.Refresh()

                    ' mblnOutFlag marks that a product was picked, and only the first entry of
                    ' mudtOutSYOHN is used.
                    If .mblnOutFlag Then
                        ' The JAN editor must be a NumericUpDownEditingControl for this cast.
                        ' After it, the cursor moves to the next cell.
                        CType(sender, NumericUpDownEditingControl).Value = .mudtOutSYOHN(0).lngCD
                        Call SelectionActions.MoveToNextCell.Execute(mrsMeisai)
                        Return 0
                    End If
                End With
        End Select

        Return intRet
    End Function

    '----------------------------------------------------/
    '機能：値チェック
    '----------------------------------------------------/
    Private Sub mrsMeisai_CellValidating(ByVal sender As Object, ByVal e As CellValidatingEventArgs) _
    Handles mrsMeisai.CellValidating
        Dim intRow As Integer = mrsMeisai.CurrentRow.Index
        Dim intRtn As Integer

        ' A result of 0 commits the edit. Any other result cancels it, keeps focus in the grid and
        ' marks the grid as not in a valid state.
        intRtn = fncCheckSet_MrsValue(sender, e)

        If intRtn = 0 Then
            Me.mrsMeisai.EndEdit()
        Else
            e.Cancel = True
            mrsMeisai.Focus()
            mblnFlgMrsNG = True
        End If
    End Sub

    '----------------------------------------------------/
    '機能：値チェック・設定
    '----------------------------------------------------/
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal e As CellValidatingEventArgs) As Integer
        Dim intRow As Integer = mrsMeisai.CurrentRow.Index
        Dim strVal As String = Trim(CStr(e.FormattedValue))
        Dim strErr As String = ""

        '最大行数よりマルチロウの行数が多かったら、最大行数を超えた分増やす
        If gudtMeisai.Length <= mrsMeisai.RowCount Then
            ' Because row r is stored at index r + 1, the arrays must be longer than RowCount.
            ' Growing them to RowCount + 20 leaves room for 20 more rows. For example, a length of
            ' 10 with 10 rows becomes 31 elements.
            ReDim Preserve gudtMeisai(mrsMeisai.RowCount + 20)
            ReDim Preserve gudtEtc(mrsMeisai.RowCount + 20)
        End If

        Select Case mrsMeisai.CurrentCell.Name
            Case "JAN"
                ' A "0" typed into the last row is accepted without any checks, so that row can be
                ' left empty.
                If strVal = "0" AndAlso intRow + 1 = mrsMeisai.RowCount Then Return 0

                If Not fncCheckJAN_Tool(strVal, mblnChk_Cancel) Then Return -1
                ' An unchanged code returns 0 before the duplicate check and the product lookup,
                ' so those run only for new codes.
                If CLng(Val(strVal)) = gudtMeisai(intRow + 1).lngJAN Then Return 0 ' 編集してない場合

                '重複チェック
                If 0 <= fncCheck_RedundantJan(intRow, CLng(Val(strVal))) Then
                    'エラー
                    Return -1
                End If

                ' fncCell_JAN returns error text, and an empty string means the code was accepted.
                ' The message is held back while mblnChk_Cancel is raised, but the value is still
                ' rejected.
                strErr = fncCell_JAN(intRow, CLng(Val(strVal)))
                If strErr <> "" Then
                    If Not mblnChk_Cancel Then
                        MessageBox.Show(strErr, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Return -1
                End If

                ' Accepting a code in the last row adds one more row, so there is always a row
                ' below the last filled one.
                If intRow + 1 = mrsMeisai.RowCount Then
                    mrsMeisai.RowCount += 1
                End If

            Case "NEW_DKIN"  '原単価
                ' Stored with no limit check here; fncCheck_ItemLength checks the length later.
                gudtMeisai(intRow + 1).decDKIN = CDec(Val(strVal))

            Case "NEW_UKIN"  '売単価
                Dim decUKin As Decimal = CDec(mrsMeisai(intRow, "UKIN").Value)
                Dim intNebKabaRit As Integer '値引率 
                Dim intRitMax As Integer = 100 - gintLimit ' 現金値引率(第8)を設定とする

                ' The rate check runs only when NnsExitCheckSh is set and the row's UKIN is above
                ' zero; otherwise the value is stored as it is.
                If NnsTextBox.NnsTextBox.NnsExitCheckSh AndAlso 0 < decUKin Then
                    ' Rate is measured against the UKIN column, and CType rounds to the nearest
                    ' integer with halves going to even. For example, UKIN 200 and entry 140 gives
                    ' (60 / 200) * 100 = 30, and 30.5 becomes 30. The 0 < decUKin guard keeps
                    ' this from dividing by zero.
                    intNebKabaRit = CType((decUKin - CDec(Val(strVal))) / decUKin * 100, Integer)

                    '値引限度率を超えた場合
                    If intNebKabaRit > intRitMax Then
                        strErr = "値引率 = " & StrConv(intNebKabaRit.ToString, VbStrConv.Wide) & _
                                 "％です。" & vbCrLf & "値引限度率（" & StrConv(intRitMax.ToString, VbStrConv.Wide) & _
                                 "％）以上になりますが よろしいですか？"

                        If MessageBox.Show(strErr, "確認", MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                            Return -1
                        End If
                    End If
                End If

                ' Val keeps only the leading numeric part of the text, so the stored price and the
                ' rate above use the same number.
                gudtMeisai(intRow + 1).decUKIN = CDec(Val(strVal))

                ' 次行の五行目へ遷移用フラグをオン
                If intRow < mrsMeisai.RowCount - 2 Then
                    ' Set only while at least two rows follow the current one. With RowCount 5,
                    ' rows 0 to 2 set the flag, and rows 3 and 4 do not.
                    mblnNextMRow = True
                End If
        End Select

        Return 0
    End Function

End Class

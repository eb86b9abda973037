Imports H0510MT
Imports GrapeCity.Win.MultiRow

''' <summary>
''' ../shared/JOBS.md の仕事ごとに 1 つ（と、その仕事が確かめる入力ミス）。
''' 画面をメニュー起動か単独起動で開き、画面自身のイベント処理とF キーと明細で操作する。
''' </summary>
Public Class JobTests

    '-- 利用者と同じ順にフォーカスを移して店舗・特売番号（新規なら名称も）を入れ、終了時刻で Enter
    Friend Shared Sub subHeader(ByVal frm As frmH0510MT, ByVal strTenpo As String, ByVal strCd As String, Optional ByVal strNM As String = Nothing)
        ' Assigning ActiveControl makes WinForms raise Leave, Validating and Validated on the
        ' field losing focus. So the store number is validated when focus moves to the sale code,
        ' and the sale code when focus moves to the name. Each text is set only after its field is
        ' active, so that validation sees the new value rather than the old one.
        frm.ActiveControl = frm.txtTenpo
        frm.txtTenpo.Text = strTenpo
        frm.ActiveControl = frm.txtTOKUBAI
        frm.txtTOKUBAI.Text = strCd
        ' When strNM is Nothing the name field is left as it is. For an existing code, validation
        ' has already filled it (Job05 shows a valid code filling name, dates and times), so only
        ' a new sale needs a name typed here.
        frm.ActiveControl = frm.txtTOKUBAI_NM
        If strNM IsNot Nothing Then frm.txtTOKUBAI_NM.Text = strNM
        frm.ActiveControl = frm.txtSTIME_To
        ' The end-time field's private KeyDown handler is called with Enter. The tests expect this
        ' Enter to check the whole header and, when it passes, switch the screen into 新規 or 変更
        ' mode (Job06, Job07); when it fails, the mode stays Free.
        CallPrivate(frm, "txtSTIME_To_KeyDown", frm.txtSTIME_To, New KeyEventArgs(Keys.Enter))
    End Sub

    '-- 明細のセルに入力して次のセルへ（利用者の入力と同じ検証を通る）
    Friend Shared Sub subKey(ByVal frm As frmH0510MT, ByVal intRow As Integer, ByVal strCell As String, ByVal strText As String)
        With frm.mrsMeisai
            ' BeginEdit(True) opens the editor with its text selected, so the assigned text
            ' replaces the cell's text. The text goes to EditingControl rather than to the cell's
            ' Value, and MoveToNextCell then ends the edit. A rejected value leaves the cell in
            ' editing, which is why the tests call CancelEdit after each refusal.
            .CurrentCellPosition = New CellPosition(intRow, strCell)
            .BeginEdit(True)
            .EditingControl.Text = strText
            SelectionActions.MoveToNextCell.Execute(frm.mrsMeisai)
        End With
    End Sub

    '-- 明細のチェックボックスをマウスで押す（セルへ移ってから押す）
    Friend Shared Sub subClick(ByVal frm As frmH0510MT, ByVal intRow As Integer, ByVal strCell As String)
        ' The cell is made current first so that CurrentCellAddress.X gives the column index of
        ' strCell, which the event arguments need. The row index is used as given, and
        ' OnCellContentClick is reached through CallPrivate rather than by a real click.
        frm.mrsMeisai.CurrentCellPosition = New CellPosition(intRow, strCell)
        CallPrivate(frm.mrsMeisai, "OnCellContentClick", New DataGridViewCellEventArgs(frm.mrsMeisai.CurrentCellAddress.X, intRow))
    End Sub

    '-- コンボを開いて選び、閉じる（Mono は閉じたことを 2 度知らせる）。幅は元に戻る
    Friend Shared Sub subCombo(ByVal frm As frmH0510MT, ByVal cbo As ComboBox, ByVal intIndex As Integer)
        ' The width is read before the drop-down handler runs and compared after the close
        ' handlers. The test therefore fails if the combo is widened for its list and not put
        ' back, including when the close arrives twice.
        Dim intWidth As Integer = cbo.Width
        Dim strCbo As String = cbo.Name
        CallPrivate(frm, strCbo & "_DropDown", cbo, EventArgs.Empty)
        cbo.SelectedIndex = intIndex
        ' Setting SelectedIndex from code raises SelectedIndexChanged, but WinForms raises
        ' SelectionChangeCommitted only for a user's choice. The committed handler is therefore
        ' called explicitly after the index is set.
        CallPrivate(frm, strCbo & "_SelectionChangeCommitted", cbo, EventArgs.Empty)
        CallPrivate(frm, strCbo & "_DropDownClosed", cbo, EventArgs.Empty)
        CallPrivate(frm, strCbo & "_DropDownClosed", cbo, EventArgs.Empty)
        Assert.Equal(intWidth, cbo.Width)
    End Sub

    '-- F キーのボタンをマウスで押して離す（利用者のクリックと同じメッセージ）
    Friend Shared Sub subMouse(ByVal frm As frmH0510MT, ByVal strButton As String)
        ' The button is looked up under the name strButton inside the function-key panel. It is
        ' sent left-button down (0x201, wParam 1 for the held left button) and then left-button up
        ' (0x202, wParam 0). Both carry lParam 0x50005, the point x 5, y 5 in the button (low word
        ' x, high word y). The button thus handles the same pair a real click produces, rather
        ' than only the function-key routine that cntFkey_Down_Chk runs.
        Dim btn As Control = Ctl(Of Control)(frm.CntFP, strButton)
        For Each intMsg As Integer In {&H201, &H202}
            CallPrivate(btn, "WndProc", Message.Create(btn.Handle, intMsg, New IntPtr(If(intMsg = &H201, 1, 0)), New IntPtr(&H50005)))
        Next
    End Sub

    '-- 一覧で CD の行を選ぶ
    Friend Shared Sub subPick(ByVal f As Form, ByVal ParamArray strCD() As String)
        Dim dgv As DataGridView = Ctl(Of DataGridView)(f, "dgvList")
        ' Selection is cleared first so that a row still selected from the list's own start does
        ' not join the result. Only the first match is made current, and before any row is
        ' selected, so moving the current cell cannot undo selections already made. The master
        ' lookup's OK reads CurrentRow, while the product list's OK reads every selected row, so
        ' both kinds of list get the picked rows.
        dgv.ClearSelection()
        For Each row As DataGridViewRow In dgv.Rows
            ' Codes are matched as text against the first cell, so callers pass them exactly as
            ' the list shows them: 13-digit JANs for products, plain numbers for stores and sales.
            If strCD.Contains(row.Cells(0).Value.ToString()) Then
                If dgv.SelectedRows.Count = 0 Then dgv.CurrentCell = row.Cells(0)
                row.Selected = True
            End If
        Next
        Click(f, "btnOK")
    End Sub

    Private Shared Function fncJAN(ByVal frm As frmH0510MT, ByVal intRow As Integer) As String
        ' The cell value goes through CLng before ToString, so the comparison is against plain
        ' digits whether the grid keeps the JAN as a number or as text.
        Return CLng(frm.mrsMeisai(intRow, "JAN").Value).ToString()
    End Function

    ''' <summary>
    ''' gobjCommDB is cleared before the form is built, so the form opens as when started alone and
    ''' not from the menu; every other test opens it through UI.fncStart. The form must then fill
    ''' the store, staff name, store combo (three stores) and sale list by itself, and end in Free
    ''' mode with the key panel usable.
    ''' </summary>
    <Fact> Public Sub Job01_単独起動で店舗と担当者が表示される()
        UI.Run(Sub()
                   gobjCommDB = Nothing
                   Dim frm As New frmH0510MT()
                   frm.Show()
                   Application.DoEvents()
                   Assert.Equal("1", frm.txtTenpo.Text)
                   Assert.Equal("本店", frm.lblTenpoNM.Text)
                   Assert.Equal("山田 太郎", frm.CntHP.mcntHP_NAME(9))
                   Assert.Equal(3, frm.cboTenpo.Items.Count)
                   Assert.Equal("年末大感謝祭", gdtbTOKNM.fncGetNM_MyTable(1))
                   Assert.True(frm.pnlKey.Enabled)
                   Assert.Equal(処理Mode.Free, genmMode)
                   Assert.Equal("特売番号*:", frm.lbl特売CD.Text)
               End Sub)
    End Sub

    <Fact> Public Sub Job02_メニューの接続は閉じた時の状態に戻る()
        UI.Run(Sub()
                   ' One connection is opened before the screen starts and the other is left
                   ' closed. After the screen closes, each must be in the state it had, so the
                   ' screen must not close a connection it was handed open, nor leave open one it
                   ' had to open itself.
                   Dim objOpen As clsCommDB.mclsCommDB = UI.fncCommDB()
                   objOpen.mcnnMate.Open()
                   UI.fncStart(objOpen).Close()
                   Assert.Equal(ConnectionState.Open, objOpen.mcnnMate.State)
                   Dim objClosed As clsCommDB.mclsCommDB = UI.fncCommDB()
                   UI.fncStart(objClosed).Close()
                   Assert.Equal(ConnectionState.Closed, objClosed.mcnnMate.State)
               End Sub)
    End Sub

    ''' <summary>
    ''' The answers are set up before F13 in the order the dialogs are expected: staff 2 from the
    ''' list, password 1111, the error message, then the second list cancelled. After the wrong
    ''' password the header must still show the starting staff. The second round with 1234 must
    ''' change the header name, the saved staff code (2) and the staff level (5).
    ''' </summary>
    <Fact> Public Sub Job03_担当者の変更とパスワード違い()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   '-- 違うパスワードは入れず、もう一度一覧を出して中止
                   Answer(Sub(f) subPick(f, "2"))
                   Answer(Sub(f)
                              Ctl(Of TextBox)(f, "txtPassWord").Text = "1111"
                              Click(f, "btnOK")
                          End Sub)
                   AnswerMsg()
                   Answer(Sub(f) Click(f, "btnCancel"))
                   frm.CntFP.cntFkey_Down_Chk(13)
                   Assert.Contains("パスワードが違います", glstMsg(0))
                   Assert.Equal("山田 太郎", frm.CntHP.mcntHP_NAME(9))
                   Answer(Sub(f) subPick(f, "2"))
                   Answer(Sub(f)
                              Ctl(Of TextBox)(f, "txtPassWord").Text = "1234"
                              Click(f, "btnOK")
                          End Sub)
                   frm.CntFP.cntFkey_Down_Chk(13)
                   Assert.Equal("佐藤 花子", frm.CntHP.mcntHP_NAME(9))
                   Assert.Equal(2L, glngIni担当者)
                   Assert.Equal(5, gintIni担当Level)
               End Sub)
    End Sub

    <Fact> Public Sub Job04_店舗を入力と検索とコンボで選ぶ()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' Store 9 is not in the store master, so validating it shows 未登録. Home on the
                   ' store field opens the lookup, which is answered with store 3. Combo index 1
                   ' gives store 2 with no sales in the sale combo, while index 0 gives store 1
                   ' with one sale, so the sale combo is reloaded for each store chosen.
                   frm.txtTenpo.Text = "9"
                   CallPrivate(frm, "txtTenpo_Validated", frm.txtTenpo, EventArgs.Empty)
                   Assert.Equal("未登録", frm.lblTenpoNM.Text)
                   Answer(Sub(f) subPick(f, "3"))
                   CallPrivate(frm, "txtTenpo_KeyDown", frm.txtTenpo, New KeyEventArgs(Keys.Home))
                   Assert.Equal("3", frm.txtTenpo.Text)
                   Assert.Equal("郊外店", frm.lblTenpoNM.Text)
                   subCombo(frm, frm.cboTenpo, 1)
                   Assert.Equal("2", frm.txtTenpo.Text)
                   Assert.Equal("駅前店", frm.lblTenpoNM.Text)
                   Assert.Equal(0, frm.cboTOKUBAI.Items.Count)
                   subCombo(frm, frm.cboTenpo, 0)
                   Assert.Equal("本店", frm.lblTenpoNM.Text)
                   Assert.Equal(1, frm.cboTOKUBAI.Items.Count)
               End Sub)
    End Sub

    <Fact> Public Sub Job05_特売番号を入力と検索とコンボで選ぶ()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' Validating an existing sale code copies the name, dates and end time from its
                   ' header into the fields. Home on the code field opens the sale list; code 7 is
                   ' replaced by the picked code 1.
                   frm.txtTOKUBAI.Text = "1"
                   CallPrivate(frm, "txtTOKUBAI_Validated", frm.txtTOKUBAI, EventArgs.Empty)
                   Assert.Equal("年末大感謝祭", frm.txtTOKUBAI_NM.Text)
                   Assert.Equal("2026/12/01", frm.txtSDate_From.Text)
                   Assert.Equal("21:00", frm.txtSTIME_To.Text)
                   frm.txtTOKUBAI.Text = "7"
                   Answer(Sub(f) subPick(f, "1"))
                   CallPrivate(frm, "txtTOKUBAI_KeyDown", frm.txtTOKUBAI, New KeyEventArgs(Keys.Home))
                   Assert.Equal("1", frm.txtTOKUBAI.Text)
                   ' The loop picks the same combo entry twice, each time over a stale code and an
                   ' empty name. The second pick must still overwrite both fields, even though the
                   ' selected index does not change.
                   For intI As Integer = 1 To 2
                       frm.txtTOKUBAI.Text = "7"
                       frm.txtTOKUBAI_NM.Text = ""
                       subCombo(frm, frm.cboTOKUBAI, 0)
                       Assert.Equal("1", frm.txtTOKUBAI.Text)
                       Assert.Equal("年末大感謝祭", frm.txtTOKUBAI_NM.Text)
                   Next
               End Sub)
    End Sub

    <Fact> Public Sub Job06_新規の特売を始める_ヘッダのミスは止める()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' Each AnswerMsg is set up before the step that raises a message, and glstMsg
                   ' is read by position, so glstMsg(n) is the test's n-th message. The checks run
                   ' in order: a missing name stops first, then 24:00 as an end time is refused
                   ' while 23:59 passes, then the unregistered store 9 stops with the mode still
                   ' Free. Only the valid header enters 新規 with a single empty entry row, the
                   ' store field locked and F12 enabled.
                   AnswerMsg()
                   subHeader(frm, "1", "5")
                   Assert.Equal("特売名称の入力がありません", glstMsg(0))
                   frm.txtTOKUBAI_NM.Text = "冬のセール"
                   frm.txtSTIME_To.Text = "24:00"
                   AnswerMsg()
                   CallPrivate(frm, "txtSTIME_To_KeyDown", frm.txtSTIME_To, New KeyEventArgs(Keys.Enter))
                   Assert.Equal("適用終了時刻が正しくありません。", glstMsg(1))
                   frm.txtSTIME_To.Text = "23:59"
                   AnswerMsg()
                   subHeader(frm, "9", "5", "冬のセール")
                   Assert.Equal("店舗番号の登録がありません", glstMsg(2))
                   Assert.Equal(処理Mode.Free, genmMode)
                   subHeader(frm, "1", "5", "冬のセール")
                   Assert.Equal(処理Mode.新規, genmMode)
                   Assert.Equal(1, frm.mrsMeisai.RowCount)
                   Assert.False(frm.txtTenpo.Enabled)
                   Assert.True(frm.CntFP.mcntFPintF_FUNC(12))
               End Sub)
    End Sub

    <Fact> Public Sub Job07_既存の特売を変更で開く()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' Sale 1 of store 1 opens in 変更 with four grid rows: its three lines plus the
                   ' empty entry row, the same one-row surplus Job06 shows for a new sale.
                   ' NEW_UKIN holds the sale price and UKIN the product's normal price, and the
                   ' third line comes in with 対象外 checked.
                   subHeader(frm, "1", "1")
                   Assert.Equal(処理Mode.変更, genmMode)
                   Assert.Equal(4, frm.mrsMeisai.RowCount)
                   Assert.Equal("4901234567894", fncJAN(frm, 0))
                   Assert.Equal("特選緑茶 500ml", frm.mrsMeisai(0, "JAN_NM").Value)
                   Assert.Equal(128D, CDec(frm.mrsMeisai(0, "NEW_UKIN").Value))
                   Assert.Equal(149D, CDec(frm.mrsMeisai(0, "UKIN").Value))
                   Assert.True(CBool(frm.mrsMeisai(2, "ChkTaisyo").Value))
               End Sub)
    End Sub

    <Fact> Public Sub Job08_明細を入力_未登録と重複と値引限度と税区分不正は止める()
        UI.Run(Sub()
                   Dim objCommDB As clsCommDB.mclsCommDB = UI.fncCommDB()
                   ' The same connection object is kept so that the product added below through
                   ' UI.fncQuery is visible to the open screen without restarting it.
                   Dim frm As frmH0510MT = UI.fncStart(objCommDB)
                   subHeader(frm, "1", "5", "冬のセール")
                   ' A known JAN fills the name and cost and appends a new entry row (RowCount 2).
                   ' Each refused entry below keeps the count at 2 and is dropped with CancelEdit,
                   ' so the next subKey starts from a clean cell.
                   subKey(frm, 0, "JAN", "4906789012349")
                   Assert.Equal("台所用洗剤", frm.mrsMeisai(0, "JAN_NM").Value)
                   Assert.Equal(2, frm.mrsMeisai.RowCount)
                   Assert.Equal(120D, CDec(frm.mrsMeisai(0, "NEW_DKIN").Value))
                   AnswerMsg()
                   subKey(frm, 1, "JAN", "4999999999999")
                   Assert.Equal("商品 未登録", glstMsg(0))
                   frm.mrsMeisai.CancelEdit()
                   AnswerMsg()
                   subKey(frm, 1, "JAN", "4906789012349")
                   Assert.Equal("2行目と 1行目の商品コードが同じです", glstMsg(1))
                   Assert.Equal(2, frm.mrsMeisai.RowCount)
                   frm.mrsMeisai.CancelEdit()
                   '-- 税の方式 1 で課税区分 0・1・2 以外の商品は入らない
                   UI.fncQuery(objCommDB, "INSERT INTO SYOHN VALUES (1, 0, 4913333333333, '区分3', 20, 3, 100, 110, 200, 220, 250, 0, 0)")
                   AnswerMsg()
                   subKey(frm, 1, "JAN", "4913333333333")
                   Assert.Equal("税区分 不正", glstMsg(2))
                   Assert.Equal(2, frm.mrsMeisai.RowCount)
                   frm.mrsMeisai.CancelEdit()
                   '-- 売単価 198 の 40% 引きは限度 30% を超える: いいえで入らない、はいで入る
                   AnswerMsg(DialogResult.No)
                   subKey(frm, 0, "NEW_UKIN", "118")
                   Assert.Contains("値引限度率", glstMsg(3))
                   ' gudtMeisai is numbered from 1, so grid row 0 is gudtMeisai(1). Answering No
                   ' leaves its sale price at 0, meaning nothing was stored; answering Yes stores
                   ' 118.
                   Assert.Equal(0D, gudtMeisai(1).decUKIN)
                   AnswerMsg(DialogResult.Yes)
                   subKey(frm, 0, "NEW_UKIN", "118")
                   Assert.Equal(118D, gudtMeisai(1).decUKIN)
               End Sub)
    End Sub

    <Fact> Public Sub Job09_明細で商品を1つ選ぶ()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   subHeader(frm, "1", "5", "冬のセール")
                   ' Editing is begun on the JAN cell before Home, so the key arrives while the
                   ' grid is in edit mode. 0x100 is the key-down message, with the key code in
                   ' wParam. After the pick the row holds the chosen product and the current cell
                   ' has moved on to NEW_DKIN.
                   frm.mrsMeisai.CurrentCellPosition = New CellPosition(0, "JAN")
                   frm.mrsMeisai.BeginEdit(True)
                   Answer(Sub(f) subPick(f, "4910123456786"))
                   '-- Home はキーを受けたグリッドへ（Mono はグリッドが編集中の欄へ送り、自分でも扱う）
                   CallPrivate(frm.mrsMeisai, "WndProc", Message.Create(frm.mrsMeisai.Handle, &H100, New IntPtr(Keys.Home), IntPtr.Zero))
                   Assert.Equal("4910123456786", fncJAN(frm, 0))
                   Assert.Equal("本店限定弁当", frm.mrsMeisai(0, "JAN_NM").Value)
                   Assert.Equal("NEW_DKIN", frm.mrsMeisai.CurrentCell.Name)
               End Sub)
    End Sub

    <Fact> Public Sub Job10_F7で複数の商品を追加()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   subHeader(frm, "1", "5", "冬のセール")
                   ' The product already on row 0 is picked again with two others. F7 must add
                   ' only the two new ones and report the duplicate by its JAN, giving four rows:
                   ' three products plus the entry row. Rows 1 and 2 are checked as a set, so the
                   ' order of the added products is not fixed.
                   subKey(frm, 0, "JAN", "4906789012349")
                   Answer(Sub(f) subPick(f, "4906789012349", "4902345678901", "4908901234563"))
                   AnswerMsg()
                   frm.CntFP.cntFkey_Down_Chk(7)
                   Assert.Contains("4906789012349", glstMsg(0))
                   Assert.Equal(4, frm.mrsMeisai.RowCount)
                   Dim lst As New List(Of String) From {fncJAN(frm, 1), fncJAN(frm, 2)}
                   Assert.Contains("4902345678901", lst)
                   Assert.Contains("4908901234563", lst)
               End Sub)
    End Sub

    <Fact> Public Sub Job11_F5でハンディのデータを取り込む()
        ' The file path is built outside UI.Run.
        Dim strDir As String = IO.Path.Combine(Application.StartupPath, "Handy")
        Dim strFile As String = IO.Path.Combine(strDir, "HtBaihen.dat")
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   subHeader(frm, "1", "5", "冬のセール")
                   ' The first F5 must find no file. After the second F5 the file is deleted
                   ' before any assertion, so a failed check cannot leave it for later tests. The
                   ' two records must give two filled rows plus the entry row: the first shows the
                   ' detergent product, and the second is marked for deletion with a 商品 未登録
                   ' message.
                   If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
                   AnswerMsg()
                   frm.CntFP.cntFkey_Down_Chk(5)
                   Assert.Equal("取込み用のハンディーデータはありません", glstMsg(0))
                   IO.Directory.CreateDirectory(strDir)
                   IO.File.WriteAllLines(strFile, {
                       "1000101000049067890123490000120261215100000001000000",
                       "1000101000049999999999990000120261215100000001000000"})
                   AnswerMsg()
                   frm.CntFP.cntFkey_Down_Chk(5)
                   IO.File.Delete(strFile)
                   Assert.Contains("商品 未登録", glstMsg(1))
                   Assert.Equal(3, frm.mrsMeisai.RowCount)
                   Assert.Equal("4906789012349", fncJAN(frm, 0))
                   Assert.Equal("台所用洗剤", frm.mrsMeisai(0, "JAN_NM").Value)
                   Assert.True(CBool(frm.mrsMeisai(1, "chkDelete").Value))
               End Sub)
    End Sub

    <Fact> Public Sub Job12_F6で一括値引()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   subHeader(frm, "1", "5", "冬のセール")
                   subKey(frm, 0, "JAN", "4906789012349")
                   frm.txt値引率.Text = "15"
                   ' Yes confirms the bulk discount that F6 applies from 値引率 to the line entered
                   ' before it. The grid cell and gudtMeisai(1) must hold the same truncated
                   ' price.
                   AnswerMsg(DialogResult.Yes)
                   frm.CntFP.cntFkey_Down_Chk(6)
                   '-- 定価 250 の 15% = 37.5 を切捨てて 213
                   Assert.Equal(213D, CDec(frm.mrsMeisai(0, "NEW_UKIN").Value))
                   Assert.Equal(213D, gudtMeisai(1).decUKIN)
               End Sub)
    End Sub

    <Fact> Public Sub Job13_対象外を全部と1行ずつ切り替える()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   subHeader(frm, "1", "1")
                   ' Grid row n is gudtMeisai(n + 1), so each assertion pairs the grid with the
                   ' line behind it, sampling different rows. After F10, lines are 対象外; after F9,
                   ' they are not; one click on row 1 then sets that line only.
                   frm.CntFP.cntFkey_Down_Chk(10)
                   Assert.True(CBool(frm.mrsMeisai(0, "ChkTaisyo").Value))
                   Assert.Equal(1, gudtMeisai(2).intTAISYO)
                   frm.CntFP.cntFkey_Down_Chk(9)
                   Assert.False(CBool(frm.mrsMeisai(2, "ChkTaisyo").Value))
                   Assert.Equal(0, gudtMeisai(3).intTAISYO)
                   subClick(frm, 1, "ChkTaisyo")
                   Assert.Equal(1, gudtMeisai(2).intTAISYO)
               End Sub)
    End Sub

    <Fact> Public Sub Job14_削除を全部と取消と1行ずつ()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   subHeader(frm, "1", "1")
                   ' F22 marks lines for deletion, with row 1 and its line gudtMeisai(3) checked,
                   ' and F21 takes the mark off again. A single click on row 0 then marks
                   ' gudtMeisai(1) while gudtMeisai(2) stays 0.
                   frm.CntFP.cntFkey_Down_Chk(22)
                   Assert.True(CBool(frm.mrsMeisai(1, "chkDelete").Value))
                   Assert.Equal(1, gudtMeisai(3).intchkDelete)
                   frm.CntFP.cntFkey_Down_Chk(21)
                   Assert.False(CBool(frm.mrsMeisai(1, "chkDelete").Value))
                   subClick(frm, 0, "chkDelete")
                   Assert.Equal(1, gudtMeisai(1).intchkDelete)
                   Assert.Equal(0, gudtMeisai(2).intchkDelete)
               End Sub)
    End Sub

    <Fact> Public Sub Job15_F12で選んだ店舗に登録する()
        UI.Run(Sub()
                   Dim objCommDB As clsCommDB.mclsCommDB = UI.fncCommDB()
                   Dim frm As frmH0510MT = UI.fncStart(objCommDB)
                   subHeader(frm, "1", "5", "冬のセール")
                   ' F12 with no lines only shows 登録データがありません。 and opens no store dialog. Row 1 is
                   ' entered and then marked for deletion, so only row 0 must reach the database.
                   frm.CntFP.cntFkey_Down_Chk(12)
                   Assert.Equal("登録データがありません。", Ctl(Of Label)(frm.CntFP, "lblMsg").Text)
                   subKey(frm, 0, "JAN", "4906789012349")
                   subKey(frm, 0, "NEW_UKIN", "180")
                   subKey(frm, 1, "JAN", "4901234567894")
                   subClick(frm, 1, "chkDelete")
                   Answer(Sub(f)
                              ' The store dialog opens with only index 0, the current store,
                              ' checked. Checking index 1 adds store 2, and the success message
                              ' counts both stores. Each store must then hold the same header and
                              ' the single undeleted line.
                              Dim clb As CheckedListBox = Ctl(Of CheckedListBox)(f, "clbTenpo")
                              Assert.Equal({0}, clb.CheckedIndices.Cast(Of Integer))
                              clb.SetItemChecked(1, True)
                              Click(f, "btnOK")
                          End Sub)
                   frm.CntFP.cntFkey_Down_Chk(12)
                   Assert.Equal(処理Mode.Free, genmMode)
                   Assert.Equal("特売番号 : 5 を  配信店舗数 : 2件に登録しました。", Ctl(Of Label)(frm.CntFP, "lblMsg").Text)
                   For Each strTenpo As String In {"1", "2"}
                       Assert.Equal({"冬のセール"}, UI.fncQuery(objCommDB, "SELECT NM FROM TOKNM WHERE CD = 5 AND TENPO = " & strTenpo))
                       '-- 売単価 180 は部門 20（10%）で税込 198、削除行は入らない
                       Assert.Equal({"4906789012349 180 198"}, UI.fncQuery(objCommDB, "SELECT JAN || ' ' || UKIN || ' ' || UKINS FROM TOKBI WHERE CD = 5 AND TENPO = " & strTenpo))
                   Next
                   '-- 登録した特売を開き直すと変更で読める
                   subHeader(frm, "2", "5")
                   Assert.Equal(処理Mode.変更, genmMode)
                   Assert.Equal("冬のセール", frm.txtTOKUBAI_NM.Text)
                   Assert.Equal("4906789012349", fncJAN(frm, 0))
                   Assert.Equal(180D, CDec(frm.mrsMeisai(0, "NEW_UKIN").Value))
                   '-- 全行を削除して登録すると、その店舗の特売は消える
                   frm.CntFP.cntFkey_Down_Chk(22)
                   Answer(Sub(f) Click(f, "btnOK"))
                   frm.CntFP.cntFkey_Down_Chk(12)
                   Assert.Empty(UI.fncQuery(objCommDB, "SELECT NM FROM TOKNM WHERE CD = 5 AND TENPO = 2"))
                   Assert.Empty(UI.fncQuery(objCommDB, "SELECT JAN FROM TOKBI WHERE CD = 5 AND TENPO = 2"))
                   Assert.Equal({"冬のセール"}, UI.fncQuery(objCommDB, "SELECT NM FROM TOKNM WHERE CD = 5 AND TENPO = 1"))
               End Sub)
    End Sub

    <Fact> Public Sub Job16_F3で中止して初期画面に戻る()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' F3 must empty the grid and unlock the store and code fields, and leave the
                   ' mode at Free.
                   subHeader(frm, "1", "1")
                   frm.CntFP.cntFkey_Down_Chk(3)
                   Assert.Equal(処理Mode.Free, genmMode)
                   Assert.Equal(0, frm.mrsMeisai.RowCount)
                   Assert.True(frm.txtTenpo.Enabled)
                   Assert.True(frm.txtTOKUBAI.Enabled)
                   '-- 正しくない明細があっても、中止のクリックで初期画面に戻り、そのあと登録できる
                   subHeader(frm, "1", "5", "冬のセール")
                   AnswerMsg()
                   ' The JAN refused here leaves the cell in edit mode. The click on F3 must still
                   ' return to the start screen, and the next registration must succeed for the
                   ' one default store.
                   subKey(frm, 0, "JAN", "4999999999999")
                   subMouse(frm, "btnF3")
                   Assert.Equal(処理Mode.Free, genmMode)
                   Assert.Equal(0, frm.mrsMeisai.RowCount)
                   subHeader(frm, "1", "5", "冬のセール")
                   subKey(frm, 0, "JAN", "4906789012349")
                   Answer(Sub(f) Click(f, "btnOK"))
                   frm.CntFP.cntFkey_Down_Chk(12)
                   Assert.Equal("特売番号 : 5 を  配信店舗数 : 1件に登録しました。", Ctl(Of Label)(frm.CntFP, "lblMsg").Text)
               End Sub)
    End Sub

    <Fact> Public Sub Job17_ShiftF5で画面設定を保存する()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' Row 1 of dgv項目 gets a memo and row 2 gets level 0 before Save, and 17 is the
                   ' number this test uses for Shift+F5. The XML must carry the memo in the 特売番号
                   ' entry and 0000 in the 特売名称 entry. With level 0 the name field must be hidden
                   ' on the screen.
                   Answer(Sub(f)
                              Dim dgv As DataGridView = Ctl(Of DataGridView)(f, "dgv項目")
                              dgv.Rows(1).Cells("メモ1").Value = "番号の案内"
                              dgv.Rows(2).Cells("レベル").Value = 0
                              Click(f, "btnSave")
                          End Sub)
                   frm.CntFP.cntFkey_Down_Chk(17)
                   Dim strXml As String = IO.File.ReadAllText(IO.Path.Combine(gstrAPL_PATH, "INI", "H0510MT_特売入力.xml"))
                   Assert.Contains("<Xml特売番号>特売番号*:,0001,0001,0001,0001,00000,        ,番号の案内,</Xml特売番号>", strXml)
                   Assert.Contains("<Xml特売名称>特売名称,0000,", strXml)
                   Assert.False(frm.txtTOKUBAI_NM.Visible)
               End Sub)
    End Sub

    <Fact> Public Sub Job18_カレンダーで日付を選ぶ()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   Answer(Sub(f)
                              Ctl(Of MonthCalendar)(f, "calDate").SetDate(New Date(2026, 12, 24))
                              Click(f, "btnOK")
                          End Sub)
                   ' The date field is both made active and passed as sender before Home. The date
                   ' chosen on the calendar must come back in yyyy/MM/dd form in that field.
                   frm.ActiveControl = frm.txtSDate_To
                   CallPrivate(frm, "txtDate_KeyDown", frm.txtSDate_To, New KeyEventArgs(Keys.Home))
                   Assert.Equal("2026/12/24", frm.txtSDate_To.Text)
               End Sub)
    End Sub

    <Fact> Public Sub Job19_F1で閉じると初期設定を書き戻す()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' The staff code is changed after start, so the written CommDB.xml must carry
                   ' the value held when F1 closes the screen, not the one read at start. Either a
                   ' disposed form or a hidden one is accepted.
                   glngIni担当者 = 2
                   frm.CntFP.cntFkey_Down_Chk(1)
                   Assert.True(frm.IsDisposed OrElse Not frm.Visible)
                   Assert.Contains("<Xml担当者>2</Xml担当者>", IO.File.ReadAllText(IO.Path.Combine(gstrAPL_PATH, "INI", "CommDB.xml")))
               End Sub)
    End Sub

End Class

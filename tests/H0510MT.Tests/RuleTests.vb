Imports H0510MT
Imports GrapeCity.Win.MultiRow

''' <summary>
''' 仕事が拠って立つ規則（時刻・桁数・画面定義・ハンディ設定・税込額・重複・値引限度）。
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' The asserts pin fcCheckHHMM's contract. A valid time comes back as "HH:MM" whether it is
    ''' typed with or without the colon. Every rejected input comes back as an empty string rather
    ''' than raising an error: hour 24, minute 60, the short "9:30" and the empty string.
    ''' </summary>
    <Fact> Public Sub 時刻はHHMMの4桁で24時と60分は不可()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   Assert.Equal("12:05", CallPrivate(frm, "fcCheckHHMM", "12:05"))
                   Assert.Equal("09:30", CallPrivate(frm, "fcCheckHHMM", "0930"))
                   For Each strNG As String In {"24:00", "12:60", "9:30", ""}
                       Assert.Equal("", CallPrivate(frm, "fcCheckHHMM", strNG))
                   Next
               End Sub)
    End Sub

    <Fact> Public Sub 金額の桁数は整数7桁小数2桁まで()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' fncCheck_DecLength returns False when the value fits and True when it
                   ' overflows. 1234567.12 fits 7 integer and 2 decimal digits, 12345678.5 has 8
                   ' integer digits, and 1.125 has 3 decimal digits.
                   Assert.False(CBool(CallPrivate(frm, "fncCheck_DecLength", 1234567.12D, 7, 2)))
                   Assert.True(CBool(CallPrivate(frm, "fncCheck_DecLength", 12345678.5D, 7, 2)))
                   Assert.True(CBool(CallPrivate(frm, "fncCheck_DecLength", 1.125D, 7, 2)))
                   ' The freshly started form passes the item check. The next line puts an 8-digit
                   ' amount into detail 3, so the check then fails and shows exactly one message.
                   Assert.True(CBool(CallPrivate(frm, "fncCheck_ItemLength")))
                   gudtMeisai(3).decDKIN = 12345678D
                   ' The answer must be queued before the call that shows the message. A message
                   ' with no queued answer is cancelled and recorded as unexpected, and that fails
                   ' Run.
                   AnswerMsg()
                   Assert.False(CBool(CallPrivate(frm, "fncCheck_ItemLength")))
                   Assert.Equal("原価金額、または売上金額が大きすぎます。", glstMsg(0))
               End Sub)
    End Sub

    ''' <summary>
    ''' This is a round trip. fncMake1Line zero-pads the numeric fields, using five digits for the
    ''' focus field, and space-pads strNewSet. sub各項目定義変換処理 then parses the split fields back into
    ''' gudt項目Data(4), which must equal the original structure.
    ''' </summary>
    <Fact> Public Sub 項目定義は1行にして読み戻せる()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   Dim udt As New 項目 With {.strName = "店舗", .intLevel = 1, .intInit = 0, .intIndex = 2, .intTabStop = 1,
                                             .intFocus = 10, .strNewSet = "1", .strMemo1 = "案内", .strMemo2 = "メモ"}
                   Dim strLine As String = CStr(CallPrivate(frm, "fncMake1Line", udt))
                   Assert.Equal("店舗,0001,0000,0002,0001,00010,       1,案内,メモ", strLine)
                   ' The second argument, 4, chooses which gudt項目Data element receives the parsed
                   ' fields.
                   CallPrivate(frm, "sub各項目定義変換処理", Split(strLine, ","), 4)
                   Assert.Equal(udt, gudt項目Data(4))
               End Sub)
    End Sub

    ''' <summary>
    ''' fncReadHandyIni returns the summed widths, which is 52 for the shipped Handy.xml. Otherwise
    ''' it returns -3 for a non-numeric width, -2 for unparseable XML and -1 when no file exists.
    ''' Handy_B.xml takes precedence over Handy.xml, so the damaged copies are written there.
    ''' </summary>
    <Fact> Public Sub ハンディ設定は桁数の合計_無い壊れた数字でない時は負()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   Dim strIni As String = IO.Path.Combine(gstrAPL_PATH, "INI")
                   Dim strB As String = IO.Path.Combine(strIni, "Handy_B.xml")
                   Try
                       Assert.Equal(52, CallPrivate(frm, "fncReadHandyIni"))
                       '-- Handy_B.xml が先
                       IO.File.WriteAllText(strB, IO.File.ReadAllText(IO.Path.Combine(strIni, "Handy.xml"), Text.Encoding.GetEncoding("Shift_JIS")).Replace(">13<", ">x<"), Text.Encoding.GetEncoding("Shift_JIS"))
                       ' The copy just written replaces a ">13<" value with ">x<", so one width is
                       ' no longer a number.
                       Assert.Equal(-3, CallPrivate(frm, "fncReadHandyIni"))
                       ' The opening tag has no closing tag, so the XML cannot be parsed.
                       IO.File.WriteAllText(strB, "<HandyIni>")
                       Assert.Equal(-2, CallPrivate(frm, "fncReadHandyIni"))
                       IO.File.Delete(strB)
                       ' Run writes back every file it snapshotted from the INI folder beside the
                       ' H0510MT assembly once the test ends.
                       IO.File.Delete(IO.Path.Combine(strIni, "Handy.xml"))
                       Assert.Equal(-1, CallPrivate(frm, "fncReadHandyIni"))
                   Finally
                       ' Handy_B.xml was created by this test, so no snapshot covers it; it is
                       ' removed here even when an assert fails.
                       IO.File.Delete(strB)
                   End Try
               End Sub)
    End Sub

    '-- 税の方式・課税区分ごとの税込額（部門 20 は 10%、部門 10 は 8%、端数は切捨て）。subSet_HeddaData と subGetTaxIncluded は同じ答え
    <Fact> Public Sub 税込額は税の方式と課税区分で決まる()
        '  方式, 原価税抜, 区分, 部門, 原単価, 売単価, 原単価(マスタ税抜), 原単価(マスタ税込), 売単価(マスタ税抜), 売単価(マスタ税込), 期待原単価(税込), 期待売単価(税込)
        Dim cases As Decimal()() = {
            New Decimal() {0, 0, 0, 20, 100, 200, 120, 132, 198, 217, 100, 200},
            New Decimal() {0, 2, 0, 20, 120, 200, 120, 132, 198, 217, 132, 200},
            New Decimal() {0, 2, 0, 20, 101, 200, 120, 132, 198, 217, 111, 200},
            New Decimal() {1, 0, 0, 20, 120, 180, 120, 132, 198, 217, 132, 198},
            New Decimal() {1, 0, 1, 10, 86, 140, 80, 86, 138, 149, 86, 140},
            New Decimal() {1, 2, 1, 10, 81, 140, 80, 86, 138, 149, 87, 140},
            New Decimal() {1, 0, 2, 30, 900, 950, 1000, 1000, 1000, 1000, 900, 950},
            New Decimal() {1, 0, 9, 10, 86, 140, 80, 86, 138, 149, 7, 7},
            New Decimal() {2, 0, 0, 10, 100, 150, 80, 86, 138, 149, 100, 162},
            New Decimal() {2, 2, 0, 20, 50, 198, 120, 132, 198, 217, 55, 217},
            New Decimal() {2, 0, 2, 30, 900, 950, 1000, 1000, 1000, 1000, 900, 950}}
        ' Each case sets the tax globals, the row-1 master prices and the entered prices, with
        ' sentinel 7 in the tax-included fields. Example: case 3 has cost 101 at 10%, and 101 ×
        ' 1.10 = 111.1 truncates to 111. For class 9 both sentinels stay at 7.
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   ' Only detail 1 is used, so one grid row is enough.
                   frm.mrsMeisai.RowCount = 1
                   ' Rounding mode 0 is the mode under which the expected values come out
                   ' truncated, e.g. 81 × 1.08 = 87.48 gives 87.
                   gint端数処理 = 0
                   For Each c As Decimal() In cases
                       gintTaxType = CInt(c(0)) : gint原価_税抜 = CInt(c(1))
                       gudtEtc(1) = New EtcInfo With {.intTax = CInt(c(2)), .intBumon = CInt(c(3)), .decDKIN_SYOHN = c(6),
                                                      .decDKINS_SYOHN = c(7), .decUKIN_SYOHN = c(8), .decUKINS_SYOHN = c(9)}
                       gudtMeisai(1) = New clsTOKBI.mclsTOKBI.Data_M With {.decDKIN = c(4), .decUKIN = c(5), .decDkinS = 7, .decUkinS = 7}
                       ' Invoke writes ByRef results back into this array. After the call args(1)
                       ' holds the selling price and args(2) the cost price, which is why the
                       ' second assert reads them in swapped order.
                       Dim args As Object() = {1, 7D, 7D}
                       CallPrivate(frm, "subGetTaxIncluded", args)
                       CallPrivate(frm, "subSet_HeddaData")
                       Assert.Equal({c(10), c(11)}, {gudtMeisai(1).decDkinS, gudtMeisai(1).decUkinS})
                       Assert.Equal({c(10), c(11)}, {CDec(args(2)), CDec(args(1))})
                   Next
               End Sub)
    End Sub

    '-- 明細の JAN から商品マスタの単価を表示（区分 9 は部門の区分、方式 1 は区分 0・2 が税抜、方式 2 は売単価が税抜）
    <Fact> Public Sub 明細の単価は税の方式と課税区分で選ぶ()
        ' The same objCommDB goes to both the form and fncQuery, so the inserted product row is
        ' visible to the form's lookups.
        UI.Run(Sub()
                   Dim objCommDB As clsCommDB.mclsCommDB = UI.fncCommDB()
                   Dim frm As frmH0510MT = UI.fncStart(objCommDB)
                   UI.fncQuery(objCommDB, "INSERT INTO SYOHN VALUES (1, 0, 4911111111116, '部門なし', 99, 9, 1, 1, 1, 1, 1, 0, 0)")
                   frm.mrsMeisai.RowCount = 1
                   ' subCheck enters a JAN in grid row 0, which maps to gudtEtc(1), and expects no
                   ' error. It then checks the tax class copied from the master and which master
                   ' price pair the cells show for the given tax type.
                   Dim subCheck = Sub(intType As Integer, intGenka As Integer, lngJAN As Long, intTax As Integer, decDKIN As Decimal, decUKIN As Decimal)
                                      gintTaxType = intType : gint原価_税抜 = intGenka
                                      Assert.Equal("", CallPrivate(frm, "fncCell_JAN", 0, lngJAN))
                                      Assert.Equal(intTax, gudtEtc(1).intTax)
                                      Assert.Equal({decDKIN, decUKIN}, {CDec(frm.mrsMeisai(0, "DKIN").Value), CDec(frm.mrsMeisai(0, "UKIN").Value)})
                                  End Sub
                   subCheck(1, 0, 4901234567894, 1, 86, 149)
                   subCheck(1, 0, 4906789012349, 0, 120, 198)
                   subCheck(2, 0, 4906789012349, 0, 132, 198)
                   subCheck(0, 2, 4906789012349, 0, 120, 217)
                   ' An unknown JAN returns its error text rather than an empty string.
                   Assert.Equal("商品 未登録", CallPrivate(frm, "fncCell_JAN", 0, 4900123456789))
                   ' This is the product inserted above; the lookup reports its department as
                   ' unregistered.
                   Assert.Equal("部門 未登録", CallPrivate(frm, "fncCell_JAN", 0, 4911111111116))
               End Sub)
    End Sub

    ''' <summary>
    ''' Called with (-1, -1), the check scans all rows and returns 2, the index of the later row of
    ''' the first duplicate pair. The message counts rows from 1.
    ''' </summary>
    <Fact> Public Sub JANの重複は最初の組を知らせる()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   frm.mrsMeisai.RowCount = 3
                   frm.mrsMeisai(0, "JAN").Value = 4906789012349D
                   frm.mrsMeisai(1, "JAN").Value = 4901234567894D
                   frm.mrsMeisai(2, "JAN").Value = 4906789012349D
                   AnswerMsg()
                   ' Detail rows 0 and 2 share a JAN, so the message names rows 1 and 3.
                   Assert.Equal(2, CallPrivate(frm, "fncCheck_RedundantJan", -1, -1L))
                   Assert.Equal("1行目と 3行目の商品コードが同じです", glstMsg(0))
                   ' Checking one row against a unique JAN returns -1 and shows no message, so no
                   ' answer is queued for this call.
                   Assert.Equal(-1, CallPrivate(frm, "fncCheck_RedundantJan", 1, 4908901234563L))
                   AnswerMsg()
                   ' Here the return value is the other row's index, 1, and the message names the
                   ' checked row first.
                   Assert.Equal(1, CallPrivate(frm, "fncCheck_RedundantJan", 2, 4901234567894L))
                   ' glstMsg keeps every message from the test, so the second one is at index 1.
                   Assert.Equal("3行目と 2行目の商品コードが同じです", glstMsg(1))
               End Sub)
    End Sub

    '-- 値引率が 100 - 値引限度 を超えたら確認（ちょうど限度なら黙って通す）
    <Fact> Public Sub 値引限度を超える時だけ確認する()
        UI.Run(Sub()
                   Dim frm As frmH0510MT = UI.fncStart()
                   JobTests.subHeader(frm, "1", "5", "冬のセール")
                   JobTests.subKey(frm, 0, "JAN", "4906789012349")
                   '-- 売単価 198: 138 は 30.3%（丸めて 30）で通る、137 は 30.8%（丸めて 31）で確認
                   JobTests.subKey(frm, 0, "NEW_UKIN", "138")
                   Assert.Equal(138D, gudtMeisai(1).decUKIN)
                   ' The discount is (198 − 137) / 198 = 30.8%, which rounds to 31 and exceeds the
                   ' limit. Answering No keeps the previous 138 in gudtMeisai(1).
                   AnswerMsg(DialogResult.No)
                   JobTests.subKey(frm, 0, "NEW_UKIN", "137")
                   Assert.Equal("値引率 = ３１％です。" & vbCrLf & "値引限度率（３０％）以上になりますが よろしいですか？", glstMsg(0))
                   Assert.Equal(138D, gudtMeisai(1).decUKIN)
                   ' This discards the grid edit left pending by the declined entry before the
                   ' discount box is tested.
                   frm.mrsMeisai.CancelEdit()
                   frm.txt値引率.Text = "30"
                   ' The test never moves focus, so the Validated handler is invoked directly.
                   CallPrivate(frm, "txt値引率_Validated", frm.txt値引率, EventArgs.Empty)
                   AnswerMsg(DialogResult.No)
                   frm.txt値引率.Text = "30.5"
                   CallPrivate(frm, "txt値引率_Validated", frm.txt値引率, EventArgs.Empty)
                   ' A count of 2 shows that 30 passed without a message and only 30.5 asked.
                   Assert.Equal(2, glstMsg.Count)
                   ' After No, focus is kept on the discount box.
                   Assert.Same(frm.txt値引率, frm.ActiveControl)
               End Sub)
    End Sub

End Class

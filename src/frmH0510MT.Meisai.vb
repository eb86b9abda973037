' Handles the detail grid (mrsMeisai) of a special-price form: it checks JANs, fills in product
' prices and loads a saved slip. It also works out tax-included prices and opens the master lookup
' dialog. Grid rows are zero-based, while the parallel arrays gudtMeisai (slip detail) and gudtEtc
' (product cache) are indexed by grid row + 1. sub表示_1伝票 sizes both arrays and sub表示MrsGrid draws
' them; fncCell_JAN and fncSetMeisaiArrayFromSyohn add rows, and subSet_HeddaData or
' subGetTaxIncluded compute the tax-included prices from them. Lookups reuse the single-element
' buffers of gobjSYOHN and gobjBumon, so each lookup overwrites the previous one.
Imports cntFkeyPanel.cntFkeyPanel
Imports cntHaedPanel.cntHeadPanel
Imports NnsTextBox.NnsTextBox
Imports GrapeCity.Win.MultiRow
Imports clsCommDB.clsCommDB
Imports clsSYOHN
Imports frmSYOHN_SELECT
Imports cntFkeyPanel86.cntFkeyPanel86
Imports cntHaedPanel86.cntHeadPanel86
Imports clsTANTO.clsTANTO
Imports clsTENPO.clsTENPO
Imports clsBUMON.clsBUMON
Imports clsTAXMF.clsTAXMF
Imports clsSYSTM.clsSYSTM
Imports Oracle.DataAccess.Client
Imports clsTOKNM.clsTOKNM
Imports clsTOKBI
Imports frmMASTER_GET.frmMASTER_GET
Imports 共通
Imports clsSNAME.clsSNAME

Partial Public Class frmH0510MT
    Inherits System.Windows.Forms.Form

    Private Function fncCell_JAN(ByVal intMRow As Integer, ByVal lngJAN As Long) As String
        Dim decDKIN As Decimal
        Dim decUKIN As Decimal
        Dim blnOK As Boolean
        Dim strMsg As String = ""

        ' Reset the shared buffer to one element so fnc商品_get reads the key set here and nothing
        ' from an earlier lookup.
        gobjSYOHN.mudtSYOHN = New mclsSYOHN.Data(0) {}
        With gobjSYOHN.mudtSYOHN(0)
            .mintKAISYA = gintIni会社
            .mintTENPO = fncCheck_CInt(txtTenpo.Text)
            .mlngCD = lngJAN
        End With
        If gobjSYOHN.fnc商品_get = False Then
            Return (gstrMsg商品未登録)
        Else
            ' Any positive delete date rejects the product, whatever the date is.
            If gobjSYOHN.mudtSYOHN(0).mintDELDATE > 0 Then
                Return (gstrMsg商品未登録)
            End If
        End If
        mrsMeisai(intMRow, "JAN_NM").Value = gobjSYOHN.mudtSYOHN(0).mstrNM
        mrsMeisai(intMRow, "BUMON").Value = gobjSYOHN.mudtSYOHN(0).mintBUMON
        mrsMeisai(intMRow, "TEIKA").Value = gobjSYOHN.mudtSYOHN(0).mdecTEIKA
        ' Default unit prices are the master's S fields; the tax-type rules below may replace them
        ' with the plain fields.
        decDKIN = gobjSYOHN.mudtSYOHN(0).mdecDKINS
        decUKIN = gobjSYOHN.mudtSYOHN(0).mdecUKINS

        ' Tax code 9 on the product is replaced by the tax code of its department, so later code
        ' never sees 9 for a product that resolved. If the department is missing, the row is
        ' rejected.
        If gobjSYOHN.mudtSYOHN(0).mintURITAX = 9 Then
            gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
            gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
            gobjBumon.mudtBUMON(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintBUMON

            blnOK = gobjBumon.fnc部門_get
            If blnOK = True Then
                gobjSYOHN.mudtSYOHN(0).mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX
            Else
                Return (gstrMsg部門未登録)
            End If
        End If
        ' Cache the master values in gudtEtc at row + 1; subSet_HeddaData and subGetTaxIncluded
        ' compare entered prices against these values later.
        With gudtEtc(intMRow + 1)
            .intBumon = gobjSYOHN.mudtSYOHN(0).mintBUMON
            .intTax = gobjSYOHN.mudtSYOHN(0).mintURITAX
            .decDKIN_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecDKIN
            .decUKIN_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecUKIN
            .decDKINS_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecDKINS
            .decUKINS_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecUKINS
        End With
        ' With gintTaxType 1, tax codes 0 and 2 switch both prices to the plain fields, code 1
        ' keeps the S fields, and any other code rejects the row. With gintTaxType 2, only the
        ' sale price switches to the plain field.
        If gintTaxType = 1 Then
            Select Case gobjSYOHN.mudtSYOHN(0).mintURITAX
                Case 0, 2
                    decDKIN = gobjSYOHN.mudtSYOHN(0).mdecDKIN
                    decUKIN = gobjSYOHN.mudtSYOHN(0).mdecUKIN
                Case 1
                    '2019/09/11 軽減税率 Add Start
                Case Else
                    strMsg = gstrMsg税区分不正
                    Return (strMsg)
                    '2019/09/11 軽減税率 Add End
            End Select
        ElseIf gintTaxType = 2 Then
            decUKIN = gobjSYOHN.mudtSYOHN(0).mdecUKIN
        End If
        ' This setting overrides the tax-type choice for cost only, so cost comes from the plain
        ' field whatever the tax code.
        If gint原価_税抜 = 2 Then decDKIN = gobjSYOHN.mudtSYOHN(0).mdecDKIN
        mrsMeisai(intMRow, "DKIN").Value = decDKIN        '商品マスタの仕入金額単価(税抜)・税込単価を設定
        mrsMeisai(intMRow, "UKIN").Value = decUKIN        '商品マスタの売上金額単価(税抜)・税込単価を設定

        Call subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0))
        ' A zero new cost is filled with the master cost shown in DKIN, so a fresh row starts with
        ' the current cost as its new price.
        If CDec(mrsMeisai(intMRow, "NEW_DKIN").Value) = 0 Then
            mrsMeisai(intMRow, "NEW_DKIN").Value = mrsMeisai(intMRow, "DKIN").Value
        End If
        ' When the slip header disallows the target flag, the checkbox is made unselectable but
        ' its value is left as it is.
        If gobjTOKBI.mblnTAISYO_Add = False Then
            mrsMeisai(intMRow, "ChkTaisyo").Selectable = False
        End If

        Return ("")
    End Function
    ''' <summary>
    ''' Copies the JAN and mix value into gudtMeisai(intMRow + 1) and stamps the header's date and
    ''' time range on it. Times are multiplied by 100, so an entry of 13 is stored as 1300.
    ''' </summary>
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, ByVal udtSYOHN As mclsSYOHN.Data)
        With gudtMeisai(intMRow + 1)
            .lngJAN = udtSYOHN.mlngCD
            .intSTRDATE = fncCheck_CInt(txtSDate_From.Text)
            .intENDDATE = fncCheck_CInt(txtSDate_To.Text)
            .intSTRTIME = fncCheck_CInt(txtSTIME_From.Text) * 100
            .intENDTIME = fncCheck_CInt(txtSTIME_To.Text) * 100
            .intMIX = udtSYOHN.mintMIX
        End With

    End Sub
    ''' <summary>
    ''' Draws gudtMeisai/gudtEtc entries intStart..intReadMax into grid rows
    ''' intStart-1..intReadMax-1. RowCount is set to intReadMax + 1, which leaves one trailing row
    ''' beyond the data.
    ''' </summary>
    Private Sub sub表示MrsGrid(ByVal intReadMax As Integer, Optional ByVal intStart As Integer = 1)
        Dim intCellI As Integer = 0
        Dim intRow As Integer = 0
        Dim decDKIN As Decimal
        Dim decUKIN As Decimal

        intCellI = 0
        mrsMeisai.RowCount = intReadMax + 1
        For intRow = intStart To intReadMax
            intCellI = intRow - 1
            '商品マスタのJANをグリッドにセット
            With gudtMeisai(intRow)
                mrsMeisai(intCellI, "JAN").Value = .lngJAN
                mrsMeisai(intCellI, "JAN_NM").Value = gudtEtc(intRow).strJAN_NM
                mrsMeisai(intCellI, "BUMON").Value = gudtEtc(intRow).intBumon
                mrsMeisai(intCellI, "TEIKA").Value = gudtEtc(intRow).decTEIKA_SYOHN
                ' NEW_DKIN and NEW_UKIN show the slip's own prices, while DKIN and UKIN below show
                ' the master prices picked by the same tax rules as fncCell_JAN.
                mrsMeisai(intCellI, "NEW_DKIN").Value = .decDKIN            '商品マスタの仕入金額単価(税抜)・税込単価を設定
                mrsMeisai(intCellI, "NEW_UKIN").Value = .decUKIN            '商品マスタの売上金額単価(税抜)・税込単価を設定

                decDKIN = gudtEtc(intRow).decDKINS_SYOHN        '商品マスタの仕入金額単価(税抜)・税込単価を設定
                decUKIN = gudtEtc(intRow).decUKINS_SYOHN        '商品マスタの売上金額単価(税抜)・税込単価を設定
                If gintTaxType = 1 Then             '消費税取得方法
                    ' Every tax code other than 1 falls to the plain fields here. There is no
                    ' reject branch, because rows loaded from a slip are displayed whatever their
                    ' code.
                    If gudtEtc(intRow).intTax <> 1 Then
                        decDKIN = gudtEtc(intRow).decDKIN_SYOHN          '商品マスタの仕入金額単価(税抜)・税込単価を設定
                        decUKIN = gudtEtc(intRow).decUKIN_SYOHN          '商品マスタの売上金額単価(税抜)・税込単価を設定
                    End If
                ElseIf gintTaxType = 2 Then
                    decUKIN = gudtEtc(intRow).decUKIN_SYOHN          '売上単価(税抜)は伝票から持ってくる
                End If

                If gint原価_税抜 = 2 Then decDKIN = gudtEtc(intRow).decDKIN_SYOHN
                mrsMeisai(intCellI, "DKIN").Value = decDKIN  '商品マスタの仕入金額単価(税抜)・税込単価を設定
                mrsMeisai(intCellI, "UKIN").Value = decUKIN  '商品マスタの売上金額単価(税抜)・税込単価を設定

                mrsMeisai(intCellI, "chkDelete").Value = CBool(.intchkDelete)
                ' When the header disallows the target flag, the stored flag is also shown as
                ' unchecked, not only locked.
                If gobjTOKBI.mblnTAISYO_Add = False Then
                    mrsMeisai(intCellI, "ChkTaisyo").Value = False
                    mrsMeisai(intCellI, "ChkTaisyo").Selectable = False
                Else
                    mrsMeisai(intCellI, "ChkTaisyo").Value = CBool(.intTAISYO)
                End If

            End With
        Next
    End Sub

    ''' <summary>
    ''' Looks for a duplicate JAN and returns the zero-based index of the first clashing row, or -1
    ''' when there is none. A negative intCheckMRow checks every row; otherwise only that row is
    ''' compared with all the others. A lngCheckJAN of 0 or more is compared in place of the grid
    ''' value, so a value still being typed can be tested before it is committed. Example: rows 0
    ''' and 2 both hold 4901 and intCheckMRow is -1; then i=0 matches j=2, the message names rows 1
    ''' and 3, and 2 is returned. An empty JAN cell converts to 0 and so equals any other empty
    ''' cell.
    ''' </summary>
    Private Function fncCheck_RedundantJan(ByVal intCheckMRow As Integer, ByVal lngCheckJAN As Long) As Integer
        Dim i As Integer
        Dim intCheck_To As Integer
        Dim lngJAN_Grid As Long
        Dim strMsg As String = ""
        Dim j As Integer

        i = intCheckMRow
        intCheck_To = intCheckMRow
        If intCheckMRow < 0 Then
            i = 0
            intCheck_To = mrsMeisai.RowCount - 1
        End If
        For i = i To intCheck_To
            lngJAN_Grid = mrsMeisai(i, "JAN").Value      '商品マスタのJANをグリッドにセット
            If lngCheckJAN >= 0 Then lngJAN_Grid = lngCheckJAN
            For j = 0 To mrsMeisai.RowCount - 1
                If i <> j Then
                    If lngJAN_Grid = CLng(mrsMeisai(j, "JAN").Value) Then
                        strMsg = String.Format("{0}行目と {1}行目の" & mXml画面定義.XmlSYOHN & "コードが同じです", i + 1, j + 1)
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return (j)
                    End If
                End If
            Next
        Next
        Return (-1)
    End Function
    ''' <summary>
    ''' Before saving, walks every grid row and writes into gudtMeisai(row + 1) the header date and
    ''' time range, the displayed master prices and the tax-included prices. The rules are the same
    ''' as subGetTaxIncluded, applied to all rows. The loop includes the trailing grid row, so
    ''' arrays sized +20 in sub表示_1伝票 and fncSetMeisaiArrayFromSyohn are needed to keep row + 1 in
    ''' range.
    ''' </summary>
    Private Sub subSet_HeddaData()
        Dim intRow As Integer = 0
        Dim intCellI As Integer = 0
        Dim intTax As Integer = 0
        Dim intBumon As Integer = 0

        intCellI = 0
        For intRow = 0 To mrsMeisai.RowCount - 1
            intCellI = intRow + 1
            With gudtMeisai(intCellI)
                .intSTRDATE = fncCheck_CInt(txtSDate_From.Text)
                .intENDDATE = fncCheck_CInt(txtSDate_To.Text)
                .intSTRTIME = fncCheck_CInt(txtSTIME_From.Text) * 100
                .intENDTIME = fncCheck_CInt(txtSTIME_To.Text) * 100
                intTax = gudtEtc(intCellI).intTax
                intBumon = gudtEtc(intCellI).intBumon

                ' CInt rounds to the nearest whole number with halves going to even, so a
                ' displayed 98.5 is stored as 98 and 99.5 as 100.
                .decM_UKIN = CInt(mrsMeisai.Rows(intRow)("UKIN").Value)
                .decM_DKIN = CInt(mrsMeisai.Rows(intRow)("DKIN").Value)
                If gintTaxType = 0 Then 'System1

                    .decUkinS = .decUKIN
                    .decDkinS = .decDKIN
                    If gint原価_税抜 = 2 Then
                        ' When the entered tax-exclusive price equals the master's plain price,
                        ' the master's stored S price is reused instead of being recomputed. This
                        ' keeps the master's own rounding; otherwise fncGet税込額 derives it with the
                        ' rounding setting and the department.
                        If .decDKIN = gudtEtc(intCellI).decDKIN_SYOHN Then
                            .decDkinS = gudtEtc(intCellI).decDKINS_SYOHN
                        Else
                            .decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                        End If
                    End If
                ElseIf gintTaxType = 1 Then 'System3
                    ' For tax type 1, code 0 derives both prices, code 1 keeps them as entered
                    ' (except cost under the cost setting), and code 2 copies them unchanged. Any
                    ' other code leaves the previous S values in place.
                    If intTax = 0 Then
                        If .decDKIN = gudtEtc(intCellI).decDKIN_SYOHN Then
                            .decDkinS = gudtEtc(intCellI).decDKINS_SYOHN
                        Else
                            .decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                        End If

                        If .decUKIN = gudtEtc(intCellI).decUKIN_SYOHN Then
                            .decUkinS = gudtEtc(intCellI).decUKINS_SYOHN
                        Else
                            .decUkinS = fncGet税込額(.decUKIN, gint端数処理, intBumon)
                        End If
                    ElseIf intTax = 1 Then
                        .decDkinS = .decDKIN
                        .decUkinS = .decUKIN
                        If gint原価_税抜 = 2 Then
                            If .decDKIN = gudtEtc(intCellI).decDKIN_SYOHN Then
                                .decDkinS = gudtEtc(intCellI).decDKINS_SYOHN
                            Else
                                .decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                            End If
                        End If
                    ElseIf intTax = 2 Then
                        '２．課税／不課税区分が【非課税】の場合、
                        '　・伝票：
                        '		金額(課税/税込)＝金額(課税/税抜)＝金額(課税/税込)＝金額(不課税/税込)
                        .decDkinS = .decDKIN
                        .decUkinS = .decUKIN
                    End If
                ElseIf gintTaxType = 2 Then 'System4
                    ' For tax type 2, cost is derived only when the cost setting is 2 and is
                    ' copied otherwise, while the sale price is always reused or derived unless
                    ' the code is 2.
                    If intTax = 2 Then
                        '２．課税／不課税区分が【非課税】の場合、
                        '　・伝票：
                        '		金額(課税/税込)＝金額(課税/税抜)＝金額(課税/税込)＝金額(不課税/税込)
                        .decDkinS = .decDKIN
                        .decUkinS = .decUKIN
                    Else
                        '単独入力の場合の金額(課税/税込)は「仮単価(仕入/税抜)経由の金額(課税/税抜)から強制丸め設定に従って算出した値」
                        '							  は「金額(課税/税込)から強制丸め設定に従って算出した値」とする。

                        If gint原価_税抜 = 2 Then
                            If .decDKIN = gudtEtc(intCellI).decDKIN_SYOHN Then
                                .decDkinS = gudtEtc(intCellI).decDKINS_SYOHN
                            Else
                                .decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                            End If

                        Else
                            .decDkinS = .decDKIN
                        End If
                        '単独入力の場合の金額(課税/税込)は「仮単価(売上/税抜)経由の金額(課税/税抜)から強制丸め設定に従って算出した値」
                        '							  は「金額(課税/税込)から強制丸め設定に従って算出した値」とする。
                        If .decUKIN = gudtEtc(intCellI).decUKIN_SYOHN Then
                            .decUkinS = gudtEtc(intCellI).decUKINS_SYOHN
                        Else
                            .decUkinS = fncGet税込額(.decUKIN, gint端数処理, intBumon)
                        End If
                    End If
                End If

            End With
        Next
    End Sub
    ''' <summary>
    ''' Computes the tax-included sale and cost prices of the single entry intIndex, using the same
    ''' branches as subSet_HeddaData, and returns them through the ByRef arguments. In branches that
    ''' assign nothing, such as tax type 1 with a code outside 0 to 2, the caller's values come back
    ''' unchanged. Example: tax type 1, code 0, decDKIN 100 with a master plain cost of 100 gives
    ''' back the master's S cost; with decDKIN 120 the cost comes from fncGet税込額(120, ...).
    ''' </summary>
    Private Sub subGetTaxIncluded(ByVal intIndex As Integer, ByRef decUkinS As Decimal, ByRef decDkinS As Decimal)
        Dim intTax As Integer
        Dim intBumon As Integer

        With gudtMeisai(intIndex)
            intTax = gudtEtc(intIndex).intTax
            intBumon = gudtEtc(intIndex).intBumon

            If gintTaxType = 0 Then 'System1

                decUkinS = .decUKIN
                decDkinS = .decDKIN
                If gint原価_税抜 = 2 Then
                    If .decDKIN = gudtEtc(intIndex).decDKIN_SYOHN Then
                        decDkinS = gudtEtc(intIndex).decDKINS_SYOHN
                    Else
                        decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                    End If
                End If
            ElseIf gintTaxType = 1 Then 'System3
                If intTax = 0 Then
                    If .decDKIN = gudtEtc(intIndex).decDKIN_SYOHN Then
                        decDkinS = gudtEtc(intIndex).decDKINS_SYOHN
                    Else
                        decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                    End If

                    If .decUKIN = gudtEtc(intIndex).decUKIN_SYOHN Then
                        decUkinS = gudtEtc(intIndex).decUKINS_SYOHN
                    Else
                        decUkinS = fncGet税込額(.decUKIN, gint端数処理, intBumon)
                    End If
                ElseIf intTax = 1 Then
                    decDkinS = .decDKIN
                    decUkinS = .decUKIN
                    If gint原価_税抜 = 2 Then
                        If .decDKIN = gudtEtc(intIndex).decDKIN_SYOHN Then
                            decDkinS = gudtEtc(intIndex).decDKINS_SYOHN
                        Else
                            decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                        End If
                    End If
                ElseIf intTax = 2 Then
                    '非課税
                    '２．課税／不課税区分が【非課税】の場合、
                    '　・伝票：
                    '		金額(課税/税込)＝金額(課税/税抜)＝金額(課税/税込)＝金額(不課税/税込)
                    decDkinS = .decDKIN
                    decUkinS = .decUKIN
                End If

            ElseIf gintTaxType = 2 Then 'System4
                If intTax = 2 Then  '非課税
                    '２．課税／不課税区分が【非課税】の場合、
                    '　・伝票：
                    '		金額(課税/税込)＝金額(課税/税抜)＝金額(課税/税込)＝金額(不課税/税込)
                    decDkinS = .decDKIN
                    decUkinS = .decUKIN

                Else
                    '単独入力の場合の金額(課税/税込)は「仮単価(仕入/税抜)経由の金額(課税/税抜)から強制丸め設定に従って算出した値」
                    '							  は「金額(課税/税込)から強制丸め設定に従って算出した値」とする。
                    If gint原価_税抜 = 2 Then
                        If .decDKIN = gudtEtc(intIndex).decDKIN_SYOHN Then
                            decDkinS = gudtEtc(intIndex).decDKINS_SYOHN
                        Else
                            decDkinS = fncGet税込額(.decDKIN, gint端数処理, intBumon)
                        End If
                    Else
                        decDkinS = .decDKIN
                    End If

                    '単独入力の場合の金額(課税/税込)は「仮単価(売上/税抜)経由の金額(課税/税抜)から強制丸め設定に従って算出した値」
                    '							  は「金額(課税/税込)から強制丸め設定に従って算出した値」とする。
                    If .decUKIN = gudtEtc(intIndex).decUKIN_SYOHN Then
                        decUkinS = gudtEtc(intIndex).decUKINS_SYOHN
                    Else
                        decUkinS = fncGet税込額(.decUKIN, gint端数処理, intBumon)
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the slip chosen by the header's store and special-price code into gobjTOKBI. It
    ''' returns the success flag of FncData_Get and passes back the detail count through intReadMax.
    ''' sub表示_1伝票 reads gobjTOKBI afterwards, so this call must come first.
    ''' </summary>
    Private Function fncGet_1伝票(ByRef intReadMax As Integer) As Boolean     'DT2016-12-29 戻り値追加
        Dim blnSts_Meisai As Boolean = False
        Dim blnSts As Boolean = False
        With gobjTOKBI
            .mintKaisya = gintIni会社
            .mintTenpo = fncCheck_CInt(txtTenpo.Text)
            .mintCd = fncCheck_CInt(txtTOKUBAI.Text)
        End With
        blnSts_Meisai = gobjTOKBI.FncData_Get(blnSts)
        intReadMax = gobjTOKBI.mintM_Raed_Max
        Return (blnSts_Meisai)
    End Function

    ''' <summary>
    ''' Shows the slip loaded by fncGet_1伝票. It sizes gudtMeisai and gudtEtc to the detail count
    ''' plus 20 spare entries, copies the loaded details, looks up each product to fill gudtEtc,
    ''' then locks the header keys and draws the grid.
    ''' </summary>
    Private Sub sub表示_1伝票()
        Dim blnSts As Boolean
        Dim intRow As Integer
        Dim strMsg As String = ""

        gintReadMax = gobjTOKBI.mintM_Raed_Max
        gudtMeisai = New mclsTOKBI.Data_M(gintReadMax + 20) {}
        gudtEtc = New EtcInfo(gintReadMax + 20) {}
        ' CopyTo keeps the source indexes, so the loaded details, read here from 1 upward, land at
        ' the same positions. The +20 sizing also gives room for rows added later.
        gobjTOKBI.mudtM.CopyTo(gudtMeisai, 0)
        '"'商品マスタのJAN・売上数をグリッドにセットする"
        '2002/09/24
        gobjSYOHN.mudtSYOHN = New mclsSYOHN.Data(0) {}
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}

        For intRow = 1 To gintReadMax
            With gobjSYOHN.mudtSYOHN(0)
                .mintKAISYA = gobjTOKBI.mintKaisya
                .mintTENPO = gobjTOKBI.mintTenpo
                .mlngCD = gobjTOKBI.mudtM(intRow).lngJAN
            End With
            blnSts = gobjSYOHN.fnc商品_get
            '2002/09/24
            If (blnSts = True) And (gobjSYOHN.mudtSYOHN(0).mintDELDATE = 0) Then

                '2007/05/31 Upd
                '------------------------------------------------------------------------------------[
                If gobjSYOHN.mudtSYOHN(0).mintURITAX = 9 Then
                    gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                    gobjBumon.mudtBUMON(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintBUMON

                    blnSts = gobjBumon.fnc部門_get
                    ' If the department lookup fails, the tax code stays 9 and the row is still
                    ' filled.
                    If blnSts = True Then
                        gobjSYOHN.mudtSYOHN(0).mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX
                    Else
                        strMsg = gstrMsg部門未登録
                    End If
                End If
                '------------------------------------------------------------------------------------]
                With gudtEtc(intRow)
                    .intBumon = gobjSYOHN.mudtSYOHN(0).mintBUMON
                    .strJAN_NM = gobjSYOHN.mudtSYOHN(0).mstrNM
                    .intTax = gobjSYOHN.mudtSYOHN(0).mintURITAX
                    .decDKIN_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecDKIN
                    .decUKIN_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecUKIN
                    '--------------------------------------------------------------------------[
                    .decDKINS_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecDKINS
                    .decUKINS_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecUKINS
                    '--------------------------------------------------------------------------]
                    .decTEIKA_SYOHN = gobjSYOHN.mudtSYOHN(0).mdecTEIKA                '2002/09/24
                End With
            Else
                gudtEtc(intRow).strJAN_NM = gstrMsg商品未登録
                strMsg = gstrMsg商品未登録
            End If
        Next

        '続き表示
        With Me
            .txtTenpo.Enabled = False
            .cboTenpo.Enabled = False
            .txtTOKUBAI.Enabled = False
            .cboTOKUBAI.Enabled = False
        End With
        Call sub表示MrsGrid(gobjTOKBI.mintM_Raed_Max)
        Call sub処理区分Fkey設定(genmMode)
        ' Put the cursor on the first row, column 6, once the slip is drawn.
        mrsMeisai.CurrentCellPosition = New CellPosition(0, 6)
    End Sub
    ''' <summary>
    ''' Appends the products chosen in the product selection form after the existing grid rows and
    ''' returns the grid row count from before the append. Products whose JAN fncCheck_SameJan
    ''' reports are skipped and listed in one message. Example: RowCount 3 (two data rows plus the
    ''' trailing row) and 4 chosen, one already present: gintReadMax becomes 3+4-1=6, the new
    ''' entries go to indexes 3, 4 and 5, and gintReadMax ends at 5.
    ''' </summary>
    Private Function fncSetMeisaiArrayFromSyohn(ByVal objSyohn As mFrmSYOHN_SELECT) As Integer
        Dim intcnt As Integer
        Dim intAddRow As Integer '追加行数
        Dim intGridMaxRow As Integer
        Dim strMsg As String = ""
        Dim lst As New List(Of Long)

        intGridMaxRow = mrsMeisai.RowCount
        '[新規入力]の時は0
        gintReadMax = intGridMaxRow + objSyohn.mintOutSYOHN_Max - 1

        ReDim Preserve gudtMeisai(gintReadMax + 20) '商品数分の体裁
        ReDim Preserve gudtEtc(gintReadMax + 20)    '商品数分の体裁
        ' Starts one below the first free index and is raised before each write, so the first new
        ' product goes to index RowCount. That index maps to the trailing grid row.
        intAddRow = intGridMaxRow - 1

        For intcnt = 0 To objSyohn.mintOutSYOHN_Max - 1
            If fncCheck_SameJan(objSyohn.mudtOutSYOHN(intcnt).lngCD) = True Then
                lst.Add(objSyohn.mudtOutSYOHN(intcnt).lngCD)
                Continue For
            End If

            intAddRow = intAddRow + 1
            gudtEtc(intAddRow).strJAN_NM = objSyohn.mudtOutSYOHN(intcnt).strSYOHNNM '"'JAN名称"
            gudtEtc(intAddRow).intBumon = objSyohn.mudtOutSYOHN(intcnt).intBUMON
            gudtEtc(intAddRow).intTax = objSyohn.mudtOutSYOHN(intcnt).intTAX
            gudtEtc(intAddRow).decDKIN_SYOHN = objSyohn.mudtOutSYOHN(intcnt).decDKINZ
            gudtEtc(intAddRow).decUKIN_SYOHN = objSyohn.mudtOutSYOHN(intcnt).decUKINZ
            gudtEtc(intAddRow).decDKINS_SYOHN = objSyohn.mudtOutSYOHN(intcnt).decDKINS
            gudtEtc(intAddRow).decUKINS_SYOHN = objSyohn.mudtOutSYOHN(intcnt).decUKINS
            gudtEtc(intAddRow).decTEIKA_SYOHN = objSyohn.mudtOutSYOHN(intcnt).decTEIKA

            gudtMeisai(intAddRow).lngJAN = objSyohn.mudtOutSYOHN(intcnt).lngCD '"'JAN"
            ' Under tax type 1, only code 1 starts the cost from the S price; every other case,
            ' including all non-1 tax types, uses the S price only when the code is 1 or the type
            ' differs from 1. The sale price always starts at 0.
            If gintTaxType = 1 Then
                If gudtEtc(intAddRow).intTax = 1 Then
                    gudtMeisai(intAddRow).decDKIN = gudtEtc(intAddRow).decDKINS_SYOHN '"'仮単価(仕入/税抜)"
                Else
                    gudtMeisai(intAddRow).decDKIN = gudtEtc(intAddRow).decDKIN_SYOHN '"'仮単価(仕入/税抜)"
                End If
            Else
                gudtMeisai(intAddRow).decDKIN = gudtEtc(intAddRow).decDKINS_SYOHN
            End If
            gudtMeisai(intAddRow).decUKIN = 0 '"'仮単価(売上/税抜)"
            gudtMeisai(intAddRow).intMIX = objSyohn.mudtOutSYOHN(intcnt).intMIX
            gudtMeisai(intAddRow).intchkDelete = 0


        Next
        ' Only the first skipped JAN is named in the message; the count is taken off gintReadMax
        ' so it matches the rows actually added.
        If lst.Count > 0 Then

            gintReadMax = gintReadMax - lst.Count
            strMsg = "既に入力されている" _
                      + mXml画面定義.XmlSYOHN _
                      + "がありました。 " + lst(0).ToString + "  等。" + vbCrLf _
                      + "これらは追加登録されません。"
        End If
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return (intGridMaxRow)
    End Function
    ''' <summary>
    ''' Opens the shared master lookup dialog for master number intMaster and returns the chosen
    ''' code, or -1 when nothing is chosen. A negative number selects the same master but routes the
    ''' result differently: minus the staff master writes the code to header slot 8 and reloads the
    ''' staff. lblNM, when given, receives the chosen name without trailing spaces.
    ''' </summary>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Control = Nothing) As Long

        Dim lngOutCD As Long = -1


        ' Both filter conditions are cleared first, because the dialog object is shared and would
        ' otherwise keep the previous caller's ranges.
        With gFrmMs_Get
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0


            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0


            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社
            ' The cancel flag stays True while the dialog is open and is cleared on every exit
            ' path at the end.
            mblnChk_Cancel = True

            ' Cases 5 and 8 turn on a filter range; cases 3, 20 and 28 only set a label and range
            ' with the filter off. Cases 20 and 28 fix the range to the store in the header.
            Select Case .mintInMaster

                Case 3
                    .mblnInCond1_Flag = False
                    .mstrInCond1_Name = mXml画面定義.XmlTENPO + ":"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999

                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = mXml画面定義.XmlBUMON + ":"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999

                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = mXml画面定義.XmlSIIRE + ":"
                    .mlngInCond1_From = 1
                    .mlngInCond1_To = 999999

                Case 20, 28
                    .mblnInCond1_Flag = False
                    .mstrInCond1_Name = mXml画面定義.XmlTENPO + "コード :"
                    .mlngInCond1_From = fncCheck_CLng(txtTenpo.Text)
                    .mlngInCond1_To = fncCheck_CLng(txtTenpo.Text)


            End Select
            If .mblnInCond1_Flag = True Then
                .Height = 500

                If .mblnInCond2_Flag = True Then
                    .Height = 525

                End If
            End If

        End With
        gFrmMs_Get.ShowDialog()

        With gFrmMs_Get
            If .mblnOutFlag Then
                Select Case intMaster
                    Case -CInt(clsDBMaster.MTNO.TANTO)
                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        mblnChk_Cancel = False
                        Call subTANTO_Get(True)

                    Case Else
                        mblnChk_Cancel = True
                        ' For other masters, focus moves to the next control after a selection.
                        Call SelectNextControl(Me.ActiveControl, True, True, True, True)

                End Select

                lngOutCD = .mlngOutCD
                If Not (lblNM Is Nothing) Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With
        mblnChk_Cancel = False

        Return (lngOutCD)

    End Function

End Class

' Partial form class holding two settings structures, a lookup that fills the special-sale header
' fields, and helpers for the MultiRow detail grid mrsMeisai. fncGetDsp_TOKUBAI loads one record
' through gobjTokNM and either copies its name, dates and times into the text boxes or falls back
' to defaults from gudt項目Data. When a cell editor appears, handlers are wired to it, and numeric
' cells also get a key-press filter. The row helpers set the background of a whole row or turn
' negative numeric values red.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.MultiRow

Imports System.Xml.Serialization

Imports common
Imports common.OraDB
Imports common.MyTool
Imports Oracle.DataAccess.Client

Partial Public Class frmH0510MT
    Inherits System.Windows.Forms.Form

#Region "構造体HandyIni"

    ''' <summary>
    ''' Every field is a String, so port settings and digit counts are held as text.
    ''' </summary>
    Structure HandyIni
        Dim XmlMyPrinter As String
        'Handy
        Dim XmlPort As String
        Dim XmlBaudRate As String
        Dim XmlModem As String

        Dim Xml桁数_区分 As String
        Dim Xml桁数_店番 As String
        Dim Xml桁数_号機 As String
        Dim Xml桁数_汎用 As String
        Dim Xml桁数_JAN As String
        Dim Xml桁数_数量 As String
        Dim Xml桁数_日付 As String
        Dim Xml桁数_時刻 As String
        Dim Xml桁数_担当 As String
        Dim Xml桁数_仕入先 As String

    End Structure


#End Region
#Region "構造体XmlData"
    Structure XmlData
        Dim Xml名称 As String

        Dim XmlTitle As String
        Dim XmlMyPrinter As String

        Dim Xml店舗 As String
        Dim Xml特売番号 As String
        Dim Xml特売名称 As String

        Dim Xml適用日付_From As String
        Dim Xml適用日付_To As String
        Dim Xml適用時刻_From As String
        Dim Xml適用時刻_To As String

        Dim XmlTENPO As String
        Dim XmlBUMON As String
        Dim XmlSIIRE As String
        Dim XmlSYOHN As String
        Dim XmlTANTO As String

    End Structure
#End Region

#Region "帳票の特売名取得関数"
    ''' <summary>
    ''' Returns the result of fnc特売名_get, so True means a record matched the company, store and code
    ''' keys.
    ''' </summary>
    Private Function fncGetDsp_TOKUBAI() As Boolean
        Dim Ret As Boolean

        ' Resizing to a single element discards values from any earlier lookup before the keys are
        ' set.
        ReDim gobjTokNM.mudtTOKNM(0)

        With gobjTokNM.mudtTOKNM(0)
            .mintKAISYA = gintIni会社
            .mintTENPO = fncCheck_CInt(txtTenpo.Text)

            .mintCD = fncCheck_CInt(txtTOKUBAI.Text())
        End With

        Ret = gobjTokNM.fnc特売名_get()

        If Ret = True Then
            With gobjTokNM.mudtTOKNM(0)
                txtTOKUBAI_NM.Text = .mstrNM
                ' The mask inserts slashes into an eight-digit integer, e.g. 12345678 becomes
                ' "1234/56/78".
                txtSDate_From.Text = Format(.mintSTRDATE, "0000/00/00")
                txtSDate_To.Text = Format(.mintENDDATE, "0000/00/00")
                ' Integer division drops the last two digits before formatting, e.g. 93000 becomes
                ' 930 and then "09:30".
                txtSTIME_From.Text = Format(.mintSTRTIME \ 100, "00:00")
                txtSTIME_To.Text = Format(.mintENDTIME \ 100, "00:00")
            End With

        Else


            txtTOKUBAI_NM.Text = ""

            ' Dates are set to today only when this setting equals 1; otherwise the date boxes
            ' keep their current text.
            If fncCheck_CInt(gudt項目Data(KeyCtrl.適用日付_From).strNewSet) = 1 Then
                txtSDate_From.Text = Format(Today, "yyyy/MM/dd")
                txtSDate_To.Text = Format(Today, "yyyy/MM/dd")
            End If

            ' Unlike the dates, the time boxes are always reset from their configured defaults
            ' when no record is found.
            txtSTIME_From.Text = gudt項目Data(KeyCtrl.適用時刻_From).strNewSet.Trim
            txtSTIME_To.Text = gudt項目Data(KeyCtrl.適用時刻_To).strNewSet.Trim

        End If

        fncGetDsp_TOKUBAI = Ret
    End Function

#End Region
#Region "INS用同一JANセット関数"


    ''' <summary>
    ''' Linear scan of every grid row; returns True on the first match, and False when nothing
    ''' matches or the grid is empty.
    ''' </summary>
    Private Function fncCheck_SameJan(ByVal lngJan As Long) As Boolean

        Dim intCnt As Integer

        For intCnt = 0 To mrsMeisai.RowCount - 1

            '同じコードのものがあったら
            If lngJan = CLng(mrsMeisai(intCnt, "JAN").Value) Then
                fncCheck_SameJan = True
                Exit Function
            End If
        Next

    End Function
#End Region


    ''' <summary>
    ''' Each handler is removed before it is added, so when this event fires again for the same
    ''' editor instance it stays attached once.
    ''' </summary>
    Private Sub mrsMeisai_EditingControlShowing(sender As Object, e As EditingControlShowingEventArgs) Handles mrsMeisai.EditingControlShowing
        Dim control As Control = e.Control
        If control IsNot Nothing Then
            RemoveHandler control.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf EditingControl_KeyDown)
            AddHandler control.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf EditingControl_KeyDown)
            RemoveHandler control.DoubleClick, New EventHandler(AddressOf EditingControl_DoubleClick)
            AddHandler control.DoubleClick, New EventHandler(AddressOf EditingControl_DoubleClick)

            ' Only numeric cells get the key-press filter.
            If TypeOf mrsMeisai.CurrentCell Is NumericUpDownCell Then
                RemoveHandler control.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf EditingControl_KeyPress)
                AddHandler control.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf EditingControl_KeyPress)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting e.Handled to True discards the typed character.
    ''' </summary>
    Private Sub EditingControl_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        Dim cell As NumericUpDownCell = CType(Me.mrsMeisai.CurrentCell, NumericUpDownCell)

        '押されたキーによる処理
        Select Case e.KeyChar
            Case ChrW(Keys.Back)
                'BackSpace key
            Case ChrW(Keys.Return)
                'Enter Key
            Case "-"c
                ' A minus sign is rejected when the cell cannot hold negative values.
                If cell.Minimum >= 0 Then
                    e.Handled = True
                End If
            Case "."c
                ' A decimal point is rejected when the cell allows no decimal places.
                If cell.DecimalPlaces = 0 Then
                    e.Handled = True
                End If

            Case Else

                '入力された文字列の長さが設定された整数より大きいときエラー
                Dim ctl As Control, txt As String, i As Integer

                ctl = CType(sender, Control)
                If ctl.Text Is Nothing Then Exit Sub

                txt = ctl.Text
                ' The check measures the text already present, before this key, keeping only the
                ' integer part without commas. With Maximum 9999 (four characters), "12,345.6"
                ' becomes "12345", length 5, so the key is discarded.
                i = txt.IndexOf("."c)
                If i >= 0 Then txt = txt.Substring(0, i)
                txt = txt.Replace(",", "")

                If Len(txt) > cell.Maximum.ToString.Length Then
                    e.Handled = True
                End If

        End Select

    End Sub

#Region "Rowカラー変更関数"

    ''' <summary>
    ''' The gradient is cleared so that the plain BackColor shows, and DisabledBackColor is set too
    ''' so that the color also appears on disabled cells.
    ''' </summary>
    Private Sub ChageRowColor(ByVal intMRow As Integer, ByVal color As Color)
        Dim cell As Cell
        For Each cell In mrsMeisai.Rows(intMRow).Cells
            cell.Style.GradientStyle = GradientStyle.None
            'セルの背景色を設定する
            cell.Style.BackColor = color
            cell.Style.DisabledBackColor = color
        Next
    End Sub

#End Region
#Region "Row文字色変更関数"

    Private Sub SetForeColor(ByVal intMRow As Integer)
        Dim cell As Cell

        For Each cell In mrsMeisai.Rows(intMRow).Cells
            If TypeOf cell Is NumericUpDownCell Then

                ' Each numeric cell is colored from the sign of its own value; other cell types
                ' keep their current color.
                If CDec(cell.Value) < 0 Then
                    cell.Style.ForeColor = System.Drawing.Color.Red
                Else
                    cell.Style.ForeColor = System.Drawing.Color.Black
                End If
            End If
        Next

    End Sub

#End Region

End Class

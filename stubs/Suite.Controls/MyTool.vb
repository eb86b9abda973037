' Stand-in for the suite's common.MyTool module: number-of-text helpers, the JAN check and the date calendar.
Imports System.Globalization

Namespace common

    Public Module MyTool

        ' "/" ":" を除いた数値（数値でない時は 0）  例: "2026/12/15" → 20261215, "10:30" → 1030
        Public Function fncCheck_CInt(ByVal strValue As String) As Integer
            Dim intVal As Integer
            If Integer.TryParse(fncDigitsText(strValue), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, intVal) Then Return intVal
            Return 0
        End Function

        Public Function fncCheck_CLng(ByVal strValue As String) As Long
            Dim lngVal As Long
            If Long.TryParse(fncDigitsText(strValue), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, lngVal) Then Return lngVal
            Return 0
        End Function

        Private Function fncDigitsText(ByVal strValue As String) As String
            If strValue Is Nothing Then Return ""
            Return strValue.Replace("/", "").Replace(":", "").Trim()
        End Function

        ' 明細の JAN 欄に入る値か（数字のみ、0 以外、14 桁以内）
        Public Function fncCheckJAN_Tool(ByVal strJAN As String, ByVal blnNoMsg As Boolean) As Boolean
            Dim strWork As String = If(strJAN, "").Trim()
            Dim blnOK As Boolean = strWork <> "" AndAlso strWork.Length <= 14
            For Each chrC As Char In strWork
                If chrC < "0"c OrElse "9"c < chrC Then blnOK = False
            Next
            If blnOK Then blnOK = CLng(strWork) <> 0
            If Not blnOK AndAlso Not blnNoMsg Then
                MessageBox.Show("ＪＡＮコードが正しくありません", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return blnOK
        End Function

        ' カレンダーで日付を選び、sender のテキストボックスに yyyy/MM/dd で入れる（OK で True）
        Public Function subShowCalendar(ByVal sender As Object, ByVal frm As Form) As Boolean
            Dim txtDate As TextBox = TryCast(sender, TextBox)
            If txtDate Is Nothing Then Return False

            Using frmCal As New Form()
                Dim calDate As New MonthCalendar() With {.Name = "calDate", .MaxSelectionCount = 1, .Location = New Point(8, 8)}
                Dim btnOK As New Button() With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK}
                Dim btnCancel As New Button() With {.Name = "btnCancel", .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
                Dim dtmStart As Date
                If Date.TryParseExact(txtDate.Text.Replace("/", "").Trim(), "yyyyMMdd", CultureInfo.InvariantCulture,
                                      DateTimeStyles.None, dtmStart) Then calDate.SetDate(dtmStart)
                frmCal.Name = "frmCalendar"
                frmCal.Text = "日付選択"
                frmCal.FormBorderStyle = FormBorderStyle.FixedDialog
                frmCal.MinimizeBox = False
                frmCal.MaximizeBox = False
                frmCal.ShowInTaskbar = False
                frmCal.StartPosition = FormStartPosition.CenterParent
                frmCal.Controls.Add(calDate)
                ' 選んだ日付も文字で出す（mono の MonthCalendar は日の数字を描かないことがある）
                Dim lblDate As New Label() With {.Name = "lblDate", .AutoSize = True, .Location = New Point(8, calDate.Bottom + 8)}
                lblDate.Text = calDate.SelectionStart.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
                AddHandler calDate.DateChanged, Sub() lblDate.Text = calDate.SelectionStart.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
                frmCal.Controls.Add(lblDate)
                btnOK.SetBounds(8, lblDate.Bottom + 8, 90, 28)
                btnCancel.SetBounds(106, lblDate.Bottom + 8, 90, 28)
                frmCal.Controls.Add(btnOK)
                frmCal.Controls.Add(btnCancel)
                frmCal.AcceptButton = btnOK
                frmCal.CancelButton = btnCancel
                frmCal.ClientSize = New Size(Math.Max(calDate.Right, btnCancel.Right) + 8, btnOK.Bottom + 8)

                If frmCal.ShowDialog(frm) <> DialogResult.OK Then Return False
                txtDate.Text = calDate.SelectionStart.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
                Return True
            End Using
        End Function

    End Module

End Namespace

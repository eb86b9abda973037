' Stand-in for the suite's NnsTextBox.dll: a TextBox that checks its entry by NnsMode when left.
Imports System.ComponentModel
Imports System.Globalization

Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum USE_MODE
            数字のみ
            日付
            時刻
            文字全て
        End Enum

        Public Enum CHAR_MODE
            全半角
        End Enum

        ' False while an F-key press must leave the box without checking (set by the form)
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsMode As USE_MODE = USE_MODE.文字全て
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.全半角
        Public Property NnsDecimal As Integer = 0
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal = 0D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = True
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = True
        Public Property Nnsﾏｲﾅｽ As Boolean = False

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then Me.SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Enter で次の項目へ（フォームの処理が既にフォーカスを動かした時は何もしない）
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus AndAlso Not e.Handled AndAlso Me.Focused Then
                Dim frm As Form = Me.FindForm()
                If frm IsNot Nothing Then frm.SelectNextControl(Me, True, True, True, True)
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            If NnsExitCheckSh AndAlso NnsExitCheck AndAlso Not fncCheckText() Then
                MessageBox.Show(If(String.IsNullOrEmpty(NnsMsg), "入力の値が正しくありません", NnsMsg), "確認",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
                Me.SelectAll()
                ' mono は取消しても押されたボタンへフォーカスを移すので、後で戻す
                Me.BeginInvoke(New MethodInvoker(AddressOf subFocusBack))
            End If
            MyBase.OnValidating(e)
        End Sub

        Private Sub subFocusBack()
            If Not Me.IsDisposed AndAlso Me.CanFocus AndAlso Not Me.Focused Then Me.Focus()
        End Sub

        ' 入力チェック（正しい時は表示形式に直して True）。空欄はフォーム側でチェックする
        Private Function fncCheckText() As Boolean
            Dim strText As String = Me.Text.Trim()
            If strText = "" Then Return True

            Select Case NnsMode
                Case USE_MODE.数字のみ
                    Dim decVal As Decimal
                    If Not Decimal.TryParse(strText, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint,
                                            CultureInfo.InvariantCulture, decVal) Then Return False
                    If decVal < 0 AndAlso Not Nnsﾏｲﾅｽ Then Return False
                    If decVal < NnsMinValue OrElse NnsMaxValue < decVal Then Return False
                    If Decimal.Round(decVal, NnsDecimal) <> decVal Then Return False
                    If NnsFormat <> "" Then Me.Text = decVal.ToString(NnsFormat, CultureInfo.InvariantCulture)

                Case USE_MODE.日付
                    If strText = "0000/00/00" Then Return True      ' 画面の「未設定」
                    Dim dtmVal As Date
                    If Not Date.TryParseExact(strText.Replace("/", ""), "yyyyMMdd", CultureInfo.InvariantCulture,
                                              DateTimeStyles.None, dtmVal) Then Return False
                    Me.Text = dtmVal.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)

                Case USE_MODE.時刻
                    Dim strWork As String = strText.Replace(":", "")
                    If Not strWork Like "[0-9][0-9][0-9][0-9]" Then Return False
                    If CInt(strWork.Substring(0, 2)) > 23 OrElse CInt(strWork.Substring(2, 2)) > 59 Then Return False
                    Me.Text = strWork.Substring(0, 2) & ":" & strWork.Substring(2, 2)
            End Select
            Return True
        End Function

    End Class

End Namespace

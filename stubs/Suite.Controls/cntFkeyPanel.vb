' Stand-in for the suite's cntFkeyPanel.dll: the 12 function-key buttons and the guidance line.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public Event cntFkey_Down(ByVal e As Integer)
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        ' 添字 1-12 = F1-F12, 13-24 = Shift+F1-F12
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""

        Private mbtnF(12) As FkeyButton
        Private lblMsg As New Label()
        Private mintShift As Integer            ' 0: F1-F12 表示中, 12: Shift 表示中

        ' マウス押下を先に知らせ、クリックでフォーカスを取らないボタン
        Private Class FkeyButton
            Inherits Button
            Public Event PreMouseDown As EventHandler
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)       'フォーカスは入力中の欄・明細に残す
            End Sub
            Protected Overrides Sub WndProc(ByRef m As Message)
                If m.Msg = &H201 AndAlso Me.Enabled Then RaiseEvent PreMouseDown(Me, EventArgs.Empty)   ' WM_LBUTTONDOWN
                MyBase.WndProc(m)
            End Sub
        End Class

        Public Sub New()
            Me.SuspendLayout()
            lblMsg.Name = "lblMsg"
            lblMsg.Font = New Font("MS UI Gothic", 11.25!)
            lblMsg.ForeColor = Color.Navy
            lblMsg.BackColor = Color.White
            lblMsg.BorderStyle = BorderStyle.Fixed3D
            lblMsg.TextAlign = ContentAlignment.MiddleLeft
            Me.Controls.Add(lblMsg)
            For intI As Integer = 1 To 12
                mbtnF(intI) = New FkeyButton()
                With mbtnF(intI)
                    .Name = "btnF" & intI.ToString()
                    .Tag = intI
                    .TabStop = False
                    .Font = New Font("MS UI Gothic", 9.75!)
                    AddHandler .PreMouseDown, AddressOf btnF_PreMouseDown
                    AddHandler .MouseUp, AddressOf btnF_MouseUp
                    AddHandler .Click, AddressOf btnF_Click
                End With
                Me.Controls.Add(mbtnF(intI))
            Next
            mcntFP_Init()
            cntsubFP_Disp(1)
            Me.ResumeLayout()
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If mbtnF Is Nothing OrElse mbtnF(12) Is Nothing Then Exit Sub
            ' 4 個ずつ 3 組に並べる
            Dim intW As Integer = (Me.Width - 8 - 2 * 12) \ 12
            lblMsg.SetBounds(4, 2, Me.Width - 8, 28)
            For intI As Integer = 1 To 12
                mbtnF(intI).SetBounds(4 + (intI - 1) * intW + ((intI - 1) \ 4) * 12, 34, intW - 2, Math.Max(Me.Height - 38, 20))
            Next
        End Sub

        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
        End Sub

        ' 1: F1-F12 表示, 2: Shift+F1-F12 表示, 5: メッセージ表示
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintShift = If(intMode = 2, 12, 0)
                    For intI As Integer = 1 To 12
                        Dim intKey As Integer = intI + mintShift
                        With mbtnF(intI)
                            .Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                            .BackColor = mcntFPcolBColor(intKey)
                            .ForeColor = mcntFPcolFColor(intKey)
                            .Enabled = mcntFPintF_FUNC(intKey)
                        End With
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                    lblMsg.Refresh()
            End Select
        End Sub

        ' キー番号 1-12（Shift 押下中は 13-24）を使用可の時だけ通知
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift AndAlso intKey <= 12 Then intKey += 12
            If 0 < intKey AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

        Private Function fncKeyOf(ByVal sender As Object) As Integer
            Return CInt(CType(sender, Control).Tag) + mintShift
        End Function

        Private Sub btnF_PreMouseDown(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(True, fncKeyOf(sender))
        End Sub

        Private Sub btnF_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then RaiseEvent cntFkey_Mouse(False, fncKeyOf(sender))
        End Sub

        Private Sub btnF_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intKey As Integer = fncKeyOf(sender)
            If mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

    End Class

End Namespace

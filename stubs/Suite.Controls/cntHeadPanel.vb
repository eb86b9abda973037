' Stand-in for the suite's cntHaedPanel.dll: the screen's header panel (title, program, store, terminal, staff).
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ' 0 タイトル, 1 PGID, 2 Ver, 3 店舗ラベル, 4 店舗番号, 5 端末ラベル, 6 端末番号, 7 担当ラベル, 8 担当CD, 9 担当名
        Public mcntHP_NAME(9) As String

        Private lblTitle As New Label()
        Private lblInfo As New Label()

        Public Sub New()
            lblTitle.Name = "lblTitle"
            lblTitle.Font = New Font("MS UI Gothic", 16.0!, FontStyle.Bold)
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.Dock = DockStyle.Top
            lblTitle.Height = 44
            lblInfo.Name = "lblInfo"
            lblInfo.Font = New Font("MS UI Gothic", 11.25!)
            lblInfo.TextAlign = ContentAlignment.MiddleLeft
            lblInfo.BorderStyle = BorderStyle.Fixed3D
            lblInfo.Dock = DockStyle.Top
            lblInfo.Height = 28
            Me.Controls.Add(lblInfo)
            Me.Controls.Add(lblTitle)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To mcntHP_NAME.Length - 1
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            lblTitle.Text = mcntHP_NAME(0)
            lblInfo.Text = " " & mcntHP_NAME(1) & "  " & mcntHP_NAME(2) &
                           "    " & mcntHP_NAME(3) & mcntHP_NAME(4) &
                           "    " & mcntHP_NAME(5) & mcntHP_NAME(6) &
                           "    " & mcntHP_NAME(7) & mcntHP_NAME(8) & " " & mcntHP_NAME(9)
            Me.Refresh()
        End Sub

    End Class

End Namespace

' Stand-in for GrapeCity.Win.MultiRow (third-party grid): GcMultiRow, a DataGridView whose columns come from a Template.
Imports System.ComponentModel

Namespace GrapeCity.Win.MultiRow

    ''' <summary>
    ''' テンプレートの行のセルが列に、行ヘッダーセルが行ヘッダーになる。カレントセルの移動は全て
    ''' SetCurrentCellAddressCore を通るので、そこで入れないセルを断り CellValidating・CellEnter を起こす。
    ''' </summary>
    Public Class GcMultiRow
        Inherits DataGridView

        Private mTemplate As Template
        Private mintCol() As Integer             ' テンプレートのセル番号 → 列番号 (-1 = 行ヘッダー)
        Private mintCell() As Integer            ' 列番号 → テンプレートのセル番号
        Private mblnValidating As Boolean        ' CellValidating を起こしている間
        Private mblnNoCheck As Boolean           ' 行数を変えている間は検証も CellEnter もしない
        Private mblnLeaveNG As Boolean           ' グリッドを出るときの検証が取り消された
        Private mblnStay As Boolean              ' そのためグリッドへ戻る (CellEnter は起こさない)
        Friend mkeyHandled As Keys               ' 編集コントロールが KeyDown で処理したキー

        Public ReadOnly ShortcutKeyManager As New ShortcutKeyManager()
        ''' <summary>
        ''' This EditMode is only stored and never read, so editing always begins on a keystroke or
        ''' F2, as set in New. In MultiRow, EditMode decides when editing begins.
        ''' </summary>
        Public Shadows Property EditMode As EditMode

        Public Shadows Event CellEnter As EventHandler(Of CellEventArgs)
        Public Shadows Event CellValidating As EventHandler(Of CellValidatingEventArgs)
        Public Shadows Event CellContentClick As EventHandler(Of CellEventArgs)
        Public Shadows Event CellContentDoubleClick As EventHandler(Of CellEventArgs)
        Public Shadows Event EditingControlShowing As EventHandler(Of EditingControlShowingEventArgs)

        Public Sub New()
            AllowUserToAddRows = False
            MyBase.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            SelectionMode = DataGridViewSelectionMode.CellSelect
            MultiSelect = False
            EnableHeadersVisualStyles = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            AlternatingRowsDefaultCellStyle = New CellStyle With {.mdgv = MyBase.AlternatingRowsDefaultCellStyle}
        End Sub

        Public Property Template As Template
            Get
                Return mTemplate
            End Get
            Set(value As Template)
                mTemplate = value
                subBuild()
            End Set
        End Property

        Private Sub subBuild()
            MyBase.Rows.Clear()
            Columns.Clear()
            Dim cells As CellCollection = mTemplate.Row.Cells
            Dim dicHead As New Dictionary(Of Integer, DataGridViewCell)   ' x 位置 → 見出しのセル
            Dim lstCell As New List(Of Integer)
            ReDim mintCol(cells.Count - 1)
            For k As Integer = 0 To cells.Count - 1
                Dim tc As Cell = cells(k)
                If TypeOf tc Is RowHeaderCell Then
                    mintCol(k) = -1
                    RowHeadersWidth = tc.Size.Width
                    tc.Style.subBind(RowHeadersDefaultCellStyle)
                    dicHead(tc.Location.X) = TopLeftHeaderCell
                    Continue For
                End If
                Dim col As DataGridViewColumn
                If TypeOf tc Is NumericUpDownCell Then
                    col = New DataGridViewColumn(New NumDgvCell())
                ElseIf TypeOf tc Is CheckBoxCell Then
                    col = New DataGridViewCheckBoxColumn()
                Else
                    col = New DataGridViewColumn(New TextDgvCell())
                End If
                col.Name = tc.Name
                col.Tag = tc
                col.Width = tc.Size.Width
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                ' 編集できるのは数値セルだけ。チェックはクリックで CellContentClick を起こすだけ
                col.ReadOnly = Not TypeOf tc Is NumericUpDownCell
                tc.Style.subBind(col.DefaultCellStyle)
                mintCol(k) = Columns.Add(col)
                lstCell.Add(k)
                dicHead(tc.Location.X) = col.HeaderCell
            Next
            mintCell = lstCell.ToArray()
            For Each sec As ColumnHeaderSection In mTemplate.ColumnHeaders
                ColumnHeadersHeight = sec.Height
                For Each hc As Cell In sec.Cells
                    Dim dc As DataGridViewCell = Nothing
                    If dicHead.TryGetValue(hc.Location.X, dc) Then hc.subBind(dc)
                Next
            Next
            RowTemplate.Height = mTemplate.Row.Height
        End Sub

        Public ReadOnly Property ColumnHeaders As ColumnHeaderSectionCollection
            Get
                Return mTemplate.ColumnHeaders
            End Get
        End Property

        ' 新しい行にはテンプレートの値を入れ、行ヘッダーに行番号を出す
        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
            For r As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
                Dim row As DataGridViewRow = MyBase.Rows(r)
                For c As Integer = 0 To Columns.Count - 1
                    row.Cells(c).Value = CType(Columns(c).Tag, Cell).Value
                Next
                row.HeaderCell.Value = (r + 1).ToString()
            Next
            MyBase.OnRowsAdded(e)
        End Sub

        Public Shadows Property RowCount As Integer
            Get
                Return MyBase.RowCount
            End Get
            Set(value As Integer)
                mblnNoCheck = True
                MyBase.RowCount = value
                mblnNoCheck = False
            End Set
        End Property

        Public Shadows ReadOnly Property Rows(rowIndex As Integer) As Row
            Get
                Return New Row(Me, rowIndex)
            End Get
        End Property

        Default Public Shadows ReadOnly Property Item(rowIndex As Integer, cellName As String) As Cell
            Get
                Return Item(rowIndex, fncIndex(cellName))
            End Get
        End Property

        ' セルの写しは DataGridView のセルの Tag に持つ (Selectable・Style が行ごとに残る)
        Default Public Shadows ReadOnly Property Item(rowIndex As Integer, cellIndex As Integer) As Cell
            Get
                Dim row As DataGridViewRow = MyBase.Rows(rowIndex)
                Dim dc As DataGridViewCell = If(mintCol(cellIndex) < 0, row.HeaderCell, row.Cells(mintCol(cellIndex)))
                Dim c As Cell = TryCast(dc.Tag, Cell)
                If c Is Nothing OrElse c.mdgvCell IsNot dc Then
                    c = mTemplate.Row.Cells(cellIndex).fncCopy(dc)
                    dc.Tag = c
                End If
                Return c
            End Get
        End Property

        Public Shadows ReadOnly Property CurrentCell As Cell
            Get
                If CurrentCellAddress.X < 0 Then Return Nothing
                Return Item(CurrentCellAddress.Y, mintCell(CurrentCellAddress.X))
            End Get
        End Property

        Public Shadows ReadOnly Property CurrentRow As Row
            Get
                If CurrentCellAddress.Y < 0 Then Return Nothing
                Return Rows(CurrentCellAddress.Y)
            End Get
        End Property

        Public Property CurrentCellPosition As CellPosition
            Get
                If CurrentCellAddress.X < 0 Then Return New CellPosition(-1, -1)
                Return New CellPosition(CurrentCellAddress.Y, mintCell(CurrentCellAddress.X))
            End Get
            Set(value As CellPosition)
                Dim k As Integer = If(value.CellName Is Nothing, value.CellIndex, fncIndex(value.CellName))
                fncGo(value.RowIndex, mintCol(k))
            End Set
        End Property

        Public Shadows ReadOnly Property AlternatingRowsDefaultCellStyle As CellStyle

        Public Property AllowUserToResize As Boolean
            Get
                Return AllowUserToResizeColumns
            End Get
            Set(value As Boolean)
                AllowUserToResizeColumns = value
                AllowUserToResizeRows = value
            End Set
        End Property

        Private Function fncIndex(strName As String) As Integer
            For k As Integer = 0 To mTemplate.Row.Cells.Count - 1
                If mTemplate.Row.Cells(k).Name = strName Then Return k
            Next
            Throw New ArgumentException("セルがありません: " & strName)
        End Function

        ' 入れるセルか (blnTab: TabStop の無いセルも断る)
        Private Function fncCanEnter(r As Integer, c As Integer, blnTab As Boolean) As Boolean
            If r < 0 OrElse r >= MyBase.RowCount OrElse c < 0 OrElse c >= Columns.Count Then Return False
            Dim cell As Cell = Item(r, mintCell(c))
            Return cell.Selectable AndAlso Not TypeOf cell Is LabelCell AndAlso (cell.TabStop OrElse Not blnTab)
        End Function

        ' 通し番号 p (行 * 列数 + 列) から intStep ずつ進んで、最初に入れるセルの通し番号 (無ければ -1)
        Private Function fncFind(p As Integer, intStep As Integer, blnTab As Boolean) As Integer
            Dim n As Integer = Columns.Count
            Do
                p += intStep
                If n = 0 OrElse p < 0 OrElse p >= MyBase.RowCount * n Then Return -1
                If fncCanEnter(p \ n, p Mod n, blnTab) Then Return p
            Loop
        End Function

        Private Function fncPos() As Integer
            If CurrentCellAddress.X < 0 Then Return -1
            Return CurrentCellAddress.Y * Columns.Count + CurrentCellAddress.X
        End Function

        ' SelectionActions から: 1 次のセル, 2 最初のセル, 3 最後のセル
        Friend Sub subAction(intKind As Integer)
            Dim p As Integer
            Select Case intKind
                Case 1 : p = fncFind(fncPos(), 1, True)
                Case 2 : p = fncFind(-1, 1, False)
                Case Else : p = fncFind(MyBase.RowCount * Columns.Count, -1, False)
            End Select
            If p >= 0 Then
                fncGo(p \ Columns.Count, p Mod Columns.Count)
            Else
                fncValidate()       ' 先が無くても入力は確定する
            End If
        End Sub

        ' (r, c) をカレントにし、選択して見える所へ出す
        Private Function fncGo(r As Integer, c As Integer) As Boolean
            If Not SetCurrentCellAddressCore(c, r, True, False, False) Then Return False
            Dim pt As Point = CurrentCellAddress
            If pt.X >= 0 Then
                ClearSelection()
                MyBase.Rows(pt.Y).Cells(pt.X).Selected = True
                Dim n As Integer = Math.Max(1, DisplayedRowCount(False))
                If pt.Y < FirstDisplayedScrollingRowIndex OrElse pt.Y >= FirstDisplayedScrollingRowIndex + n Then
                    FirstDisplayedScrollingRowIndex = Math.Max(0, pt.Y - n + 1)
                End If
            End If
            Return True
        End Function

        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer,
                setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            Dim blnMove As Boolean = (CurrentCellAddress.X <> columnIndex OrElse CurrentCellAddress.Y <> rowIndex)
            If blnMove AndAlso columnIndex >= 0 AndAlso Not fncCanEnter(rowIndex, columnIndex, False) Then Return False
            If blnMove AndAlso Not mblnNoCheck AndAlso Not fncValidate() Then Return False
            If Not MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick) Then Return False
            If blnMove AndAlso columnIndex >= 0 AndAlso Not mblnNoCheck Then RaiseEvent CellEnter(Me, New CellEventArgs(rowIndex, Columns(columnIndex).Name))
            Return True
        End Function

        ' カレントセルの CellValidating。通れば編集中の文字を値に確定する。取消なら False
        Private Function fncValidate() As Boolean
            Dim pt As Point = CurrentCellAddress
            If pt.X < 0 OrElse pt.X >= Columns.Count OrElse pt.Y >= MyBase.RowCount OrElse mblnValidating Then Return True
            Dim objValue As Object = MyBase.Rows(pt.Y).Cells(pt.X).Value
            Dim num As NumericUpDownCell = TryCast(Columns(pt.X).Tag, NumericUpDownCell)
            If IsCurrentCellInEditMode Then
                objValue = EditingControl.Text
            ElseIf num IsNot Nothing Then
                objValue = num.fncText(objValue, False)     ' 桁区切りなし (Val で読めるように)
            End If
            Dim e As New CellValidatingEventArgs(pt.Y, Columns(pt.X).Name, objValue)
            mblnValidating = True
            Try
                RaiseEvent CellValidating(Me, e)
            Finally
                mblnValidating = False
            End Try
            If e.Cancel Then Return False
            If IsCurrentCellInEditMode Then MyBase.EndEdit()
            Return True
        End Function

        ' CellValidating の中から呼ばれたときは、検証が通ったあとで確定する
        Public Shadows Function EndEdit() As Boolean
            If mblnValidating Then Return True
            Return MyBase.EndEdit()
        End Function

        ' グリッドに入ったときもカレントセルの CellEnter (カレントが無ければ最初のセルへ)
        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            If mblnStay Then
                mblnStay = False        ' 出る検証が取り消されて戻っただけ
            ElseIf CurrentCellAddress.X >= 0 Then
                RaiseEvent CellEnter(Me, New CellEventArgs(CurrentCellAddress.Y, Columns(CurrentCellAddress.X).Name))
            ElseIf MyBase.RowCount > 0 Then
                subAction(2)
            End If
        End Sub

        ' グリッドを出るときも検証する。取り消されたら編集中の文字を残し (基底の OnLeave は確定してしまう)、
        ' Validating を取り消してフォーカスを留める
        Protected Overrides Sub OnLeave(e As EventArgs)
            mblnStay = True
            mblnLeaveNG = Not fncValidate()
            mblnStay = mblnLeaveNG
            If Not mblnLeaveNG Then MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            If mblnLeaveNG Then e.Cancel = True
            mblnLeaveNG = False
            MyBase.OnValidating(e)
        End Sub

        ' 登録したキー (Enter など) と、入れないセルを飛ばす Tab・矢印
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Dim act As SelectionAction = Nothing
            Dim p As Integer = fncPos()
            Dim n As Integer = Columns.Count
            If ShortcutKeyManager.mdicKey.TryGetValue(keyData, act) Then
                act.Execute(Me)
            ElseIf keyData = Keys.Tab OrElse keyData = (Keys.Shift Or Keys.Tab) Then
                p = fncFind(p, If(keyData = Keys.Tab, 1, -1), True)
                If p >= 0 Then fncGo(p \ n, p Mod n)
            ElseIf (keyData = Keys.Up OrElse keyData = Keys.Down) AndAlso p >= 0 Then
                p += If(keyData = Keys.Up, -n, n)
                If p >= 0 AndAlso fncCanEnter(p \ n, p Mod n, False) Then fncGo(p \ n, p Mod n)
            ElseIf (keyData = Keys.Left OrElse keyData = Keys.Right) AndAlso Not IsCurrentCellInEditMode Then
                p = fncFind(p, If(keyData = Keys.Left, -1, 1), False)
                If p >= 0 Then fncGo(p \ n, p Mod n)
            Else
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If
            Return True
        End Function

        ' Mono はキーを編集コントロールへ送ったあとグリッドでも扱う。編集コントロールで処理済みのキーは扱わない
        Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
            Dim key As Keys = mkeyHandled
            mkeyHandled = Keys.None
            If key <> Keys.None AndAlso key = e.KeyData Then Return True
            Return MyBase.ProcessDataGridViewKey(e)
        End Function

        ' 入れないセルのクリックは無視する (Mono は断られても選択の色を付けるため)
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            If hit.Type = DataGridViewHitTestType.Cell AndAlso Not fncCanEnter(hit.RowIndex, hit.ColumnIndex, False) Then Return
            MyBase.OnMouseDown(e)
        End Sub

        ' チェックボックスは自分では切り替わらない (列が ReadOnly)。入れるカレントセルのときだけ知らせる
        Protected Overrides Sub OnCellContentClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If fncIsCurrent(e) Then RaiseEvent CellContentClick(Me, New CellEventArgs(e.RowIndex, Columns(e.ColumnIndex).Name))
        End Sub

        Protected Overrides Sub OnCellContentDoubleClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellContentDoubleClick(e)
            If fncIsCurrent(e) Then RaiseEvent CellContentDoubleClick(Me, New CellEventArgs(e.RowIndex, Columns(e.ColumnIndex).Name))
        End Sub

        Private Function fncIsCurrent(e As DataGridViewCellEventArgs) As Boolean
            Return Not [ReadOnly] AndAlso e.ColumnIndex = CurrentCellAddress.X AndAlso e.RowIndex = CurrentCellAddress.Y
        End Function

        Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            RaiseEvent EditingControlShowing(Me, New EditingControlShowingEventArgs(e.Control))
        End Sub

    End Class

End Namespace

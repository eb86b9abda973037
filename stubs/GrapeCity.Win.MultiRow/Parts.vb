' Stand-in for GrapeCity.Win.MultiRow (third-party grid): positions, actions, event arguments and the numeric editor.
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.MultiRow

    Public Structure CellPosition
        Public ReadOnly RowIndex As Integer
        Public ReadOnly CellIndex As Integer
        Public ReadOnly CellName As String      ' Nothing なら CellIndex で指す

        Public Sub New(rowIndex As Integer, cellName As String)
            Me.RowIndex = rowIndex
            Me.CellIndex = -1
            Me.CellName = cellName
        End Sub
        Public Sub New(rowIndex As Integer, cellIndex As Integer)
            Me.RowIndex = rowIndex
            Me.CellIndex = cellIndex
        End Sub
    End Structure

    Public NotInheritable Class SelectionActions
        Public Shared ReadOnly MoveToNextCell As New SelectionAction(1)    ' 次の入れるセル (行末なら次の行)
        Public Shared ReadOnly MoveToFirstCell As New SelectionAction(2)   ' 先頭行の最初の入れるセル
        Public Shared ReadOnly MoveToLastCell As New SelectionAction(3)    ' 最終行の最後の入れるセル
    End Class

    Public Class SelectionAction
        Private ReadOnly mintKind As Integer
        Friend Sub New(intKind As Integer)
            mintKind = intKind
        End Sub
        Public Sub Execute(target As GcMultiRow)
            target.subAction(mintKind)
        End Sub
    End Class

    Public Class ShortcutKeyManager
        Friend ReadOnly mdicKey As New Dictionary(Of Keys, SelectionAction)
        Public Sub Register(action As SelectionAction, key As Keys)
            mdicKey(key) = action
        End Sub
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property CellName As String
        Public Sub New(rowIndex As Integer, cellName As String)
            Me.RowIndex = rowIndex
            Me.CellName = cellName
        End Sub
    End Class

    Public Class CellValidatingEventArgs
        Inherits CellEventArgs
        Public ReadOnly Property FormattedValue As Object    ' 編集中はその文字、でなければセルの表示 (数値は桁区切りなし)
        Public Property Cancel As Boolean
        Public Sub New(rowIndex As Integer, cellName As String, formattedValue As Object)
            MyBase.New(rowIndex, cellName)
            Me.FormattedValue = formattedValue
        End Sub
    End Class

    Public Class EditingControlShowingEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As Control
        Public Sub New(control As Control)
            Me.Control = control
        End Sub
    End Class

    ''' <summary>数値セルの編集コントロール: 数字・符号・小数点だけを受ける TextBox。</summary>
    Public Class NumericUpDownEditingControl
        Inherits TextBox
        Implements IDataGridViewEditingControl

        Public Sub New()
            BorderStyle = BorderStyle.None
        End Sub

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

        ''' <summary>
        ''' This editor is a TextBox with no spin buttons, unlike MultiRow's
        ''' NumericUpDownEditingControl, which is a NumericUpDown. Value gives 0 when Text cannot be
        ''' parsed.
        ''' </summary>
        Public Property Value As Decimal
            Get
                Dim dec As Decimal
                Decimal.TryParse(Text, NumberStyles.Number, CultureInfo.CurrentCulture, dec)
                Return dec
            End Get
            Set(value As Decimal)
                Text = value.ToString()
            End Set
        End Property

        ' 編集は桁区切りなしの文字で
        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = CStr(value).Replace(NumberFormatInfo.CurrentInfo.NumberGroupSeparator, "")
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.IBeam
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Sub ApplyCellStyleToEditingControl(style As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = style.Font
            TextAlign = HorizontalAlignment.Right
        End Sub

        ' 左右・Home・End は文字の中で使う (Home は商品検索にも使われる)
        Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function

        Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            If selectAll Then Me.SelectAll() Else SelectionStart = TextLength
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            EditingControlValueChanged = True
            EditingControlDataGridView?.NotifyCurrentCellDirty(True)
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse "-.".IndexOf(e.KeyChar) >= 0) Then
                e.Handled = True
                Return
            End If
            MyBase.OnKeyPress(e)
        End Sub

        ' KeyDown で処理されたキーはグリッドに知らせる (Mono はグリッドでも同じキーを扱うため)
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Dim grid As GcMultiRow = TryCast(EditingControlDataGridView, GcMultiRow)
            MyBase.OnKeyDown(e)
            If e.Handled AndAlso grid IsNot Nothing Then grid.mkeyHandled = e.KeyData
        End Sub
    End Class

    ''' <summary>文字を 1 行で描くセル (Mono は行の高さに収まらない字を描かないため自分で描く)。</summary>
    Friend Class TextDgvCell
        Inherits DataGridViewTextBoxCell

        Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer,
                cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String,
                cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle,
                         paintParts And Not DataGridViewPaintParts.ContentForeground)
            If IsInEditMode OrElse (paintParts And DataGridViewPaintParts.ContentForeground) = 0 Then Return
            Dim flg As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
            Select Case cellStyle.Alignment
                Case DataGridViewContentAlignment.MiddleRight : flg = flg Or TextFormatFlags.Right
                Case DataGridViewContentAlignment.MiddleCenter : flg = flg Or TextFormatFlags.HorizontalCenter
            End Select
            Dim col As Color = If((cellState And DataGridViewElementStates.Selected) <> 0, cellStyle.SelectionForeColor, cellStyle.ForeColor)
            TextRenderer.DrawText(graphics, CStr(formattedValue), cellStyle.Font, Rectangle.Inflate(cellBounds, -2, 0), col, flg)
        End Sub
    End Class

    ''' <summary>数値列の DataGridView セル: 表示と解釈はテンプレートの NumericUpDownCell に従う。</summary>
    Friend Class NumDgvCell
        Inherits TextDgvCell

        Private ReadOnly Property Tmpl As NumericUpDownCell
            Get
                Return CType(OwningColumn.Tag, NumericUpDownCell)
            End Get
        End Property

        Public Overrides ReadOnly Property EditType As Type
            Get
                Return GetType(NumericUpDownEditingControl)
            End Get
        End Property

        Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle,
                valueTypeConverter As TypeConverter, formattedValueTypeConverter As TypeConverter, context As DataGridViewDataErrorContexts) As Object
            Return Tmpl.fncText(value, True)
        End Function

        Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle,
                formattedValueTypeConverter As TypeConverter, valueTypeConverter As TypeConverter) As Object
            Return Tmpl.fncNormalize(formattedValue)
        End Function

        Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, style As DataGridViewCellStyle)
            ' Mono の DataGridViewTextBoxCell は EditType を見ずに自分の TextBox に差し替えるので、Mono では基底を呼ばない
            If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, style)
            DataGridView.EditingControl.Text = Tmpl.fncText(GetValue(rowIndex), False)
        End Sub
    End Class

End Namespace

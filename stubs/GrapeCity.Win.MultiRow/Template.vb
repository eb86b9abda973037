' Stand-in for GrapeCity.Win.MultiRow (third-party grid): the template side — Template, Row, cells, styles, enums.
Imports System.Globalization

Namespace GrapeCity.Win.MultiRow

#Region "列挙 (デザイナーが使う値だけ)"
    ''' <summary>
    ''' These enums hold only the members listed, far fewer than the GrapeCity MultiRow enums of the
    ''' same names (LineStyle and MultiRowSelectionMode, for example), so any other member a
    ''' designer file names does not exist here.
    ''' </summary>
    Public Enum LineStyle : Hair : End Enum
    Public Enum MultiRowSelectionMode : None : End Enum
    Public Enum MultiRowContentAlignment : MiddleLeft = 16 : MiddleCenter = 32 : MiddleRight = 64 : End Enum  ' = DataGridViewContentAlignment
    Public Enum TextEffect : None : End Enum
    Public Enum MultiRowTextImageRelation : ImageBeforeText : End Enum
    Public Enum MultiRowTriState : [False] : [True] : End Enum
    Public Enum HoverDirection : None : End Enum
    Public Enum ResizeMode : None : End Enum
    Public Enum ImeSentenceMode : DisableConversion : End Enum
    Public Enum CellButtonVisibility : Auto : End Enum
    Public Enum EditMode : EditOnKeystrokeOrF2 : EditOnKeystrokeOrShortcutKey : End Enum
    Public Enum GradientDirection : Center : End Enum
    Public Enum GradientStyle : None : Vertical : End Enum
#End Region

    ''' <summary>行のひな形と列見出し。グリッドはこれから列を作る。</summary>
    Public Class Template
        Inherits System.ComponentModel.Component

        Public ReadOnly Property Row As New Row()
        Public ReadOnly Property ColumnHeaders As New ColumnHeaderSectionCollection()
        Public Property Width As Integer
        Public Property Height As Integer
    End Class

    Public Class ColumnHeaderSectionCollection
        Inherits List(Of ColumnHeaderSection)
    End Class

    Public Class CellCollection
        Inherits List(Of Cell)
    End Class

    Public Class ColumnHeaderSection
        Public ReadOnly Property Cells As New CellCollection()
        Public Property Height As Integer
        Public Property Name As String
        Public Property Width As Integer
    End Class

    ''' <summary>テンプレートの行 (mGrid なし) か、グリッドの 1 行 (Rows(i))。</summary>
    Public Class Row
        Private ReadOnly mGrid As GcMultiRow
        Private ReadOnly mCells As New CellCollection()

        Public Property Border As Border
        Public Property Height As Integer
        Public Property Width As Integer
        Public ReadOnly Property Index As Integer

        Public Sub New()
        End Sub
        Friend Sub New(grid As GcMultiRow, intIndex As Integer)
            mGrid = grid
            Index = intIndex
        End Sub

        ' テンプレートではセルの定義、グリッドの行ではその行のセル (テンプレートと同じ型)
        Public ReadOnly Property Cells As CellCollection
            Get
                If mGrid Is Nothing Then Return mCells
                Dim col As New CellCollection()
                For k As Integer = 0 To mGrid.Template.Row.Cells.Count - 1
                    col.Add(mGrid(Index, k))
                Next
                Return col
            End Get
        End Property

        Default Public ReadOnly Property Item(cellName As String) As Cell
            Get
                Return mGrid(Index, cellName)
            End Get
        End Property
    End Class

    ''' <summary>セル。テンプレート上では定義、グリッド上では DataGridView のセルに結び付いた写し。</summary>
    Public MustInherit Class Cell
        Friend mdgvCell As DataGridViewCell      ' 結び付いたグリッドのセル (テンプレートでは Nothing)
        Private mobjValue As Object
        Private mStyle As CellStyle

        Public Property Name As String
        Public Property Location As Point
        Public Property Size As Size
        Public Property TabIndex As Integer
        Public Property TabStop As Boolean = True       ' False: Enter/Tab の移動で飛ばす
        Public Property Selectable As Boolean = True    ' False: カレントにできない

        Public Property Value As Object
            Get
                If mdgvCell Is Nothing Then Return mobjValue
                Return mdgvCell.Value
            End Get
            Set(value As Object)
                value = fncNormalize(value)
                If mdgvCell Is Nothing Then mobjValue = value Else mdgvCell.Value = value
            End Set
        End Property

        Public Property Style As CellStyle
            Get
                If mStyle Is Nothing Then mStyle = New CellStyle With {.mdgv = mdgvCell?.Style}
                Return mStyle
            End Get
            Set(value As CellStyle)
                mStyle = value
            End Set
        End Property

        ' 値の型をそろえる (数値は Decimal、チェックは Boolean)
        Friend Overridable Function fncNormalize(v As Object) As Object
            Return v
        End Function

        ' グリッドのセル用の写しを作る (スタイルはそのセルに書き込む)
        Friend Function fncCopy(dc As DataGridViewCell) As Cell
            Dim c As Cell = CType(MemberwiseClone(), Cell)
            c.mdgvCell = dc
            c.mStyle = Nothing
            Return c
        End Function

        ' 見出しセルをグリッドの見出しに結び付ける (以後 Value の変更が表示される)
        Friend Sub subBind(dc As DataGridViewCell)
            mdgvCell = dc
            dc.Value = mobjValue
            Style.subBind(dc.Style)
        End Sub
    End Class

    Public Class NumericUpDownCell
        Inherits Cell

        Public Property DecimalPlaces As Integer
        Public Property Maximum As Decimal = 100D
        Public Property Minimum As Decimal
        Public Property ThousandsSeparator As Boolean
        Public Property HighlightText As Boolean
        Public Property Increment As Decimal
        Public Property InterceptArrowKeys As Boolean
        Public Property ShowSpinButton As CellButtonVisibility
        Public Property ShowSpinButtonInEditState As Boolean

        ' 文字も数も Decimal にし、小数桁で丸めて Minimum～Maximum に収める (空は 0)
        Friend Overrides Function fncNormalize(v As Object) As Object
            Dim dec As Decimal = 0D
            If TypeOf v Is String Then
                If Not Decimal.TryParse(CStr(v), NumberStyles.Number, CultureInfo.CurrentCulture, dec) Then dec = 0D
            ElseIf v IsNot Nothing AndAlso Not IsDBNull(v) Then
                dec = CDec(v)
            End If
            dec = Math.Round(dec, DecimalPlaces, MidpointRounding.AwayFromZero)
            Return Math.Min(Maximum, Math.Max(Minimum, dec))
        End Function

        ' 表示の文字 (blnSep: ThousandsSeparator なら桁区切りを付ける)
        Friend Function fncText(v As Object, blnSep As Boolean) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return CDec(v).ToString(If(blnSep AndAlso ThousandsSeparator, "N", "F") & DecimalPlaces.ToString())
        End Function
    End Class

    Public Class LabelCell
        Inherits Cell
    End Class

    Public Class CheckBoxCell
        Inherits Cell

        Public Property CheckAlign As ContentAlignment
        Public Property Text As String

        ' 1/0・True/False・0R を Boolean にする
        Friend Overrides Function fncNormalize(v As Object) As Object
            Return v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso CBool(v)
        End Function
    End Class

    Public Class RowHeaderCell
        Inherits Cell

        Public Property ShowIndicator As Boolean
        Public Property ValueFormat As String
    End Class

    Public Class ColumnHeaderCell
        Inherits Cell

        Public Property FlatStyle As FlatStyle
        Public Property HoverDirection As HoverDirection
        Public Property ResizeMode As ResizeMode
        Public Property SelectionMode As MultiRowSelectionMode
    End Class

    ''' <summary>セルの見た目。結び付いた DataGridViewCellStyle (列・見出し・セル) へ色・字・配置を書く。</summary>
    Public Class CellStyle
        Friend mdgv As DataGridViewCellStyle
        Private mcolBack, mcolFore As Color
        Private mcolGrad As Color()

        ' 実行中に変えられるのは色だけ (字と配置は結び付けるときに書く)
        Public Property BackColor As Color
            Get
                Return mcolBack
            End Get
            Set(value As Color)
                mcolBack = value
                subPush()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return mcolFore
            End Get
            Set(value As Color)
                mcolFore = value
                subPush()
            End Set
        End Property
        ' 交互の行などのグラデーションは先頭の色の背景色で代える
        Public Property GradientColors As Color()
            Get
                Return mcolGrad
            End Get
            Set(value As Color())
                mcolGrad = value
                subPush()
            End Set
        End Property
        Public Property Font As Font
        Public Property TextAlign As MultiRowContentAlignment
        Public Property GradientDirection As GradientDirection
        Public Property GradientStyle As GradientStyle
        Public Property DisabledBackColor As Color
        Public Property DisabledForeColor As Color
        Public Property Border As Border
        Public Property ImageAlign As MultiRowContentAlignment
        Public Property ImeMode As ImeMode
        Public Property ImeSentenceMode As ImeSentenceMode
        Public Property TextAngle As Single
        Public Property TextEffect As TextEffect
        Public Property TextImageRelation As MultiRowTextImageRelation
        Public Property TextIndent As Integer
        Public Property WordWrap As MultiRowTriState

        Friend Sub subBind(s As DataGridViewCellStyle)
            mdgv = s
            If Font IsNot Nothing Then s.Font = Font
            If TextAlign <> 0 Then s.Alignment = CType(TextAlign, DataGridViewContentAlignment)
            subPush()
        End Sub

        Private Sub subPush()
            If mdgv Is Nothing Then Return
            If Not mcolBack.IsEmpty Then mdgv.BackColor = mcolBack
            ' The first gradient color is written after BackColor, so it overwrites BackColor. The
            ' cell gets one flat fill in place of the gradient that GrapeCity MultiRow paints from
            ' GradientStyle and GradientDirection.
            If mcolGrad IsNot Nothing AndAlso mcolGrad.Length > 0 Then mdgv.BackColor = mcolGrad(0)
            If Not mcolFore.IsEmpty Then mdgv.ForeColor = mcolFore
        End Sub
    End Class

    Public Class Border
        Public Property Outline As Line
        Public Property Left As Line
        Public Property Right As Line
        Public Property Top As Line
        Public Property Bottom As Line
    End Class

    Public Structure Line
        Public ReadOnly Style As LineStyle
        Public ReadOnly Color As Color
        Public Sub New(style As LineStyle, color As Color)
            Me.Style = style
            Me.Color = color
        End Sub
    End Structure

End Namespace

' Declares the controls of a Windows form for entering special-sale data. The controls are a
' header panel, a key panel, a multi-row detail grid and a function-key panel. The key panel holds
' from/to date and time fields, a store code box with a combo and a name label, a special-sale
' code and name, and a discount rate with two radio buttons choosing the price it applies to. It
' also holds constants mapping actions to function-key numbers, the path of an XML
' screen-definition file, and boolean flags that control focus moves around the grid. Dispose
' frees the designer's component container before calling the base form.
Imports GrapeCity.Win.MultiRow
Imports Oracle.DataAccess.Client
Imports System.Xml

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmH0510MT
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container exists only when the designer added components, so the null
        ' check avoids a failure when there are none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are released even when
        ' there is no container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblSTIME As System.Windows.Forms.Label
    Friend WithEvents lblSDate As System.Windows.Forms.Label
    Friend WithEvents txtSDate_From As NnsTextBox.NnsTextBox
    Friend WithEvents txtSTIME_From As NnsTextBox.NnsTextBox
    Friend WithEvents cboTenpo As System.Windows.Forms.ComboBox
    Friend WithEvents txtTenpo As NnsTextBox.NnsTextBox
    Friend WithEvents lblTenpoNM As System.Windows.Forms.Label
    Friend WithEvents lblTenpoCD As System.Windows.Forms.Label
    Friend WithEvents txtSTIME_To As NnsTextBox.NnsTextBox
    Friend WithEvents txtSDate_To As NnsTextBox.NnsTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTOKUBAI As NnsTextBox.NnsTextBox
    Friend WithEvents lbl特売CD As System.Windows.Forms.Label
    Friend WithEvents txtTOKUBAI_NM As NnsTextBox.NnsTextBox
    Friend WithEvents cboTOKUBAI As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt値引率 As NnsTextBox.NnsTextBox
    Friend WithEvents rbn売単価 As System.Windows.Forms.RadioButton
    Friend WithEvents rbn定価 As System.Windows.Forms.RadioButton
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents lblTaxName As System.Windows.Forms.Label
    ''' <summary>
    ''' The detail grid is laid out by the template declared on the next line.
    ''' </summary>
    Friend WithEvents mrsMeisai As GrapeCity.Win.MultiRow.GcMultiRow
    Friend WithEvents Template_F0510MT1 As H0510MT.Template_F0510MT
    Friend WithEvents lbl原価は税抜額 As System.Windows.Forms.Label
    Friend WithEvents lbl売価は税抜額 As System.Windows.Forms.Label

    '共通宣言
    Public gudtMyIni As HandyIni
    ''' <summary>
    ''' This is a relative path that starts with a backslash, so it is not a complete path by
    ''' itself.
    ''' </summary>
    Private Const C_FILE_MyXML As String = "\INI\H0510MT_特売入力.xml"

    ''' <summary>
    ''' These are function-key numbers for each action. The values are not consecutive, and F新規 and
    ''' F印刷 both equal 6.
    ''' </summary>
    Private Const F終了 = 1
    Private Const F中止 = 3
    Private Const F取込HT = 5
    Private Const F新規 = 6
    Private Const F商品選択 = 7
    Private Const F対象 = 9
    Private Const F対外 = 10
    Private Const F印刷 = 6
    Private Const F検索 = 11
    Private Const F実行 = 12
    Private Const F担当 = 13
    Private Const F設定 = 17
    Private Const F削消 = 21
    Private Const F削除 = 22

    Private mblnChk_Cancel As Boolean
    Private mblnERR_On As Boolean
    Private mblnFlgUpKey As Boolean

    Private mXml画面定義 As XmlData

    Private mIniCnnState As System.Data.ConnectionState
    '他のフォームから呼ばれた時点の、common.gcnTorbeNix.stateを記憶

    '２重起動をチェックする変数
    '共有アカウントのデータ格納用（ 0=共有データ、 100=その他、 0コード=データなし)

#Region " MultiRow の設定 "
    '他のコントロールへのフォーカス移動可否フラグ
    Private mblnNextMRow As Boolean
    '無効行へのフォーカス移動不可判定フラグ（True:行追加できる行　False:移動不可）
    Private mblnFlgMrsNG As Boolean

#End Region

End Class

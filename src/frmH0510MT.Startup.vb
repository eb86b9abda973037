' Startup code for a Windows form. The constructors can take a shared connection object. Load
' reads the screen definition, fills in default master labels, builds the header and function-key
' panels, sets multi-row properties and decides the per-user mode. Shown initializes the screen,
' loads initial data and adjusts the tax labels. FormClosed saves the last staff, level and CSV
' path back to the shared settings, then closes the connection only if it was closed when Load
' ran. mIniCnnState and mblnFkeyUse carry state between these events.
Imports GrapeCity.Win.MultiRow
Imports System.Data.OracleClient
Imports Oracle.DataAccess.Client
Imports ORACLE_Common

Partial Public Class frmH0510MT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds indices 0 to 24 and is passed to subInit_FuncPanel during Load; subFkey_Function
    ''' copies only indices 1 to 24 to the panel, so index 0 is never used there.
    ''' </summary>
    Dim mblnFkeyUse(24) As Boolean              'Fキー使用不可設定

#Region "コンストラクタ"

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub New(ByVal strArg As String)
        Me.New()
    End Sub

    ''' <summary>
    ''' メニューから実行する時に使用するコンストラクタ。
    ''' 新たなコネクションは張らず、メニュー側のコネクションを使用する
    ''' </summary>
    ''' <param name="objCommDB">コネクションを持つクラス</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        ' Chaining to Me.New() runs InitializeComponent before the shared connection is stored.
        Me.New()
        ' Storing the caller's object here means Load's null check reuses it instead of creating a
        ' new one.
        gobjCommDB = objCommDB
    End Sub

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()
        gobjCommDB = objCommDB
    End Sub

#End Region

#Region "グローバル項目定義宣言"

    Dim mctrlKey(8) As Control

    Dim mblnDoubleAction As Boolean = False

    Dim mblnModeASP As Boolean = False
    Dim mstrUserDir As String = ""

#End Region

#Region "プライベートプロシージャ"

    ''' <summary>
    ''' A missing label gets a default. Only a label defined in the XML rebuilds its matching
    ''' message; for example, a store label "A" gives "A 未登録". The supplier label has no message,
    ''' and the default case leaves the message globals untouched.
    ''' </summary>
    Private Sub subCheckMasterName()
        'マスタ　名称の設定
        If mXml画面定義.XmlTENPO = Nothing Then
            mXml画面定義.XmlTENPO = "店舗"
        Else
            gstrMsg店舗未登録 = mXml画面定義.XmlTENPO & " 未登録"
        End If
        If mXml画面定義.XmlBUMON = Nothing Then
            mXml画面定義.XmlBUMON = "部門"
        Else
            gstrMsg部門未登録 = mXml画面定義.XmlBUMON & " 未登録"
            gstrMsg部門扱い = mXml画面定義.XmlBUMON & "扱い"
        End If
        If mXml画面定義.XmlSIIRE = Nothing Then
            mXml画面定義.XmlSIIRE = "仕入先"
        End If
        If mXml画面定義.XmlSYOHN = Nothing Then
            mXml画面定義.XmlSYOHN = "商品"
        Else
            gstrMsg商品未登録 = mXml画面定義.XmlSYOHN & " 未登録"
        End If
        If mXml画面定義.XmlTANTO = Nothing Then
            mXml画面定義.XmlTANTO = "担当者"
        Else
            gstrMsg担当者未登録 = mXml画面定義.XmlTANTO & " 未登録"
        End If
    End Sub

#End Region

#Region "フォームイベント"
    Private Sub frmH0510MT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If gobjCommDB Is Nothing Then gobjCommDB = New clsCommDB.mclsCommDB
        ' Remembers whether the connection was already open, so FormClosed can tell whether this
        ' form should close it.
        mIniCnnState = gobjCommDB.mcnnMate.State

        genmMode = 処理Mode.Free
        ' If main startup fails, End stops the whole application rather than just this form.
        If Not fncStartMain() Then
            End
        End If

        'XMLファイルの読込み
        subXml_画面定義_Read()

        ' This must run after the XML read, because it tests the values that read loads.
        subCheckMasterName()

        'ヘッダー項目の作成・表示
        subInit_HeadPanel()

        'Fキー項目の作成
        Call subInit_FuncPanel(Me.mblnFkeyUse)

        'マルチロー項目プロパティ設定
        subSet_MrsPropaty()

        'ハンディターミナルのINIファイル読込処理
        mblnModeASP = False
        mstrUserDir = ""
        Dim objVer As System.Diagnostics.FileVersionInfo
        objVer = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        Dim Ver = Val(objVer.ProductVersion.Replace(".", ""))
        If Ver >= 2050 Then
            ' Per-user mode needs both the newer DLL and system type 1; the directory becomes "\"
            ' + user dir + "\" + user ID.
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
                mstrUserDir = "\" & gobjCommDB.mstrUSER_DIR & "\" & gobjCommDB.gstrUSER_ID
            End If
        End If
        Dim IntEX As Integer
        IntEX = fncReadHandyIni()
        ' A negative result only shows a warning, and loading continues.
        If IntEX < 0 Then
            Dim strWrk As String = _
            "設定ファイル Handy_B.xmlが無いか、又は 設定内容が不正です。"
            MessageBox.Show(strWrk, "確認", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub frmH0510MT_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '画面初期化
        Call sub画面初期化(True)

        'Fキーモード初期化
        Call subFkey_Function()

        'ヘッダー情報初期設定（担当者コード）
        Call CntHP.mcntHP_Disp()

        Me.Refresh()

        '初期情報取得
        Call subInitDB()

        ' When the flag is off, header cell 8's caption is cleared, and Refresh redraws the grid.
        If Not gobjTOKBI.mblnTAISYO_Add Then
            Me.mrsMeisai.ColumnHeaders(0).Cells(8).Value = ""
            mrsMeisai.Refresh()
        End If
        If gbln定価_税抜 Then
            Me.mrsMeisai.ColumnHeaders(0).Cells(4).Value = "定価(税抜)"
            lblTaxName.Text &= " （定価は税抜）"
            mrsMeisai.Refresh()
        End If
        ' A configured tax name replaces the label text, including any tax-excluded suffix added
        ' just above.
        If Trim(gstrTaxName) <> "" Then
            lblTaxName.Text = gstrTaxName
        End If
        If gintTaxType = 2 Then
            lbl売価は税抜額.Visible = True
            If Trim(gstrTaxName) = "" Then
                lblTaxName.Visible = False
            End If
        End If
        If gint原価_税抜 = 2 Then
            lbl原価は税抜額.Visible = True
        End If
    End Sub

    Private Sub frmH0510MT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()
        ' A connection that was open at load belongs to the caller, so it is left open.
        If mIniCnnState = ConnectionState.Closed Then
            gobjCommDB.mcnnMate.Close()
        End If
    End Sub

#End Region

#Region "初期値を取得する"
    Private Sub subInitDB()

        Me.Cursor = Cursors.WaitCursor

        '表示アニメ開始
        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        Dim strErrInf As String
        strErrInf = fncInitDB()
        ' Any non-empty error text is shown, and then End terminates the application.
        If strErrInf <> "" Then
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErrInf, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        'レイアウト用共通マスタの取得
        modH0510MF_Get.subMF_Index_Get_Tenpo(cboTenpo)

        subTANTO_Get(False)

        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        ' This repeats until header item 8 holds a positive staff code, so it ends only when
        ' something sets it.
        While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        End While

        'ヘッダー情報初期設定（担当者コード）
        Call CntHP.mcntHP_Disp()

        Call sub画面初期化(False)

        ' The value 99999 means no fixed store; any other value locks the store fields and moves
        ' focus to the sale entry.
        If gintIni処理店舗 <> 99999 Then   '99999以外ならば初期設定
            txtTenpo.Text = gintIni処理店舗.ToString
            txtTenpo.Enabled = False
            cboTenpo.Enabled = False
            lblTenpoNM.Text = modH0510MF_Get.fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            txtTOKUBAI.Focus()
        Else
            txtTenpo.Text = gintIni店舗.ToString
            lblTenpoNM.Text = modH0510MF_Get.fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
            txtTenpo.Focus()
        End If

        'レイアウト用共通マスタの取得
        modH0510MF_Get.subMF_Index_Get_TokNM(Me.txtTenpo.Text, Me.cboTOKUBAI)

        mblnChk_Cancel = False

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Fキー制御"
    Private Sub subFkey_Function()
        Dim intCnt As Integer

        For intCnt = 1 To 24
            CntFP.mcntFPintF_FUNC(intCnt) = mblnFkeyUse(intCnt)
        Next

        CntFP.cntsubFP_Disp(1)     'Fキーのパネル表示
    End Sub
#End Region

End Class

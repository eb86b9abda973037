Imports System.Reflection

''' <summary>
''' テストの足場: 画面を STA スレッドで動かし、開いたダイアログ・メッセージに順に答える。
''' データベースは出荷の SQL から作った DB を一時フォルダに写して使う。
''' </summary>
Module UI
    ''' <summary>
    ''' Answers are consumed in order, one for each modal form the timer finds. mlstShown stops a
    ''' showing form from being answered twice, and mstrUnexpected keeps only the first unexpected
    ''' dialog.
    ''' </summary>
    Private mqueAnswer As New Queue(Of Action(Of Form))
    Private mlstShown As New List(Of Form)
    Private mstrUnexpected As String
    Public glstMsg As New List(Of String)          '表示されたメッセージ（MessageBox の本文）

    '-- テスト本体を UI スレッドで実行。INI は元に戻し、答えの残りと想定外のダイアログは失敗
    Public Sub Run(ByVal act As Action)
        Dim exErr As Exception = Nothing
        ' INI files are snapshotted byte for byte and rewritten after the thread ends. Files a
        ' test changes or deletes come back, but files it adds are not removed.
        Dim strIni As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(H0510MT.frmH0510MT).Assembly.Location), "INI")
        Dim dicIni As New Dictionary(Of String, Byte())
        For Each strFile As String In IO.Directory.GetFiles(strIni)
            dicIni(strFile) = IO.File.ReadAllBytes(strFile)
        Next
        ' This state is module-wide, so it is reset before every test.
        mqueAnswer.Clear() : mlstShown.Clear() : glstMsg.Clear() : mstrUnexpected = Nothing
        Dim th As New Threading.Thread(
            Sub()
                ' The WinForms timer runs on the test thread and keeps ticking inside modal
                ' message loops. That is how subTick answers dialogs while act() is blocked.
                Dim tmr As New Timer With {.Interval = 20}
                AddHandler tmr.Tick, AddressOf subTick
                tmr.Start()
                Try
                    act()
                Catch ex As Exception
                    exErr = ex
                Finally
                    tmr.Stop()
                    ' ToList copies OpenForms first, because disposing forms changes that
                    ' collection.
                    For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                        frm.Dispose()
                    Next
                End Try
            End Sub)
        ' WinForms forms and dialogs require a single-threaded apartment.
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start()
        th.Join()
        For Each kv In dicIni
            IO.File.WriteAllBytes(kv.Key, kv.Value)
        Next
        ' The exception is rewrapped with ToString so the inner stack trace from the UI thread
        ' survives.
        If exErr IsNot Nothing Then Throw New Exception(exErr.ToString())
        Assert.Null(mstrUnexpected)
        Assert.Empty(mqueAnswer)
    End Sub

    '-- 次に開くモーダル画面への答え
    Public Sub Answer(ByVal act As Action(Of Form))
        mqueAnswer.Enqueue(act)
    End Sub

    '-- 次に出るメッセージに答える
    Public Sub AnswerMsg(Optional ByVal res As DialogResult = DialogResult.OK)
        ' Setting DialogResult on a modal form closes it with that result.
        Answer(Sub(f) f.DialogResult = res)
    End Sub

    Private Sub subTick(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Only visible modal forms that have not already been handled are answered.
            If Not frm.Modal OrElse Not frm.Visible OrElse mlstShown.Contains(frm) Then Continue For
            mlstShown.Add(frm)
            AddHandler frm.VisibleChanged, AddressOf subHidden
            ' The text is read from a non-public msgbox_text field when the form type has one.
            ' Other dialogs add nothing to glstMsg.
            Dim fld As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If fld IsNot Nothing Then glstMsg.Add(CStr(fld.GetValue(frm)))
            If mqueAnswer.Count = 0 Then
                mstrUnexpected = If(mstrUnexpected, "想定外の画面: " & frm.Text & " " & glstMsg.LastOrDefault())
                ' Cancelling closes the dialog so the test cannot hang waiting on it.
                frm.DialogResult = DialogResult.Cancel
            Else
                mqueAnswer.Dequeue()(frm)
            End If
        Next
    End Sub

    '-- 同じ画面を再び開いた時にも答えるため、閉じたら外す
    Private Sub subHidden(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler CType(sender, Form).VisibleChanged, AddressOf subHidden
        mlstShown.Remove(CType(sender, Form))
    End Sub

    '-- ダイアログ上のコントロール
    Public Function Ctl(Of T As Control)(ByVal frm As Control, ByVal strName As String) As T
        ' The search is recursive through child controls; when nothing matches, indexing (0)
        ' throws.
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Public Sub Click(ByVal frm As Form, ByVal strName As String)
        Ctl(Of Button)(frm, strName).PerformClick()
    End Sub

    '-- 画面の Private な手続きを呼ぶ（イベント処理など）
    Public Function CallPrivate(ByVal obj As Object, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        ' Only non-public instance methods are found. Any other name makes GetMethod return
        ' Nothing, so the call fails.
        Return obj.GetType().GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    '-- 一時フォルダの DB（exe 横の新規 DB の写し）を持つ接続クラス（メニューから渡すもの）
    Public Function fncCommDB() As clsCommDB.mclsCommDB
        Dim obj As New clsCommDB.mclsCommDB
        ' A new GUID per call gives each test its own database file.
        Dim strDB As String = IO.Path.Combine(IO.Path.GetTempPath(), "H0510MT_" & Guid.NewGuid().ToString("N") & ".db")
        ' The database named by Xml初期設定.XmlDB is copied from beside the clsCommDB assembly.
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(obj.GetType().Assembly.Location), obj.Xml初期設定.XmlDB), strDB)
        obj.mcnnMate = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strDB)
        Return obj
    End Function

    '-- メニューからの起動（Load と Shown まで）
    Public Function fncStart(Optional ByVal objCommDB As clsCommDB.mclsCommDB = Nothing) As H0510MT.frmH0510MT
        Dim frm As H0510MT.frmH0510MT
        If objCommDB Is Nothing Then objCommDB = fncCommDB()
        frm = New H0510MT.frmH0510MT(objCommDB)
        frm.Show()
        ' DoEvents lets Load and Shown run before the form is returned.
        Application.DoEvents()
        Return frm
    End Function

    '-- SQL の結果（1 列目の値の一覧）
    Public Function fncQuery(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strSQL As String) As List(Of String)
        Dim lst As New List(Of String)
        ' The connection opens on first use and stays open for later queries.
        If objCommDB.mcnnMate.State = ConnectionState.Closed Then objCommDB.mcnnMate.Open()
        Using cmd = objCommDB.mcnnMate.CreateCommand()
            cmd.CommandText = strSQL
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    ' Only the first column is collected, so a statement without rows yields an
                    ' empty list.
                    lst.Add(rd(0).ToString())
                End While
            End Using
        End Using
        Return lst
    End Function
End Module

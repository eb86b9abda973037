' Stand-in for the suite's clsCommDB.dll: start-up settings (INI/CommDB.xml) and the connection to the
' database, here an SQLite file created from H0510MT.sql instead of the Oracle server.
Imports System.IO
Imports System.Xml.Serialization
Imports Mono.Data.Sqlite

Namespace clsCommDB

    Public Class mclsCommDB
        Public mcnnMate As System.Data.Common.DbConnection     '接続(作成時は閉じたまま)
        Public gintSYS_TYPE As Integer
        Public mstrUSER_DIR As String
        Public gstrUSER_ID As String
        Public Xml初期設定 As cls初期設定

        Private mstrXmlPath As String

        Public Sub New()
            Dim strDir As String = Path.GetDirectoryName(GetType(mclsCommDB).Assembly.Location)
            mstrXmlPath = Path.Combine(strDir, "INI", "CommDB.xml")
            Using fs As New FileStream(mstrXmlPath, FileMode.Open, FileAccess.Read)
                Xml初期設定 = CType(New XmlSerializer(GetType(cls初期設定)).Deserialize(fs), cls初期設定)
            End Using
            gintSYS_TYPE = CInt(Val(Xml初期設定.XmlSYS_TYPE))
            mstrUSER_DIR = Xml初期設定.XmlUSER_DIR
            gstrUSER_ID = Xml初期設定.XmlUSER_ID

            Dim strDB As String = Path.Combine(strDir, Xml初期設定.XmlDB)
            Dim blnNew As Boolean = Not File.Exists(strDB)
            mcnnMate = New SqliteConnection("Data Source=" & strDB)
            If blnNew Then
                ' DBが無い時はスキーマとサンプルデータで作成
                mcnnMate.Open()
                Using cmd = mcnnMate.CreateCommand()
                    cmd.CommandText = File.ReadAllText(Path.Combine(strDir, "H0510MT.sql"))
                    cmd.ExecuteNonQuery()
                End Using
                mcnnMate.Close()
            End If
        End Sub

        '共通終了: 初期設定を書き戻す
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrXmlPath, False, New System.Text.UTF8Encoding(False))
                Call New XmlSerializer(GetType(cls初期設定)).Serialize(sw, Xml初期設定)
            End Using
        End Sub
    End Class

    Public Class cls初期設定
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml処理店舗 As String
        Public Xml端末 As String
        Public Xml担当者 As String
        Public Xml担当Level As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlSYS_TYPE As String
        Public XmlUSER_DIR As String
        Public XmlUSER_ID As String
        Public XmlDB As String
    End Class

End Namespace

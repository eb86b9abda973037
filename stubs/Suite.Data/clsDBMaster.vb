' Stand-in for the suite's clsDBMaster (master numbers) and the small SQL helper the stand-in data classes share.
Imports System.Data.Common

Namespace clsDBMaster

    Public Enum MTNO
        TANTO = 14
    End Enum

    Friend Module modDB
        ' 接続を(閉じていれば)開き、@p0, @p1 ... にパラメータを付けたコマンドを返す
        Friend Function fncCmd(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As DbCommand
            Dim cnn As DbConnection = objCommDB.mcnnMate
            If cnn.State = ConnectionState.Closed Then cnn.Open()
            Dim cmd As DbCommand = cnn.CreateCommand()
            cmd.CommandText = strSQL
            For i As Integer = 0 To objPrm.Length - 1
                Dim prm As DbParameter = cmd.CreateParameter()
                prm.ParameterName = "@p" & i
                prm.Value = objPrm(i)
                cmd.Parameters.Add(prm)
            Next
            Return cmd
        End Function
    End Module

End Namespace

' Stand-in for the suite's clsBUMON (department master): the tax class of one department from table BUMON.
Imports clsDBMaster.modDB

Namespace clsBUMON

    Public Class mclsBUMON
        Public Structure Data
            Public mintKAISYA, mintCD, mintURITAX As Integer
        End Structure

        Public mudtBUMON() As Data
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        Public Function fnc部門_get() As Boolean
            Using cmd = fncCmd(mobjCommDB, "SELECT URITAX FROM BUMON WHERE KAISYA = @p0 AND CD = @p1",
                               mudtBUMON(0).mintKAISYA, mudtBUMON(0).mintCD)
                Dim obj As Object = cmd.ExecuteScalar()
                If obj Is Nothing Then Return False
                mudtBUMON(0).mintURITAX = Convert.ToInt32(obj)
                Return True
            End Using
        End Function
    End Class

End Namespace

' Stand-in for the suite's clsTANTO (staff master): name, level and password of one staff member from table TANTO.
Imports clsDBMaster.modDB

Namespace clsTANTO

    Public Class mclsTANTO
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String
        Public mintLevel As Integer
        Public mintPassWord As Integer
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        Public Function fncTANTO_Check() As Boolean
            mstrTANTO_Name = "" : mintLevel = 0 : mintPassWord = 0
            Using cmd = fncCmd(mobjCommDB, "SELECT NM, LEVEL, PASSWORD FROM TANTO WHERE KAISYA = @p0 AND CD = @p1", mintKAISYA, mlngCD)
                Using dr = cmd.ExecuteReader()
                    If Not dr.Read() Then Return False
                    mstrTANTO_Name = CStr(dr("NM"))
                    mintLevel = Convert.ToInt32(dr("LEVEL"))
                    mintPassWord = Convert.ToInt32(dr("PASSWORD"))
                    Return True
                End Using
            End Using
        End Function
    End Class

End Namespace

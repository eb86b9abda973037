' Stand-in for the suite's clsTOKNM (sale names): one sale header by company/store/code from table TOKNM.
Imports clsDBMaster.modDB

Namespace clsTOKNM

    Public Class mclsTOKNM
        Public Structure Data
            Public mintKAISYA, mintTENPO, mintCD As Integer
            Public mstrNM As String
            Public mintSTRDATE, mintENDDATE, mintSTRTIME, mintENDTIME As Integer
        End Structure

        Public mudtTOKNM() As Data
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        Public Function fnc特売名_get() As Boolean
            With mudtTOKNM(0)
                Using cmd = fncCmd(mobjCommDB, "SELECT NM, STRDATE, ENDDATE, STRTIME, ENDTIME FROM TOKNM WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2",
                                   .mintKAISYA, .mintTENPO, .mintCD)
                    Using dr = cmd.ExecuteReader()
                        If Not dr.Read() Then Return False
                        .mstrNM = CStr(dr("NM"))
                        .mintSTRDATE = Convert.ToInt32(dr("STRDATE"))
                        .mintENDDATE = Convert.ToInt32(dr("ENDDATE"))
                        .mintSTRTIME = Convert.ToInt32(dr("STRTIME"))
                        .mintENDTIME = Convert.ToInt32(dr("ENDTIME"))
                        Return True
                    End Using
                End Using
            End With
        End Function
    End Class

End Namespace

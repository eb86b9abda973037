' Stand-in for the suite's clsSYOHN (product master): one product by company/store/code from table SYOHN.
Imports clsDBMaster.modDB

Namespace clsSYOHN

    Public Class mclsSYOHN
        Public Structure Data
            Public mintKAISYA, mintTENPO As Integer
            Public mlngCD As Long
            Public mstrNM As String
            Public mintBUMON, mintURITAX As Integer
            Public mdecDKIN, mdecDKINS, mdecUKIN, mdecUKINS, mdecTEIKA As Decimal
            Public mintMIX, mintDELDATE As Integer
        End Structure

        Public mudtSYOHN() As Data
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ' 商品取得: 店舗の行を優先、無ければ全店(TENPO 0)の行
        Public Function fnc商品_get() As Boolean
            Dim udt As New Data
            udt.mintKAISYA = mudtSYOHN(0).mintKAISYA
            udt.mintTENPO = mudtSYOHN(0).mintTENPO
            udt.mlngCD = mudtSYOHN(0).mlngCD
            mudtSYOHN(0) = udt
            Using cmd = fncCmd(mobjCommDB, "SELECT * FROM SYOHN WHERE KAISYA = @p0 AND CD = @p1 AND TENPO IN (@p2, 0) ORDER BY TENPO DESC LIMIT 1",
                               udt.mintKAISYA, udt.mlngCD, udt.mintTENPO)
                Using dr = cmd.ExecuteReader()
                    If Not dr.Read() Then Return False
                    udt.mstrNM = CStr(dr("NM"))
                    udt.mintBUMON = Convert.ToInt32(dr("BUMON"))
                    udt.mintURITAX = Convert.ToInt32(dr("URITAX"))
                    udt.mdecDKIN = Convert.ToDecimal(dr("DKIN"))
                    udt.mdecDKINS = Convert.ToDecimal(dr("DKINS"))
                    udt.mdecUKIN = Convert.ToDecimal(dr("UKIN"))
                    udt.mdecUKINS = Convert.ToDecimal(dr("UKINS"))
                    udt.mdecTEIKA = Convert.ToDecimal(dr("TEIKA"))
                    udt.mintMIX = Convert.ToInt32(dr("MIX"))
                    udt.mintDELDATE = Convert.ToInt32(dr("DELDATE"))
                End Using
            End Using
            mudtSYOHN(0) = udt
            Return True
        End Function
    End Class

End Namespace

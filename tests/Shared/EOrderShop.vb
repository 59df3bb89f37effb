Imports Newtonsoft.Json.Linq

' Test helper shared by the e-order tests of mPos and mPosBack (linked into each): the shop as a
' registered copy has it (its registration carries the e-order merchant code, which Company Info
' shows read-only), on the e-order stand-in that stubs/EOrderApi/start.sh runs and points the
' settings at, and orders placed there as a customer's phone places them.
Public Module EOrderShop

    ''' <summary>
    ''' Gives the test's database a merchant code of its own (a new merchant on the stand-in), as
    ''' registering does, and the program's global read from it; returns the code.
    ''' </summary>
    Public Function UseEOrderMerchant(ByVal szPrefix As String) As String
        Dim szCode As String = szPrefix & Guid.NewGuid.ToString("N").Substring(0, 8)
        mdSqlComm.mdSQLFillParam(" UPDATE TCompany SET cmpEOrderMchtCode=@p0 ", szCode)
        mdConst.gszEOderMchtCode = szCode
        Return szCode
    End Function

    ''' <summary>Posts to the stand-in's customer entry (Customer/AddOrder); returns its answer.</summary>
    Public Function PlaceOrder(ByVal joOrder As JObject) As JToken
        joOrder("kp") = mdConst.gszEOderMchtCode
        Using wc As New Net.WebClient
            wc.Headers.Add("content-type", "application/json")
            Return JToken.Parse(wc.UploadString(mdConst.mdGetEOrderURL() & "/api/Customer/AddOrder", joOrder.ToString))
        End Using
    End Function

End Module

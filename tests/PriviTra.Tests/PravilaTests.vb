Imports PriviTra

''' <summary>The size and wall tables that automatic sizing rests on, and the licence check.</summary>
Public Class PravilaTests

    ''' <summary>
    ''' The cases fix the edges: 200 stays "200" but 200.1 gives "250", so an OD profile rounds up
    ''' to the next listed size. A profile past the table's end, a material and side pair without a
    ''' table, or a side other than OD or ID gives "0".
    ''' </summary>
    <Theory>
    <InlineData(200, "PE-HD KOR", "OD", "200")>
    <InlineData(200.1, "PE-HD KOR", "OD", "250")>
    <InlineData(631, "PE", "OD", "0")>
    <InlineData(100, "PVC", "OD", "0")>
    <InlineData(850, "GRP", "ID", "860")>
    <InlineData(401, "PE-HD KOR", "ID", "0")>
    <InlineData(100, "PP", "ID", "0")>
    <InlineData(100, "PVC", "XX", "0")>
    Sub OdaberiProfilPrviPut(profil As Double, materijal As String, dnId As String, ocekivano As String)
        Assert.Equal(ocekivano, Module1_h.odaberi_profil_prvi_put(profil, materijal, dnId))
    End Sub

    ''' <summary>
    ''' 160 gives 11 but 160.5 gives 0, so wall thickness needs an exact listed profile and does not
    ''' round up. An empty side gives 0.
    ''' </summary>
    <Theory>
    <InlineData(160, "PE-HD KOR", "OD", 11)>
    <InlineData(160.5, "PE-HD KOR", "OD", 0)>
    <InlineData(315, "PVC", "OD", 22)>
    <InlineData(250, "PE-HD KOR", "ID", 19)>
    <InlineData(315, "PE-HD KOR", "ID", 0)>
    <InlineData(300, "BETON", "ID", 22)>
    <InlineData(300, "PVC", "", 0)>
    Sub VratiDebljinuStjenkeCijevi(profil As Double, materijal As String, dnId As String, ocekivano As Double)
        ' The expected Double is turned into text, so 11 must come back as "11".
        Assert.Equal(ocekivano.ToString(), Module1_h.vrati_debljinu_stjenke_cijevi(profil, materijal, dnId))
    End Sub

    ''' <summary>No key is plugged in here, so both checks answer "not a user".</summary>
    <Fact>
    Sub LicencaBezKljuca_NijeKorisnik()
        Assert.Equal("KoRiSnIki", USB_Serial2.USBinformacija("1234ABCD"))
        ' This call gets the same serial followed by a semicolon and a second part, and must give
        ' the same answer.
        Assert.Equal("KoRiSnIki", USB_Serial2.USBinformacijaReg("1234ABCD;5678"))
    End Sub

End Class

''' <summary>
''' Program-wide state for paths, the open company and period, demo and campaign flags, and the
''' current task, together with a small task dispatcher and a character mapping. KaynnistaTyovaihe
''' reads gTyovaihe to choose which form to open, and sepa_DosSkanditWiniksi turns the 7-bit
''' characters [ { ] } \ | into Ä ä Å å Ö ö.
''' </summary>
Module Globalit
    Public gJuurenPolku As String
    Public gSoftanPolku As String
    Public gFirmanPolku As String
    Public gYrityksenNimi As String
    Public gTilikaudenNimi As String
    Public gTilirungonNimi As String
    Public gAppPath As String
    Public gDemoversio As Boolean
    Public gKampanja As Boolean
    Public gTpSarakkeita As Integer
    Public gScrollKorkeusVaaka As Single = 45
    Public gScrollLeveysPysty As Single = 2
    Public myDataSet As DataSet
    Public gMDIformiLatautumassa As Boolean = True
    Public gKaikkiPvktKaynnissa As Boolean = False
    Public gTyovaihe As String
    Public gMaxTahtia As Integer
    Public gTulkinnanTyyppi As String
    Public gLoytyiAinakinYksi As Boolean
    ''' <summary>
    ''' A campaign lifts demo mode; without one (gKampanja False) demo mode stays as it is.
    ''' </summary>
    Sub OtaKampanjaHuomioonGdemoversiossa()
        If gDemoversio And gKampanja Then gDemoversio = False
    End Sub
    'Mitä työvaihetta kulloinkin suoritetaan
    Sub KaynnistaTyovaihe()
        ' Only "verkkotiliote" is handled, opening frmVerkkotiliote as an MDI child of frmMDI; any
        ' other value does nothing.
        If gTyovaihe = "verkkotiliote" Then
            frmVerkkotiliote.MdiParent = frmMDI
            frmVerkkotiliote.Show()

        End If
    End Sub
    Function sepa_DosSkanditWiniksi(ByVal t As String) As String
        ' No target letter is itself a source character, so the order of the replacements does not
        ' change the result.
        t = t.Replace("[", "Ä")
        t = t.Replace("{", "ä")
        t = t.Replace("]", "Å")
        t = t.Replace("}", "å")
        t = t.Replace("\", "Ö")
        t = t.Replace("|", "ö")
        Return (t)

    End Function
End Module

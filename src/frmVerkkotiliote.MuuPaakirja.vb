Partial Public Class frmVerkkotiliote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' csv pääkirja 1: one entry a line, "Tili;Tilin nimi;Päivämäärä;Tosite;Selite;Debet;Kredit".
    ''' </summary>
    Public Sub tulk_csv_paakirja_1()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            ' Headings and totals are passed over: the account must be a number and the date valid.
            If UBound(kentat) < 6 OrElse Not fe_vainNumeroita(kentat(0).Trim) OrElse pk_Pvm(kentat(2)) = "" Then Continue For
            pk_Kirjaa(pk_Pvm(kentat(2)), kentat(3), kentat(4), "", kentat(0).Trim, "****", fe_yleisVal(kentat(5)) - fe_yleisVal(kentat(6)))
        Next
    End Sub

    ''' <summary>
    ''' csv pääkirja 2: one entry a line, "Päivämäärä;Tosite;Tili;Selite;Summa", the amount signed
    ''' (debit positive, credit negative).
    ''' </summary>
    Public Sub tulk_csv_paakirja_2()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 4 OrElse pk_Pvm(kentat(0)) = "" OrElse Not fe_vainNumeroita(kentat(2).Trim) Then Continue For
            pk_Kirjaa(pk_Pvm(kentat(0)), kentat(1), kentat(3), "", kentat(2).Trim, "****", fe_yleisVal(kentat(4)))
        Next
    End Sub

    ''' <summary>
    ''' csv pääkirja 3: a line "Tili;Tilin nimi" opens each account, and its entries follow as
    ''' "Päivämäärä;Tosite;Selite;Debet;Kredit".
    ''' </summary>
    Public Sub tulk_csv_paakirja_3()
        pk_TileittainenPaakirja(0, 1, 2, 3)
    End Sub

    ''' <summary>
    ''' A ledger printed account by account: a row whose first cell starts with the account
    ''' number ("1910" or "1910 Pankkitili") opens each account, and its entries follow with the
    ''' date, voucher, text and debit in the columns given (0 = A) and credit next to debit. Rows
    ''' without a date (opening balances, totals) are passed over.
    ''' </summary>
    Private Sub pk_TileittainenPaakirja(ByVal pvmSarake As Integer, ByVal tositeSarake As Integer, ByVal seliteSarake As Integer, ByVal debetSarake As Integer)
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        Dim tili As String = ""
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If fe_vainNumeroita(fe_etsiSana(kentat(0).Trim, 1, " ")) Then
                tili = fe_etsiSana(kentat(0).Trim, 1, " ")
            ElseIf UBound(kentat) > debetSarake AndAlso tili <> "" AndAlso pk_Pvm(kentat(pvmSarake)) <> "" Then
                pk_Kirjaa(pk_Pvm(kentat(pvmSarake)), kentat(tositeSarake), kentat(seliteSarake), "", tili, "****", fe_yleisVal(kentat(debetSarake)) - fe_yleisVal(kentat(debetSarake + 1)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lean System (Roima) ledger export: "Tili;Tositenro;Kirjauspvm;Selite;Summa", the date as
    ''' yyyy-mm-dd and the amount signed with a decimal point (debit positive).
    ''' </summary>
    Public Sub tulk_csv_paakirja_4()
        gTulkinnanTyyppi = "dk"
        Dim kentat() As String
        For Each rivi As String In pk_Rivit()
            kentat = rivi.Split(";"c)
            If UBound(kentat) < 4 OrElse Not fe_vainNumeroita(kentat(0).Trim) OrElse pk_Pvm(kentat(2)) = "" Then Continue For
            pk_Kirjaa(pk_Pvm(kentat(2)), kentat(1), kentat(3), "", kentat(0).Trim, "****", fe_yleisVal(kentat(4)))
        Next
    End Sub

    ''' <summary>
    ''' The pasted lines for the ledger and journal routines. Quotes of csv files are dropped
    ''' and the tabs of a copy from Excel become ";", so both split alike.
    ''' </summary>
    Private Function pk_Rivit() As String()
        Dim tasamrk As String = txtLahdeAineisto.Text
        tasamrk = tasamrk.Replace(vbCr, vbLf)
        tasamrk = tasamrk.Replace(vbLf & vbLf, vbLf)
        tasamrk = tasamrk.Replace(vbTab, ";")
        tasamrk = tasamrk.Replace("""", "")
        Return tasamrk.Split(vbLf)
    End Function

    ''' <summary>
    ''' A date of the material as d.m.yyyy: "02.03.2026", "2.3.26", "2.3." (year from txtVuosi)
    ''' and "2026-03-02" all give "2.3.2026". Text that is no date gives "".
    ''' </summary>
    Private Function pk_Pvm(ByVal teksti As String) As String
        teksti = teksti.Trim
        If Not onkoPaivamaaraMuotoa(teksti) Then Return ""
        If teksti.Contains("-") Then
            Return CInt(teksti.Substring(8, 2)) & "." & CInt(teksti.Substring(5, 2)) & "." & teksti.Substring(0, 4)
        End If
        Dim osat() As String = teksti.Split("."c)
        If osat(2) = "" Then osat(2) = txtVuosi.Text
        If osat(2).Length = 2 Then osat(2) = "20" & osat(2)
        Return CInt(osat(0)) & "." & CInt(osat(1)) & "." & osat(2)
    End Function

    ''' <summary>
    ''' The date of the rows of a report that has none of its own (tuloslaskelma, tase, ledger
    ''' summary): the forced date when one is given, else the last day of the year.
    ''' </summary>
    Private Function pk_RaportinPvm() As String
        If txtPakkopaivays.Text.Trim <> "" Then Return txtPakkopaivays.Text.Trim
        Return "31.12." & txtVuosi.Text
    End Function

    ''' <summary>
    ''' Adds one row. A positive amount goes as given (debet, kredit), a negative one with the
    ''' sides swapped, and the amount is written positive ("1234,50"). A zero amount gives no
    ''' row. An empty lsno takes txtLsno.
    ''' </summary>
    Private Sub pk_Kirjaa(ByVal pvm As String, ByVal lsno As String, ByVal selite1 As String, ByVal selite2 As String, ByVal debet As String, ByVal kredit As String, ByVal maara As Double)
        If maara = 0 Then Exit Sub
        If lsno.Trim = "" Then lsno = txtLsno.Text
        If maara > 0 Then
            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, lsno.Trim, selite1.Trim, selite2.Trim, debet, kredit, Summana(maara.ToString("0.00")))
        Else
            ResultGrid.Rows.Add(txtTosno.Text, pvm, EntryTypeBox.Text, txtKustP.Text, lsno.Trim, selite1.Trim, selite2.Trim, kredit, debet, Summana((-maara).ToString("0.00")))
        End If
    End Sub

End Class

''' <summary>Règles de General sur lesquelles reposent les traitements : chiffrement, clés RIB/IBAN, littéraux SQL, découpage.</summary>
Public Class GeneralTests

    <Fact>
    Public Sub CrypterEtDeCrypterSontInverses()
        For Each strTexte In {"oui", "non", "Société Générale € 12,50", ""}
            ' The round trip covers accents, the euro sign and the empty string.
            Assert.Equal(strTexte, General.DeCrypter(General.Crypter(strTexte)))
        Next
        ' stable (les recherches comparent des valeurs chiffrées) et sans rien du texte en clair
        Assert.Equal(General.Crypter("oui"), General.BooleanToCodeCrypte(True))
        Assert.NotEqual(General.Crypter("oui"), General.Crypter("non"))
        Assert.DoesNotContain("oui", General.Crypter("oui"))
        ' une valeur qui n'a pas été chiffrée ne se déchiffre pas en "oui" ni en "non"
        Assert.Equal("", General.DeCrypter("oui"))
        Assert.Equal("", General.DeCrypter(DBNull.Value))
    End Sub

    <Fact>
    Public Sub LesClesRibEtIbanSeCalculentEtSeControlent()
        ' With "00" appended, GeneralControlerRib returns the key, "06". With the right key
        ' appended it returns "97", and with a wrong key it returns something else.
        Assert.Equal("06", General.GeneralControlerRib("20041010050500013M026" & "00"))
        Assert.Equal("97", General.GeneralControlerRib("20041010050500013M02606"))
        Assert.NotEqual("97", General.GeneralControlerRib("20041010050500013M02607"))
        ' The IBAN works the same way: with "00" as check digits the result is the key "14", and
        ' with the right key it is "97".
        Assert.Equal("14", General.CalculerClefIban("FR0020041010050500013M02606"))
        Assert.Equal("97", General.CalculerClefIban("FR1420041010050500013M02606"))
        Dim compte As New Compte_Emetteur With {.Numero_Compte = "FR14 2004 1010 0505 0001 3M02 606"}
        ' Spaced account numbers are accepted. Nothing means valid; otherwise the message names
        ' IBAN or RIB according to the form entered.
        Assert.Null(compte.ControleCoherenceBbanIban())
        compte.Numero_Compte = "FR15 2004 1010 0505 0001 3M02 606"
        Assert.Equal("La clef de contrôle n'est pas valide pour l'IBAN saisi.", compte.ControleCoherenceBbanIban())
        compte.Numero_Compte = "20041 01005 0500013M026 07"
        Assert.Equal("La clef de contrôle n'est pas valide pour le RIB saisi.", compte.ControleCoherenceBbanIban())
        compte.Numero_Compte = "20041 01005 0500013M026 06"
        Assert.Null(compte.ControleCoherenceBbanIban())
        Assert.Equal("20041 01005 0500013M026 06", General.GeneralFormaterRIB("20041010050500013M02606"))
    End Sub

    ''' <summary>Un montant et une date écrits dans une requête se relisent tels quels sur le chemin SQL Server.</summary>
    <Fact>
    Public Sub MontantsEtDatesSontDesLitterauxSql()
        ' With False, spaces are removed, the decimal separator becomes a dot and two decimals are
        ' written; 1234.565 rounds to 1234.57. With True, a comma is written.
        Assert.Equal("-1234.50", General.TransformerMontant("-1 234,5", False, 2))
        Assert.Equal("1234.57", General.TransformerMontant(1234.565D, False, 2))
        Assert.Equal("-1234,50", General.TransformerMontant("-1234.5", True, 2))
        Dim dt As New Date(2019, 6, 1, 14, 5, 9)
        ' The Access literal #MM/dd/yyyy# carries no time, unlike SQLFormaterDate.
        Assert.Equal("#06/01/2019#", General.FormaterDate(dt, False))
        Assert.Equal("'2019-06-01T14:05:09'", General.SQLFormaterDate(dt))
        ' la date Access est réécrite pour SQL Server comme SQLFormaterDate l'écrit
        Dim strRequete = "SELECT * FROM RELEVE WHERE REL_DATE_DEBUT = " & General.FormaterDate(dt, True)
        ' The string is rewritten through its ByRef argument, which the next assertion reads.
        SQLHelper.SQLServerUpdateRequete(strRequete)
        Assert.Equal("SELECT * FROM RELEVE WHERE REL_DATE_DEBUT = " & General.SQLFormaterDate(dt), strRequete)

        Demarrer()
        Dim strSoc = AccesModules.ListeModule.ModuleSociete.BDD()
        ' Any leftover row from an earlier run is removed first, so the lookup below matches only
        ' this insert.
        BaseDeDonnees.ExecuterRequete("DELETE FROM DOMICILIATION_SOCIETE WHERE DOS_INTITULE = 'LITTERAUX'", strSoc)
        Assert.Equal(1, BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_SOCIETE (DOS_INTITULE, DOS_SOLDE_INI, DOS_DATE_DERN_RLV, DOS_ACC_DATE) VALUES ('LITTERAUX', " &
            General.TransformerMontant("-1234,5", False, 2) & ", " & General.FormaterDate(dt, False) & ", " & General.SQLFormaterDate(dt) & ")", strSoc))
        Dim dr = BaseDeDonnees.RecupererDonneesDataRow("SELECT * FROM DOMICILIATION_SOCIETE WHERE DOS_INTITULE = 'LITTERAUX' AND DOS_SOLDE_INI = " & General.TransformerMontant(-1234.5, False, 2), strSoc)
        Assert.NotNull(dr)
        Assert.Equal(-1234.5, CDbl(dr("DOS_SOLDE_INI")))
        ' The column written from the Access literal is compared with dt.Date; the one written
        ' from SQLFormaterDate keeps the seconds.
        Assert.Equal(dt.Date, CDate(dr("DOS_DATE_DERN_RLV")))
        Assert.Equal(dt, CDate(dr("DOS_ACC_DATE")))
    End Sub

    <Fact>
    Public Sub CutStringSesDeuxFormes()
        ' With two arguments, the first n characters are kept. With three, the start is zero-based
        ' (5 gives "LIA"), a length past the end is clipped, and a start at the end gives "".
        Assert.Equal("SOLDE", General.CutString("SOLDELIA", 5))
        Assert.Equal("SOLDELIA", General.CutString("SOLDELIA", 50))
        Assert.Equal("LIA", General.CutString("SOLDELIA", 5, 3))
        Assert.Equal("IA", General.CutString("SOLDELIA", 6, 10))
        Assert.Equal("", General.CutString("SOLDELIA", 8, 2))
        Assert.Equal("", General.CutString("SOLDELIA", 0))
        Assert.Null(General.CutString(Nothing, 3))
        ' un caractère composé (e + accent) n'est pas coupé
        Assert.Equal("Ge" & ChrW(&H301), General.CutString("Ge" & ChrW(&H301) & "rard", 2))
    End Sub

End Class

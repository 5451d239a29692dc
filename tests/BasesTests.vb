Imports System.Data.SqlClient

''' <summary>Bases de données de module sur le chemin SQL Server ; présence et mise à jour des bases.</summary>
Public Class BasesTests

    Private ReadOnly strSoc As String = AccesModules.ListeModule.ModuleSociete.BDD()

    Private Function Compter(ByVal strTable As String, ByVal strCondition As String, ByVal strBase As String) As Integer
        Return CInt(BaseDeDonnees.RecupererDonneesBase("SELECT COUNT(*) AS N FROM " & strTable & " WHERE " & strCondition, strBase).Rows(0)("N"))
    End Function

    ''' <summary>Lecture, écriture (CLSRequeteInsert / CLSRequeteUpdate) et transaction sur la base d'un module.</summary>
    <Fact>
    Public Sub LesBasesSeLisentEtSEcriventSurLeCheminSql()
        Demarrer()
        Assert.True(SQLHelper.IsBaseSQL(strSoc))
        Assert.IsType(Of SqlConnection)(BaseDeDonnees.RecupererObjConnBases(strSoc, True, -1))
        BaseDeDonnees.ExecuterRequete("DELETE FROM SOCIETE WHERE SOC_VILLE IN ('D1 Lyon', 'D1 Paris')", strSoc)

        Dim insertion As New CLSRequeteInsert("SOCIETE")
        insertion.add("SOC_NOM", "L'Essai D1", 8)
        insertion.add("SOC_VILLE", "D1 Lyon")
        insertion.add("SOC_AD1", Nothing, 0, False)
        insertion.addInteger("ID_COFACE", "12")
        Assert.Equal(1, BaseDeDonnees.ExecuterRequete(insertion.ToRequeteString(), strSoc))
        Dim intCode As Integer = BaseDeDonnees.RecupererDonneeChamp(strSoc, "SOCIETE", "SOC_CODE", "SOC_VILLE = 'D1 Lyon'", False)
        Dim dr = BaseDeDonnees.RecupererDonneesDataRow("SELECT * FROM SOCIETE WHERE SOC_CODE = " & intCode, strSoc)
        Assert.Equal("LEssai ", dr("SOC_NOM")) ' bornée à 8 caractères, puis sans apostrophe
        Assert.Equal(DBNull.Value, dr("SOC_AD1"))
        Assert.Equal(12, CInt(dr("ID_COFACE")))

        Dim miseAJour As New CLSRequeteUpdate("SOCIETE")
        miseAJour.add("SOC_VILLE", "D1 Paris")
        miseAJour.addInteger("ID_COFACE", "13")
        miseAJour.addWhereInteger("SOC_CODE", intCode)
        Assert.Equal(1, BaseDeDonnees.ExecuterRequete(miseAJour.toRequeteString(), strSoc))
        Assert.Equal(13, CInt(BaseDeDonnees.RecupererDonneeChamp(strSoc, "SOCIETE", "ID_COFACE", "SOC_VILLE = 'D1 Paris'", False)))

        ' une transaction validée écrit tout ; une transaction dont une requête échoue n'écrit rien
        Assert.Equal(2, BaseDeDonnees.ExecuterTransaction(New List(Of String) From {
            "INSERT INTO NO_EMETTEUR (DOS_CODE, APPL_CODE, DOS_EMETTEUR) VALUES (" & intCode & ", 'D1', '111')",
            "UPDATE SOCIETE SET SOC_CP = '69000' WHERE SOC_CODE = " & intCode}, strSoc))
        Assert.Equal(-1, BaseDeDonnees.ExecuterTransaction(New List(Of String) From {
            "INSERT INTO NO_EMETTEUR (DOS_CODE, APPL_CODE, DOS_EMETTEUR) VALUES (" & intCode & ", 'D1', '222')",
            "UPDATE TABLE_ABSENTE SET X = 1"}, strSoc))
        Assert.Equal(1, Compter("NO_EMETTEUR", "APPL_CODE = 'D1' AND DOS_CODE = " & intCode, strSoc))
        Assert.Equal("69000", BaseDeDonnees.RecupererDonneeChamp(strSoc, "SOCIETE", "SOC_CP", "SOC_CODE = " & intCode, False))

        ' transaction ouverte sur la base : les requêtes ajoutées ne sont écrites qu'à la validation
        BaseDeDonnees.OuvrirTransaction(strSoc)
        Assert.True(BaseDeDonnees.AddRequeteTransaction("UPDATE SOCIETE SET SOC_CP = '75000' WHERE SOC_CODE = " & intCode, strSoc))
        BaseDeDonnees.CommitTransaction(strSoc)
        Assert.Null(BaseDeDonnees.RecupererTransaction(strSoc))
        Assert.Equal("75000", BaseDeDonnees.RecupererDonneeChamp(strSoc, "SOCIETE", "SOC_CP", "SOC_CODE = " & intCode, False))
        BaseDeDonnees.ExecuterRequete("DELETE FROM NO_EMETTEUR WHERE APPL_CODE = 'D1'", strSoc)
    End Sub

    ''' <summary>Une requête en échec est rapportée comme le code le fait : -1 ou Nothing, la requête dans le rapport ou LogSql.</summary>
    <Fact>
    Public Sub UneRequeteEnEchecEstRapportee()
        Demarrer()
        Dim intRetour As Integer = 0
        Dim strRapport = RapportPendant(Sub() intRetour = BaseDeDonnees.ExecuterRequete("DELETE FROM TABLE_ABSENTE_D1", ListeBDD.CONNEXION, False))
        Assert.Equal(-1, intRetour)
        Assert.Contains("ERREUR : DELETE FROM TABLE_ABSENTE_D1", strRapport)
        Dim strLogSql = Path.Combine(Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), "log", "LogSql.txt")
        Assert.Null(BaseDeDonnees.RecupererDonneesBase("SELECT * FROM TABLE_ABSENTE_D1B", strSoc, False))
        Assert.Contains("SELECT * FROM TABLE_ABSENTE_D1B", File.ReadAllText(strLogSql))
        ' et la connexion reste utilisable
        Assert.NotNull(BaseDeDonnees.RecupererDonneesBase("SELECT * FROM VERSION", strSoc, False))
    End Sub

    ''' <summary>Les requêtes écrites pour Access passent sur SQL Server après SQLServerUpdateRequete.</summary>
    <Fact>
    Public Sub LesRequetesAccessSontReecritesPourSqlServer()
        Dim strRequete = "DELETE * FROM NO_EMETTEUR WHERE DateDiff('d', Date(), #6/1/2019#) < 0 AND APPL_CODE = 'D1R'"
        SQLHelper.SQLServerUpdateRequete(strRequete)
        Assert.Equal("DELETE FROM NO_EMETTEUR WHERE DATEDIFF(DAY, GETDATE(), '2019-06-01T00:00:00') < 0 AND APPL_CODE = 'D1R'", strRequete.Replace("DateDiff", "DATEDIFF"))
        strRequete = "ALTER TABLE T ADD COLUMN C Text(255)"
        SQLHelper.SQLServerUpdateRequete(strRequete)
        Assert.Equal("ALTER TABLE T ADD C NVARCHAR(255)", strRequete)
        strRequete = "UPDATE T SET D = #12/31/2019 23:59:58#, E = #1/1/1#"
        SQLHelper.SQLServerUpdateRequete(strRequete)
        Assert.Equal("UPDATE T SET D = '2019-12-31T23:59:58', E = '1900-01-01T00:00:00'", strRequete)

        Demarrer()
        BaseDeDonnees.ExecuterRequete("INSERT INTO NO_EMETTEUR (DOS_CODE, APPL_CODE) VALUES (0, 'D1R')", strSoc)
        Assert.Equal(1, BaseDeDonnees.ExecuterRequete("DELETE * FROM NO_EMETTEUR WHERE DateDiff('d', Date(), #6/1/2019#) < 0 AND APPL_CODE = 'D1R'", strSoc))
    End Sub

    ''' <summary>Les copies en mémoire des tables de référence suivent les écritures faites par ExecuterRequete.</summary>
    <Fact>
    Public Sub LesCopiesEnMemoireSuiventLesEcritures()
        Demarrer()
        BaseDeDonnees.ExecuterRequete("DELETE FROM DOMICILIATION_SOCIETE WHERE DOS_INTITULE = 'MEMOIRE'", strSoc)
        Assert.Null(General.GetDosCodeFromRibIbanMemoire("FR1420041010050500013M02606"))
        BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_SOCIETE (DOS_INTITULE, DOS_CB, DOS_CG, DOS_COMPTE, DOS_CLERIB, DOS_IBAN, DOS_DEVISE) VALUES " &
                                      "('MEMOIRE', '20041', '01005', '0500013M026', '06', 'FR7699999999999999999999999', 'EUR')", strSoc)
        Dim strDosCode = CStr(BaseDeDonnees.RecupererDonneeChamp(strSoc, "DOMICILIATION_SOCIETE", "DOS_CODE", "DOS_INTITULE = 'MEMOIRE'", False))
        ' l'IBAN tenu ne correspond pas : le RIB tiré de l'IBAN (clé recalculée pour 21 caractères) retrouve le compte
        Assert.Equal(strDosCode, General.GetDosCodeFromRibIbanMemoire("FR1420041010050500013M02606"))
        Assert.Equal(strDosCode, General.GetDosCodeFromRibIban("FR1420041010050500013M02606"))
        Assert.Equal(strDosCode, General.GetDosCodeFromRIB("20041010050500013M026"))
        Assert.Equal(strDosCode, CStr(BaseDeDonnees.RecupererDonneeChampMemoire(ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_CODE", {"fr7699999999999999999999999".ToUpper}, {"DOS_IBAN"})))
        BaseDeDonnees.ExecuterRequete("DELETE FROM DOMICILIATION_SOCIETE WHERE DOS_INTITULE = 'MEMOIRE'", strSoc)
        Assert.Null(General.GetDosCodeFromRibIbanMemoire("FR1420041010050500013M02606"))
    End Sub

    ''' <summary>Présence des bases et mises à jour qui s'arrêtent à la version cible.</summary>
    <Fact>
    Public Sub LesMisesAJourSArretentALaVersionCible()
        Demarrer()
        Assert.True(BaseDeDonnees.TestPresenceBaseDeDonnees(Nothing, False, True))
        Assert.True(MiseAJourBases.RechercherTable("COMPTE_COFACE", strSoc))
        Assert.False(MiseAJourBases.RechercherTable("TABLE_ABSENTE", strSoc))
        ' toutes à la version cible : rien n'est fait
        Dim blnMajLogiciel As Boolean = False
        Dim strRapport = RapportPendant(Sub() MiseAJourBases.MiseAJourBasesDeDonnees(blnMajLogiciel))
        Assert.DoesNotContain("Mise à jour", strRapport)
        Assert.False(blnMajLogiciel)
        ' une base en retard est remontée jusqu'à sa cible, pas au-delà
        BaseDeDonnees.ExecuterRequete("ALTER TABLE COMPTE_COFACE DROP COLUMN ELLI_NumClient", strSoc)
        BaseDeDonnees.ExecuterRequete("UPDATE VERSION SET NUM_VERSION = 5", strSoc)
        strRapport = RapportPendant(Sub() MiseAJourBases.MiseAJourBasesDeDonnees(blnMajLogiciel))
        Assert.Contains("Mise à jour des bases effectuées", strRapport)
        Assert.Equal(MiseAJourBases.NUM_VERSION_SOCW, MiseAJourBases.RecupererNumVersion(strSoc, Nothing, Nothing))
        Assert.NotNull(BaseDeDonnees.RecupererDonneesBase("SELECT ELLI_LOGIN, ELLI_NumClient FROM COMPTE_COFACE", strSoc, False))
        ' une base plus récente que le logiciel demande sa mise à jour et n'est pas touchée
        BaseDeDonnees.ExecuterRequete("UPDATE VERSION SET NUM_VERSION = 7", strSoc)
        MiseAJourBases.MiseAJourBasesDeDonnees(blnMajLogiciel)
        Assert.True(blnMajLogiciel)
        Assert.Equal(7, MiseAJourBases.RecupererNumVersion(strSoc, Nothing, Nothing))
        BaseDeDonnees.ExecuterRequete("UPDATE VERSION SET NUM_VERSION = 6", strSoc)
    End Sub

    ''' <summary>Une base COFACERATING plus récente que le logiciel demande sa mise à jour, comme les autres bases.</summary>
    <Fact>
    Public Sub UneBaseCofaceRatingPlusRecenteDemandeLaMiseAJourDuLogiciel()
        Demarrer()
        Dim strCoface = ListeBDD.COFACERATING
        Assert.Equal(MiseAJourBases.NUM_VERSION_COFACERATING, MiseAJourBases.RecupererNumVersion(strCoface, Nothing, Nothing))
        Try
            BaseDeDonnees.ExecuterRequete("UPDATE VERSION SET NUM_VERSION = 2", strCoface)
            Dim blnMajLogiciel As Boolean = False
            MiseAJourBases.MiseAJourBasesDeDonnees(blnMajLogiciel)
            Assert.True(blnMajLogiciel)
            Assert.Equal(2, MiseAJourBases.RecupererNumVersion(strCoface, Nothing, Nothing))
        Finally
            BaseDeDonnees.ExecuterRequete("UPDATE VERSION SET NUM_VERSION = 1", strCoface)
        End Try
    End Sub

    ''' <summary>Test, sauvegarde et restauration d'une base tenue sur SQL Server : ni copie ni restauration de fichier.</summary>
    <Fact>
    Public Sub TesterBDDSurLeCheminSqlNeRestaurePasDeFichier()
        Demarrer()
        Dim strFichier = Path.Combine(BaseDeDonnees.gstrCheminDonnees, "SE_socw.accdb")
        Dim strBak = Path.Combine(BaseDeDonnees.gstrCheminDonnees, "SE_socw.bak")
        File.WriteAllText(strFichier, "base locale")
        Try
            MiseAJourBases.EffectuerBackUpBDD(strSoc)
            Assert.False(File.Exists(strBak))
            File.WriteAllText(strBak, "copie")
            MiseAJourBases.RestaurerBackUpBDD(strSoc)
            Dim strRapport = RapportPendant(Sub() MiseAJourBases.TesterBDD(strSoc))
            Assert.DoesNotContain("Erreur", strRapport)
            Assert.Equal("base locale", File.ReadAllText(strFichier))
            ' une base SQL qui ne répond pas est rapportée, sans restauration
            Dim strLcr = ListeBDD.RELEVELCR
            BaseDeDonnees.ExecuterRequete("DROP TABLE VERSION", strLcr)
            strRapport = RapportPendant(Sub() MiseAJourBases.TesterBDD(strLcr))
            Assert.Contains("SQL > Erreur lors du test de la base " & strLcr, strRapport)
            Assert.Equal(-1, MiseAJourBases.RecupererNumVersion(strLcr, Nothing, Nothing))
        Finally
            BaseDeDonnees.ExecuterRequete("CREATE TABLE VERSION (NUM_VERSION int NOT NULL)", ListeBDD.RELEVELCR)
            BaseDeDonnees.ExecuterRequete("INSERT INTO VERSION (NUM_VERSION) VALUES (0)", ListeBDD.RELEVELCR)
            File.Delete(strFichier) : File.Delete(strBak)
        End Try
    End Sub

    ''' <summary>La copie en mémoire des références de mandat se libère par son propre nom.</summary>
    <Fact>
    Public Sub LaCopieEnMemoireDesReferencesDeMandatSeLibereParSonNom()
        Demarrer()
        Dim strSdd = AccesModules.ListeModule.ModuleSEPADebitDirect.BDD()
        BaseDeDonnees.ExecuterRequete("DELETE FROM MANDAT WHERE OLD_DEST_BIC = 'D1MANREF'", strSdd)
        Dim intAvant = BaseDeDonnees.RecupererDonneesBaseMemoire(Nothing, Nothing, ListeBDDMemoire.SDD_MANDAT_REF).Length
        BaseDeDonnees.ExecuterRequete("INSERT INTO MANDAT (DOD_CODE, OLD_DEST_BIC) VALUES (0, 'D1MANREF')", strSdd, True, Nothing, False)
        BaseDeDonnees.PurgeBddMemoire(ListeBDDMemoire.SDD_MANDAT_REF)
        Assert.Equal(intAvant + 1, BaseDeDonnees.RecupererDonneesBaseMemoire(Nothing, Nothing, ListeBDDMemoire.SDD_MANDAT_REF).Length)
        BaseDeDonnees.ExecuterRequete("DELETE FROM MANDAT WHERE OLD_DEST_BIC = 'D1MANREF'", strSdd)
    End Sub

    ''' <summary>Une requête ajoutée à la transaction de la base des pièces jointes SEPAmail est comptée en attente.</summary>
    <Fact>
    Public Sub UneRequeteAjouteeALaTransactionDesPiecesJointesSepamailEstComptee()
        Demarrer()
        BaseDeDonnees.OuvrirTransaction(ListeBDD.PJ_SMR)
        Try
            Assert.True(BaseDeDonnees.AddRequeteTransaction("UPDATE VERSION SET NUM_VERSION = NUM_VERSION", ListeBDD.PJ_SMR))
            Assert.Equal(1, BaseDeDonnees.RecupererNbTransactionAttente(ListeBDD.PJ_SMR))
        Finally
            BaseDeDonnees.RecupererTransaction(ListeBDD.PJ_SMR).Rollback()
            BaseDeDonnees.FermerTransaction(ListeBDD.PJ_SMR)
        End Try
    End Sub

    ''' <summary>Une transaction des relevés qui ne peut s'ouvrir sur SQL Server est signalée à l'appelant.</summary>
    <Fact>
    Public Sub UneTransactionDesRelevesImpossibleAOuvrirEstSignalee()
        Demarrer()
        Dim strRel = AccesModules.ListeModule.ModuleReleve.BDD()
        Assert.True(SQLHelper.IsBaseSQL(strRel))
        BaseDeDonnees.OuvrirTransaction(strRel)
        ' FermerTransaction lâche la référence sans terminer la transaction, qui reste ouverte sur la connexion
        Dim transLachee = BaseDeDonnees.RecupererTransaction(strRel)
        BaseDeDonnees.FermerTransaction(strRel)
        Try
            Assert.Throws(Of Exception)(Sub() BaseDeDonnees.OuvrirTransaction(strRel))
            Assert.Null(BaseDeDonnees.RecupererTransaction(strRel))
        Finally
            transLachee.Rollback()
        End Try
    End Sub

    ''' <summary>Un champ NULL d'un enregistrement donne Nothing dans la liste récupérée.</summary>
    <Fact>
    Public Sub UnChampNulDonneNothingDansLaListeRecuperee()
        Demarrer()
        BaseDeDonnees.ExecuterRequete("DELETE FROM SOCIETE WHERE SOC_VILLE = 'D22 Lyon'", strSoc)
        BaseDeDonnees.ExecuterRequete("INSERT INTO SOCIETE (SOC_NOM, SOC_VILLE, SOC_AD1) VALUES ('D22 A', 'D22 Lyon', '1 rue Neuve')", strSoc)
        BaseDeDonnees.ExecuterRequete("INSERT INTO SOCIETE (SOC_NOM, SOC_VILLE, SOC_AD1) VALUES ('D22 B', 'D22 Lyon', NULL)", strSoc)
        Try
            Assert.Equal(New List(Of String) From {"1 rue Neuve", Nothing}, BaseDeDonnees.RecupererDonneeListe(strSoc, "SOCIETE", "SOC_AD1", "SOC_VILLE = 'D22 Lyon'", "SOC_NOM"))
        Finally
            BaseDeDonnees.ExecuterRequete("DELETE FROM SOCIETE WHERE SOC_VILLE = 'D22 Lyon'", strSoc)
        End Try
    End Sub

    ''' <summary>La restauration d'une base dont la copie .bak manque échoue au lieu de se taire.</summary>
    <Fact>
    Public Sub LaRestaurationDUneBaseSansCopieBakEchoue()
        Demarrer()
        Dim strFichier = Path.Combine(BaseDeDonnees.gstrCheminDonnees, "SE_socw_BE.MDB")
        File.WriteAllText(strFichier, "")
        Try
            Assert.False(File.Exists(Path.Combine(BaseDeDonnees.gstrCheminDonnees, "SE_socw_BE.bak")))
            Assert.ThrowsAny(Of IOException)(Sub() MiseAJourBases.RestaurerBackUpBDD_MDB(strSoc))
        Finally
            File.Delete(strFichier)
        End Try
    End Sub

End Class

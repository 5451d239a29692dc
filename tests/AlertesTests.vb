Imports System.Reflection
Imports System.Windows.Forms

''' <summary>Alertes, journal des actions et droits des modules.</summary>
Public Class AlertesTests

    ''' <summary>
    ''' Montre l'alerte et lit la boîte que Mono en dessine (titre, genre, boutons, texte), puis y répond reponse ;
    ''' strBoite reste Nothing quand aucune boîte ne s'ouvre.
    ''' </summary>
    Private Function Alerte(ByVal intCode As Integer, ByVal reponse As DialogResult, ByRef strBoite As String, Optional ByVal strTexte As String = "") As MsgBoxResult
        Dim strVue As String = Nothing
        ' The Windows Forms timer ticks through the message loop that the modal box runs, so it
        ' fires while AlerteAfficherMessage is still blocked waiting for an answer; it polls every
        ' 50 ms.
        Dim minuteur As New Timer With {.Interval = 50}
        AddHandler minuteur.Tick, Sub()
                                      For Each f As Form In Application.OpenForms
                                          ' Reads a private instance field of the form by name
                                          ' through reflection; it is only called after the type
                                          ' check below, so other forms never have their fields
                                          ' looked up.
                                          Dim c = Function(n As String) f.GetType.GetField(n, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
                                          ' Only the first message box is read and answered; once
                                          ' strVue is set, later ticks do nothing until the timer
                                          ' is disposed.
                                          If f.GetType.Name <> "MessageBoxForm" OrElse strVue IsNot Nothing Then Continue For
                                          ' The title, alert type, buttons and text are joined
                                          ' with "|", which is the layout the tests compare
                                          ' against, such as "SoldeLia|Warning|OK|...".
                                          strVue = f.Text & "|" & c("alert_type").ToString & "|" & c("msgbox_buttons").ToString & "|" & c("msgbox_text").ToString
                                          ' Setting DialogResult on the modal form closes it, so
                                          ' AlerteAfficherMessage returns and maps the chosen
                                          ' button to its MsgBoxResult.
                                          f.DialogResult = reponse
                                          Exit For
                                      Next
                                  End Sub
        ' The timer has to be started before the call, because the call does not return until the
        ' box is closed.
        minuteur.Start()
        Try
            Return Alerte1.AlerteAfficherMessage(intCode, strTexte)
        Finally
            ' Disposing the timer stops it, so it cannot answer a box opened by a later call;
            ' strBoite is assigned here so it is set even if the call throws.
            minuteur.Dispose()
            strBoite = strVue
        End Try
    End Function

    <Fact>
    Public Sub LAlerteMontreLeTexteDuCatalogueOuLeRapporteSansBoite()
        Demarrer()
        Dim strBoite As String = Nothing
        Try
            ' False lets the boxes open, so the timer can read and answer them.
            Alerte1.gblnNoErrorOrWarningMessageBox = False
            ' The argument "12" is placed into the catalogue text of 1101, and a code whose first
            ' digit is 1 gives an Information box with OK.
            Assert.Equal(MsgBoxResult.Ok, Alerte(1101, DialogResult.OK, strBoite, "12"))
            Assert.Equal("SoldeLia|Information|OK|Le texte a été remplacé 12 fois.", strBoite)
            Assert.Equal(MsgBoxResult.Ok, Alerte(5100, DialogResult.OK, strBoite))
            Assert.Equal("SoldeLia|Warning|OK|Veuillez renseigner le numero de Siret.", strBoite)
            Assert.Equal(MsgBoxResult.Ok, Alerte(8100, DialogResult.OK, strBoite))
            Assert.Equal("SoldeLia|Error|OK|Aucun élément n'est sélectionné.", strBoite)
            ' A 6xxx code gives a YesNo question, and answering No comes back as MsgBoxResult.No.
            Assert.Equal(MsgBoxResult.No, Alerte(6100, DialogResult.No, strBoite, "5"))
            Assert.Equal("SoldeLia|Question|YesNo|Il existe des effets arrivant à échéance dans 5 jours. Souhaitez-vous les visualiser ?", strBoite)
            ' Boîtes coupées : rien ne s'ouvre, le texte va au rapport (l'erreur marquée comme telle)
            Alerte1.gblnNoErrorOrWarningMessageBox = True
            ' The report text written while the lambda runs is returned, so the messages that went
            ' there instead of a box can be checked.
            Dim strRapport = RapportPendant(Sub()
                                                ' With boxes switched off, even an error code
                                                ' returns Ok, and the Cancel answer is never used
                                                ' because no box opens.
                                                Assert.Equal(MsgBoxResult.Ok, Alerte(8100, DialogResult.Cancel, strBoite))
                                                Assert.Null(strBoite)
                                                Assert.Equal(MsgBoxResult.Ok, Alerte(1101, DialogResult.Cancel, strBoite, "3"))
                                                Assert.Null(strBoite)
                                            End Sub)
            ' Only the error is written with the "ERREUR : " prefix; the information text from
            ' 1101 is checked without it.
            Assert.Contains("ERREUR : Aucun élément n'est sélectionné.", strRapport)
            Assert.Contains("Le texte a été remplacé 3 fois.", strRapport)
        Finally
            ' Restores the switch so that later tests never block on a box.
            Alerte1.gblnNoErrorOrWarningMessageBox = True
        End Try
    End Sub

    <Fact>
    Public Sub LePremierChiffreDuCodeChoisitLaBoite()
        Demarrer()
        Dim strBoite As String = Nothing
        Try
            Alerte1.gblnNoErrorOrWarningMessageBox = False
            ' A code starting with 7 gives YesNoCancel, and the Cancel answer is passed back
            ' unchanged.
            Assert.Equal(MsgBoxResult.Cancel, Alerte(7100, DialogResult.Cancel, strBoite))
            Assert.StartsWith("SoldeLia|Question|YesNoCancel|Vous avez modifié les données de la société.", strBoite)
            ' A code starting with 9 gives an Error box with OKCancel.
            Assert.Equal(MsgBoxResult.Cancel, Alerte(9003, DialogResult.Cancel, strBoite))
            Assert.StartsWith("SoldeLia|Error|OKCancel|Au moins un des mandats", strBoite)
            ' 11172 starts with 1, so it gives Information with OK like 1101, even though the code
            ' has five digits.
            Assert.Equal(MsgBoxResult.Ok, Alerte(11172, DialogResult.OK, strBoite))
            Assert.Equal("SoldeLia|Information|OK|Il n'y a pas de profil à modifier", strBoite)
            ' 2, 3 et 4 n'ont pas de catalogue ; 999 et moins montrent le texte donné tel quel, même boîtes coupées
            Assert.Equal(MsgBoxResult.Abort, Alerte(2100, DialogResult.OK, strBoite))
            ' A code with no catalogue entry shows a generic error text that includes the code,
            ' and it returns Abort even though OK was clicked.
            Assert.Equal("SoldeLia|Error|OK|Une erreur inconnue s'est produite (2100).", strBoite)
            Alerte1.gblnNoErrorOrWarningMessageBox = True
            ' With boxes switched off, code 42 still opens a box, and it shows the given text as
            ' an Error.
            Assert.Equal(MsgBoxResult.Ok, Alerte(42, DialogResult.OK, strBoite, "Texte libre"))
            Assert.Equal("SoldeLia|Error|OK|Texte libre", strBoite)
        Finally
            Alerte1.gblnNoErrorOrWarningMessageBox = True
        End Try
    End Sub

    ''' <summary>
    ''' The hash is pasted into the SQL; the tests only pass GUID strings, which contain no quotes.
    ''' The function returns the first matching row, or Nothing when the row is gone, which is how
    ''' purges are checked.
    ''' </summary>
    Private Function LigneLog(ByVal strHash As String) As DataRow
        Dim dt = BaseDeDonnees.RecupererDonneesBase("SELECT CODE_ACTION, LIBELLE_ACTION FROM LOG WHERE HASH_FICHIER='" & strHash & "'", BaseDeDonnees.ListeBDD.LOG, False)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
    End Function

    ''' <summary>Vieillit de intJours jours les lignes du journal portant ce hash.</summary>
    Private Sub Vieillir(ByVal strHash As String, ByVal intJours As Integer)
        ' Sets DATE_ACTION back by intJours days through parameters, so purge thresholds can be
        ' tested without waiting.
        BaseDeDonnees.ExecuterRequete("UPDATE LOG SET DATE_ACTION=@D WHERE HASH_FICHIER=@H", BaseDeDonnees.ListeBDD.LOG, False, Nothing, True, -1,
            New List(Of SqlClient.SqlParameter) From {New SqlClient.SqlParameter("@D", Now.AddDays(-intJours)), New SqlClient.SqlParameter("@H", strHash)})
    End Sub

    <Fact>
    Public Sub LeJournalDesActionsEnregistreMetAJourRetrouveEtPurge()
        Demarrer()
        Dim strZalvinia = AccesModules.ListeModule.ModuleZALVINIA.ValeurModule
        ' Fresh GUIDs make the hashes unique on every run, so LigneLog only finds rows written by
        ' this test.
        Dim strHash = Guid.NewGuid.ToString, strAncien = Guid.NewGuid.ToString
        ' The label is built from the user "_DEFAULT_", the action and the file name; the
        ' apostrophe in the file name is stored as written.
        Assert.True(GestionLogs.GestionLog.InsertLog(strZalvinia, GestionLogs.CodeActionLog.AjoutPieceJointeSEM, GestionLogs.TypeElementLog.Fichier, "l'essai.xml", strHashFichier:=strHash))
        Assert.Equal("_DEFAULT_ a ajouté une pièce jointe au fichier ""l'essai.xml""", LigneLog(strHash)("LIBELLE_ACTION"))
        Assert.True(GestionLogs.GestionLog.ExistElementLog(strZalvinia, GestionLogs.CodeActionLog.AjoutPieceJointeSEM, GestionLogs.TypeElementLog.Fichier, strHash))
        ' The row found by hash and old action code AjoutPieceJointeSEM is switched to the
        ' combined action, which is stored as code 12, and its label is rebuilt.
        Assert.True(GestionLogs.GestionLog.UpdateLog(strZalvinia, GestionLogs.CodeActionLog.AjoutCommentaireEtPieceJointeSEM, strHash, "l'essai.xml", GestionLogs.CodeActionLog.AjoutPieceJointeSEM))
        Assert.Equal(12, CInt(LigneLog(strHash)("CODE_ACTION")))
        Assert.Equal("_DEFAULT_ a ajouté un commentaire et une pièce jointe au fichier ""l'essai.xml""", LigneLog(strHash)("LIBELLE_ACTION"))
        ' After the update, the old action code no longer matches this hash.
        Assert.False(GestionLogs.GestionLog.ExistElementLog(strZalvinia, GestionLogs.CodeActionLog.AjoutPieceJointeSEM, GestionLogs.TypeElementLog.Fichier, strHash))
        ' Sans DelaiConservationLog, la durée de l'historique (999 jours par défaut) : plus vieille, la ligne part
        Assert.True(GestionLogs.GestionLog.InsertLog(strZalvinia, GestionLogs.CodeActionLog.ValidationSEM, GestionLogs.TypeElementLog.Fichier, "vieux.xml", strHashFichier:=strAncien))
        ' 1000 days is beyond the 999-day default, so the purge removes this row while the row
        ' written today stays.
        Vieillir(strAncien, 1000)
        GestionLogs.GestionLog.PurgerLog()
        Assert.Null(LigneLog(strAncien))
        Assert.NotNull(LigneLog(strHash))
        ' The text is appended to log\log_exception_ebics.txt under the startup path, which is the
        ' file read back on the next line.
        GestionLogs.Ecrit_Log_Exception("exception " & strHash)
        Assert.Contains("exception " & strHash, File.ReadAllText(Path.Combine(Application.StartupPath, "log", "log_exception_ebics.txt")))
    End Sub

    <Fact>
    Public Sub LaPurgeDuJournalGardeAuMoinsTrenteJours()
        Demarrer()
        Dim ini As New GestionDesFichiersIni.GestionFichierIni(Path.Combine(Dossier, "BPEuro.ini"))
        Dim strHash = {Guid.NewGuid.ToString, Guid.NewGuid.ToString, Guid.NewGuid.ToString}
        ' The ages 20, 40 and 70 days sit on either side of both delays tried below, 60 and 10.
        Dim intJours = {20, 40, 70}
        For i = 0 To 2
            GestionLogs.GestionLog.InsertLog("TEST", GestionLogs.CodeActionLog.Creation, GestionLogs.TypeElementLog.Fichier, "f", strHashFichier:=strHash(i), strLibelle:="purge")
            Vieillir(strHash(i), intJours(i))
        Next
        Try
            ' With a 60-day delay, only the 70-day row is older than the limit, so the result is
            ' {True, True, False}.
            ini.EcrireINI("GENERAL", "DelaiConservationLog", "60")
            GestionLogs.GestionLog.PurgerLog()
            Assert.Equal({True, True, False}, strHash.Select(Function(h) LigneLog(h) IsNot Nothing).ToArray)
            ' A 10-day delay is raised to 30, so the 20-day row stays and the 40-day row goes.
            ini.EcrireINI("GENERAL", "DelaiConservationLog", "10")
            GestionLogs.GestionLog.PurgerLog()
            Assert.Equal({True, False, False}, strHash.Select(Function(h) LigneLog(h) IsNot Nothing).ToArray)
        Finally
            ' Removing the key brings back the default delay for other tests.
            ini.SupprimeINI("GENERAL", "DelaiConservationLog")
        End Try
    End Sub

    <Fact>
    Public Sub LeNumeroDeSerieNOuvreQueLesModulesQuIlPorte()
        Demarrer()
        ' Le numéro de série du poste de test ne porte aucun module : la Sub Main n'en ouvre aucun
        Assert.False(AccesModules.AccesModule.NumeroSerie.Releve)
        Assert.False(AccesModules.AccesModule.NumeroSerie.AccesAutoriser(AccesModules.ListeModule.ModuleReleve.ValeurModule))
        ' Controle_Habilitation also refuses the release module for NUM_SERIE_FAUX.
        Assert.False(AccesModules.Controle_Habilitation(NUM_SERIE_FAUX, AccesModules.Index_releve))
        ' 10 = 1010 : le virement européen (rang 2) est porté, le virement (rang 1) ne l'est pas
        Assert.True(AccesModules.Controle_Habilitation("10-X", AccesModules.Index_Virement_Europeen))
        Assert.False(AccesModules.Controle_Habilitation("10-X", AccesModules.Index_Virement))
    End Sub

    <Fact>
    Public Sub LesBitsDHabilitationSeLisentDepuisLaGauche()
        ' 2^36 + 1 : 37 chiffres binaires, le premier et le dernier à 1
        Dim strSerie = CStr(2L ^ 36 + 1) & "-A-B"
        ' Index 0 reads the leftmost of the 37 digits, which is 1.
        Assert.True(AccesModules.Controle_Habilitation(strSerie, 0))
        ' Only the first and last digits are 1, so this holds only if index_VirementInstantane
        ' points at the last digit, 36; the next index then gives False.
        Assert.True(AccesModules.Controle_Habilitation(strSerie, AccesModules.index_VirementInstantane))
        Assert.False(AccesModules.Controle_Habilitation(strSerie, AccesModules.Index_SMR))
        Assert.False(AccesModules.Controle_Habilitation(strSerie, AccesModules.index_VirementInstantane + 1))
        ' A number part that is not decimal, here "1F", gives False and does not throw.
        Assert.False(AccesModules.Controle_Habilitation("1F-A", 0))
        Assert.False(AccesModules.Controle_Habilitation(Nothing, 0))
    End Sub

    ''' <summary>Une société, un compte et ses numéros d'émetteur (mode, numéro) ; rend le SOC_CODE.</summary>
    Public Shared Function NouvelleSociete(ByVal strNom As String, ParamArray emetteurs As String()()) As Integer
        Dim strBdd = AccesModules.ListeModule.ModuleSociete.BDD()
        BaseDeDonnees.ExecuterRequete("INSERT INTO SOCIETE (SOC_NOM, SOC_SIRET) VALUES (@N, '12345678900011')", strBdd, False, Nothing, True, -1, New List(Of SqlClient.SqlParameter) From {New SqlClient.SqlParameter("@N", strNom)})
        ' The new society is assumed to hold the largest SOC_CODE, which holds as long as nothing
        ' else inserts at the same time; the same goes for DOS_CODE below.
        Dim intSoc = CInt(BaseDeDonnees.RecupererDonneesBase("SELECT MAX(SOC_CODE) FROM SOCIETE", strBdd, False).Rows(0)(0))
        BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_SOCIETE (SOC_CODE, DOS_BIC, DOS_IBAN) VALUES (" & intSoc & ", 'CCBPFRPPXXX', 'FR7610107001011234567890129')", strBdd, False)
        Dim intDos = CInt(BaseDeDonnees.RecupererDonneesBase("SELECT MAX(DOS_CODE) FROM DOMICILIATION_SOCIETE", strBdd, False).Rows(0)(0))
        ' Each pair is {mode, number}: e(0) goes to APPL_CODE and e(1) to DOS_EMETTEUR, and
        ' duplicate pairs are inserted once each.
        For Each e In emetteurs
            BaseDeDonnees.ExecuterRequete("INSERT INTO NO_EMETTEUR (DOS_CODE, APPL_CODE, DOS_EMETTEUR) VALUES (" & intDos & ", @M, @E)", strBdd, False, Nothing, True, -1,
                New List(Of SqlClient.SqlParameter) From {New SqlClient.SqlParameter("@M", e(0)), New SqlClient.SqlParameter("@E", e(1))})
        Next
        Return intSoc
    End Function

    <Fact>
    Public Sub LesIcsDUneSocieteSontCeuxDuMode()
        Demarrer()
        Dim intSoc = NouvelleSociete("ICS", {"SDD", "FR12ZZZ123456"}, {"SDD", "FR12ZZZ123456"}, {"SCT", "EMET01"})
        ' The SDD pair was inserted twice but comes back once, and with no mode given only the SDD
        ' number is returned.
        Assert.Equal({"FR12ZZZ123456"}, Societes.GetIcsFromSociete(intSoc).ToArray)
        Assert.Equal({"EMET01"}, Societes.GetIcsFromSociete(intSoc, "SCT").ToArray)
        ' A mode containing a quote returns an empty result rather than failing.
        Assert.Empty(Societes.GetIcsFromSociete(intSoc, "S'DD"))
        ' A society code with no rows gives an empty result.
        Assert.Empty(Societes.GetIcsFromSociete(intSoc + 1))
    End Sub

    ''' <summary>Une limite de pièce jointe de 1000 octets s'annonce 1 Ko, non 0 Mo.</summary>
    <Fact>
    Public Sub LaLimiteDePieceJointeDeMilleOctetsSAnnonceUnKo()
        Demarrer()
        ' The global limit is saved and restored in Finally, so other tests keep their value.
        Dim intAvant = ZALVINIA.gintTailleMaxPieceJointe
        Try
            ZALVINIA.gintTailleMaxPieceJointe = 1000
            ' Message 89692 is built from the current limit: 1000 bytes is shown as "1 Ko", not
            ' rounded down to 0 Mo.
            Assert.Equal("La taille des pièces jointes est limitée à 1 Ko", Alerte1.GetMessageErreur(89692))
        Finally
            ZALVINIA.gintTailleMaxPieceJointe = intAvant
        End Try
    End Sub

End Class

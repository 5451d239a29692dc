Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Prépare, une fois par exécution, les fichiers que le programme lit à côté de lui (BPEuro.ini, RalreRex.ini, Config.XML
''' et les dossiers du profil _DEFAULT_), pointés sur les stand-ins SQL Server et web lancés par tests/run, puis démarre
''' comme Sub Main mais juste derrière le contrôle du numéro de série (aucune clé n'est fabriquée ici).
''' </summary>
Public Module Environnement

    Public ReadOnly Dossier As String = Path.GetDirectoryName(GetType(General).Assembly.Location)
    Public ReadOnly PortSql As String = If(Environment.GetEnvironmentVariable("SOLDELIA_SQL_PORT"), "14330")
    Public ReadOnly PortWeb As String = If(Environment.GetEnvironmentVariable("SOLDELIA_WEB_PORT"), "18080")
    ''' <summary>Le code compare et ouvre les dossiers du profil en majuscules, et Mono ne replie pas la casse.</summary>
    Public ReadOnly Racine As String = "/SOLDELIA_" & PortSql
    Public ReadOnly DossierDonnees As String = Path.Combine(Racine, "DONNEES")
    Public ReadOnly DossierRemises As String = Path.Combine(Racine, "REMISES")
    Public ReadOnly DossierAfb As String = Path.Combine(Racine, "AFB")
    Public Const NUM_SERIE_FAUX As String = "SE-TEST-XX"
    Private blnDemarre As Boolean

    ''' <summary>Fichiers de configuration du poste ; le numéro de série n'est pas valide.</summary>
    Public Sub EcrireConfiguration()
        For Each d In {DossierDonnees, DossierRemises, DossierAfb}
            Directory.CreateDirectory(d)
        Next
        Dim strServeurWeb = "http://127.0.0.1:" & PortWeb
        File.WriteAllText(Path.Combine(Dossier, "BPEuro.ini"),
            "[SQL]" & vbLf & "ConnectionString=Data Source=127.0.0.1," & PortSql & ";Initial Catalog=master" & vbLf &
            "ListeBdd=SE_CONNEXION,SE_LOGW,SE_RELW,SE_ZALVINIA,SE_ETEW,SE_MANDATS,SE_PAYSDEVISE,SE_SMR,SE_PJ_SMR,SE_COFACERATING,SE_PTFW,SE_SEPA_CT,SE_SEPA_DD,SE_SEPA_DD_B2B,SE_SOCW,SE_VIRINTW,SE_RELLCRW" & vbLf &
            "Login=soldelia" & vbLf & "Password=soldelia" & vbLf &
            "[Internet]" & vbLf & "ServeurWeb=" & strServeurWeb & vbLf &
            "[ZALVINIA]" & vbLf & "ServeurZALVINIA=" & strServeurWeb & "/" & vbLf)
        File.WriteAllText(Path.Combine(Dossier, "RalreRex.ini"), "[Internet]" & vbLf & "ServeurWeb=" & strServeurWeb & vbLf)
        Dim c = GestionFichierXML.ConfigXMLSe
        c.NUM_SERIE = NUM_SERIE_FAUX
        c.GESTION_DES_PROFILS = General.Crypter("non")
        c.PARAMETRAGE_PAR_ADMINISTRATEUR = General.Crypter("non")
        c.PARTAGE_CONFIG = General.Crypter("non")
        c.SECURISER_CONFIG = General.Crypter("non")
        If c.PROFILSCollection.Count = 0 Then
            Dim p = c.PROFILSCollection.Add()
            p.NOM = "_DEFAULT_" : p.CHEMINDONNEES = DossierDonnees : p.CHEMINREMISES = DossierRemises : p.CHEMINAFB = DossierAfb
        End If
        c.Serialize(Nothing, True)
    End Sub

    ''' <summary>Rend Config.XML et ConfigXMLSe tels que Environnement les a écrits, après un test qui les change.</summary>
    Public Sub RestaurerConfiguration(ByVal configAvant As GestionFichierXML.CONFIG_SE)
        For Each p In configAvant.PROFILSCollection.Cast(Of GestionFichierXML.PROFILS).Where(Function(x) x.NOM <> "_DEFAULT_").ToList()
            configAvant.PROFILSCollection.Remove(p)
        Next
        Dim d = configAvant.PROFILSCollection(configAvant.RecupIndexProfils(Nothing))
        d.SQL_SERVER_CONNECTION_STRING = Nothing : d.SQL_SERVER_LISTE_BDD = Nothing
        GestionFichierXML.ConfigXMLSe = configAvant
        EcrireConfiguration()
        SQLHelper.GetParametresSQLServer(Nothing)
    End Sub

    ''' <summary>Les étapes de Sub Main qui suivent le contrôle du numéro de série (une seule fois).</summary>
    Public Sub Demarrer()
        If blnDemarre Then Return
        Alerte1.gblnNoErrorOrWarningMessageBox = True
        Alerte1.gblnWriteMessageErrorOrWarningInLogZalvinia = True
        EcrireConfiguration()
        General.gstrNomUtilisateurProfilEnCours = "_DEFAULT_"
        SQLHelper.GetParametresSQLServer(Nothing)
        Assert.True(GestionFichierXML.ComparerHashingConfigXMLSe(False))
        Assert.True(LanceurGeneral.LanceurGeneralMainZALVINIA(Nothing))
        MiseAJourBases.MiseAJourBasesDeDonnees(False)
        blnDemarre = True
    End Sub

    ''' <summary>Lignes du rapport du jour (AddEntreeRapport) écrites pendant l'action donnée.</summary>
    Public Function RapportPendant(ByVal action As Action) As String
        Dim strRapport = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "log", ZALVINIA.gstrFileNameRapportZALVINIA)
        Dim lngAvant = If(File.Exists(strRapport), New FileInfo(strRapport).Length, 0)
        action()
        If Not File.Exists(strRapport) Then Return ""
        Dim bt = File.ReadAllBytes(strRapport)
        Return Text.Encoding.UTF8.GetString(bt, CInt(lngAvant), bt.Length - CInt(lngAvant))
    End Function

End Module

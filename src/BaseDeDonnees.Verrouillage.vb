#Region "Imports"
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Data.SqlClient
Imports SoldeLia.General
Imports System.Diagnostics.FileVersionInfo
Imports System.Collections.Generic
#End Region

Partial Public Module BaseDeDonnees

#Region "Déclarations de variables"
#End Region

#Region "Fonctions de gestion de la connextion"

    '==========================================================================================
    '= Effectue la demande de verrouillage d'un element ou d'une liste.                       =
    '= Retourne TRUE si les éléments ne sont pas déjà utilisés.                               =
    '= Vérifie également s'il reste un pb sur la base dus à la connexion. S'il y a eu         =
    '= passsivité pendant 2 min sur un élément, il est déverouillé automatiquement            =
    '==========================================================================================
    Public Function ConnexionVerouiller(ByVal intIdUtilisateur As Integer, Optional ByVal intIdElement As Integer = 0, Optional ByVal intIdListe As Integer = 0, Optional ByVal intIdSociete As Integer = 0, Optional ByVal intAccesSociete As Integer = -1, Optional ByVal intTypeElement As Integer = 0, Optional ByVal intTypeRemiseOuGroupe As Integer = 0, Optional ByVal intAccesElement As Integer = -1) As Boolean
        'type 0 = aucun type
        'type 1 = element : il contient l'id du chantier/tournee, operation, gestion d'affaire, Dossier technique ou jeu des doc
        'type 2 = liste : tournee, operation, gestion d'affaire, Dossier technique ou jeu des doc
        'type 3 = remise à zéro (nettoyage par le logiciel à son démarrage)
        'type 4 = verrouillage sanstype element mais avec un type remise à zéro pour réinit la table connexion et un nouvel idsociete
        'type 5 = contient un id element de la table et accèes ALTER pour voir SI on a la possibilité de le modifier ou non!

        Dim intRetourVerouillage As Integer = 0 'stocke le résultat de la demande de verrouillage sur le serveur
        ' Chosen by the first non-zero argument in the order element, list, reset group,
        ' société. It stays 0 when none is given.
        Dim intTypeConnexion As Integer = 0 'stocke le résultat de la verif du type de demande utilisée
        Dim blnVerrouillageOK As Boolean = False 'stocke le résultat de  la demande de verrouillage final (par defaut faux, uilisateur normal)
        Dim blnEstPossibleDeVerrouillerElemt As Boolean = True
        Dim dtbListeConnexions As New DataTable
        Dim strRequeteSQLVerifConnexion As String = "" 'requete SQL pour vérifier si la société est accessible ou non
        Dim lgnConnexion As DataRow = Nothing

#Region "Determination du type de requete"
        '*****************************************************************************************
        'On défini le type de requete AVANT de commencer son traitement
        '*****************************************************************************************
        If intIdElement <> 0 Then
            ' A TYPE_BANQUEINT element goes through type 5, which only checks and inserts when
            ' intAccesElement is 0 or 1. With the default -1, nothing is checked or written
            ' and the call returns True.
            If intTypeElement = ListeTypeElement.TYPE_BANQUEINT Then
                intTypeConnexion = 5
            Else
                intTypeConnexion = 1
            End If
        ElseIf intIdListe <> 0 Then
            intTypeConnexion = 2
        ElseIf intTypeRemiseOuGroupe <> 0 Then
            intTypeConnexion = 3
        ElseIf intIdSociete <> 0 Then
            intTypeConnexion = 4
        End If
#End Region

        '***************************************************************
        '******** Gestion de la connexion *******************
        '***********************************************

#Region "Tentative de verrouillage"
        '*****************************************************************************************
        'Cette partie checke dans la base si on a le droits de demander la modification ou non
        ' un test y est effectué sur le nowtime pour lez tournées et chantiers
        '*****************************************************************************************
        'Nettoyage des connexions s'il y a eu  pb sur la base
        Call NettoyageConnexion()
        'On defini les requetes
        Select Case intTypeConnexion
            Case 1 'element
                ' Locks are scoped per module. The lookup and the insert both use the first
                ' nine characters of Crypter(gstrModuleSelectionne), so these expressions must
                ' stay identical. Rows owned by gintIdUtilisateur are excluded, so the
                ' caller's own locks never block it.
                strRequeteSQLVerifConnexion = "SELECT connexion.IdConnexion As idconnexion, " & _
                        "connexion.idModule As idmodule, " & _
                        "connexion.idElement As idelement, " & _
                        "connexion.idUtilModif As idUtilModif, " & _
                        "connexion.Heure As Heure, " & _
                        "connexion.idUtilisateur As idUtilisateur, " & _
                        "connexion.TypeElement As TypeElement, " & _
                        "HEURE_VEROUILLAGE " & _
                        "FROM connexion " & _
                        "WHERE connexion.idElement=" & intIdElement & _
                        " AND connexion.idModule=" & Left(Crypter(gstrModuleSelectionne), 9) & _
                        " AND connexion.TypeElement=" & intTypeElement & _
                        " AND connexion.IdUtilisateur<>'" & gintIdUtilisateur & "';"
            Case 2 'liste
                strRequeteSQLVerifConnexion = "SELECT connexion.IdConnexion As idconnexion, " & _
                        "connexion.idModule As idmodule, " & _
                        "connexion.idListe As idListe, " & _
                        "connexion.idUtilModif As idUtilModif, " & _
                        "connexion.Heure As Heure, " & _
                        "connexion.idUtilisateur As idUtilisateur, " & _
                        "connexion.TypeElement As TypeElement, " & _
                        "HEURE_VEROUILLAGE " & _
                        "FROM connexion " & _
                        "WHERE connexion.idListe=" & intIdListe & _
                        " AND connexion.idModule=" & Left(Crypter(gstrModuleSelectionne), 9) & _
                        " AND connexion.TypeElement=" & intTypeElement & _
                        " AND connexion.IdUtilisateur<>'" & gintIdUtilisateur & "';"
            Case 3 'type remise à zéro
                'verif du type de remise à zéro utilisée

                Select Case intTypeRemiseOuGroupe

                    ' Group conflicts work like this. Group 1 is blocked by another user's row
                    ' in any of groups 1 to 4. Groups 2 and 3 are blocked only by group 1, and
                    ' group 4 by groups 1 and 4. Example: another user holding group 1 blocks
                    ' a group 3 request, while a group 2 holder does not.
                    Case ListeTypeElement.TYPE_RELEVE_GROUPE1 'verrouillage standard
                        strRequeteSQLVerifConnexion = _
                        "SELECT connexion.IdConnexion As idconnexion, " & _
                        "connexion.idModule As idmodule, " & _
                        "connexion.idUtilModif As idUtilModif, " & _
                        "connexion.Heure As Heure, " & _
                        "connexion.idUtilisateur As idUtilisateur, " & _
                        "connexion.TypeElement As TypeElement, " & _
                        "HEURE_VEROUILLAGE " & _
                        "FROM connexion " & _
                        "WHERE connexion.TypeElement in (" & ListeTypeElement.TYPE_RELEVE_GROUPE1 & "," & ListeTypeElement.TYPE_RELEVE_GROUPE2 & "," & ListeTypeElement.TYPE_RELEVE_GROUPE3 & "," & ListeTypeElement.TYPE_RELEVE_GROUPE4 & ") AND connexion.IdUtilisateur<>'" & gintIdUtilisateur & "';"

                    Case ListeTypeElement.TYPE_RELEVE_GROUPE2, ListeTypeElement.TYPE_RELEVE_GROUPE3 'verrouillage JEU DES DOC et/ou GestionAffaire
                        'on verif pendant cette opération si un tech est entrain de toucher au ZALVINIA ou aux chantiers ou à la tournée
                        strRequeteSQLVerifConnexion = _
                         "SELECT connexion.IdConnexion As idconnexion, " & _
                         "connexion.idModule As idmodule, " & _
                         "connexion.idUtilModif As idUtilModif, " & _
                         "connexion.Heure As Heure, " & _
                         "connexion.idUtilisateur As idUtilisateur, " & _
                         "connexion.TypeElement As TypeElement, " & _
                         "HEURE_VEROUILLAGE " & _
                         "FROM connexion " & _
                         "WHERE connexion.TypeElement=" & ListeTypeElement.TYPE_RELEVE_GROUPE1 & _
                         " AND connexion.IdUtilisateur<>'" & gintIdUtilisateur & "';"

                    Case ListeTypeElement.TYPE_RELEVE_GROUPE4 'verrouillage DOSSIER TECHNIQUE
                        'on verif pendant cette opération si un tech est entrain de toucher au ZALVINIA ou aux jours fériés et week ends (jfwe)
                        strRequeteSQLVerifConnexion = _
                        "SELECT connexion.IdConnexion As idconnexion, " & _
                        "connexion.idModule As idmodule, " & _
                        "connexion.idUtilModif As idUtilModif, " & _
                        "connexion.Heure As Heure, " & _
                        "connexion.idUtilisateur As idUtilisateur, " & _
                        "connexion.TypeElement As TypeElement, " & _
                        "HEURE_VEROUILLAGE " & _
                        "FROM connexion " & _
                        "WHERE connexion.TypeElement in (" & ListeTypeElement.TYPE_RELEVE_GROUPE1 & "," & ListeTypeElement.TYPE_RELEVE_GROUPE4 & ") AND connexion.IdUtilisateur<>'" & gintIdUtilisateur & "';"

                    ' Any other reset type matches by type and société only, so rows of the
                    ' current user also count as conflicts here.
                    Case Else
                        strRequeteSQLVerifConnexion = _
                         "SELECT connexion.IdConnexion As idconnexion, " & _
                         "connexion.idModule As idmodule, " & _
                         "connexion.idUtilModif As idUtilModif, " & _
                         "connexion.Heure As Heure, " & _
                         "connexion.idUtilisateur As idUtilisateur, " & _
                         "connexion.TypeElement As TypeElement, " & _
                         "HEURE_VEROUILLAGE " & _
                         "FROM connexion " & _
                         "WHERE connexion.TypeElement=" & intTypeRemiseOuGroupe & _
                         " AND connexion.idSociete=" & intIdSociete & ";"

                End Select

            Case 4 'type accès
                Select Case intAccesSociete
                    ' With -1 no query is built, so the function returns True without writing
                    ' a row.
                    Case -1
                        'rien
                    Case 0 'verrouillage standard
                        ' A request with AccesSociete 0 is blocked only by a row with
                        ' AccesSociete 1, including one of the current user. A request with 1
                        ' is blocked by another user's row with 0 or 1.
                        strRequeteSQLVerifConnexion = _
                         "SELECT connexion.IdConnexion As idconnexion, " & _
                         "connexion.idModule As idmodule, " & _
                         "connexion.idSociete As idSociete, " & _
                         "connexion.idUtilModif As idUtilModif, " & _
                         "connexion.Heure As Heure, " & _
                         "connexion.idUtilisateur As idUtilisateur, " & _
                         "connexion.AccesSociete As AccesSociete, " & _
                         "HEURE_VEROUILLAGE " & _
                         "FROM connexion " & _
                         "WHERE connexion.idSociete=" & intIdSociete & _
                         " AND connexion.AccesSociete=1;"

                    Case 1 'verrouillage
                        'pendant ce verrouillage "real-time", un autre utilisateur ne peut procéder à la même demande sur une même soc
                        strRequeteSQLVerifConnexion = _
                         "SELECT connexion.IdConnexion As idconnexion, " & _
                         "connexion.idModule As idmodule, " & _
                         "connexion.idSociete As idSociete, " & _
                         "connexion.idUtilModif As idUtilModif, " & _
                         "connexion.Heure As Heure, " & _
                         "connexion.idUtilisateur As idUtilisateur, " & _
                         "connexion.AccesSociete As AccesSociete, " & _
                         "HEURE_VEROUILLAGE " & _
                         "FROM connexion " & _
                         "WHERE connexion.idSociete=" & intIdSociete & _
                         " AND (connexion.AccesSociete=1 OR connexion.AccesSociete=0)" & _
                         " AND connexion.IdUtilisateur<>'" & gintIdUtilisateur & "';"
                End Select

            Case 5 'type accès element
                Select Case intAccesElement
                    Case -1
                        'rien
                    Case 0 'verrouillage standard
                        ' Same rule for elements: AccesElement 0 is blocked by any row with 1
                        ' on this element. A request with 1 is blocked by another user's row
                        ' with 0 or 1.
                        strRequeteSQLVerifConnexion = _
                         "SELECT connexion.IdConnexion As idconnexion, " & _
                         "connexion.idModule As idmodule, " & _
                         "connexion.idElement As idElement, " & _
                         "connexion.idUtilModif As idUtilModif, " & _
                         "connexion.Heure As Heure, " & _
                         "connexion.idUtilisateur As idUtilisateur, " & _
                         "connexion.TypeElement As TypeElement, connexion.AccesElement As AccesElement, " & _
                         "HEURE_VEROUILLAGE " & _
                         "FROM connexion " & _
                         "WHERE connexion.idElement=" & intIdElement & _
                         " AND connexion.AccesElement=1;"

                    Case 1 'verrouillage
                        'pendant ce verrouillage "real-time", un autre utilisateur ne peut procéder à la même demande sur une même soc
                        strRequeteSQLVerifConnexion = _
                         "SELECT connexion.IdConnexion As idconnexion, " & _
                         "connexion.idModule As idmodule, " & _
                         "connexion.idElement As idElement, " & _
                         "connexion.idUtilModif As idUtilModif, " & _
                         "connexion.Heure As Heure, " & _
                         "connexion.idUtilisateur As idUtilisateur, " & _
                         "connexion.TypeElement As TypeElement, connexion.AccesElement As AccesElement, " & _
                         "HEURE_VEROUILLAGE " & _
                         "FROM connexion " & _
                         "WHERE connexion.idElement=" & intIdElement & _
                        " AND (connexion.AccesElement=1 OR connexion.AccesElement=0)" & _
                         " AND connexion.IdUtilisateur<>'" & gintIdUtilisateur & "';"
                End Select

        End Select

#End Region

        '**************************************************************************************************
        '*********** verif de l'utilisabilité de la société ou de l'element **************
        '*********** ie on consulte la table des connexion si cette derniere n'existe pas
        '*********** dejà
        '**************************************************************************************************      
        If strRequeteSQLVerifConnexion.Length = 0 Then
            ' Type 0, and types 4 and 5 with access -1, build no query. The request is then
            ' accepted without checking the table or recording a lock.
            Return (True)
        End If

        dtbListeConnexions = RecupererDonneesBase(strRequeteSQLVerifConnexion, ListeBDD.CONNEXION)

        If dtbListeConnexions.Rows.Count <> 0 Then
            blnEstPossibleDeVerrouillerElemt = True
        End If

        If blnEstPossibleDeVerrouillerElemt Then
            ' From here the flag means the reverse of its name: True says another user still
            ' holds a matching row. It is reset to False and set back to True only when
            ' ConnexionDemandeUtilisationElement reports a row as still held. So the lock is
            ' granted when no row matches, or when every matching row was freed.
            blnEstPossibleDeVerrouillerElemt = False
            'Dans cette boucle, on verifie si l'élement peut etre traité.
            'on verifie si la derniere connexion du dernier util date de moins de 2 minutes
            If dtbListeConnexions.Rows.Count <> 0 Then
                ' Every row is visited even after one blocks, so each conflicting row is
                ' stamped or freed in a single pass.
                For Each lgnConnexion In dtbListeConnexions.Rows
                    ' A False result means the holder is still active. CDate throws on DBNull,
                    ' so every matching row needs a HEURE_VEROUILLAGE value.
                    If Not ConnexionDemandeUtilisationElement(lgnConnexion.Item("IdConnexion"), _
                                                            lgnConnexion.Item("idUtilModif"), _
                                                            lgnConnexion.Item("Heure"), _
                                                            lgnConnexion.Item("idUtilisateur"), _
                                                            intTypeConnexion, _
                                                            intIdSociete, _
                                                            CDate(lgnConnexion.Item("HEURE_VEROUILLAGE"))) Then
                        'dans ce cas l'élément est déjà utilisé
                        blnEstPossibleDeVerrouillerElemt = True
                    End If
                Next
            End If
        End If

        '**************************************************************************************************
        '*********** insertion d'une ligne si besoin est **************
        '**************************************************************************************************
        'mtn que l'on a la garantie qu'il y a possibilité de demander le verouillage, on demande le verousillage 
        'donc écriture dans la bdd de la demande
        If Not blnEstPossibleDeVerrouillerElemt Then
            Select Case intTypeConnexion

                Case 1
                    ' Inserted rows carry gintIdUtilisateur, not intIdUtilisateur, matching
                    ' the user filter in the lookups above.
                    strRequeteSQLVerifConnexion = "INSERT INTO connexion (idUtilisateur, NomMachine, idModule, idSociete, idElement, TypeElement) VALUES (" & gintIdUtilisateur & ", '" & strNomMachine & "', '" & Left(Crypter(gstrModuleSelectionne), 9) & "', " & intIdSociete & ", " & intIdElement & ", " & intTypeElement & ");"
                Case 2
                    strRequeteSQLVerifConnexion = "INSERT INTO connexion (idUtilisateur, NomMachine, idModule, idListe, TypeElement) VALUES (" & gintIdUtilisateur & ", '" & strNomMachine & "', '" & Left(Crypter(gstrModuleSelectionne), 9) & "', " & intIdListe & ", " & intTypeElement & ");"
                Case 3
                    ' intTypeRemiseOuGroupe goes into TypeElement, the column the group
                    ' lookups filter on.
                    strRequeteSQLVerifConnexion = "INSERT INTO connexion (idUtilisateur, NomMachine, idModule, idSociete, TypeElement) VALUES (" & gintIdUtilisateur & ", '" & strNomMachine & "', '" & Left(Crypter(gstrModuleSelectionne), 9) & "', " & intIdSociete & ", " & intTypeRemiseOuGroupe & ");"
                Case 4
                    strRequeteSQLVerifConnexion = "INSERT INTO connexion (idUtilisateur, NomMachine, idModule, idSociete, AccesSociete) VALUES (" & gintIdUtilisateur & ", '" & strNomMachine & "', '" & Left(Crypter(gstrModuleSelectionne), 9) & "', " & intIdSociete & ", " & intAccesSociete & ");"
                Case 5
                    strRequeteSQLVerifConnexion = "INSERT INTO connexion (idUtilisateur, NomMachine, idModule, idSociete, idElement, TypeElement, AccesElement) VALUES (" & gintIdUtilisateur & ", '" & strNomMachine & "', '" & Left(Crypter(gstrModuleSelectionne), 9) & "', " & intIdSociete & ", " & intIdElement & ", " & intTypeElement & ", " & intAccesElement & ");"

            End Select

            'REQUETE d'insertion d'une nouvelle ligne
            ExecuterRequete(strRequeteSQLVerifConnexion, ListeBDD.CONNEXION)

            blnVerrouillageOK = True
        End If

        'retourne le résultat au programme appelant
        Return (blnVerrouillageOK)

    End Function

    '=================================================
    '= Permet de savoir si un utilisateur est déjà 
    '= entrain de travailler sur l'élément voulu.
    '= true = pas condition pour modif important 
    '= ie instantané
    '===================================================
    Private Function ConnexionDemandeUtilisationElement(ByVal intLigneConnexionAUpdater As Integer, ByVal IdDernierUtilQuiVoulaitModifier As Object, ByVal HeurePrécédente As Object, ByVal IdDernierUtilEnCours As Object, ByVal intElementPP As Integer, ByVal intIdSociete As Integer, Optional ByVal dtHeureVerouillage As Date = Nothing) As Boolean
        'temps courant
        Dim strTempsCourant As String = Today & " " & TimeOfDay
        ' Both values come from the same Today and TimeOfDay text in the current culture.
        ' strTempsCourant is written as text into Heure, so the database must read that format
        ' as a date.
        Dim dtTempsCourant As Date = CDate(Today & " " & TimeOfDay)
        Dim PreviousIdUserTryingAccess As Integer = 0
        Dim LastIdUserHavingAccess As Integer = 0
        ' #12:00:00 AM# is the default Date and serves as the "no value" marker here.
        Dim dtLastConnectionDate As Date = #12:00:00 AM#
        'requete SQL
        Dim strRequeteSQL As String = ""

        '**************************************************************************************************
        '*********** Remplissage des variables dans un ordre illogique..
        '**************************************************************************************************

        If Not HeurePrécédente Is DBNull.Value Then
            ' DirectCast needs Heure to come back as a DateTime, so the column must be a date
            ' type.
            dtLastConnectionDate = DirectCast(HeurePrécédente, DateTime)
        End If

        If Not IdDernierUtilQuiVoulaitModifier Is DBNull.Value Then
            PreviousIdUserTryingAccess = CType(IdDernierUtilQuiVoulaitModifier, Integer)
        End If

        If Not IdDernierUtilEnCours Is DBNull.Value Then
            ' idUtilisateur is read as text (every query quotes it), so DirectCast needs a
            ' String value. A non-numeric string makes CInt throw.
            LastIdUserHavingAccess = CInt(DirectCast(IdDernierUtilEnCours, String))
        End If
        '**************************************************************************************************
        '*********** Procedure à proprement dite **************
        '**************************************************************************************************
        'verif : - si on est sur le meme machine entrain de voir le même élément (memoire-tampon?) 
        '*****   - idem si l'erreur de la bdd est un plantage d'une application au cours du travail (on a deja clique sur l'elemnt en cours)
        If dtLastConnectionDate <> #12:00:00 AM# And PreviousIdUserTryingAccess = gintIdUtilisateur Then
            'on verifie si l'heure maintenant (c'est une certitude, il bosse dessus) moint 1 min
            'est inferieur à sa derniere connexion. Si c'est le cas, il a planté sa session hier?
            'sinon il tente de réaccéder à une nouvelle donc , ok
            If DateDiff(DateInterval.Minute, dtLastConnectionDate, dtTempsCourant) >= 2 Then
                'ok, on libere la ligne de la connexion pour le dernier util)
                Call ConnexionLiberrerSociete(CType(IdDernierUtilEnCours, Integer))
                ' This is the only path that lets the caller take a lock over an existing row.
                ' It is reached when this same user already stamped the row (idUtilModif,
                ' Heure) on an earlier request and at least two minutes have passed. Example:
                ' a request at 10:00 is refused, a retry at 10:01 is refused and a retry at
                ' 10:02 frees the holder. The call above deletes every connexion and ALIVE row
                ' of the holder, not only this one.
                Return True
            Else
                'il ne peut avoir acces
                Return False
            End If
        End If

        '**************************************************************************************************
        '*********** si c'est une banque intervention !! (cas unique au dessu des autres elmets compte tenu
        '***********   de son chargement sur la table (libération immédiate). Inutile de comparer avec les 
        '***********   des dates. Sauf si arret brusque du logiciel, a voir.
        '**************************************************************************************************
        If dtHeureVerouillage <> #12:00:00 AM# AndAlso dtHeureVerouillage <> Date.MaxValue Then
            'on verif si la bi était verrouillée? si oui, mais de trop longue date
            'c'est qu'une pb est survenue depuis, du coup, on libere le lock
            'pbs deja rencontré : le poste se met "air" et se remet sur une nouvelle session
            'mais dans la table connexion une ligne est toujours verrouille...
            Select Case CInt(RecupererDonneeChamp(ListeBDD.CONNEXION, "connexion", "TypeElement", "idConnexion = " & intLigneConnexionAUpdater))
                ' Only rows whose TypeElement is TYPE_ZALVINIA expire, ten minutes after
                ' HEURE_VEROUILLAGE. The holder is freed, but this call still falls through,
                ' stamps the row and returns False, so the lock is only obtained on a later
                ' request. The check is skipped when no lock time was passed: a Date of
                ' Nothing equals #12:00:00 AM#.
                Case ListeTypeElement.TYPE_ZALVINIA
                    'ok donc pour le zalvinia, si htermini verouil est inf à heure maintenant -10 alors pb
                    If dtHeureVerouillage < Now.AddMinutes(-10.0) Then
                        'on deverrouille
                        Call ConnexionLiberrerSociete(CType(IdDernierUtilEnCours, Integer))
                    End If
            End Select
        End If

        '**************************************************************************************************
        '*********** si il n'y a aucun pb, insertion de la nouvelle demande ou lib "immédiate" dans la table
        '**************************************************************************************************

        Select Case intElementPP
            ' Every row that reaches here is stamped with the current user as requester and
            ' the current time. That stamp starts the two-minute window checked above on the
            ' next request, and the function then reports the row as still held. Rows owned by
            ' the current user are never stamped.
            Case 1, 2, 3 'element
                strRequeteSQL = "UPDATE connexion SET idUtilModif='" & gintIdUtilisateur & "', Heure='" & strTempsCourant & "' WHERE connexion.idConnexion=" & intLigneConnexionAUpdater & " AND idUtilisateur<>'" & gintIdUtilisateur & "';"
            Case 4 'element
                ' Type 4 stamps every matching row of the société rather than the one row
                ' found.
                strRequeteSQL = "UPDATE connexion SET idUtilModif='" & gintIdUtilisateur & "', Heure='" & strTempsCourant & "' WHERE connexion.IdSociete= " & intIdSociete & " AND connexion.AccesSociete IS NOT NULL" & " AND connexion.idUtilisateur<>'" & gintIdUtilisateur & "';"
            Case 5 'element
                strRequeteSQL = "UPDATE connexion SET idUtilModif='" & gintIdUtilisateur & "', Heure='" & strTempsCourant & "' WHERE connexion.idConnexion= " & intLigneConnexionAUpdater & " AND connexion.AccesElement IS NOT NULL" & " AND connexion.idUtilisateur<>'" & gintIdUtilisateur & "';"
        End Select

        'REQUETE d'insertion d'une nouvelle ligne
        ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION)

        'ok, le user peut demander sa modification
        Return False
    End Function

    '**************************************************
    '** Permet de gérer le verrouillage et déverrouillage
    '** des différents elements dans un ordre donné
    '** = au préalable on vérifie si la connexion est bonne
    '** = on vérifie si l'element n'est pas déjà utilisé
    '**************************************************
    Public Function ConnexionVerouillerDeverouillerElement(ByVal intIdUtilisateur As Integer, Optional ByVal intIdElementAVerrouiller As Integer = 0, Optional ByVal intIdElementADeverrouiller As Integer = 0, Optional ByVal intIdListeAVerrouiller As Integer = 0, Optional ByVal intIdListeADeVerrouiller As Integer = 0, Optional ByVal intIdSociete As Integer = 0, Optional ByVal intIdSocieteAVerrouiller As Integer = 0, Optional ByVal intIdSocieteADeVerrouiller As Integer = 0, Optional ByVal intTypeElement As Integer = 0, Optional ByVal intAccesSociete As Integer = -1, Optional ByVal intAccesElement As Integer = -1) As Boolean

        ' Each case locks the new id first and releases the old one only if that lock
        ' succeeded, so a refused lock leaves the previous one in place. A case is skipped
        ' when both ids are equal. Cases run one after another and each overwrites
        ' blnVerouillageOK, so the result reflects the last lock attempted.
        Dim blnVerouillageOK As Boolean = True
        Dim blnDeverouillageOK As Boolean = True
        Dim strRequeteSQL As String
        'cas d'un element
        If (intIdElementAVerrouiller <> 0 Or intIdElementADeverrouiller <> 0) And intTypeElement <> 0 And intAccesElement = -1 AndAlso Not (intIdElementAVerrouiller = intIdElementADeverrouiller) Then

            'on lock puis on délock (si en cours)
            If intIdElementAVerrouiller <> 0 Then
                ' ConnexionVerouiller takes type 1 here, or type 5 for TYPE_BANQUEINT. With
                ' intAccesElement left at -1, type 5 accepts without recording a row.
                blnVerouillageOK = ConnexionVerouiller(intIdUtilisateur, intIdElementAVerrouiller, , intIdSociete, , intTypeElement, , )
            End If
            If blnVerouillageOK Then
                If intIdElementADeverrouiller <> 0 Then
                    ' Only the caller's own row for that element and type is removed.
                    strRequeteSQL = "DELETE FROM connexion WHERE connexion.idElement=" & intIdElementADeverrouiller & " AND connexion.TypeElement=" & intTypeElement & " AND connexion.idUtilisateur='" & intIdUtilisateur & "';"
                    Try
                        blnDeverouillageOK = (ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) <> -1)
                    Catch ex As Exception
                        blnDeverouillageOK = False
                    End Try
                End If
            End If

        End If

        'Cas d'un Element mais avec un acces override
        If (intIdElementAVerrouiller <> 0 Or intIdElementADeverrouiller <> 0) And intTypeElement <> 0 And intAccesElement <> -1 AndAlso Not (intIdElementAVerrouiller = intIdElementADeverrouiller) Then

            'on lock puis on délock (si en cours)
            If intIdElementAVerrouiller <> 0 Then
                ' intAccesElement only matters when intTypeElement is TYPE_BANQUEINT. For
                ' other types, ConnexionVerouiller takes type 1 and ignores it.
                blnVerouillageOK = ConnexionVerouiller(intIdUtilisateur, intIdElementAVerrouiller, , intIdSociete, , intTypeElement, , intAccesElement)
            End If
            If blnVerouillageOK Then
                If intIdElementADeverrouiller <> 0 Then
                    blnDeverouillageOK = ConnexionDeverrouillerElement(intIdElementADeverrouiller, intTypeElement, intIdUtilisateur)
                End If
            End If

        End If

        'cas d'une liste
        If (intIdListeAVerrouiller <> 0 Or intIdListeADeVerrouiller <> 0) And intTypeElement <> 0 AndAlso Not (intIdListeAVerrouiller = intIdListeADeVerrouiller) Then

            'on lock puis on délock (si en cours)
            If intIdListeAVerrouiller <> 0 Then
                blnVerouillageOK = ConnexionVerouiller(intIdUtilisateur, , intIdListeAVerrouiller, intIdSociete, , intTypeElement, , )
            End If
            If blnVerouillageOK Then
                If intIdListeADeVerrouiller <> 0 Then
                    strRequeteSQL = "DELETE FROM connexion WHERE connexion.idListe=" & intIdListeADeVerrouiller & " AND connexion.TypeElement=" & intTypeElement & " AND connexion.idUtilisateur='" & intIdUtilisateur & "';"
                    Try
                        blnDeverouillageOK = (ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) <> -1)
                    Catch ex As Exception
                        blnDeverouillageOK = False
                    End Try
                End If
            End If

        End If

        'cas d'un verrouillage de type accèes 
        If (intIdSocieteAVerrouiller <> 0 Or intIdSocieteADeVerrouiller <> 0) And intAccesSociete <> -1 AndAlso Not (intIdSocieteAVerrouiller = intIdSocieteADeVerrouiller) Then

            'on lock puis on délock (si en cours)
            If intIdSocieteAVerrouiller <> 0 Then
                ' Only the société id is passed, so ConnexionVerouiller takes type 4 and the
                ' access value decides the conflicts.
                blnVerouillageOK = ConnexionVerouiller(intIdUtilisateur, , , intIdSocieteAVerrouiller, intAccesSociete, , , )
            End If
            If blnVerouillageOK Then
                If intIdSocieteADeVerrouiller <> 0 Then
                    ' Removes every row of this user for that société, whatever its element,
                    ' list or access value.
                    strRequeteSQL = "DELETE FROM connexion WHERE connexion.idSociete=" & intIdSocieteADeVerrouiller & " AND connexion.idUtilisateur='" & intIdUtilisateur & "';"
                    Try
                        blnDeverouillageOK = (ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) <> -1)
                    Catch ex As Exception
                        blnDeverouillageOK = False
                    End Try
                End If
            End If

        End If

        If blnVerouillageOK And blnDeverouillageOK Then
            Return (True)
        Else
            Return (False)
        End If

    End Function
    '*********************************************************************************
    '**** Fonction publique de déverrouillage d'un element et ou société pour un utilisateur donné
    '*********************************************************************************
    Public Function ConnexionDeverrouillerElement(ByVal intIdElementADeverrouiller As Integer, ByVal intTypeElementADeverrouiller As Integer, ByVal intIdUtilisateur As Integer) As Boolean
        Dim strRequeteSQL As String = ""
        strRequeteSQL = "DELETE FROM connexion WHERE connexion.idElement=" & intIdElementADeverrouiller & " AND connexion.TypeElement=" & intTypeElementADeverrouiller & " AND connexion.idUtilisateur='" & intIdUtilisateur & "';"
        Try
            If ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) = -1 Then Return (False)
        Catch ex As Exception
            Return (False)
        End Try

        Return (True)
    End Function


    '= Permet de déverrouiller toutes les lignes correspondant à un utilisateur
    Public Function ConnexionDeverrouillerUtilisateur(ByVal intIdUtilisateur As Integer) As Boolean
        'si on n'a pas de conn et donc bdd c pas pcq c une appli sans bdd
        If RecupererObjConnBases(ListeBDD.CONNEXION) Is Nothing OrElse _
           RecupererObjConnBases(ListeBDD.CONNEXION).State <> ConnectionState.Open Then Return False

        ' Without an open connection the function returns False before touching any table.
        ' connexion rows go before ALIVE rows, and a -1 from the first delete stops before
        ' ALIVE is touched.
        Dim strRequeteSQL As String = ""
        strRequeteSQL = "DELETE FROM connexion WHERE connexion.idUtilisateur='" & intIdUtilisateur & "';"
        If ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) = -1 Then
            Return False
        End If
        strRequeteSQL = "DELETE FROM ALIVE WHERE ID_UTILISATEUR='" & intIdUtilisateur & "';"
        If ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) = -1 Then
            Return False
        End If
        Return True
    End Function

    '= Permet de déverrouiller toutes les lignes de connexion
    Public Function ConnexionDeverouillage() As Boolean
        ' Clears every lock and ALIVE row for all users.
        Dim strRequeteSQL As String = "DELETE FROM connexion" & ";"
        If ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) = -1 Then
            Return False
        End If
        strRequeteSQL = "DELETE FROM ALIVE" & ";"
        If ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) = -1 Then
            Return False
        End If
        Return True
    End Function

    '= Permet de déverrouiller toutes les lignes correspondant à un utilisateur
    Public Function ConnexionLiberrerSociete(ByVal intIdUtilisateur As Integer) As Boolean
        ' During language administration nothing is deleted, yet callers see success.
        If gblnAdministrationDesLanguesEnCours Then Return True

        Dim cn As Object = RecupererObjConnBases(ListeBDD.CONNEXION)
        ' For SQL bases, a missing connection object is fetched again with the second argument
        ' True before giving up.
        If cn Is Nothing AndAlso SQLHelper.IsBaseSQL(ListeBDD.CONNEXION) Then cn = RecupererObjConnBases(ListeBDD.CONNEXION, True)

        'si on n'a pas de conn et donc bdd c pas pcq c une appli sans bdd
        If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return False

        ' Every lock row of the user is deleted, whatever société it belongs to, then the
        ' user's ALIVE rows.
        Dim strRequeteSQL As String = "DELETE FROM connexion WHERE connexion.idUtilisateur='" & intIdUtilisateur & "';"
        If ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) = -1 Then
            Return False
        End If

        strRequeteSQL = "DELETE FROM ALIVE WHERE ID_UTILISATEUR='" & intIdUtilisateur & "';"
        If ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION) = -1 Then
            Return False
        End If
        Return True
    End Function
    'Libère les elements qui ne sont pas gérés dans le temps
    Public Sub ConnexionLiberrerElements(ByVal intIdUtilisateur As Integer, Optional ByVal blnLiberrerElementsVerrouilles As Boolean = True)
        Dim strRequeteSQL As String
        If blnLiberrerElementsVerrouilles = True Then
            ' Only rows with an AccesSociete other than 0 go. Rows where it is NULL do not
            ' satisfy <>0 in SQL and stay.
            strRequeteSQL = "DELETE * FROM CONNEXION" & " WHERE connexion.idUtilisateur='" & intIdUtilisateur & "' AND connexion.AccesSociete<>0;"
        Else
            ' This also keeps rows with VerrouillerElement = 1. A NULL VerrouillerElement
            ' fails <>1 as well, so those rows stay too.
            strRequeteSQL = "DELETE * FROM CONNEXION" & " WHERE connexion.idUtilisateur='" & intIdUtilisateur & "' AND connexion.AccesSociete<>0" & " AND connexion.VerrouillerElement<>1;"
        End If
        ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION)
    End Sub
    Public Sub ConnexionRAZDemandeModification(ByVal intIdUtilisateur As Integer)
        Dim strRequeteSQL As String
        ' Clearing idUtilModif and Heure drops pending requests on this user's locks, so a
        ' requester's two-minute wait starts over on its next request.
        strRequeteSQL = "UPDATE connexion SET idUtilModif=NULL, Heure=NULL WHERE idUtilisateur='" & intIdUtilisateur & "';"
        ExecuterRequete(strRequeteSQL, ListeBDD.CONNEXION, False)
    End Sub

    ''' <summary>
    ''' L'élément doit avoir le champ autoincrement idXXX c le pk
    ''' Cette fonction à mon avis est inutulisé à verif avant/cf FormVerrouillageEnCours.CheckLockOn dans velmetomanage, c un peu ça
    ''' </summary>
    ''' <param name="intTypeElement"></param>
    ''' <param name="TableATraiter">Doit avoir une colonne desdits élements en question</param>
    ''' <param name="strNomColonneIdElement">Le nom de la colonne : son pk autoincrement supposé
    ''' </param>
    ''' <param name="intIdSociete"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 17 juin 05
    ''' </history>
    Public Function ConnexionVerifierVerrouillageElements(ByVal intTypeElement As Integer, _
                                                            ByVal TableATraiter As DataTable, _
                                                            ByVal strNomColonneIdElement As String, _
                                                            ByVal intIdSociete As Integer) As Boolean
        Dim strRequeteSQL As String
        Dim dtbConnexions As New DataTable

        'on récup les lignes de connexion correspondantes 
        strRequeteSQL = "SELECT connexion.idElement AS idElement, connexion.IdConnexion As idconnexion, connexion.Heure As Heure, connexion.idUtilModif As idUtilModif, connexion.idUtilisateur As idUtilisateur" & _
                            " FROM connexion WHERE connexion.idSociete=" & intIdSociete & _
                            " And connexion.TypeElement= " & intTypeElement & ";"
        ' Rows held by the current user are included, unlike the lookups in
        ' ConnexionVerouiller.
        dtbConnexions = RecupererDonneesBase(strRequeteSQL, ListeBDD.CONNEXION)


        Dim dtvElements As New DataView(TableATraiter)
        ' DataView.Find needs Sort set to the key column, and it returns -1 when the id is
        ' absent.
        dtvElements.Sort = strNomColonneIdElement
        For Each line As DataRow In dtbConnexions.Rows
            ' The first listed element found in the table ends the scan with False, whatever
            ' ConnexionDemandeUtilisationElement returns. That call only stamps the row as
            ' requested, or frees a stale holder. No HEURE_VEROUILLAGE is passed, so the ZALVINIA
            ' expiry is skipped.
            If dtvElements.Find(line.Item("idElement")) >= 0 Then
                'on verifie si liste lockée et bloquée par un autre utilisateur
                ConnexionDemandeUtilisationElement(line.Item("idconnexion"), line.Item("idUtilModif"), line.Item("Heure"), line.Item("idUtilisateur"), 3, intIdSociete)
                Return False
            End If
        Next

        Return True
    End Function

#End Region

End Module

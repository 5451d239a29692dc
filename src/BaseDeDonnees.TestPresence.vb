Option Strict Off
Option Explicit On

Imports SoldeLia.LibMpmVb
Imports ADODB
Imports System.Data.SqlClient

Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' Test de la présence de la base de données (gestion en SQL)
    ''' </summary>
    ''' <param name="blnApplicationArretee">C'est ce paramètre qui donne la main sur le code d'erreur 
    ''' lancé : Devrait être à FALSE à partir de PREBASE en mode multi poste</param>
    ''' <returns>renvoie si présent ou pas</returns>
    ''' <remarks>on vérifie tout (pas seulement préfixe W ou A)</remarks>
    Public Function TestPresenceBaseDeDonnees(Optional ByVal strCheminBases As String = Nothing, _
        Optional ByVal blnAfficherMsgErreur As Boolean = True, _
        Optional ByVal blnApplicationArretee As Boolean = True) As Boolean

        ' In full SQL mode, only the company database is tested. Message 11571 appears whatever
        ' blnAfficherMsgErreur says. strCheminBases and blnApplicationArretee play no part in this
        ' branch.
        If IsFullSQL() Then
            ' The full SQL test passes ModuleSociete.ValeurModule and -1 to
            ' TestPresenceBaseDeDonneeSQL. Outside this mode, the company database is instead
            ' named through ModuleSociete.BDD and tested with CheckDatabaseExists further down.
            ' Only the Boolean result of this helper decides the outcome.
            If TestPresenceBaseDeDonneeSQL(AccesModules.ListeModule.ModuleSociete.ValeurModule, -1) = False Then
                ' Message 11571 receives three empty arguments. Unlike the later messages, it
                ' carries no path or database name.
                AlerteAfficherMessage(11571, "", "", "")
                ' No directory, local file or licence flag is examined on this path, and no
                ' restore is attempted.
                Return False
            End If
            ' Full SQL mode returns True without looking at the data directory, any local file or
            ' any licensed module.
            Return True
        End If

        ' The ini file name is resolved against the application directory, not against
        ' repPresBases or strCheminBases.
        Dim nomFichIni As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "BPEuro.ini")
        Dim objGestFicIni As New GestionDesFichiersIni.GestionFichierIni(nomFichIni)

        ' repPresBases is assigned in both branches of the If below before any use, so its empty
        ' initial value is never tested.
        Dim repPresBases As String = ""
        ' The initial 0 is always replaced by the If below, so no database message is ever shown
        ' with code 0.
        Dim codeErreur As Integer = 0

        ' codeErreur is the message number for every missing database found after the directory
        ' check: 8304 when blnApplicationArretee is True (the default), 8326 otherwise. The
        ' directory check and the exception handler use their own numbers instead.
        If blnApplicationArretee = True Then
            codeErreur = 8304
        Else
            codeErreur = 8326
        End If

        ' In VB, comparing a String with = Nothing is also True for an empty string. So both
        ' Nothing and "" fall back to gstrCheminDonnees.
        If strCheminBases = Nothing Then
            'on prend le chemin spécifié qui pointe sur le répertoire des bases de données (de données)
            repPresBases = gstrCheminDonnees
        Else
            ' A supplied path replaces the data directory for the databases looked up in
            ' repPresBases. SE_BPeuro and SE_CUSTOM are still taken from the application
            ' directory.
            repPresBases = strCheminBases
        End If


        'on teste la présence du fichier base de données

        If Not IO.Directory.Exists(repPresBases) AndAlso Not IsFullSQL() Then
            ' A missing data directory fails before any restore is attempted, and nothing is
            ' created. Message 8327 or 8329 carries the directory path, chosen by the same flag
            ' that picks codeErreur.
            If blnAfficherMsgErreur = True Then
                If blnApplicationArretee Then
                    AlerteAfficherMessage(8327, repPresBases, "", "")
                Else
                    AlerteAfficherMessage(8329, repPresBases, "", "")
                End If
            End If
            ' Assigning to the function name sets the result that Exit Function then returns. The
            ' function mixes this form with Return, and both end the call with the same Boolean.
            TestPresenceBaseDeDonnees = False
            Exit Function
        End If

        ' Every file operation below can throw. File.Move fails when access is denied, and
        ' GetAttributes fails when the file is still absent. Any such exception ends in the Catch
        ' with message 8306 and False. Renames and attribute changes already made before the
        ' failure are kept.
        Try

            ' This pattern repeats for each database. When glstBddSql names the database, it is
            ' looked up on the SQL server through gstrConnectionString and the local file is
            ' ignored. Otherwise the .accdb file in repPresBases must exist or be restored. A list
            ' that is Nothing means every database is handled as a local file.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.LOG)) Then
                ' The name given to CheckDatabaseExists comes from the same SQLGetDbNameFromModule
                ' argument as the Contains test above. A database is therefore looked up on the
                ' server under the name it has in glstBddSql.
                If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(ListeBDD.LOG)) = False Then
                    ' For the LOG database, a missing SQL database returns False with no message,
                    ' whatever blnAfficherMsgErreur says. Every other SQL database below reports
                    ' codeErreur first.
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
            ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_LogW.accdb")) Then
                ' Restore order: a .cpy file is renamed into place first, otherwise a .bak file.
                ' File.Move renames, so the fallback file is consumed. The destination is known to
                ' be absent at this point, so the Move does not collide with an existing .accdb.
                Dim fileConcernele As String = "SE_LogW.accdb"
                ' The three names differ only by extension. The .cpy and the .bak are both looked
                ' for in repPresBases, beside the expected .accdb.
                Dim fileConcerneleCPY As String = "SE_LogW.cpy"
                Dim fileConcerneleBAK As String = "SE_LogW.bak"
                ' A .cpy takes priority: when both a .cpy and a .bak exist, the .cpy becomes the
                ' database and the .bak is removed.
                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                    ' After this Move the .cpy name no longer exists in repPresBases. A later call
                    ' finds the .accdb and takes the attribute-only branch instead.
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                    ' When the .cpy wins, any .bak is deleted, so no second fallback file remains
                    ' beside the restored database.
                    If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                    ' Reached only when no .cpy exists. The .bak is renamed in the same way, and
                    ' nothing is deleted in this branch.
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                Else
                    ' Only the LOG database has this last resort; the other databases fail with
                    ' codeErreur at this point. Shell with Wait set to True blocks startup until
                    ' paquetmajv2.exe exits, and the default timeout never expires. Its outcome is
                    ' not checked. If SE_LogW.accdb still does not exist afterwards, the
                    ' GetAttributes call below throws and the Catch reports 8306. When the
                    ' executable itself is absent, the same exception path is taken.
                    If IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath, "paquetmajv2.exe")) Then
                        ' The executable path is built from the application directory and passed
                        ' with no arguments, so the program receives neither repPresBases nor the
                        ' name of the missing file. AppWinStyle.Hide starts it without a visible
                        ' window.
                        Shell(IO.Path.Combine(My.Application.Info.DirectoryPath, "paquetmajv2.exe"), AppWinStyle.Hide, True)
                    End If
                End If
                ' ReadOnly is 1 and Archive is 32, so this test matches exactly 1 or 33. A file
                ' carrying any further flag, for example ReadOnly plus Hidden (3), does not match
                ' and keeps its attributes. SetAttributes replaces the whole set, so a matching
                ' file ends with Archive alone (32) and can be written to.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                    ' The attribute test uses Or rather than OrElse, so both GetAttributes calls
                    ' always run and the file is read twice. Either read throws when the file is
                    ' absent, which is how a failed restore reaches the Catch.
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                End If
            Else
                ' The same attribute correction applies to a file that was already present. It
                ' runs on every call, not only after a restore.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_LogW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_LogW.accdb")) = IO.FileAttributes.ReadOnly Then
                    ' This branch is reached only after File.Exists found the file, so
                    ' GetAttributes reads an existing file. For example, a file at 1 (ReadOnly
                    ' alone) ends at 32, gaining Archive.
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_LogW.accdb"), IO.FileAttributes.Archive)
                End If
            End If
            'la base BPeuro doit se trouver dans le répertoire d'installation
            If Not IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_BPeuro.accdb")) Then
                ' SE_BPeuro has no SQL alternative and is always a local file, even when
                ' glstBddSql is set. Its .cpy and .bak are looked for in the application directory
                ' as well.
                Dim fileConcernele As String = "SE_BPeuro.accdb"
                ' The BPeuro fallback names are resolved in My.Application.Info.DirectoryPath, so
                ' strCheminBases has no effect on where they are searched.
                Dim fileConcerneleCPY As String = "SE_BPeuro.cpy"
                Dim fileConcerneleBAK As String = "SE_BPeuro.bak"
                ' The order is .cpy first, then .bak, as for LOG. A .cpy found here also causes
                ' the .bak beside it to be deleted.
                If IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcerneleCPY)) Then
                    ' The rename happens in the application directory. A Move that is denied there
                    ' throws and ends in the Catch with 8306 rather than codeErreur.
                    IO.File.Move(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcerneleCPY), IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcernele))
                    If IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcerneleBAK))
                ElseIf IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcerneleBAK)) Then
                    ' This .bak is consumed by the rename and no longer exists under its own name
                    ' afterwards.
                    IO.File.Move(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcerneleBAK), IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcernele))
                Else
                    ' No update executable is tried for this file. With neither .cpy nor .bak
                    ' present, the check fails with codeErreur and the full path in the
                    ' application directory.
                    If blnAfficherMsgErreur = True Then
                        ' Example: with blnApplicationArretee False and neither SE_BPeuro.cpy nor
                        ' SE_BPeuro.bak present, message 8326 names the application directory
                        ' joined to SE_BPeuro.accdb. The call returns False before PaysDevise or
                        ' any later database is examined.
                        AlerteAfficherMessage(codeErreur, IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcernele), "", "")
                    End If
                    ' LOG has already been checked, and possibly restored, by this point. That
                    ' work stays in place even though the call fails here.
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
                ' This runs only after a successful rename, so the file exists and GetAttributes
                ' does not throw for a missing file here.
                If IO.File.GetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, fileConcernele), IO.FileAttributes.Archive)
                End If
            Else
                ' An SE_BPeuro.accdb that is already present gets the same read-only correction on
                ' every call.
                If IO.File.GetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_BPeuro.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_BPeuro.accdb")) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_BPeuro.accdb"), IO.FileAttributes.Archive)
                End If
            End If
            ' Databases are checked one at a time in this fixed order, and the first failure
            ' returns at once. The databases after it are neither checked nor repaired on that
            ' call. From here on, a missing SQL database is reported with codeErreur and the
            ' database name rather than a file path.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.PAYSDEVISE)) Then
                ' PAYSDEVISE is the first SQL database whose absence is reported, with codeErreur,
                ' when blnAfficherMsgErreur is True.
                If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(ListeBDD.PAYSDEVISE)) = False Then
                    If blnAfficherMsgErreur = True Then
                        ' The message argument is the database name from SQLGetDbNameFromModule,
                        ' so the user sees a server database name here rather than a file path.
                        AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(ListeBDD.PAYSDEVISE), "", "")
                    End If
                    ' Failing here leaves COFACERATING, CONNEXION, the company database,
                    ' semaphore, CUSTOM and every licensed-module database unchecked on this call.
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
            ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_PaysDevise.accdb")) Then
                ' These names, like those in every later block except CUSTOM, are looked for in
                ' repPresBases, so a strCheminBases argument redirects them.
                Dim fileConcernele As String = "SE_PaysDevise.accdb"
                Dim fileConcerneleCPY As String = "SE_PaysDevise.cpy"
                Dim fileConcerneleBAK As String = "SE_PaysDevise.bak"
                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                    ' The .bak is deleted only after the Move has succeeded. If the Move throws,
                    ' both fallback files stay as they were and the Catch reports 8306.
                    If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                    ' With no .cpy present, the .bak alone is renamed into SE_PaysDevise.accdb.
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                Else
                    If blnAfficherMsgErreur = True Then
                        ' The message names the missing .accdb path in repPresBases, not the .cpy
                        ' or .bak that was looked for.
                        AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                    End If
                    ' Any rename made earlier on this call for LOG or BPeuro has already taken
                    ' effect and is not undone by this failure.
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
                ' A restored copy that arrives read-only is left writable with Archive only,
                ' provided it carries no other attribute.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                End If
            Else
                ' Even when no restore was needed, a read-only SE_PaysDevise.accdb is made
                ' writable here. Its other attributes must be absent for the test to match.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_PaysDevise.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_PaysDevise.accdb")) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_PaysDevise.accdb"), IO.FileAttributes.Archive)
                End If
            End If
            ' This is the third database with a SQL alternative. When glstBddSql lists it, any
            ' local SE_cofacerating.accdb is ignored, including the attribute correction.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.COFACERATING)) Then
                ' Every CheckDatabaseExists call uses the same gstrConnectionString, whichever
                ' database is named.
                If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(ListeBDD.COFACERATING)) = False Then
                    If blnAfficherMsgErreur = True Then
                        AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(ListeBDD.COFACERATING), "", "")
                    End If
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
            ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_cofacerating.accdb")) Then
                ' The lowercase file name is used exactly as written in the Exists test, the
                ' fallback names and the message.
                Dim fileConcernele As String = "SE_cofacerating.accdb"
                Dim fileConcerneleCPY As String = "SE_cofacerating.cpy"
                Dim fileConcerneleBAK As String = "SE_cofacerating.bak"
                ' The fallback rules are the same as before: the .cpy is preferred, and the .bak
                ' is deleted only when the .cpy was used.
                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                    If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                    ' This is the .bak fallback. It consumes SE_cofacerating.bak.
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                Else
                    If blnAfficherMsgErreur = True Then
                        ' The message takes the same form as for PaysDevise: codeErreur and the
                        ' .accdb path under repPresBases.
                        AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                    End If
                    ' On this failure, CONNEXION and everything after it are neither checked nor
                    ' restored.
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
                ' The file now exists, because a rename succeeded. Only the values 1 and 33 are
                ' changed to 32.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                End If
            Else
                ' A present file is corrected here without any restore having taken place.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_cofacerating.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_cofacerating.accdb")) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_cofacerating.accdb"), IO.FileAttributes.Archive)
                End If
            End If
            ' CONNEXION is the last database named through ListeBDD before the company database.
            ' Its handling is the same as for COFACERATING.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.CONNEXION)) Then
                ' A False result here shows codeErreur with the CONNEXION database name, then
                ' returns.
                If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(ListeBDD.CONNEXION)) = False Then
                    If blnAfficherMsgErreur = True Then
                        AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(ListeBDD.CONNEXION), "", "")
                    End If
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
            ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_connexion.accdb")) Then
                ' The fallback names for SE_connexion are looked for in repPresBases.
                Dim fileConcernele As String = "SE_connexion.accdb"
                Dim fileConcerneleCPY As String = "SE_connexion.cpy"
                Dim fileConcerneleBAK As String = "SE_connexion.bak"
                ' When the .cpy exists, it is renamed, and an SE_connexion.bak beside it is then
                ' deleted.
                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                    If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                    ' This is the .bak fallback, taken only when no .cpy exists.
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                Else
                    If blnAfficherMsgErreur = True Then
                        AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                    End If
                    ' The company database and every later check are skipped when this returns.
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
                ' Both GetAttributes reads target the file that was just renamed into place.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                        Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                End If
            Else
                ' An SE_connexion.accdb that is already present is made writable when its
                ' attributes are exactly 1 or 33.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_connexion.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_connexion.accdb")) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_connexion.accdb"), IO.FileAttributes.Archive)
                End If
            End If
            ' The company database name comes from AccesModules.ListeModule.ModuleSociete.BDD
            ' rather than ListeBDD, and its local fallback file is SE_SOCW.accdb. It is checked
            ' whatever licences are present, and also when strCheminBases is given.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSociete.BDD)) Then
                ' Outside full SQL mode, this is where the company database is tested. When
                ' glstBddSql lists it, the local SE_SOCW.accdb is ignored entirely.
                If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSociete.BDD)) = False Then
                    If blnAfficherMsgErreur = True Then
                        ' The message shows the server name derived from ModuleSociete.BDD.
                        AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSociete.BDD), "", "")
                    End If
                    TestPresenceBaseDeDonnees = False
                    ' A missing company database stops the call before semaphore, CUSTOM and any
                    ' licensed module are handled.
                    Exit Function
                End If
            ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_SOCW.accdb")) Then
                ' The local company file has the fixed name SE_SOCW.accdb, whatever
                ' ModuleSociete.BDD holds. That property supplies only the SQL name.
                Dim fileConcernele As String = "SE_SOCW.accdb"
                Dim fileConcerneleCPY As String = "SE_SOCW.cpy"
                Dim fileConcerneleBAK As String = "SE_SOCW.bak"
                ' A .cpy is preferred here as well, and its use deletes SE_SOCW.bak.
                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                    If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                    ' Without a .cpy, SE_SOCW.bak is renamed into place.
                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                Else
                    If blnAfficherMsgErreur = True Then
                        ' The company database is reported under the same codeErreur as the other
                        ' databases.
                        AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                    End If
                    TestPresenceBaseDeDonnees = False
                    Exit Function
                End If
                ' The restored company file gets the same attribute correction as the other
                ' databases.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                End If
            Else
                ' An existing SE_SOCW.accdb with attributes 1 or 33 ends at 32.
                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SOCW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SOCW.accdb")) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_SOCW.accdb"), IO.FileAttributes.Archive)
                End If
            End If
            ' SE_semaphore.accdb has no SQL form, .cpy or .bak. When it is missing,
            ' GeneralCopierBaseSemaphore is called with repPresBases and the check goes on without
            ' testing the outcome.
            If Not IsFullSQL() Then
                ' IsFullSQL was False at the top of the function for execution to reach this
                ' point. The semaphore is looked for only in repPresBases.
                If Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_semaphore.accdb")) Then
                    ' The outcome of the copy is not tested. If the file is still absent, a later
                    ' call finds it missing again and repeats the copy.
                    GeneralCopierBaseSemaphore(repPresBases)
                Else
                    ' The present semaphore file gets the usual correction from 1 or 33 to 32.
                    If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_semaphore.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                        Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_semaphore.accdb")) = IO.FileAttributes.ReadOnly Then
                        IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_semaphore.accdb"), IO.FileAttributes.Archive)
                    End If
                End If
            End If
            ' SE_CUSTOM.accdb lives in the application directory, like SE_BPeuro, and has no SQL
            ' form. When it is missing, it is handed to GeneralCopierBaseCUSTOM, and the result is
            ' not tested here.
            If Not IO.File.Exists(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_CUSTOM.accdb")) Then
                ' The CUSTOM copy targets the application directory, so strCheminBases never
                ' changes where SE_CUSTOM.accdb is expected.
                GeneralCopierBaseCUSTOM(My.Application.Info.DirectoryPath)
            Else
                ' An existing SE_CUSTOM.accdb in the application directory is corrected here on
                ' every call.
                If IO.File.GetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_CUSTOM.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                    Or IO.File.GetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_CUSTOM.accdb")) = IO.FileAttributes.ReadOnly Then
                    IO.File.SetAttributes(IO.Path.Combine(My.Application.Info.DirectoryPath, "SE_CUSTOM.accdb"), IO.FileAttributes.Archive)
                End If
            End If
            ' Licensed-module databases are checked only when the caller passed no path (Nothing
            ' or an empty string). A call with strCheminBases checks the common databases alone.
            If strCheminBases = Nothing Then
                ' Each module's database is required only when its licence flag on
                ' AccesModules.AccesModule.NumeroSerie is set. A missing file for an unlicensed
                ' module never fails the check and is not restored.
                If AccesModules.AccesModule.NumeroSerie.Portefeuille Then
                    ' Portefeuille is the first licence-gated block. It follows the same
                    ' SQL-or-file pattern as the common databases and fails the call with
                    ' codeErreur when the database is absent.
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModulePortefeuille.BDD)) Then
                        If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModulePortefeuille.BDD)) = False Then
                            If blnAfficherMsgErreur = True Then
                                ' The name shown comes from ModulePortefeuille.BDD through
                                ' SQLGetDbNameFromModule.
                                AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModulePortefeuille.BDD), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                    ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_PtfW.accdb")) Then
                        ' Inside this block strCheminBases was Nothing or empty, so repPresBases
                        ' equals gstrCheminDonnees. Every licensed file is therefore looked for in
                        ' the data directory.
                        Dim fileConcernele As String = "SE_PtfW.accdb"
                        Dim fileConcerneleCPY As String = "SE_PtfW.cpy"
                        Dim fileConcerneleBAK As String = "SE_PtfW.bak"
                        ' The .cpy-first order applies, and using the .cpy deletes SE_PtfW.bak.
                        If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                        ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                        Else
                            If blnAfficherMsgErreur = True Then
                                AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            ' A failure here means Virement and the later modules are not examined
                            ' on this call.
                            Exit Function
                        End If
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                        End If
                    Else
                        ' A present SE_PtfW.accdb is made writable when its attributes are exactly
                        ' 1 or 33.
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_PtfW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_PtfW.accdb")) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_PtfW.accdb"), IO.FileAttributes.Archive)
                        End If
                    End If
                End If

                ' Virement is reached only when Portefeuille passed or was unlicensed, because any
                ' earlier failure has already returned.
                If AccesModules.AccesModule.NumeroSerie.Virement Then
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleVirement.BDD)) Then
                        ' The SQL check for the Virement module database applies when glstBddSql
                        ' lists it.
                        If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleVirement.BDD)) = False Then
                            If blnAfficherMsgErreur = True Then
                                AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleVirement.BDD), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                    ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_VirW.accdb")) Then
                        ' SE_VirW.accdb and its .cpy and .bak are expected in the data directory.
                        Dim fileConcernele As String = "SE_VirW.accdb"
                        Dim fileConcerneleCPY As String = "SE_VirW.cpy"
                        Dim fileConcerneleBAK As String = "SE_VirW.bak"
                        If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                        ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                            ' With no SE_VirW.cpy present, the .bak is renamed into place.
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                        Else
                            If blnAfficherMsgErreur = True Then
                                ' The message names the missing SE_VirW.accdb path, with
                                ' codeErreur chosen at the top.
                                AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                        End If

                    Else
                        ' An existing SE_VirW.accdb gets the attribute correction even when
                        ' nothing was restored.
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_VirW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_VirW.accdb")) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_VirW.accdb"), IO.FileAttributes.Archive)
                        End If
                    End If
                End If
                ' Prelevement depends only on its own licence flag, not on Virement.
                If AccesModules.AccesModule.NumeroSerie.Prelevement Then
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModulePrelevement.BDD)) Then
                        ' This SQL lookup runs only when glstBddSql names the Prelevement module
                        ' database.
                        If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModulePrelevement.BDD)) = False Then
                            If blnAfficherMsgErreur = True Then
                                AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModulePrelevement.BDD), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                    ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_PreW.accdb")) Then
                        ' SE_PreW.accdb follows the same restore order, .cpy and then .bak, in
                        ' repPresBases.
                        Dim fileConcernele As String = "SE_PreW.accdb"
                        Dim fileConcerneleCPY As String = "SE_PreW.cpy"
                        Dim fileConcerneleBAK As String = "SE_PreW.bak"
                        If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                        ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                        Else
                            If blnAfficherMsgErreur = True Then
                                ' The path shown is the .accdb that should exist, not either
                                ' fallback.
                                AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                        End If
                    Else
                        ' The same read-only correction applies to an SE_PreW.accdb that is
                        ' already present.
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_PreW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_PreW.accdb")) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_PreW.accdb"), IO.FileAttributes.Archive)
                        End If
                    End If
                End If
                ' Releve has its own licence flag and is checked after Prelevement.
                If AccesModules.AccesModule.NumeroSerie.Releve Then
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleReleve.BDD)) Then
                        ' A server database for Releve that is listed but missing stops the call
                        ' here.
                        If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleReleve.BDD)) = False Then
                            If blnAfficherMsgErreur = True Then
                                AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleReleve.BDD), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                    ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_RelW.accdb")) Then
                        ' SE_RelW.accdb is the local form of the Releve database.
                        Dim fileConcernele As String = "SE_RelW.accdb"
                        Dim fileConcerneleCPY As String = "SE_RelW.cpy"
                        Dim fileConcerneleBAK As String = "SE_RelW.bak"
                        If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                        ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                            ' The .bak fallback is consumed by this rename.
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                        Else
                            If blnAfficherMsgErreur = True Then
                                ' The message gives codeErreur and the full SE_RelW.accdb path.
                                AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                        End If
                    Else
                        ' An existing SE_RelW.accdb is corrected here.
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_RelW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_RelW.accdb")) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_RelW.accdb"), IO.FileAttributes.Archive)
                        End If
                    End If
                End If
                ' Transmission is the last module with a single licence flag of its own before the
                ' three-licence group.
                If AccesModules.AccesModule.NumeroSerie.Transmission Then
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleTransmission.BDD)) Then
                        ' A False result from the server lookup shows codeErreur with the
                        ' Transmission database name.
                        If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleTransmission.BDD)) = False Then
                            If blnAfficherMsgErreur = True Then
                                AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleTransmission.BDD), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                    ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_ETEW.accdb")) Then
                        ' The local file for Transmission is SE_ETEW.accdb, which shares no part
                        ' of its name with the module.
                        Dim fileConcernele As String = "SE_ETEW.accdb"
                        Dim fileConcerneleCPY As String = "SE_ETEW.cpy"
                        Dim fileConcerneleBAK As String = "SE_ETEW.bak"
                        If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                        ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                            ' With only SE_ETEW.bak present, that file becomes the database.
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                        Else
                            If blnAfficherMsgErreur = True Then
                                ' This failure ends the call before the three-licence group is
                                ' evaluated.
                                AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                        End If
                    Else
                        ' A present SE_ETEW.accdb has its attributes corrected, like the others.
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_ETEW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_ETEW.accdb")) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_ETEW.accdb"), IO.FileAttributes.Archive)
                        End If
                    End If
                End If
                ' SE_VIRINTW.accdb is shared by three licences: any one of VirementInternational,
                ' VirementEuropeen or OperationSwift requires it. This If also encloses the SEPA
                ' credit transfer, SEPA direct debit, B2B direct debit, ReleveLCR and ZALVINIA checks
                ' further down. Those checks therefore run only when one of these three licences
                ' is set, whatever their own flags say.
                If (AccesModules.AccesModule.NumeroSerie.VirementInternational OrElse AccesModules.AccesModule.NumeroSerie.VirementEuropeen) OrElse AccesModules.AccesModule.NumeroSerie.OperationSwift Then
                    ' Unlike the other blocks, the SQL test for this database sits inside the
                    ' missing-file test. When SE_VIRINTW.accdb is present locally, the SQL
                    ' database is not looked up, and the read-only correction below is not applied
                    ' to that file either.
                    If Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_VIRINTW.accdb")) Then
                        ' These three names exist only within the missing-file branch for
                        ' SE_VIRINTW.accdb.
                        Dim fileConcernele As String = "SE_VIRINTW.accdb"
                        Dim fileConcerneleCPY As String = "SE_VIRINTW.cpy"
                        Dim fileConcerneleBAK As String = "SE_VIRINTW.bak"
                        ' This repeats the enclosing three-licence test, so it is always True here
                        ' and adds no further condition.
                        If (AccesModules.AccesModule.NumeroSerie.VirementInternational OrElse AccesModules.AccesModule.NumeroSerie.VirementEuropeen) OrElse AccesModules.AccesModule.NumeroSerie.OperationSwift Then
                            ' Because this sits inside the missing-file test, the server lookup
                            ' happens only when no local SE_VIRINTW.accdb exists.
                            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleVIRINT.BDD)) Then
                                ' A missing server database is reported with codeErreur and the
                                ' name from ModuleVIRINT.BDD.
                                If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleVIRINT.BDD)) = False Then
                                    If blnAfficherMsgErreur = True Then
                                        AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleVIRINT.BDD), "", "")
                                    End If
                                    TestPresenceBaseDeDonnees = False
                                    Exit Function
                                End If
                            ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_VIRINTW.accdb")) Then
                                ' A .cpy is preferred, and its use deletes SE_VIRINTW.bak.
                                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                                    If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                                ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                                    IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                                Else
                                    If blnAfficherMsgErreur = True Then
                                        ' With no .cpy and no .bak, codeErreur names
                                        ' SE_VIRINTW.accdb in repPresBases.
                                        AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                                    End If
                                    TestPresenceBaseDeDonnees = False
                                    Exit Function
                                End If
                                ' This runs after a successful rename, so the file exists when its
                                ' attributes are read.
                                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                                End If
                            Else
                                If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_VIRINTW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                                    Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_VIRINTW.accdb")) = IO.FileAttributes.ReadOnly Then
                                    IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_VIRINTW.accdb"), IO.FileAttributes.Archive)
                                End If
                            End If
                        End If
                    End If
                    ' The SEPA credit transfer database has no licence flag of its own. It is
                    ' required whenever the enclosing three-licence condition holds.
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD)) Then
                        ' A listed SEPA credit transfer database that the server lacks stops the
                        ' call here.
                        If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD)) = False Then
                            If blnAfficherMsgErreur = True Then
                                AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                    ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_SEPA_CT.accdb")) Then
                        ' The local SEPA credit transfer file is SE_SEPA_CT.accdb in repPresBases.
                        Dim fileConcernele As String = "SE_SEPA_CT.accdb"
                        Dim fileConcerneleCPY As String = "SE_SEPA_CT.cpy"
                        Dim fileConcerneleBAK As String = "SE_SEPA_CT.bak"
                        If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                        ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                            IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                        Else
                            If blnAfficherMsgErreur = True Then
                                ' The message gives codeErreur with the SE_SEPA_CT.accdb path.
                                AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                            End If
                            TestPresenceBaseDeDonnees = False
                            Exit Function
                        End If
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                        End If
                    Else
                        ' An existing SE_SEPA_CT.accdb is made writable when it is at 1 or 33.
                        If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_CT.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                        Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_CT.accdb")) = IO.FileAttributes.ReadOnly Then
                            IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_CT.accdb"), IO.FileAttributes.Archive)
                        End If
                    End If
                    ' SEPADebitDirect and SEPADebitDirectB2b are tested separately, and each one
                    ' requires only its own database.
                    If AccesModules.AccesModule.NumeroSerie.SEPADebitDirect Then
                        ' The SEPADebitDirect flag matters only when one of the three transfer
                        ' licences is also set, since this block lies inside their If.
                        If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPADebitDirect.BDD)) Then
                            ' The server lookup uses the name from ModuleSEPADebitDirect.BDD.
                            If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPADebitDirect.BDD)) = False Then
                                If blnAfficherMsgErreur = True Then
                                    AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPADebitDirect.BDD), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                        ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_SEPA_DD.accdb")) Then
                            ' SE_SEPA_DD.accdb and its fallbacks are expected in repPresBases.
                            Dim fileConcernele As String = "SE_SEPA_DD.accdb"
                            Dim fileConcerneleCPY As String = "SE_SEPA_DD.cpy"
                            Dim fileConcerneleBAK As String = "SE_SEPA_DD.bak"
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                            ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                            Else
                                If blnAfficherMsgErreur = True Then
                                    ' This missing-file message follows the same form as in every
                                    ' other block.
                                    AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                                Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                            End If
                        Else
                            ' An SE_SEPA_DD.accdb that is already present is corrected here.
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_DD.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_DD.accdb")) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_DD.accdb"), IO.FileAttributes.Archive)
                            End If
                        End If
                    End If
                    ' The B2B database is required by its own flag, independent of
                    ' SEPADebitDirect, and also needs the enclosing three-licence condition.
                    If AccesModules.AccesModule.NumeroSerie.SEPADebitDirectB2b Then
                        ' The SQL name comes from ModuleSEPADebitDirectB2B.BDD.
                        If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD)) Then
                            If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD)) = False Then
                                If blnAfficherMsgErreur = True Then
                                    AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                        ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_SEPA_DD_B2B.accdb")) Then
                            ' The local B2B file is SE_SEPA_DD_B2B.accdb.
                            Dim fileConcernele As String = "SE_SEPA_DD_B2B.accdb"
                            Dim fileConcerneleCPY As String = "SE_SEPA_DD_B2B.cpy"
                            Dim fileConcerneleBAK As String = "SE_SEPA_DD_B2B.bak"
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                            ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                            Else
                                If blnAfficherMsgErreur = True Then
                                    ' With neither fallback present, codeErreur names the missing
                                    ' B2B file.
                                    AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                                Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                            End If
                        Else
                            ' A present SE_SEPA_DD_B2B.accdb gets the usual correction.
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_DD_B2B.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_DD_B2B.accdb")) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_SEPA_DD_B2B.accdb"), IO.FileAttributes.Archive)
                            End If
                        End If
                    End If
                    ' ReleveLCR has its own flag, but it is still gated by the three transfer
                    ' licences enclosing this block.
                    If AccesModules.AccesModule.NumeroSerie.ReleveLCR Then
                        ' This database is named through ListeBDD.RELEVELCR rather than a module's
                        ' BDD property, as are LOG, PAYSDEVISE, COFACERATING and CONNEXION.
                        If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.RELEVELCR)) Then
                            ' The server lookup for RELEVELCR reports its ListeBDD name when the
                            ' database is missing.
                            If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(ListeBDD.RELEVELCR)) = False Then
                                If blnAfficherMsgErreur = True Then
                                    AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(ListeBDD.RELEVELCR), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                        ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_RELLCRW.accdb")) Then
                            ' The local file is SE_RELLCRW.accdb, restored from .cpy or .bak in
                            ' repPresBases.
                            Dim fileConcernele As String = "SE_RELLCRW.accdb"
                            Dim fileConcerneleCPY As String = "SE_RELLCRW.cpy"
                            Dim fileConcerneleBAK As String = "SE_RELLCRW.bak"
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                            ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                            Else
                                If blnAfficherMsgErreur = True Then
                                    ' The message names the missing SE_RELLCRW.accdb path.
                                    AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                                Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                            End If
                        Else
                            ' An existing SE_RELLCRW.accdb is corrected when its attributes are 1
                            ' or 33.
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_RELLCRW.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_RELLCRW.accdb")) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_RELLCRW.accdb"), IO.FileAttributes.Archive)
                            End If
                        End If
                    End If
                    ' ZALVINIA is the last database checked. It needs its own flag and the
                    ' enclosing three-licence condition.
                    If AccesModules.AccesModule.NumeroSerie.ZALVINIA Then
                        ' When glstBddSql lists the ZALVINIA module database, the server is
                        ' queried and any local file is ignored.
                        If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleZALVINIA.BDD)) Then
                            If CheckDatabaseExists(gstrConnectionString, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleZALVINIA.BDD)) = False Then
                                If blnAfficherMsgErreur = True Then
                                    AlerteAfficherMessage(codeErreur, SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleZALVINIA.BDD), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                        ElseIf Not IO.File.Exists(IO.Path.Combine(repPresBases, "SE_ZALVINIA.accdb")) Then
                            ' The local ZALVINIA file is SE_ZALVINIA.accdb.
                            Dim fileConcernele As String = "SE_ZALVINIA.accdb"
                            Dim fileConcerneleCPY As String = "SE_ZALVINIA.cpy"
                            Dim fileConcerneleBAK As String = "SE_ZALVINIA.bak"
                            If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleCPY)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleCPY), IO.Path.Combine(repPresBases, fileConcernele))
                                If IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then IO.File.Delete(IO.Path.Combine(repPresBases, fileConcerneleBAK))
                            ElseIf IO.File.Exists(IO.Path.Combine(repPresBases, fileConcerneleBAK)) Then
                                IO.File.Move(IO.Path.Combine(repPresBases, fileConcerneleBAK), IO.Path.Combine(repPresBases, fileConcernele))
                            Else
                                If blnAfficherMsgErreur = True Then
                                    ' This is the last point where a missing database can fail the
                                    ' call with codeErreur.
                                    AlerteAfficherMessage(codeErreur, IO.Path.Combine(repPresBases, fileConcernele), "", "")
                                End If
                                TestPresenceBaseDeDonnees = False
                                Exit Function
                            End If
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                                Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, fileConcernele)) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, fileConcernele), IO.FileAttributes.Archive)
                            End If
                        Else
                            ' This is the final attribute correction. After it, execution falls
                            ' through to Return True.
                            If IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_ZALVINIA.accdb")) = IO.FileAttributes.ReadOnly + IO.FileAttributes.Archive _
                            Or IO.File.GetAttributes(IO.Path.Combine(repPresBases, "SE_ZALVINIA.accdb")) = IO.FileAttributes.ReadOnly Then
                                IO.File.SetAttributes(IO.Path.Combine(repPresBases, "SE_ZALVINIA.accdb"), IO.FileAttributes.Archive)
                            End If
                        End If
                    End If

                End If
            End If

            ' This point is reached only when every database required by the mode, the path and
            ' the licences was found or restored. Restores and attribute changes made along the
            ' way persist.
            Return True

        Catch ex As Exception
            ' Message 8306 is shown only when blnAfficherMsgErreur is True. The exception details
            ' are not passed to the message, so the failing file is not named.
            If blnAfficherMsgErreur = True Then
                ' Message 8306 receives three empty arguments, whichever database or file
                ' operation threw.
                AlerteAfficherMessage(8306, "", "", "")
            End If
            ' This is also the result when paquetmajv2.exe leaves SE_LogW.accdb absent, because
            ' the GetAttributes call after it throws.
            Return False
        End Try

    End Function

End Module

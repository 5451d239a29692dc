' Keeps one open database transaction per base key in module-level fields, and extracts embedded
' Access database files to disk. CommitTransaction finds a base's transaction through
' RecupererTransaction and commits it as either an OLE DB or a SQL Server transaction. On success
' it disposes the transaction and calls FermerTransaction, which clears the field that base maps
' to, so a later lookup finds no transaction. On a failed commit it rolls back, clears the same
' field and logs the error. The two copy routines scan the assembly's manifest resources for one
' .accdb file and write it to a folder only when no file of that name exists there yet.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' Only drops the reference held in the field for strBase; it neither commits, rolls back nor
    ''' disposes, which is why CommitTransaction disposes first. A key that matches no Case leaves
    ''' every field unchanged.
    ''' </summary>
    Public Sub FermerTransaction(ByVal strBase As String)
        ' Several keys share one field: a module value and its in-memory table names (for example
        ' the Virement module and ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE) clear the same
        ' transaction. In a Select Case the first matching Case wins, so a key listed in two
        ' Cases, such as ListeBDD.SWIFT_BICPlusIBAN, is handled by the earlier one.
        Select Case strBase
            Case AccesModules.ListeModule.ModulePortefeuille.ValeurModule 'Portefeuille
                transPORT = Nothing

            Case AccesModules.ListeModule.ModuleVirement.ValeurModule, ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE 'Virement
                transVIR = Nothing

            Case AccesModules.ListeModule.ModuleVIRINT.ValeurModule, ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE 'VIRINT
                transVIRINT = Nothing

            Case AccesModules.ListeModule.ModulePrelevement.ValeurModule 'Prelevement
                transPREL = Nothing

            Case AccesModules.ListeModule.ModuleReleve.ValeurModule, AccesModules.ListeModule.ModuleTresorerie.ValeurModule, ListeBDDMemoire.SE_REL_RELEVE 'Relevé
                transREL = Nothing

            Case AccesModules.ListeModule.ModuleTransmission.ValeurModule,
                    ListeBDDMemoire.ETEW_SIGN_SERVICE,
                    ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE,
                    ListeBDDMemoire.ETEW_SIGN_PROFIL,
                    ListeBDDMemoire.ETEW_SIGN_P2P,
                    ListeBDDMemoire.ETEW_SIGN_PANIER,
                    ListeBDDMemoire.ETEW_SIGN_COLLEGE
                transTRANS = Nothing

            Case AccesModules.ListeModule.ModuleSociete.ValeurModule, ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR 'Societes
                transSOC = Nothing

            Case ListeBDD.CONNEXION 'Des données spécifiques
                transCONNEXION = Nothing
            Case ListeBDD.BPEURO
                transBPEURO = Nothing
            Case ListeBDD.BPBQUEAG
                transBPBQUEAG = Nothing
            Case ListeBDD.BPCPVille
                transBPCPVille = Nothing
            Case ListeBDD.PAYSDEVISE
                transPAYSDEVISE = Nothing
            Case ListeBDD.BPBQUEINT
                transBPBQUEINT = Nothing
            Case ListeBDD.COFACERATING
                transCOFACERATING = Nothing
            Case ListeBDD.RELEVELCR
                transRELEVELCR = Nothing
            Case ListeBDD.SEMAPHORE
                transSEMAPHORE = Nothing
            Case AccesModules.ListeModule.ModuleSEPACreditTransfert.ValeurModule
                transSCT = Nothing
            Case AccesModules.ListeModule.ModuleSEPAmailRUBIS.ValeurModule
                transSMR = Nothing
            Case AccesModules.ListeModule.ModuleSEPADebitDirect.ValeurModule
                transSDD = Nothing
            Case AccesModules.ListeModule.ModuleSEPADebitDirectB2B.ValeurModule
                transSDD_B2B = Nothing
            Case ListeBDD.SWIFT_BICPlusIBAN
                transSWIFT_BICPlusIBAN = Nothing
            Case ListeBDD.BPBICSEPA
                transBPBICSEPA = Nothing
            Case ListeBDD.LOG
                transLOG = Nothing
            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, ListeBDD.SWIFT_BICPlusIBAN
                transSWIFT_BICPlusIBAN = Nothing
            Case ListeBDDMemoire.BPBICSEPA, ListeBDD.BPBICSEPA
                transBPBICSEPA = Nothing
            Case ListeBDDMemoire.REFBIP, ListeBDD.REFBIP
                transREFBIP = Nothing
            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                transZALVINIA = Nothing
            Case ListeBDD.CUSTOM
                transCUSTOM = Nothing
            Case ListeBDD.MANDATS
                transMANDATS = Nothing
            Case ListeBDD.PJ_SMR
                transPJ_SMR = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Returns True when there was no transaction or the commit succeeded. Returns False when the
    ''' commit threw, or when the object is neither an OleDbTransaction nor a SqlTransaction, since
    ''' the function then ends without a Return and a Boolean defaults to False.
    ''' </summary>
    Public Function CommitTransaction(ByVal strBase As String) As Boolean
        Dim objTransaction As Object = RecupererTransaction(strBase)
        ' Having no open transaction for this base counts as a successful commit.
        If objTransaction Is Nothing Then
            Return True
        End If
        Dim oleTransactiBDD As OleDb.OleDbTransaction = Nothing
        Dim sqlTransactiBDD As SqlTransaction = Nothing
        ' GetType Is compares the exact runtime type, not TypeOf, so the object must be exactly
        ' one of the two provider classes.
        If objTransaction.GetType Is GetType(OleDb.OleDbTransaction) Then
            oleTransactiBDD = DirectCast(objTransaction, OleDb.OleDbTransaction)
            Try
                If oleTransactiBDD IsNot Nothing Then
                    ' Dispose and FermerTransaction run only after Commit returns; if Commit
                    ' throws, control moves to the Catch, which rolls back instead.
                    oleTransactiBDD.Commit()
                    oleTransactiBDD.Dispose()
                    FermerTransaction(strBase)
                    Return True
                End If
            Catch ex As Exception
                ' If Rollback or Dispose throws, the exception is swallowed here and
                ' FermerTransaction is skipped, so the field keeps its reference; the commit error
                ' is still logged below.
                Try
                    If oleTransactiBDD IsNot Nothing Then
                        oleTransactiBDD.Rollback()
                        oleTransactiBDD.Dispose()
                        FermerTransaction(strBase)
                    End If
                Catch
                End Try
                ' Execution then reaches End Function, so the caller receives False.
                General.AddErreurSev2ToLog("Erreur lors de commit de transaction : " & ex.ToString)
            End Try
        ElseIf objTransaction.GetType Is GetType(SqlTransaction) Then
            sqlTransactiBDD = DirectCast(objTransaction, SqlTransaction)
            Try
                If sqlTransactiBDD IsNot Nothing Then
                    sqlTransactiBDD.Commit()
                    sqlTransactiBDD.Dispose()
                    FermerTransaction(strBase)
                    Return True
                End If
            Catch ex As Exception
                ' Same recovery as the OLE DB branch, except that a failing rollback is logged on
                ' its own before the commit error.
                Try
                    If sqlTransactiBDD IsNot Nothing Then
                        sqlTransactiBDD.Rollback()
                        sqlTransactiBDD.Dispose()
                        FermerTransaction(strBase)
                    End If
                Catch ex2 As Exception
                    General.AddErreurSev2ToLog("Erreur lors du rollback de transaction : " & ex2.ToString)
                End Try
                General.AddErreurSev2ToLog("Erreur lors de commit de transaction : " & ex.ToString)
            End Try
        End If
    End Function


    ''' <summary>
    ''' Extracts the first embedded resource whose name contains both .ACCDB and SE_CUSTOM, ignoring
    ''' case, into strCheminExe. For a resource named SoldeLia.SE_CUSTOM.accdb the target is
    ''' Path.Combine(strCheminExe, "SE_CUSTOM.accdb"); any other dots in the name stay in the file
    ''' name.
    ''' </summary>
    Private Sub GeneralCopierBaseCUSTOM(ByVal strCheminExe As String)
        Dim AssemblyInstance As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim arrstr As String() = AssemblyInstance.GetManifestResourceNames

        For Each strFichierRes As String In arrstr
            ' InStr returns 0 when the text is absent; UCase makes both tests case-insensitive,
            ' and .ACCDB may appear anywhere in the name, not only at its end.
            If InStr(UCase(strFichierRes), ".ACCDB") <> 0 Then
                If UCase(strFichierRes).Contains("SE_CUSTOM") Then
                    Try
                        Using DB As IO.Stream = AssemblyInstance.GetManifestResourceStream(strFichierRes)
                        ' Every "SoldeLia." in the resource name is removed, ignoring case, and
                        ' the rest becomes the file name under strCheminExe.
                        Dim strFichier As String = Path.Combine(strCheminExe, Replace(strFichierRes, "SoldeLia.", "", , , CompareMethod.Text))

                        ' Creates the target folder, and any missing parents, before the file is
                        ' opened.
                        If Not IO.Directory.Exists(Path.GetDirectoryName(strFichier)) Then
                            System.IO.Directory.CreateDirectory(Path.GetDirectoryName(strFichier))
                        End If

                        ' An existing file is left as it is. If the file appears between this
                        ' check and the open below, FileMode.CreateNew throws and the Catch
                        ' reports it.
                        If Not IO.File.Exists(strFichier) Then
                            Using fs As FileStream = New FileStream(strFichier, FileMode.CreateNew) 'Force la non-destruction si le fichier existe deja
                            'Create writer and reader objects
                            Dim writer As New BinaryWriter(fs)
                            Dim reader As New BinaryReader(DB)
                            'Process the file as whole
                            For i As Int32 = 0 To DB.Length - 1
                                writer.Write(reader.ReadByte())
                            Next
                            reader.Close()
                            writer.Close()
                            fs.Close()
                            End Using
                        End If
                        End Using
                    Catch ex As Exception
                        ' Any failure in reading the resource, creating the folder or writing the
                        ' file is shown as message 8338 with the exception text; nothing is
                        ' returned to the caller.
                        Alerte1.AlerteAfficherMessage(8338, ex.Message, "", "")
                    End Try
                    ' Stops after the first matching resource, whether the copy succeeded, failed
                    ' or was skipped because the file existed.
                    Exit For
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Same extraction as GeneralCopierBaseCUSTOM, for the resource whose name contains
    ''' SE_SEMAPHORE, written under strCheminBases.
    ''' </summary>
    Public Sub GeneralCopierBaseSemaphore(Optional ByVal strCheminBases As String = Nothing)
        ' For a String, = Nothing is also True for an empty string, so an omitted or empty
        ' argument both fall back to gstrCheminDonnees.
        If strCheminBases = Nothing Then
            strCheminBases = gstrCheminDonnees
        End If

        Dim AssemblyInstance As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim arrstr As String() = AssemblyInstance.GetManifestResourceNames

        For Each strFichierRes As String In arrstr
            If InStr(UCase(strFichierRes), ".ACCDB") <> 0 Then
                If UCase(strFichierRes).Contains("SE_SEMAPHORE") Then
                    Try
                        Using DB As IO.Stream = AssemblyInstance.GetManifestResourceStream(strFichierRes)
                        Dim strFichier As String = Path.Combine(strCheminBases, Replace(strFichierRes, "SoldeLia.", "", , , CompareMethod.Text))

                        If Not IO.Directory.Exists(Path.GetDirectoryName(strFichier)) Then
                            System.IO.Directory.CreateDirectory(Path.GetDirectoryName(strFichier))
                        End If

                        ' As in GeneralCopierBaseCUSTOM, an existing file is not overwritten, and
                        ' a file created by someone else after this check surfaces as an exception
                        ' from CreateNew.
                        If Not IO.File.Exists(strFichier) Then
                            Using fs As FileStream = New FileStream(strFichier, FileMode.CreateNew) 'Force la non-destruction si le fichier existe deja
                            'Create writer and reader objects
                            Dim writer As New BinaryWriter(fs)
                            Dim reader As New BinaryReader(DB)
                            'Process the file as whole
                            For i As Int32 = 0 To DB.Length - 1
                                writer.Write(reader.ReadByte())
                            Next
                            reader.Close()
                            writer.Close()
                            fs.Close()
                            End Using
                        End If
                        End Using
                    Catch ex As Exception
                        Alerte1.AlerteAfficherMessage(8338, ex.Message, "", "")
                    End Try
                    ' Only the first resource name matching SE_SEMAPHORE is processed.
                    Exit For
                End If
            End If
        Next
    End Sub
End Module

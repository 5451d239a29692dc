' Opens, at startup, every database connection the application needs and stores each one in a
' shared module-level connection variable that the rest of the program reads. For each database
' the code chooses between a SQL Server connection, through OuvertureBaseDeDonneeZALVINIA_SQL, and
' a local Access .accdb file opened with the ACE OLE DB provider, based on IsFullSQL,
' SQLHelper.IsBaseSQL or the glstBddSql list. Several Access databases are opened only when the
' file exists or when a licence flag in AccesModule.NumeroSerie is set. The shared strNomFichier
' variable is rewritten before each Access open so that the error handler can name the file being
' handled. The first failure stops the sequence, logs it, optionally shows an alert and makes the
' function return False.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.OleDb

Imports SoldeLia.AccesModules
Imports SoldeLia.SQLHelper

Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' Returns True when every connection it attempts opens, or straight away while languages are
    ''' being administered, and False after any exception. mode is placed in the Mode= part of the
    ''' connection strings for the data-folder databases; its default 3 is adModeReadWrite in
    ''' ADODB's ConnectModeEnum. blnNoAlert replaces the alert boxes with an optional report entry.
    ''' </summary>
    Public Function OuvertureBasesDeDonnees(Optional ByVal mode As ConnectModeEnum = 3, Optional ByVal blnNoAlert As Boolean = False) As Boolean

        ' Every open runs inside this single Try, so the first exception skips all later
        ' databases, and connections already opened before it stay open and assigned.
        Try


            ' Ouverture des bases de données

            If gblnAdministrationDesLanguesEnCours Then
                ' While the language administration flag is set, no connection is opened at all
                ' and the caller is still told the opening succeeded.
                Return True
            Else

                'D'abord les bases spécifique de surveillance

                If Not IsFullSQL() Then
                    '/////// semaphore (c'est en mono poste donc toujours accdb)
                    strNomFichier = "SE_semaphore.accdb"
                    ' The semaphore database is optional: when the file is missing from
                    ' gstrCheminDonnees, objConnSEMAPHORE is simply left unassigned and no error
                    ' is raised.
                    If System.IO.File.Exists(System.IO.Path.Combine(gstrCheminDonnees, strNomFichier)) Then
                        ' Files in the data folder are protected by the password from getBddPass.
                        ' The mode enum is concatenated as its numeric value, so the default gives
                        ' a string ending in ";Mode=3;Persist Security Info=False".
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                                  & ";Jet OLEDB:Database Password=" & getBddPass() _
                                                  & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                                  & ";Mode=" & mode _
                                                  & ";Persist Security Info=False"
                        'Open the connection
                        objConnSEMAPHORE = New OleDb.OleDbConnection(sConnection)
                        ' A failing Open throws, and the Catch then reports strNomFichier, which
                        ' already holds "SE_semaphore.accdb" at this point.
                        objConnSEMAPHORE.Open()

                    End If
                End If


                '/////// connexion
                If SQLHelper.IsBaseSQL(ListeBDD.CONNEXION) Then

                    ' When the connexion database is configured as SQL, the SQL variant of the
                    ' connection is filled in and the Access variable objConnCONNEXION is not
                    ' touched.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnCONNEXION_SQL, ListeBDD.CONNEXION, -1)
                Else
                    ' strNomFichier is assigned before the open so that an exception thrown by
                    ' Open can be reported with this file name.
                    strNomFichier = "SE_connexion.accdb"
                    ' There is no File.Exists test here, so a missing SE_connexion.accdb makes
                    ' Open throw and the whole function return False.
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                              & ";Jet OLEDB:Database Password=" & getBddPass() _
                                              & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                              & ";Mode=" & mode _
                                              & ";Persist Security Info=False"
                    'Open the connection
                    objConnCONNEXION = New OleDb.OleDbConnection(sConnection)
                    objConnCONNEXION.Open()
                End If


                '/////// bpeuro 
                strNomFichier = "SE_Bpeuro.accdb"
                ' Bpeuro is read from the application directory rather than the data folder, uses
                ' the admin user without a password, and always opens in adModeRead whatever mode
                ' the caller passed.
                sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                          & ";user id=admin" _
                                      & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                          & ";Mode=" & ConnectModeEnum.adModeRead _
                                          & ";Persist Security Info=False"

                'Open the connection
                objConnBPEURO = New OleDb.OleDbConnection(sConnection)
                ' Because the file is not tested for existence first, Bpeuro is a required
                ' database and its absence ends the sequence in the Catch.
                objConnBPEURO.Open()

                ' The custom database is only considered when the installation is not entirely on
                ' SQL Server.
                If Not IsFullSQL() Then
                    '/////// Custom  (c'est en mono poste donc toujours accdb)
                    strNomFichier = "SE_CUSTOM.accdb"
                    ' When SE_CUSTOM.accdb is missing from the application directory,
                    ' objConnCUSTOM stays unassigned and opening continues.
                    If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier)) Then
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                            & ";user id=admin" _
                                      & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                      & ";Mode=" & mode _
                                      & ";Persist Security Info=False"
                        'Open the connection
                        objConnCUSTOM = New OleDb.OleDbConnection(sConnection)
                        ' Unlike the other application-directory files, the custom database uses
                        ' the caller's mode, so with the default it is opened read-write.
                        objConnCUSTOM.Open()
                    End If
                End If

                '/////// cofaceRating
                If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.COFACERATING)) Then

                    ' Here the choice does not use IsBaseSQL: SQL is picked only when glstBddSql
                    ' exists and contains the name that SQLGetDbNameFromModule returns for
                    ' COFACERATING. A Nothing list therefore always leads to the Access file.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnCOFACERATING_SQL, ListeBDD.COFACERATING, -1)
                Else

                    ' This Access branch has no existence check, so a missing
                    ' SE_COFACERATING.accdb in the data folder is treated as an error.
                    strNomFichier = "SE_COFACERATING.accdb"
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                              & ";Jet OLEDB:Database Password=" & getBddPass() _
                                          & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                              & ";Mode=" & mode _
                                              & ";Persist Security Info=False"

                    'Open the connection
                    objConnCOFACERATING = New OleDb.OleDbConnection(sConnection)
                    ' After a successful open, only objConnCOFACERATING is set;
                    ' objConnCOFACERATING_SQL keeps whatever value it had.
                    objConnCOFACERATING.Open()
                End If


                '/////// BanqueAgence
                strNomFichier = "SE_BQUEAG.accdb"
                ' The banking and postal reference files that follow all live in the application
                ' directory, are opened read-only, and are each skipped without error when the
                ' file is absent.
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier)) Then
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                        & ";user id=admin" _
                                 & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                      & ";Mode=" & ConnectModeEnum.adModeRead _
                                      & ";Persist Security Info=False"
                    'Open the connection
                    objConnBPBQUEAG = New OleDb.OleDbConnection(sConnection)
                    ' If the file exists but cannot be opened, the exception still aborts the
                    ' sequence; only absence is tolerated.
                    objConnBPBQUEAG.Open()

                End If

                '/////// BanqueInternationale
                strNomFichier = "SE_BQUEINT.accdb"
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier)) Then
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                        & ";user id=admin" _
                                 & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                      & ";Mode=" & ConnectModeEnum.adModeRead _
                                      & ";Persist Security Info=False"

                    ' International bank reference connection, opened only after the existence
                    ' check above succeeded.
                    objConnBPBQUEINT = New OleDb.OleDbConnection(sConnection)
                    objConnBPBQUEINT.Open()

                End If


                '/////// CodePostalVille
                strNomFichier = "SE_CPVille.accdb"
                ' Same optional read-only pattern applied to the postal code and town file.
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier)) Then
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                        & ";user id=admin" _
                                 & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                     & ";Mode=" & ConnectModeEnum.adModeRead _
                                      & ";Persist Security Info=False"

                    ' objConnBPCPVille stays unassigned when SE_CPVille.accdb is missing, so code
                    ' using it must expect that case.
                    objConnBPCPVille = New OleDb.OleDbConnection(sConnection)
                    objConnBPCPVille.Open()

                End If


                '/////// Swift BicPlusIban
                strNomFichier = "SE_SWIFT_BICPlusIBAN.accdb"
                ' Optional read-only SWIFT BIC and IBAN reference file from the application
                ' directory.
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier)) Then
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                        & ";user id=admin" _
                                 & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                     & ";Mode=" & ConnectModeEnum.adModeRead _
                                      & ";Persist Security Info=False"

                    objConnSWIFT_BICPlusIBAN = New OleDb.OleDbConnection(sConnection)
                    objConnSWIFT_BICPlusIBAN.Open()

                End If

                '/////// BicSepa
                strNomFichier = "SE_BICSEPA.accdb"
                ' Optional read-only SEPA BIC reference file, following the same rules as the
                ' preceding reference files.
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier)) Then
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                        & ";user id=admin" _
                                 & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                      & ";Mode=" & ConnectModeEnum.adModeRead _
                                      & ";Persist Security Info=False"

                    objConnBPBICSEPA = New OleDb.OleDbConnection(sConnection)
                    objConnBPBICSEPA.Open()

                End If


                '/////// Table REFBIP contenant tous les États
                strNomFichier = "SE_REFBIP.accdb"
                ' REFBIP is the last of the optional read-only reference files taken from the
                ' application directory.
                If System.IO.File.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier)) Then
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                        & ";user id=admin" _
                                 & ";Data Source=" & System.IO.Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) _
                                      & ";Mode=" & ConnectModeEnum.adModeRead _
                                      & ";Persist Security Info=False"

                    objConnREFBIP = New OleDb.OleDbConnection(sConnection)
                    objConnREFBIP.Open()

                End If


                '/////// PaysDevise
                If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.PAYSDEVISE)) Then

                    ' Like COFACERATING, the country and currency database switches to SQL only
                    ' when its name is listed in glstBddSql.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnPAYSDEVISE_SQL, ListeBDD.PAYSDEVISE, -1)
                Else
                    ' The Access fallback is mandatory: the file must exist in gstrCheminDonnees
                    ' or the Catch is reached.
                    strNomFichier = "SE_PaysDevise.accdb"
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                              & ";Jet OLEDB:Database Password=" & getBddPass() _
                                              & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                              & ";Mode=" & mode _
                                              & ";Persist Security Info=False"
                    'Open the connection

                    objConnPAYSDEVISE = New OleDb.OleDbConnection(sConnection)
                    objConnPAYSDEVISE.Open()
                End If

                '/////// Société
                If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSociete.ValeurModule)) Then

                    ' The company database is identified by
                    ' ListeModule.ModuleSociete.ValeurModule, both for the glstBddSql lookup and
                    ' for the SQL open, unlike the other modules, which pass their BDD value.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnSOC_SQL, ListeModule.ModuleSociete.ValeurModule, -1)
                Else

                    ' Required Access company file in the data folder, opened with the caller's
                    ' mode.
                    strNomFichier = "SE_socw.accdb"
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                              & ";Jet OLEDB:Database Password=" & getBddPass() _
                                              & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                              & ";Mode=" & mode _
                                              & ";Persist Security Info=False"
                    'Open the connection
                    objConnSOC = New OleDb.OleDbConnection(sConnection)
                    objConnSOC.Open()
                End If


                '/////// Log
                If SQLHelper.IsBaseSQL(ListeBDD.LOG) Then

                    ' Log database on SQL Server when IsBaseSQL reports it as such.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnLOG_SQL, ListeBDD.LOG, -1)
                Else


                    strNomFichier = "SE_LOGW.accdb"
                    ' The Access log file is optional: when SE_LOGW.accdb is missing, objConnLOG
                    ' stays unassigned and opening goes on without error.
                    If System.IO.File.Exists(System.IO.Path.Combine(gstrCheminDonnees, strNomFichier)) Then
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                          & ";Jet OLEDB:Database Password=" & getBddPass() _
                                          & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                          & ";Mode=" & mode _
                                          & ";Persist Security Info=False"
                        'Open the connection
                        objConnLOG = New OleDb.OleDbConnection(sConnection)
                        objConnLOG.Open()
                    End If

                End If

                ' From here on, several databases are opened only when the matching licence flag
                ' of the serial number is set; without the flag neither the SQL nor the Access
                ' connection is created.
                If AccesModule.NumeroSerie.Portefeuille Then

                    ' PORT.portef w_Portefeuille
                    If SQLHelper.IsBaseSQL(ListeModule.ModulePortefeuille.BDD) Then

                        ' Portfolio module licensed and configured as SQL: only objConnPORT_SQL is
                        ' filled in.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnPORT_SQL, ListeModule.ModulePortefeuille.BDD, -1)
                    Else

                        ' Licensed Access portfolio file, required once the flag is set because no
                        ' existence test is made.
                        strNomFichier = "SE_PtfW.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                    & ";Jet OLEDB:Database Password=" & getBddPass() _
                                   & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                   & ";Mode=" & mode _
                                   & ";Persist Security Info=False"
                        'Open the connection
                        objConnPORT = New OleDb.OleDbConnection(sConnection)
                        objConnPORT.Open()

                    End If

                End If

                '5. Virement (c'est en mono poste donc toujours accdb)
                If Not IsFullSQL() Then


                    ' Transfers and direct debits are only ever Access here: they need both a
                    ' non-full-SQL installation and their own licence flag.
                    If AccesModule.NumeroSerie.Virement Then
                        strNomFichier = "SE_VirW.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                          & ";Jet OLEDB:Database Password=" & getBddPass() _
                                      & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                      & ";Mode=" & mode _
                                      & ";Persist Security Info=False"
                        'Open the connection
                        objConnVIR = New OleDb.OleDbConnection(sConnection)
                        objConnVIR.Open()
                    End If

                    '6. Prelevement   (c'est en mono poste donc toujours accdb)
                    If AccesModule.NumeroSerie.Prelevement Then
                        ' Same rule for direct debits: the flag must be set and the file
                        ' SE_PreW.accdb must exist in the data folder, otherwise Open throws.
                        strNomFichier = "SE_PreW.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                          & ";Jet OLEDB:Database Password=" & getBddPass() _
                                          & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                          & ";Mode=" & mode _
                                          & ";Persist Security Info=False"
                        'Open the connection
                        objConnPREL = New OleDb.OleDbConnection(sConnection)
                        objConnPREL.Open()
                    End If

                End If

                '7. Releve 
                If AccesModule.NumeroSerie.Releve Then

                    'Releve  REL.rel  w_Releve
                    If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD) Then

                        ' Statement module licensed and configured as SQL.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnREL_SQL, ListeModule.ModuleReleve.BDD, -1)
                    Else

                        ' Access statements file, required whenever the Releve flag is set.
                        strNomFichier = "SE_RelW.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                 & ";Jet OLEDB:Database Password=" & getBddPass() _
                                & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                & ";Mode=" & mode _
                                & ";Persist Security Info=False"
                        'Open the connection
                        objConnREL = New OleDb.OleDbConnection(sConnection)
                        objConnREL.Open()
                    End If

                End If

                '8. Transmission
                If AccesModule.NumeroSerie.Transmission Then

                    'ETE.ete  et   trans.tra w_Transmission
                    If SQLHelper.IsBaseSQL(ListeModule.ModuleTransmission.BDD) Then

                        ' Transmission module licensed and configured as SQL.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnTRANS_SQL, ListeModule.ModuleTransmission.BDD, -1)
                    Else

                        ' The transmission Access file is SE_etew.accdb and must exist once the
                        ' Transmission flag is set.
                        strNomFichier = "SE_etew.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                 & ";Jet OLEDB:Database Password=" & getBddPass() _
                                & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                & ";Mode=" & mode _
                                & ";Persist Security Info=False"
                        'Open the connection
                        objConnTRANS = New OleDb.OleDbConnection(sConnection)
                        objConnTRANS.Open()

                    End If


                End If

                '9. Virement International , Uniquement si option financière Euro cochée ou numéro serie Virement Swift
                If AccesModule.NumeroSerie.VirementInternational OrElse AccesModule.NumeroSerie.VirementEuropeen OrElse AccesModule.NumeroSerie.OperationSwift Then
                    ' VIRINT_vir.int w_VirementInt

                    If SQLHelper.IsBaseSQL(ListeModule.ModuleVIRINT.BDD) Then

                        ' Any one of the three flags (international transfer, European transfer or
                        ' SWIFT operation) is enough to open the international transfer database.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnVIRINT_SQL, ListeModule.ModuleVIRINT.BDD, -1)
                    Else
                        ' Access fallback for international transfers, required once any of those
                        ' flags is set.
                        strNomFichier = "SE_VirINTW.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                  & ";Jet OLEDB:Database Password=" & getBddPass() _
                                & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                & ";Mode=" & mode _
                                & ";Persist Security Info=False"
                        'Open the connection
                        objConnVIRINT = New OleDb.OleDbConnection(sConnection)
                        objConnVIRINT.Open()
                    End If

                End If

                '10. RelveLCR
                If AccesModule.NumeroSerie.ReleveLCR Then
                    ' RELLCR.REL w_RelveLCR
                    If SQLHelper.IsBaseSQL(ListeBDD.RELEVELCR) Then

                        ' The LCR statement database is opened only under its own licence flag.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnRELEVELCR_SQL, ListeBDD.RELEVELCR, -1)
                    Else
                        ' SE_RELLCRW.accdb must be present once ReleveLCR is licensed, since there
                        ' is no existence test.
                        strNomFichier = "SE_RELLCRW.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                  & ";Jet OLEDB:Database Password=" & getBddPass() _
                                  & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                  & ";Mode=" & mode _
                                  & ";Persist Security Info=False"
                        'Open the connection
                        objConnRELEVELCR = New OleDb.OleDbConnection(sConnection)
                        objConnRELEVELCR.Open()

                    End If

                End If

                '11. SEPA CT

                If SQLHelper.IsBaseSQL(ListeModule.ModuleSEPACreditTransfert.BDD) Then

                    ' SEPA credit transfer is opened whatever the licence flags, so its SQL
                    ' configuration or its Access file is always required.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnSCT_SQL, ListeModule.ModuleSEPACreditTransfert.BDD, -1)
                Else
                    ' No licence test and no existence test, so a missing SE_SEPA_CT.accdb always
                    ' makes the function return False.
                    strNomFichier = "SE_SEPA_CT.accdb"
                    sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                              & ";Jet OLEDB:Database Password=" & getBddPass() _
                            & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                            & ";Mode=" & mode _
                                & ";Persist Security Info=False"
                    'Open the connection
                    objConnSCT = New OleDb.OleDbConnection(sConnection)
                    objConnSCT.Open()
                End If

                '12. SEPAmail RUBIS
                If SQLHelper.IsBaseSQL(ListeModule.ModuleSEPAmailRUBIS.BDD) Then

                    ' For SEPAmail RUBIS the SQL connection is opened without checking the licence
                    ' flag; only the Access branch below depends on it.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnSMR_SQL, ListeModule.ModuleSEPAmailRUBIS.BDD, -1)
                Else
                    ' Example: with IsBaseSQL false and the SEPAmailRUBIS flag off, nothing is
                    ' opened and objConnSMR stays unassigned.
                    If AccesModule.NumeroSerie.SEPAmailRUBIS Then
                        strNomFichier = "SE_SMR.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                  & ";Jet OLEDB:Database Password=" & getBddPass() _
                                & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                & ";Mode=" & mode _
                                    & ";Persist Security Info=False"
                        'Open the connection
                        objConnSMR = New OleDb.OleDbConnection(sConnection)
                        objConnSMR.Open()
                    End If
                End If

                '13. SEPA_DD
                If SQLHelper.IsBaseSQL(ListeModule.ModuleSEPADebitDirect.BDD) Then

                    ' SEPA direct debit follows the same split: the SQL branch is unconditional,
                    ' the Access branch is gated by SEPADebitDirect.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnSDD_SQL, ListeModule.ModuleSEPADebitDirect.BDD, -1)
                Else
                    If AccesModule.NumeroSerie.SEPADebitDirect Then
                        ' Once the flag is set the file is required, because no existence test is
                        ' made.
                        strNomFichier = "SE_SEPA_DD.accdb"
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                  & ";Jet OLEDB:Database Password=" & getBddPass() _
                                & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                & ";Mode=" & mode _
                                  & ";Persist Security Info=False"
                        'Open the connection
                        objConnSDD = New OleDb.OleDbConnection(sConnection)
                        objConnSDD.Open()
                    End If
                End If

                '14. zalvinia_w
                If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then

                    ' The ZALVINIA SQL database is opened whenever it is configured as SQL,
                    ' without consulting the licence flag.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnZALVINIA_SQL, ListeModule.ModuleZALVINIA.BDD, -1)
                Else
                    ' strNomFichier is set before the licence and file tests, so it holds this
                    ' name even when nothing is opened.
                    strNomFichier = "SE_ZALVINIA.accdb"
                    If AccesModule.NumeroSerie.ZALVINIA Then
                        ' The Access file must be both licensed and present; if either condition
                        ' fails, the step is skipped without error.
                        If System.IO.File.Exists(System.IO.Path.Combine(gstrCheminDonnees, strNomFichier)) Then
                            sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                      & ";Jet OLEDB:Database Password=" & getBddPass() _
                                    & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                    & ";Mode=" & mode _
                                      & ";Persist Security Info=False"
                            'Open the connection
                            objConnZALVINIA = New OleDb.OleDbConnection(sConnection)
                            objConnZALVINIA.Open()

                        End If
                    End If
                End If

                '15. MANDATS
                If SQLHelper.IsBaseSQL(ListeBDD.MANDATS) Then

                    ' Mandates database on SQL Server when configured so.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnMANDATS_SQL, ListeBDD.MANDATS, -1)
                Else
                    strNomFichier = "SE_MANDATS.accdb"
                    If System.IO.File.Exists(System.IO.Path.Combine(gstrCheminDonnees, strNomFichier)) Then
                        ' Unlike the other data-folder files, this connection string passes no
                        ' database password, so the mandates file is opened without one.
                        sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                  & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                  & ";Mode=" & mode _
                                  & ";Persist Security Info=False"
                        'Open the connection
                        objConnMANDATS = New OleDb.OleDbConnection(sConnection)
                        ' Reached only when SE_MANDATS.accdb exists, so a missing file is simply
                        ' skipped.
                        objConnMANDATS.Open()
                    End If
                End If

                '16. PJ_SMR.ACCDB
                If SQLHelper.IsBaseSQL(ListeBDD.PJ_SMR) Then

                    ' The SQL attachments database is opened unconditionally when configured as
                    ' SQL.
                    OuvertureBaseDeDonneeZALVINIA_SQL(objConnPJ_SMR_SQL, ListeBDD.PJ_SMR, -1)
                Else
                    strNomFichier = "SE_PJ_SMR.accdb"
                    ' The Access attachments file depends on the SEPAmailRUBIS flag rather than a
                    ' flag of its own, and also on the file being present.
                    If AccesModule.NumeroSerie.SEPAmailRUBIS Then
                        If System.IO.File.Exists(System.IO.Path.Combine(gstrCheminDonnees, strNomFichier)) Then
                            sConnection = "Provider=Microsoft.ACE.OLEDB.12.0" _
                                      & ";Jet OLEDB:Database Password=" & getBddPass() _
                                    & ";Data Source=" & System.IO.Path.Combine(gstrCheminDonnees, strNomFichier) _
                                    & ";Mode=" & mode _
                                      & ";Persist Security Info=False"
                            'Open the connection
                            objConnPJ_SMR = New OleDb.OleDbConnection(sConnection)
                            objConnPJ_SMR.Open()

                        End If
                    End If
                End If

                ' Reaching this line means every connection attempted above opened without
                ' throwing.
                Return True

            End If

        Catch cEx As Exception

            ' The error is logged with message and stack trace before any user-facing handling,
            ' whatever the value of blnNoAlert.
            General.AddErreurSev2ToLog("OuvertureBasesDeDonnees > Erreur > " & cEx.Message & cEx.StackTrace)

            ' Alerts are shown only when the caller has not asked for silence; otherwise the
            ' report branch below is used.
            If Not blnNoAlert Then

                'Gestion User Friendly
                If cEx.GetType Is GetType(OleDbException) Then
                    ' The GetType comparison is an exact type match, so only a true OleDbException
                    ' reaches this cast, which Option Strict Off allows without CType.
                    Dim oleBddEx As OleDbException = cEx
                    ' Http://support.microsoft.com/kb/754645/fr
                    Select Case oleBddEx.Errors(0).NativeError

                        ' The alert is chosen from the NativeError of the first entry in the
                        ' Errors collection only; any other entries are not examined.
                        Case -536544260 ' D'accès fichier ex charge d'accès au Dll
                            AlerteAfficherMessage(8333, strNomFichier, cEx.Message, "")

                        ' For this code the alert receives the data folder path rather than the
                        ' file name.
                        Case -534709256 ' CrFound Chemin Inexistant
                            AlerteAfficherMessage(8331, gstrCheminDonnees, cEx.Message, "")

                        ' Here the alert is passed only the exception message, with no file name.
                        Case -67044352  ' Enreg verouillé
                            AlerteAfficherMessage(8332, cEx.Message, "", "")

                        Case Else
                            ' Any other OLE DB native error falls back to the generic message 8302
                            ' with the last file name assigned.
                            AlerteAfficherMessage(8302, strNomFichier, cEx.Message, "")

                    End Select

                ElseIf cEx.GetType Is GetType(InvalidOperationException) Then
                    ' Exact InvalidOperationException types are reported with message 8334, which
                    ' receives only the exception text.
                    AlerteAfficherMessage(8334, cEx.Message, "", "")    ' Enreg verouillé par antivirus
                Else
                    ' Every other exception type gets the same generic alert as unmatched OLE DB
                    ' errors.
                    AlerteAfficherMessage(8302, strNomFichier, cEx.Message, "")
                End If

            Else
                ' In silent mode, a report entry is written only when the global no-message-box
                ' flag is set; otherwise the failure is visible only in the log.
                If gblnNoErrorOrWarningMessageBox Then
                    ' The entry names strNomFichier and gstrCheminDonnees even when the failing
                    ' step was a SQL connection, since only the Access steps update that variable.
                    AddEntreeRapport("Problème d'accès de la base de donnée " & strNomFichier & " du dossier " & gstrCheminDonnees & " : " & cEx.ToString, Nothing, False, True, False)
                End If
            End If

            ' False is returned after any failure, even though the connections opened before it
            ' remain assigned and open.
            Return False

        End Try

    End Function


End Module

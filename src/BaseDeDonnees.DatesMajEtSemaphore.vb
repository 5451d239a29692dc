' Sets up a block of shared timestamp properties and a function that opens the semaphore Access
' database when the application is not in full SQL mode. The function builds an OLE DB connection
' string from a stored password, the data folder and a read/write mode, then opens it into the
' shared objConnSEMAPHORE connection. Any failure is logged and reported as False.
Option Strict On
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.FileIO

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ADODB

Imports Microsoft.VisualBasic.Interaction

Partial Public Module BaseDeDonnees


    ''' <summary>
    ''' Each of these timestamps starts at DateTime.MinValue until something assigns it.
    ''' </summary>
    Public Property Date_Maj_SMR_DESTINATAIRE As DateTime
    Public Property Date_Maj_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER As DateTime
    Public Property Date_Maj_SMR_DEMANDE_REGLEMENT As DateTime
    Public Property Date_Maj_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID As DateTime
    Public Property Date_Maj_SMR_REMISE_DRE As DateTime
    Public Property Date_Maj_SMR_PARAMS_DIVERS As DateTime
    Public Property Date_Maj_SMR_HISTO_DRE As DateTime
    Public Property Date_Maj_SMR_SOCIETE_DESTINATAIRE As DateTime
    Public Property Date_Maj_SMR_BANQUE As DateTime
    Public Property Date_Maj_SMR_REPERE_DESTINATAIRE As DateTime
    Public Property Date_Maj_PRE_DESTINATAIRE As DateTime
    Public Property Date_Maj_PRE_DOMICILIATION_DESTINATAIRE As DateTime
    Public Property Date_Maj_PRE_SOCIETE_DESTINATAIRE As DateTime
    Public Property Date_Maj_PRE_REPERE_DESTINATAIRE As DateTime
    Public Property Date_Maj_VIR_BENEFICIAIRE As DateTime
    Public Property Date_Maj_SE_VIR_DOMICILIATION_BENEFICIAIRE As DateTime
    Public Property Date_Maj_SE_VIR_SOCIETE_BENEFICIAIRE As DateTime
    Public Property Date_Maj_VIR_REPERE_BENEFICIAIRE As DateTime
    Public Property Date_Maj_SDD_DESTINATAIRE As DateTime
    Public Property Date_Maj_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE As DateTime
    Public Property Date_Maj_SDD_BANQUE As DateTime
    Public Property Date_Maj_SDD_MANDAT As DateTime
    Public Property Date_Maj_SDD_SOCIETE_DESTINATAIRE As DateTime
    Public Property Date_Maj_SDD_B2B_DOMICILIATION_DESTINATAIRE As DateTime
    Public Property Date_Maj_SDD_B2B_DESTINATAIRE As DateTime
    Public Property Date_Maj_SDD_B2B_BANQUE As DateTime
    Public Property Date_Maj_SDD_B2B_MANDAT As DateTime
    Public Property Date_Maj_SDD_B2B_HISTO_MANDAT As DateTime
    Public Property Date_Maj_SDD_B2B_SOCIETE_DESTINATAIRE As DateTime
    Public Property Date_Maj_COURS_DEVISES As DateTime

    ''' <summary>
    ''' Returns True when full SQL mode skips the Access connection entirely, or when the connection
    ''' opens. Returns False only if building or opening the connection throws.
    ''' </summary>
    Public Function OuvertureBasesDeDonneesAutorisee() As Boolean

        Try
            If (IsFullSQL() = False) Then
                Dim fileFullPath As String = "SE_semaphore.accdb"
                ' The enum is held as an Integer so that CStr writes its numeric value after Mode=
                ' in the connection string.
                Dim eFileMode As Integer = ADODB.ConnectModeEnum.adModeReadWrite

                ' The database file name is joined onto gstrCheminDonnees, and the password comes
                ' from SoldeLia.General.getBddPass.
                sConnection = "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                    "Jet OLEDB:Database Password=" & SoldeLia.General.getBddPass() & ";" & _
                    "Data Source=" & IO.Path.Combine(gstrCheminDonnees, fileFullPath) & ";" & _
                    "Mode=" & CStr(eFileMode) & ";Persist Security Info=False"
                ' The connection goes into the module-level objConnSEMAPHORE rather than a local,
                ' so it stays open after this function returns.
                objConnSEMAPHORE = New OleDbConnection(sConnection)
                objConnSEMAPHORE.Open()
            End If
        Catch ex As Exception
            ' The full exception text, including the stack trace, is logged only when
            ' gblnFullLogDebug is True; otherwise only the message is logged.
            General.AddEntreeRapport("Problème d'ouverture de SE_Semaphone : " & If(gblnFullLogDebug = True, ex.ToString, ex.Message), Nothing, False, False, False)
            Return False
        End Try

        Return True

    End Function

End Module

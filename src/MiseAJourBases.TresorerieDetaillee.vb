' Upgrades the statement-module database to version 13 by adding the TRESO_DETAILLEE_QUOTA table
' when it is missing. The CREATE statement and the value written to DOS_GEN_SOLDE in the company
' module's DOMICILIATION_SOCIETE table depend on whether that database is listed in glstBddSql.
' The version number is written only after both steps finish without an exception.
Imports System.Reflection
Imports DevExpress.Data
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraReports
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Module MiseAJourBases
    ''' <summary>
    ''' Returns True when the version was recorded, and False if an exception occurred or the
    ''' Access-style CREATE returned -1.
    ''' </summary>
    Private Function MAJ_RELW_12() As Boolean
        Try
            Dim lintModule As Integer = CInt(AccesModules.ListeModule.ModuleReleve.BDD())
            ' The database name for the statement module is looked up in glstBddSql, which selects
            ' the SQL Server dialect; any other database, or a Nothing list, takes the Else
            ' branch.
            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(CStr(lintModule))) Then
                If Not RechercherTable("TRESO_DETAILLEE_QUOTA", AccesModules.ListeModule.ModuleReleve.BDD(), Nothing) Then
                    ' SQL Server syntax: IDENTITY(1,1) for the key and float for the amounts.
                    Dim strSQL As String = "CREATE TABLE TRESO_DETAILLEE_QUOTA " & _
                                           " ( ID_TABLE int IDENTITY(1,1) NOT NULL ," & _
                                           "  DOS_CODE int," & _
                                           "  CODE_OPE_GROUPE int, " & _
                                           "DATE_VALEUR datetime, " & _
                                           "MONTANT_VALEUR float, " & _
                                           "MONTANT_VALEUR_PREV float)"
                    BaseDeDonnees.ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                    ' This UPDATE has no WHERE clause, so every company row gets DOS_GEN_SOLDE =
                    ' 0.
                    strSQL = "UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = 0;"
                    BaseDeDonnees.ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing)

                End If
            Else
                If Not RechercherTable("TRESO_DETAILLEE_QUOTA", AccesModules.ListeModule.ModuleReleve.BDD(), Nothing) Then
                    ' Access dialect: autoincrement key and double amounts.
                    Dim strSQL As String = "CREATE TABLE TRESO_DETAILLEE_QUOTA " & _
                                           " ( ID_TABLE autoincrement PRIMARY KEY ," & _
                                           "  DOS_CODE integer," & _
                                           "  CODE_OPE_GROUPE integer, " & _
                                           "DATE_VALEUR datetime, " & _
                                           "MONTANT_VALEUR double, " & _
                                           "MONTANT_VALEUR_PREV double)"
                    If BaseDeDonnees.ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                    ' The Access branch writes -1 to every row, not the 0 used in the SQL Server
                    ' branch.
                    strSQL = "UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = -1;"
                    BaseDeDonnees.ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing)
                End If
            End If

            ' This also runs when the table already existed, so the version still moves to 13.
            MajNumVersion(AccesModules.ListeModule.ModuleReleve.BDD(), 13)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Module

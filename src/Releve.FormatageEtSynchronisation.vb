' Supports bank statement import with four helpers: a check on camt.054 transaction codes, DDMMYY
' date parsing and validation, text cleanup, and a resync of each domiciliation's statement
' summary with the RELEVE table. SynchronisationComptes reads the domiciliations joined to emitter
' application 'TRVW', looks up each one's earliest and latest statement with REL_TYPE_RELEVE at
' most 3, and queues an UPDATE only where the stored values differ. The queued updates run
' together in one transaction, just after ZALVINIA.ActiverUpdateReleveZALVINIA(True) is called.
Option Strict Off
Option Explicit On

Imports SoldeLia.camt_054_001_02


Partial Public Module Releve

    ''' <summary>
    ''' Returns True only for domain PMNT with family RCDT or ICDT and sub-family ESCT. Any
    ''' exception, such as a NullReferenceException from a Nothing Domn or Fmly, is swallowed and
    ''' gives False.
    ''' </summary>
    Public Function IsBankTransactionCodeCamt054AboutSCT(ByVal BkTxCd As BankTransactionCodeStructure4) As Boolean
        Try
            Select Case BkTxCd.Domn.Cd
                Case "PMNT"
                    Select Case BkTxCd.Domn.Fmly.Cd
                        Case "RCDT"
                            Select Case BkTxCd.Domn.Fmly.SubFmlyCd
                                Case "ESCT"
                                    Return True
                            End Select
                        Case "ICDT"
                            Select Case BkTxCd.Domn.Fmly.SubFmlyCd
                                Case "ESCT"
                                    Return True
                            End Select
                    End Select
            End Select
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads the string as DDMMYY with a century pivot: years 00–75 become 2000–2075 and 76–99
    ''' become 1976–1999. For example, "150380" gives DateSerial(1980, 3, 15). Input that is not six
    ''' numeric characters returns the default Date value. DateSerial rolls out-of-range values
    ''' over, so month 13 becomes January of the following year.
    ''' </summary>
    Public Function RelevesFormaterDates(ByVal strDateAFormater As String) As Date
        Dim dateRetour As Date

        If strDateAFormater.Length() = 6 And IsNumeric(strDateAFormater) = True Then
            If Val(Mid(strDateAFormater, 5, 2)) >= 0 AndAlso Val(Mid(strDateAFormater, 5, 2)) <= 75 Then
                dateRetour = DateSerial(Val("20" + Mid(strDateAFormater, 5, 2)), _
                    Val(Mid(strDateAFormater, 3, 2)), Val(Mid(strDateAFormater, 1, 2)))
            Else
                If Val(Mid(strDateAFormater, 5, 2)) >= 76 AndAlso Val(Mid(strDateAFormater, 5, 2)) <= 99 Then
                    dateRetour = DateSerial(Val("19" + Mid(strDateAFormater, 5, 2)), _
                        Val(Mid(strDateAFormater, 3, 2)), Val(Mid(strDateAFormater, 1, 2)))
                End If
            End If
        End If

        RelevesFormaterDates = dateRetour
    End Function

    Public Function RelevesFormaterTexte(ByVal strTexteAFormater As String) As String
        Dim strTexteFormate As String

        strTexteFormate = ""
        ' Converts the input through TransformeCStr, then replaces each apostrophe with a space,
        ' so the text can be placed in quoted SQL literals.
        strTexteFormate = Replace(TransformeCStr(strTexteAFormater, False, True), "'", " ")

        RelevesFormaterTexte = strTexteFormate
    End Function

    ''' <summary>
    ''' Checks only the length and that the string is numeric. Day and month ranges are not checked,
    ''' so "991399" passes here.
    ''' </summary>
    Public Function RelevesControlerDates(ByVal strDateAVerifier As String) As Boolean

        If strDateAVerifier.Length() <> 6 Or IsNumeric(strDateAVerifier) = False Then
            RelevesControlerDates = False
            Exit Function
        End If
        RelevesControlerDates = True

    End Function
    '------------------
    'Synchro pour les comptes au dernier relevé
    '-----------------

    Public Sub SynchronisationComptes()
        Dim rsTmp As DataTable
        Dim rst As DataRow
        Dim RelDebut As DataRow
        Dim RelFin As DataRow
        Dim dateRetour As String
        Dim lst_requete As New List(Of String)
        rsTmp = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM DOMICILIATION_SOCIETE, NO_EMETTEUR WHERE DOMICILIATION_SOCIETE.DOS_CODE = NO_EMETTEUR.DOS_CODE AND NO_EMETTEUR.APPL_CODE = 'TRVW'", _
                                                   AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)
        ' Access nomme les colonnes homonymes de la jointure par leur table, SQL Server laisse DOS_CODE à la première
        Dim strColonneDosCode As String = If(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD), "DOS_CODE", "DOMICILIATION_SOCIETE.DOS_CODE")
        For Each rst In rsTmp.Rows
            ' This query and the next differ only in their sort order on REL_DATE_DEBUT, so
            ' RelDebut and RelFin give the opening and closing ends of the account's statement
            ' range.
            RelDebut = BaseDeDonnees.RecupererDonneesDataRow("SELECT * FROM RELEVE WHERE DOS_CODE = " & TransformeCStr(rst(strColonneDosCode), False, True) & " AND REL_TYPE_RELEVE<=3 ORDER BY REL_DATE_DEBUT ASC", _
                                          AccesModules.ListeModule.ModuleReleve.BDD, Nothing, True, -1, Nothing, Nothing)
            RelFin = BaseDeDonnees.RecupererDonneesDataRow("SELECT * FROM RELEVE WHERE DOS_CODE = " & TransformeCStr(rst(strColonneDosCode), False, True) & " AND REL_TYPE_RELEVE<=3  ORDER BY REL_DATE_DEBUT DESC", _
                                         AccesModules.ListeModule.ModuleReleve.BDD, Nothing, True, -1, Nothing, Nothing)

            If RelFin IsNot Nothing AndAlso RelDebut IsNot Nothing Then
                'Si une base SQL
                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD) Then
                    ' The date literal's syntax follows the engine of the society database,
                    ' because the UPDATE below runs against that database.
                    dateRetour = SQLFormaterDate(TransformeCDateTime(RelFin("REL_DATE_FIN")))
                Else
                    dateRetour = FormaterDate(TransformeCDateTime(RelFin("REL_DATE_FIN")), False)
                End If

                ' An update is queued when any of the first number, last number, last date or last
                ' balance disagrees with the statements, or when the initial balance differs from
                ' the first statement's opening balance. Null numbers and amounts compare as 0.
                If Not (TransformeCInt(rst("DOS_NUM_PREM_RLV"), 0D) = TransformeCInt(RelDebut("REL_NUM"), 0D) AndAlso TransformeCInt(rst("DOS_NUM_DERN_RLV"), 0D) = TransformeCInt(RelFin("REL_NUM"), 0D) AndAlso TransformeCDateTime(rst("DOS_DATE_DERN_RLV")) = TransformeCDateTime(RelFin("REL_DATE_FIN")) AndAlso TransformeCDec(rst("DOS_SOLDE_DERN_RLV"), 0D) = TransformeCDec(RelFin("REL_SOLDE_FIN"), 0D)) _
                OrElse TransformeCDec(rst("DOS_SOLDE_INI"), 0D) <> TransformeCDec(RelDebut("REL_SOLDE_DEBUT"), 0D) Then
                    ' DOS_GEN_SOLDE is set to true, written as 1 for SQL Server and as -1, the
                    ' Access boolean True, otherwise.
                    lst_requete.Add("UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE=" & If(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD), "1", "-1") & ", " &
                                       "DOS_NUM_PREM_RLV=" & TransformeCInt(RelDebut("REL_NUM"), 0D) & _
                                        ", DOS_NUM_DERN_RLV=" & TransformeCInt(RelFin("REL_NUM"), 0D) & _
                                        ", DOS_DATE_DERN_RLV=" & dateRetour & _
                                        ", DOS_SOLDE_DERN_RLV=" & TransformerMontant(TransformeCDec(RelFin("REL_SOLDE_FIN"), 0D), False, 2) & _
                                        ", DOS_SOLDE_INI=" & TransformerMontant(TransformeCDec(RelDebut("REL_SOLDE_DEBUT"), 0D), False, 2) & _
                                        " WHERE DOS_CODE=" & TransformeCStr(rst(strColonneDosCode), False, True) & ";")
                End If
            ElseIf Not (rst("DOS_NUM_PREM_RLV") Is DBNull.Value AndAlso rst("DOS_NUM_DERN_RLV") Is DBNull.Value AndAlso rst("DOS_DATE_DERN_RLV") Is DBNull.Value) OrElse rst("DOS_SOLDE_DERN_RLV") IsNot DBNull.Value Then
                ' No statements were found for this account. The summary is reset only if a
                ' number, the last date or the last balance is still filled, which avoids
                ' rewriting rows that are already empty.
                lst_requete.Add("UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE=" & If(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD), "1", "-1") & ", " &
                                   "DOS_NUM_PREM_RLV=NULL" & _
                                   ", DOS_NUM_DERN_RLV=NULL" & _
                                   ", DOS_DATE_DERN_RLV=NULL" & _
                                   ", DOS_SOLDE_DERN_RLV=NULL" & _
                                   ", DOS_SOLDE_INI=0" & _
                                   " WHERE DOS_CODE=" & TransformeCStr(rst(strColonneDosCode), False, True) & ";")
            End If
        Next

        ' When every account already matches its statements, nothing is executed and ZALVINIA is
        ' not called.
        If lst_requete.Count > 0 Then
            ZALVINIA.ActiverUpdateReleveZALVINIA(True)
            BaseDeDonnees.ExecuterTransaction(lst_requete, AccesModules.ListeModule.ModuleSociete.BDD, Nothing)
        End If
    End Sub

End Module

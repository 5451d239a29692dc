' Translates a bank transaction identifier into a two-character operation code for the Releve
' module. If a proprietary code starts with a two-character token, that token is returned as it
' stands and its debit flag is read from the OPERATION table. Otherwise the function walks the
' domain, family and sub-family of the ISO 20022 bank transaction code through nested Select Case
' blocks. Besides the return value, it reports through two ByRef flags whether the operation is a
' direct debit or a reject. Any unlisted combination, and any exception, yields "00".
Option Strict On
Option Explicit On
Imports ADODB
Imports System.Reflection
Imports well = TurboLibrary
#If TURBOSL = 0 Then
Imports Utils
#Else
Imports ProxyTurboSL
Imports TurboSynchroLib.clsutils
Imports TurboSynchroLib
#End If
Partial Public Module Releve

    ''' <summary>
    ''' Returns the code and can also set blnIsPrelevement and blnIsRejet as side effects. The
    ''' mapping branches only ever assign True to these flags, so a caller that reuses variables
    ''' across calls must reset them first; only the proprietary-code path can assign False, through
    ''' the DEBIT lookup. blnSepa and blnSddB2B matter only for the PRDD and UPDD sub-families, and
    ''' blnCredit only for drafts and foreign exchange. Example: ("", "PMNT", "ICDT", "ESCT")
    ''' returns "27" and leaves both flags untouched.
    ''' </summary>
    Public Function BankTransactionCodeToCodeCfonb240(ByVal strCodeProprietaire As String, ByVal strDomainCode As String, ByVal strFamilyCode As String, ByVal strSubFamilyCode As String, Optional ByVal blnSepa As Boolean = False, _
                                                      Optional ByVal blnSddB2B As Boolean = False, Optional ByVal blnCredit As Boolean = True, Optional ByRef blnIsPrelevement As Boolean = False, Optional ByRef blnIsRejet As Boolean = False) As String

        ' The Catch is empty. An error in TransformeCStr, in the database lookup or in the CBool
        ' conversion abandons the pending Return, and the function falls through to the final
        ' "00". The flags keep whatever values they already had.
        Try
            ' The proprietary code takes priority over the domain/family/sub-family triple, but
            ' only when it yields a token of exactly two characters; otherwise control continues
            ' into the mapping below.
            If TransformeCStr(strCodeProprietaire, False, True).Length > 0 Then
                Dim strOperationCode As String = strCodeProprietaire
                ' Only the part before the first separator is kept, and a space is looked for
                ' before a slash. For example, "A1 SEPA/X" gives "A1" and "05/CHQ" gives "05".
                ' "ABC/1" gives "ABC", which is too long, so the call falls through to the
                ' standard codes.
                If strOperationCode.Contains(" ") Then
                    strOperationCode = strOperationCode.Substring(0, strOperationCode.IndexOf(" "))
                ElseIf strOperationCode.Contains("/") Then
                    strOperationCode = strOperationCode.Substring(0, strOperationCode.IndexOf("/"))
                End If
                If strOperationCode.Length = 2 Then
                    ' The DEBIT column of the OPERATION row whose ECR_CODEOPE matches the token
                    ' becomes blnIsPrelevement. Single quotes are doubled so that a token such as
                    ' "A'" still forms a valid SQL literal. blnIsRejet and the option flags play
                    ' no part on this path.
                    blnIsPrelevement = CBool(BaseDeDonnees.RecupererDonneeChamp(BaseDeDonnees.ListeBDD.BPEURO, "OPERATION", "DEBIT", "ECR_CODEOPE = '" & strOperationCode.Replace("'", "''") & "'", "", Nothing, Nothing))
                    Return strOperationCode
                End If
            End If

            ' None of the nested Select Case blocks has a Case Else, so an unknown domain, family
            ' or sub-family leaves the block and reaches the "00" at the end. The same family and
            ' sub-family can map differently depending on the domain. MDOP/OTHR gives "68" under
            ' PMNT, FORX, ACMT and TRAD but "52" under SECU. MCOP/OTHR gives "69", "91" or "52"
            ' depending on the domain.
            Select Case strDomainCode
                Case "PMNT"
                    Select Case strFamilyCode
                        Case "ICHQ"
                            Select Case strSubFamilyCode
                                Case "CCHQ"
                                    Return "01"
                            End Select
                        Case "IRCT"
                            Select Case strSubFamilyCode
                                Case "ESCT"
                                    Return "C2"
                                Case "RPCR"
                                    Return "C4"
                            End Select
                        Case "RRCT"
                            Select Case strSubFamilyCode
                                Case "ESCT"
                                    Return "C1"
                                Case "RPCR"
                                    Return "C3"
                                Case "RIMB"
                                    Return "C5"
                            End Select
                        Case "RCHQ"
                            Select Case strSubFamilyCode
                                Case "CCHQ"
                                    Return "02"
                                Case "UPCQ"
                                    Return "03"
                            End Select
                        ' Received credit transfers map to "20", and their returns (RRTN) map to
                        ' "21". The RCCT and ICDT families reuse "21" for RRTN, and on this
                        ' mapping every "21" also sets blnIsRejet.
                        Case "RCDT"
                            Select Case strSubFamilyCode
                                Case "DMCT", "ESCT", "OTHR", "XBCT"
                                    Return "20"
                                Case "RRTN"
                                    blnIsRejet = True
                                    Return "21"
                            End Select
                        Case "RCCT"
                            Select Case strSubFamilyCode
                                Case "RRTN"
                                    blnIsRejet = True
                                    Return "21"
                            End Select
                        Case "RCCN"
                            Select Case strSubFamilyCode
                                Case "ICCT"
                                    Return "20"
                            End Select
                        ' For issued credit transfers, DMCT, ESCT and XBCT give "27", while OTHR
                        ' and VCOM share "22".
                        Case "ICDT"
                            Select Case strSubFamilyCode
                                Case "DMCT", "ESCT", "XBCT"
                                    Return "27"
                                Case "OTHR"
                                    Return "22"
                                Case "VCOM"
                                    Return "22"
                                Case "RRTN"
                                    blnIsRejet = True
                                    Return "21"
                            End Select
                        Case "ICCN"
                            Select Case strSubFamilyCode
                                Case "ICCT"
                                    Return "76"
                            End Select
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "68"
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "69"
                            End Select
                        ' Most issued direct-debit sub-families set blnIsPrelevement. PADD returns
                        ' "97" without touching either flag.
                        Case "IDDT"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    blnIsPrelevement = True
                                    Return "09"
                                Case "ESDD"
                                    blnIsPrelevement = True
                                    Return "A1"
                                Case "BBDD"
                                    blnIsPrelevement = True
                                    Return "A2"
                                Case "PMDD"
                                    blnIsPrelevement = True
                                    Return "80"
                                Case "OODD"
                                    blnIsPrelevement = True
                                    Return "24"
                                Case "PADD"
                                    Return "97"
                                ' PRDD depends on both option flags. SEPA with B2B gives "A6",
                                ' SEPA without B2B gives "A5", and a non-SEPA call gives "81" and
                                ' is also marked as a reject.
                                Case "PRDD"
                                    blnIsPrelevement = True
                                    If blnSepa Then
                                        If blnSddB2B Then
                                            Return "A6" ' DDIMPAAIMPAI
                                        Else
                                            Return "A5" ' DDIMPAACOREAI
                                        End If
                                    Else
                                        blnIsRejet = True
                                        Return "81"
                                    End If
                                ' Both flags are set before the code is chosen: "A4" for SEPA B2B,
                                ' "A3" for other SEPA, and "81" otherwise. With the defaults,
                                ' where blnSepa and blnSddB2B are False, the result is "81".
                                Case "UPDD"
                                    blnIsPrelevement = True
                                    blnIsRejet = True
                                    If blnSepa Then
                                        If blnSddB2B Then
                                            Return "A4" ' no DDIRETS in old norm
                                        Else
                                            Return "A3" ' no DDIRETS in old norm
                                        End If
                                    Else
                                        Return "81"
                                    End If
                            End Select
                        ' Every sub-family of this family sets blnIsPrelevement. ESDD, OTHR, BBDD,
                        ' PMDD and OODD all collapse to "80", the same code that IDDT/PMDD
                        ' produces.
                        Case "RDDT"
                            Select Case strSubFamilyCode
                                Case "ESDD", "OTHR"
                                    blnIsPrelevement = True
                                    Return "80"
                                Case "BBDD"
                                    blnIsPrelevement = True
                                    Return "80"
                                Case "PMDD"
                                    blnIsPrelevement = True
                                    Return "80"
                                Case "OODD"
                                    blnIsPrelevement = True
                                    Return "80"
                                Case "PADD"
                                    blnIsPrelevement = True
                                    Return "96"
                                Case "UPDD"
                                    blnIsPrelevement = True
                                    blnIsRejet = True
                                    ' This follows the same pattern as IDDT/UPDD but uses the B
                                    ' series: non-SEPA gives "81", SEPA B2B gives "B4", and other
                                    ' SEPA gives "B3".
                                    If Not blnSepa Then
                                        Return "81"
                                    Else
                                        If blnSddB2B Then
                                            Return "B4" ' no DDIRETS
                                        Else
                                            Return "B3" ' no DDIRETS
                                        End If
                                    End If
                                ' Unlike the IDDT branch, PRDD here checks only blnSddB2B, so
                                ' blnSepa has no effect. It returns "B6" for B2B and "B5"
                                ' otherwise, and does not set the reject flag.
                                Case "PRDD"
                                    blnIsPrelevement = True
                                    If blnSddB2B Then
                                        Return "B6"
                                    Else
                                        Return "B5"
                                    End If
                            End Select
                        Case "CNTR"
                            Select Case strSubFamilyCode
                                Case "CDPT"
                                    Return "04"
                                Case "CWDL"
                                    Return "91"
                            End Select
                        ' For STAM the direction decides the code: a credit, which is the default,
                        ' gives "31", and a debit gives "07". UDFT and OTHR are flagged as
                        ' rejects.
                        Case "DRFT"
                            Select Case strSubFamilyCode
                                Case "STAM"
                                    If blnCredit Then
                                        Return "31"
                                    Else
                                        Return "07"
                                    End If
                                Case "DDFT"
                                    Return "32"
                                Case "UDFT"
                                    blnIsRejet = True
                                    Return "33"
                                Case "OTHR"
                                    blnIsRejet = True
                                    Return "34"
                            End Select
                        ' RIMB, POSD and POSC all give "11". CDPT gives "04", the same code as
                        ' CNTR/CDPT.
                        Case "CCRD"
                            Select Case strSubFamilyCode
                                Case "RIMB"
                                    Return "11"
                                Case "CDPT"
                                    Return "04"
                                Case "POSD"
                                    Return "11"
                                Case "CWDL"
                                    Return "29"
                                Case "POSC"
                                    Return "11"
                            End Select
                        ' Of the three MCRD sub-families, only UPCT is marked as a reject.
                        Case "MCRD"
                            Select Case strSubFamilyCode
                                Case "POSC"
                                    Return "30"
                                Case "DAJT"
                                    Return "36"
                                Case "UPCT"
                                    blnIsRejet = True
                                    Return "38"
                            End Select
                    End Select
                ' Foreign-exchange codes split by direction using blnCredit. A spot debit gives
                ' "46" and a spot credit "47"; a forward debit gives "48" and a forward credit
                ' "49". The default blnCredit = True picks the credit code.
                Case "FORX"
                    Select Case strFamilyCode
                        Case "SPOT"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    If Not blnCredit Then
                                        Return "46"
                                    Else
                                        Return "47"
                                    End If
                            End Select
                        Case "FWRD"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    If Not blnCredit Then
                                        Return "48"
                                    Else
                                        Return "49"
                                    End If
                            End Select
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "68"
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "69"
                            End Select
                    End Select
                ' SUBS and REDM under SETT share "51", but REDM under CASH gives "54". The family
                ' must therefore be checked together with the sub-family.
                Case "SECU"
                    Select Case strFamilyCode
                        Case "SETT"
                            Select Case strSubFamilyCode
                                Case "SUBS", "REDM"
                                    Return "51"
                            End Select
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "52"
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "52"
                            End Select
                        Case "CASH"
                            Select Case strSubFamilyCode
                                Case "REDM"
                                    Return "54"
                                Case "OTHR"
                                    Return "55"
                            End Select
                        Case "CORP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "74"
                            End Select
                        Case "CUST"
                            Select Case strSubFamilyCode
                                Case "DVCA"
                                    Return "87"
                                Case "COMM"
                                    Return "88"
                                Case "TREC"
                                    Return "89"
                            End Select
                    End Select
                ' ADJT gives "99" under both MDOP and MCOP, while INTR differs by family: "70"
                ' under MDOP and "61" under MCOP.
                Case "ACMT"
                    Select Case strFamilyCode
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "INTR"
                                    Return "70"
                                Case "COMM"
                                    Return "62"
                                Case "COMI"
                                    Return "64"
                                Case "COME"
                                    Return "65"
                                Case "COMT"
                                    Return "66"
                                Case "TAXE"
                                    Return "67"
                                Case "OTHR"
                                    Return "68"
                                Case "ADJT"
                                    Return "99"
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "INTR"
                                    Return "61"
                                Case "OTHR"
                                    Return "91"
                                Case "ADJT"
                                    Return "99"
                            End Select
                    End Select
                Case "TRAD"
                    Select Case strFamilyCode
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "68"
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "69"
                            End Select
                    End Select
                Case "LDAS"
                    Select Case strFamilyCode
                        ' The five loan families share one sub-family table: DDWN gives "71", PPAY
                        ' "72" and RIMB "75". FTDP/DPST returns "76", the same code as
                        ' PMNT/ICCN/ICCT.
                        Case "CSLN", "FTLN", "MGLN", "NTLN", "SYND"
                            Select Case strSubFamilyCode
                                Case "DDWN"
                                    Return "71"
                                Case "PPAY"
                                    Return "72"
                                Case "RIMB"
                                    Return "75"
                            End Select
                        Case "FTDP"
                            Select Case strSubFamilyCode
                                Case "DPST"
                                    Return "76"
                                Case "RPMT"
                                    Return "77"
                            End Select
                    End Select
                ' ACBL/OTHR is the only CAMT combination recognised, and it yields "92".
                Case "CAMT"
                    Select Case strFamilyCode
                        Case "ACBL"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "92"
                            End Select
                    End Select
            End Select
        Catch ex As Exception
        End Try
        ' This line is reached for any unmapped triple, for an empty triple with no usable
        ' proprietary code, and after an exception. "00" is the only fallback value, and neither
        ' flag is changed here.
        Return "00"

    End Function

End Module

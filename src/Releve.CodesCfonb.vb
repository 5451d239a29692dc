' Translates a bank transaction code, given as a domain, family and sub-family triple in the ISO
' 20022 style, into a two-character operation code for a statement. A single function walks three
' nested Select Case levels, one per part of the triple, and returns as soon as a sub-family
' matches. Optional flags choose between alternative codes for a few combinations. A ByRef flag
' reports whether the matched branch is one of the prélèvement branches. Any triple the tables do
' not list, and any exception raised along the way, ends in the fallback code "00"; no state is
' kept between calls.
Imports Proxy

Partial Public Module Releve

    ''' <summary>
    ''' Only a few branches read the optional arguments. blnSepa is read only by IDDT/PRDD, and
    ''' blnSddB2B only by the two PRDD branches. blnCredit is read only by DRFT/STAM and FORX SPOT
    ''' and FWRD; it defaults to True, so a caller that omits it gets the credit-side code.
    ''' strCodeProprietaire is read only by the two UPDD branches. blnIsPrelevement is only ever set
    ''' to True and never cleared, so a caller that reuses one variable across calls must reset it
    ''' to False itself.
    ''' </summary>
    Public Function BankTransactionCodeToCodeCfonb(ByVal strCodeProprietaire As String, ByVal strDomainCode As String, ByVal strFamilyCode As String, _
                                                   ByVal strSubFamilyCode As String, _
                                                   Optional ByVal blnSepa As Boolean = False, _
                                                   Optional ByVal blnSddB2B As Boolean = False, _
                                                   Optional ByVal blnCredit As Boolean = True, _
                                                   Optional ByRef blnIsPrelevement As Boolean = Nothing) As String
        ' The Catch is empty, so an exception is dropped and execution continues to the final
        ' Return "00". A caller cannot tell a failure from an unknown triple. The only calls in
        ' the body that could raise are CutString and UCase in the UPDD branches.
        Try
            ' Matching is exact on each part. An empty domain matches no Case, falls out of this
            ' Select and yields "00". An inner Select that finds no sub-family also just ends, so
            ' PMNT/ICHQ/UPCQ returns "00" even though UPCQ is listed under RCHQ.
            Select Case strDomainCode
                Case "PMNT"
                    ' Many PMNT families come in pairs, such as ICDT/RCDT, IRCT/RRCT, IDDT/RDDT
                    ' and ICCN/RCCN. The two members of a pair share sub-families but map them to
                    ' different codes; ESCT gives "06" under ICDT but "05" under RCDT.
                    Select Case strFamilyCode
                        Case "ICHQ"
                            Select Case strSubFamilyCode
                                Case "CCHQ"
                                    Return "01" 'Chèque
                            End Select
                        Case "RCHQ"
                            Select Case strSubFamilyCode
                                Case "CCHQ"
                                    Return "02" 'Chèque barré
                                Case "UPCQ" 'CHÈQUES PAYÉS UNITAIREMENT AU CREDIT
                                    Return "03" 'Chèque certifié
                            End Select
                        ' Three sub-families collapse onto "05" here. RRTN gives "12" under RCDT,
                        ' RCCT and ICDT alike, so the returned code alone does not tell which
                        ' family produced it.
                        Case "RCDT"
                            Select Case strSubFamilyCode
                                Case "DMCT"
                                    Return "05" 'Virement de neutralisation des positions créditrices
                                Case "ESCT"
                                    Return "05" 'Virement de neutralisation des positions créditrices
                                Case "OTHR"
                                    Return "05" 'Virement de neutralisation des positions créditrices
                                Case "XBCT"
                                    Return "45" 'Virement émis étranger (Reçu)
                                Case "RRTN"
                                    Return "12" 'Opposition sur virement
                            End Select
                        Case "RCCT"
                            Select Case strSubFamilyCode
                                Case "RRTN"
                                    Return "12" 'Opposition sur virement
                            End Select
                        Case "RCCN"
                            Select Case strSubFamilyCode
                                Case "ICCT"
                                    Return "13" 'Retour de prélèvement
                            End Select
                        Case "ICDT"
                            Select Case strSubFamilyCode
                                Case "DMCT"
                                    Return "06" 'Virement de neutralisation des positions débitrices
                                Case "ESCT"
                                    Return "06" 'Virement de neutralisation des positions débitrices
                                Case "OTHR"
                                    Return "06" 'Virement de neutralisation des positions débitrices
                                Case "VCOM" 'COMMISSION SUR VIREMENT
                                    Return "90" 'Forfait
                                Case "XBCT" 'VIREMENT ÉMIS ÉTRANGER
                                    Return "44" 'Virement étranger (Emis)
                                Case "RRTN" 'RETOUR DE VIREMENT
                                    Return "12" 'Opposition sur virement
                            End Select
                        ' IRCT and RRCT share ESCT and RPCR but give C2/C4 versus C1/C3. RIMB is
                        ' accepted only under RRCT, so IRCT/RIMB returns "00".
                        Case "IRCT" 'VIREMENT EMIS FORMAT EUROPEEN et OUSOURCE
                            Select Case strSubFamilyCode
                                Case "ESCT"
                                    Return "C2" 'Virement de trésorerie(émis)
                                Case "RPCR" 'REMBOURSEMENT PARTIEL CREDIT REVOLVING OUSOURCE
                                    Return "C4" 'Remboursement de crédit immobilier(émis)
                            End Select
                        Case "RRCT"
                            Select Case strSubFamilyCode
                                Case "ESCT"
                                    Return "C1" 'Virement de trésorerie(reçu)
                                Case "RPCR" 'REMBOURSEMENT PARTIEL CREDIT REVOLVING OUSOURCE
                                    Return "C3" 'Remboursement de crédit immobilier(reçu)
                                Case "RIMB" 'REÇU
                                    Return "C5" 'Virement interne de trésorerie(émis)
                            End Select
                        Case "ICCN"
                            Select Case strSubFamilyCode
                                Case "ICCT"
                                    Return "14" 'Annulation opposition
                            End Select
                        ' MDOP/OTHR and MCOP/OTHR give "68" and "69" here, and FORX and TRAD
                        ' repeat that split. SECU and ACMT map the same pair differently, so the
                        ' domain matters even for these generic families.
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "68" 'Autres opérations de trésorerie
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "69" 'Autres opérations de trésorerie
                            End Select
                        ' In IDDT every sub-family except PADD sets blnIsPrelevement before
                        ' returning. IDDT/PADD therefore returns "97" with the flag left as the
                        ' caller passed it.
                        Case "IDDT"
                            Select Case strSubFamilyCode
                                Case "BBDD" 'PRELEVEMENT B2B
                                    blnIsPrelevement = True
                                    Return "A2" 'prélevement tier (SDD)
                                Case "ESDD" 'PRELEVEMENT SDD GENERIQUE
                                    blnIsPrelevement = True
                                    Return "A1" 'prélevement tier (SDD)
                                Case "OODD"
                                    blnIsPrelevement = True
                                    Return "24" 'opposition sur DAB D2
                                Case "OTHR" ' Prélèvement
                                    blnIsPrelevement = True
                                    Return "09" 'prélevement tier et intraentreprise 
                                Case "PADD" 'InstantPayment
                                    Return "97"
                                Case "PMDD"
                                    blnIsPrelevement = True
                                    Return "25" 'opposition sur DAB D3
                                Case "PRDD" 'Ponctuel récurrent
                                    blnIsPrelevement = True
                                    ' Traced: blnSepa True with blnSddB2B True gives "A6", and
                                    ' blnSepa True with blnSddB2B False gives "A5". blnSepa False
                                    ' gives "10" whatever blnSddB2B holds, because the inner If is
                                    ' only reached when blnSepa is True.
                                    If blnSepa Then
                                        If blnSddB2B Then
                                            Return "A6" 'prélevement SDD B2B ponctuel récurrent
                                        Else
                                            Return "A5" 'prélevement SDD CORE ponctuel récurrent 
                                        End If
                                    End If
                                    Return "10" 'prélevement intraentreprise ponctuel récurrent 
                                Case "UPDD" 'Unique permanent
                                    blnIsPrelevement = True
                                    ' UCase makes the test case-insensitive on the value CutString
                                    ' returns for strCodeProprietaire and 2. If that value is "b4"
                                    ' or "B4" the result is "B4", and any other value gives "B3".
                                    ' The flag is assigned before this call, so if CutString
                                    ' raises, the caller sees "00" with blnIsPrelevement already
                                    ' True.
                                    Return If(UCase(CutString(strCodeProprietaire, 2)) = "B4", "B4", "B3")
                            End Select
                        ' RDDT mirrors the IDDT sub-families one for one, but here every branch,
                        ' PADD included, sets blnIsPrelevement.
                        Case "RDDT"
                            Select Case strSubFamilyCode
                                Case "BBDD" 'PRELEVEMENT B2B
                                    blnIsPrelevement = True
                                    Return "B2" 'Refus de payer un prélévement tier (SDD)
                                Case "ESDD" 'PRELEVEMENT SDD GENERIQUE
                                    blnIsPrelevement = True
                                    Return "B1" 'Refus de payer un prélévement tier (SDD)
                                Case "OODD"
                                    blnIsPrelevement = True
                                    Return "22" 'opposition sur DAB D2
                                Case "OTHR" ' Prélèvement
                                    blnIsPrelevement = True
                                    Return "08" 'Refus de payer un prélévement tier et intraentreprise
                                Case "PADD" 'InstantPayment
                                    blnIsPrelevement = True
                                    Return "96"
                                Case "PMDD"
                                    blnIsPrelevement = True
                                    Return "23" 'opposition sur DAB D3
                                Case "PRDD" 'Ponctuel récurrent
                                    blnIsPrelevement = True
                                    ' Unlike the IDDT branch, blnSepa is not read here. blnSddB2B
                                    ' alone picks "B6" over "B5", so a call with blnSepa False and
                                    ' blnSddB2B True still returns "B6".
                                    If blnSddB2B Then
                                        Return "B6" 'Refus de payer un prélévement SDD B2B ponctuel récurrent
                                    Else
                                        Return "B5" 'Refus de payer un prélévement SDD CORE ponctuel récurrent
                                    End If
                                Case "UPDD" 'Unique permanent
                                    blnIsPrelevement = True
                                    ' Mirrors the IDDT/UPDD test with "A4" against "A3". The same
                                    ' rule applies if CutString raises: "00" comes back with the
                                    ' flag already set.
                                    Return If(UCase(CutString(strCodeProprietaire, 2)) = "A4", "A4", "A3")
                            End Select
                        ' CNTR is both a family and one of its own sub-families. CNTR/CNTR gives
                        ' "29", the same code CCRD/CWDL returns.
                        Case "CNTR"
                            Select Case strSubFamilyCode
                                Case "CDPT"
                                    Return "04" 'Paiement par cartes bancaires
                                Case "CNTR"
                                    Return "29" 'transaction de change ou commerciale
                            End Select
                        Case "DRFT"
                            Select Case strSubFamilyCode
                                Case "STAM"
                                    ' Because blnCredit defaults to True, a call that omits it
                                    ' gets "31". Only an explicit False yields "07".
                                    If blnCredit Then
                                        Return "31" 'transaction de crédit documentaire
                                    Else
                                        Return "07" 'transaction de crédit documentaire
                                    End If
                                Case "DDFT"
                                    Return "32" 'traite créditée à l'encaissement
                                Case "UDFT"
                                    Return "33" 'traite impayée
                                Case "OTHR"
                                    Return "34" 'effet négociable ou remise de pégement numérique
                            End Select
                        ' RIMB and POSD both return "11" here. RIMB also appears under RRCT and
                        ' the LDAS families with other results, so the sub-family alone never
                        ' fixes the code.
                        Case "CCRD"
                            Select Case strSubFamilyCode
                                Case "RIMB" 'TRANSFERT
                                    Return "11" 'Interêths et agios
                                Case "POSD" 'PAIEMENT ACHAT
                                    Return "11" 'Interêths et agios
                                Case "CWDL" 'RETRAIT
                                    Return "29" 'transaction de change ou commerciale
                            End Select
                        Case "MCRD"
                            Select Case strSubFamilyCode
                                Case "POSP"
                                    Return "30"
                                Case "DAJT"
                                    Return "36"
                                Case "UPCT"
                                    Return "38"
                            End Select
                    End Select
                ' In FORX the credit flag picks between adjacent codes. SPOT/OTHR gives "46" when
                ' blnCredit is False and "47" when True, and FWRD/OTHR gives "48" or "49" in the
                ' same way. The default True therefore yields the odd-numbered code.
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
                                    Return "68" ' Autres opérations de trésorerie
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "69" ' Autres opérations de trésorerie
                            End Select
                    End Select
                ' SECU is the one domain where MDOP/OTHR and MCOP/OTHR both give "52", whereas
                ' PMNT, FORX and TRAD separate them as "68" and "69".
                Case "SECU"
                    Select Case strFamilyCode
                        Case "SETT"
                            Select Case strSubFamilyCode
                                ' SUBS and REDM share one result here. REDM under CASH gives "54"
                                ' instead, so the family decides which.
                                Case "SUBS", "REDM"
                                    Return "51" ' Opération réglée en titres avec un OPCVM ou fonds d’investissement, ou réglée par OPC
                            End Select
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "52" 'Autres opérations de trésorerie
                            End Select
                        Case "MCOP"
                            Select Case strSubFamilyCode
                                Case "OTHR"
                                    Return "52" 'Autres opérations de trésorerie
                            End Select
                        Case "CASH"
                            Select Case strSubFamilyCode
                                Case "REDM"
                                    Return "54" 'Versement espèce
                                Case "OTHR"
                                    Return "55" 'Retrait espèce
                            End Select
                        Case "CORP"
                            Select Case strSubFamilyCode
                                Case "OTHR" 'opération de dépot et remboursement de capital ou titre de créance ISO 20022, dans les autres cas
                                    Return "74" 'Dépot et remboursement de capital ou titre de créance
                            End Select
                        Case "CUST"
                            Select Case strSubFamilyCode
                                Case "DVCA"
                                    Return "87" 'Compensation d’espèces
                                Case "COMM"
                                    Return "88" 'Commissions et frais
                                Case "TREC"
                                    Return "89" 'Détachement de coupons
                            End Select
                    End Select
                ' ACMT maps more MDOP sub-families than any other domain. ADJT gives "99" under
                ' both MDOP and MCOP. OTHR gives "68" under MDOP but "91" under MCOP, unlike the
                ' "69" that PMNT, FORX and TRAD return for MCOP/OTHR.
                Case "ACMT"
                    Select Case strFamilyCode
                        Case "MDOP"
                            Select Case strSubFamilyCode
                                Case "COME"
                                    Return "65"
                                Case "COMI"
                                    Return "64"
                                Case "COMM"
                                    Return "62"
                                Case "COMT"
                                    Return "66"
                                Case "INTR"
                                    Return "70"
                                Case "OTHR"
                                    Return "68"
                                Case "TAXE"
                                    Return "67"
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
                ' TRAD recognises only the OTHR sub-family, with the same "68"/"69" split as PMNT
                ' and FORX.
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
                        ' The five families listed share one sub-family table, so FTLN/PPAY and
                        ' SYND/PPAY both return "72". FTDP keeps its own table with different
                        ' sub-families and codes.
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
                ' CAMT recognises a single triple, ACBL/OTHR, which returns "92".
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
        ' Reached for any unlisted triple and after any swallowed exception. blnIsPrelevement is
        ' not touched on this path, so it holds whatever the caller passed or whatever a failed
        ' UPDD branch set.
        Return "00"
    End Function

End Module

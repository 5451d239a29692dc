' Integrates incoming bank files into the statement tables: SEPAmail missive documents, CFONB
' fixed-width extracts (.EXT, .EXJ, .940, .942) and camt.053 XML statements, which are reached
' when an extract file turns out to be XML. The functions share module-level state rather than
' parameters: integration counters, the report buffers (strLigneCouranteRapport,
' lstMessagesCourant, lstRapport, lstRapportFormate), gstrCompteEnCoursIntegration and the
' dvListeDecalage view. When a statement file integrates completely, it is archived and the
' ZALVINIA statement status update is switched on. On a CFONB failure, the rows already inserted
' for that file are deleted. camt.053 wraps all its statements in one SQL transaction that is
' rolled back on error.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports SoldeLia.Main
Imports System.Text
Imports SoldeLia.Constantes
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Xml
Imports SoldeLia.camt_053_001_02
Imports System.Collections.Generic
Imports SoldeLia.SEPAMAIL

Partial Public Module Releve

    '----------------------------------------------------------------------------------------------------
    '//---> Description : permet de collecter les différentres informations à intégrer
    '//---> Date création: Le : 28/03/2007
    '----------------------------------------------------------------------------------------------------
    Public Function RelevesIntegrationSEPAmail(ByVal strFichier As String, ByVal docSMR As SEPAMAIL_Fichier, ByRef strMessageErreur As String) As Boolean
        ' Returns False only when an exception escapes, with strMessageErreur holding the message
        ' and stack trace; a failure on a single missive is only added to lstMessagesCourant and
        ' the function still returns True.
        Try
            If docSMR IsNot Nothing Then
                ' Only this counter is reset here; the SMR totals, done and matched counters are
                ' left as they are, so the summary lines below report whatever has accumulated in
                ' module state.
                intNbEcrituresFaites = 0

                '//Récupération du type de message
                Dim messageTYPE As String = String.Empty
                ' The type is read from the first missive only and then applied to every missive
                ' in the loop. Acknowledgement and acquittement missives map to the fixed key
                ' "Acknowledgement", which matches the literal Case below. Other types use the
                ' header MsgTyp text. An empty collection leaves messageTYPE empty, so the loop
                ' does nothing and only the summary lines are written.
                If docSMR IsNot Nothing AndAlso docSMR.MsvCollection.Count > 0 Then
                    Select Case docSMR.MsvCollection(0).sepamail_missive_001.MsvTyp
                        Case smr.MissiveType.Acknowledgement, smr.MissiveType.Acquittement
                            messageTYPE = "Acknowledgement"
                        Case Else
                            messageTYPE = docSMR.MsvCollection(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgHdr.MsgTyp.ToString
                    End Select
                End If

                '//Intégration suivant le type
                For Each msv As smr.Missive In docSMR.MsvCollection
                    ' Each Case compares against an enum member name through ToString, so MsgTyp
                    ' text must equal the MessageType name exactly to be integrated.
                    Select Case messageTYPE
                        Case smr.MessageType.activationreportpaymentactivation.ToString
                            '//Report d'informations sur une demande de transaction initiée sur le compte client (Report)
                            If blnIntegrerSmr_P14 Then
                                ' Report path: counts the missive, opens a report entry and hands
                                ' matching to RelevesIntegrationSMR_P14 along with the running
                                ' matched count. Unlike Request and Enroll, it appends no result
                                ' column or message list to the report line and does not increment
                                ' intNbEcrituresFaites.
                                intNbSMR_P14Total = intNbSMR_P14Total + 1
                                Dim intHistoNbPositionsRapprochees As Integer = intNbSMR_P14_Rapproches
                                AddEntreeRapport("Intégration d'un SEPAmail Report", False)
                                Dim strMessageErreurSMR_P14 As String = String.Empty
                                If Not RelevesIntegrationSMR_P14(msv, intNbSMR_P14_Rapproches, strMessageErreurSMR_P14, strFichier, docSMR) Then
                                    lstMessagesCourant.Add("Erreur lors de l'intégration de missive SEPAmail Report : " & strMessageErreurSMR_P14)
                                End If
                            End If

                        Case smr.MessageType.activationrequestpaymentactivation.ToString
                            '//Demande d'initiation d'une transaction(request)
                            If blnIntegrerSmr_P13 Then
                                intNbSMR_P13Total = intNbSMR_P13Total + 1
                                Dim intHistoNbAjoutTypeDest As Integer = intNbSMR_P13Fait
                                AddEntreeRapport("Intégration d'un SEPAmail Request", False)
                                Dim strMessageErreurSMR_P13 As String = String.Empty
                                If Not RelevesIntegrationSMR_P13(msv, intNbCreationDestSMR_P13, intNbSMR_P13Fait, strMessageErreurSMR_P13) Then
                                    lstMessagesCourant.Add("Erreur lors de l'intégration de missive SEPAmail Request : " & strMessageErreurSMR_P13)
                                End If
                                ' The done counter was captured before the call, so the column is
                                ' "1" only if the call advanced intNbSMR_P13Fait; for example, 4
                                ' before and 5 after gives "1;;".
                                strLigneCouranteRapport += CStr(If(intHistoNbAjoutTypeDest = intNbSMR_P13Fait, 0, 1)) & ";;"

                                ' Messages gathered in lstMessagesCourant are joined onto the
                                ' report line with "|" between them and none before the first;
                                ' messages A and B give "A|B".
                                Dim blnIsFirst As Boolean = True
                                For Each strMessage As String In lstMessagesCourant
                                    If Not blnIsFirst Then
                                        strLigneCouranteRapport &= "|"
                                    End If
                                    blnIsFirst = False
                                    strLigneCouranteRapport &= strMessage
                                Next

                                intNbEcrituresFaites += 1
                                ' The empty line appended to lstRapport closes this missive's
                                ' entry.
                                lstRapport.AppendLine("")
                            End If

                        Case smr.MessageType.activationenrollpaymentactivation.ToString
                            'Intégration de demande de paiement manuel que l'on devrait normalement recevoir du site
                            If blnIntegrerSmr_Enroll Then
                                intNbSMR_EnrollTotal = intNbSMR_EnrollTotal + 1
                                Dim intHistoNbAjoutTypeDest As Integer = intNbSMR_EnrollFait
                                AddEntreeRapport("Intégration d'un SEPAmail Enroll", False)
                                Dim strMessageErreurSMR_Enroll As String = String.Empty
                                ' Enroll follows the Request pattern step for step: counter
                                ' snapshot, delegated call, 0/1 result column, joined messages,
                                ' then one written entry counted.
                                If Not RelevesIntegrationSMR_Enroll(msv, intNbCreationDestSMR_Enroll, intNbSMR_EnrollFait, strMessageErreurSMR_Enroll) Then
                                    lstMessagesCourant.Add("Erreur lors de l'intégration de missive SEPAmail Enroll : " & strMessageErreurSMR_Enroll)
                                End If
                                strLigneCouranteRapport += CStr(If(intHistoNbAjoutTypeDest = intNbSMR_EnrollFait, 0, 1)) & ";;"

                                Dim blnIsFirst As Boolean = True
                                For Each strMessage As String In lstMessagesCourant
                                    If Not blnIsFirst Then
                                        strLigneCouranteRapport &= "|"
                                    End If
                                    blnIsFirst = False
                                    strLigneCouranteRapport &= strMessage
                                Next

                                intNbEcrituresFaites += 1
                                lstRapport.AppendLine("")
                            End If

                        ' Acknowledgements are always processed; blnIntegrerSmr_ACK only
                        ' controls the summary lines.
                        Case "Acknowledgement"
                            'Rapprochement systématique
                            intNbSMR_ACKTotal += 1
                            Dim strMessageErreurSMR_ACk As String = String.Empty
                            ' For matching, the whole document and the file name are passed along
                            ' with the missive; no report line is completed in this branch.
                            If Not RelevesIntegrationSMR_ACK(docSMR, msv, intNbSMR_ACK_Rapproches, strMessageErreurSMR_ACk, strFichier) Then
                                lstMessagesCourant.Add("Erreur lors de l'intégration de missive SEPAmail Acknowledgement : " & strMessageErreurSMR_ACk)
                            End If

                        ' Any other message type is ignored, without a count or a message.
                        Case Else
                    End Select
                Next

                'Affichage des ecritures faites
                If blnIntegrerSmr_P14 Then
                    ' Each enabled type writes two summary lines. The first is a sentence that
                    ' switches to an "Aucun ..." text at zero. The second has the form "matched
                    ' sur present"; for example, 3 matched of 5 present yields "3
                    ' ActivationReport... sur 5 ...". IIf evaluates both branches before choosing,
                    ' and ToString is needed because IIf returns Object.
                    AddEntreeRapport(IIf(intNbSMR_P14_Rapproches = 0, "Aucun ActivationReport rapproché avec des demandes de règlement existantes", CStr(intNbSMR_P14_Rapproches) & " demande" & General.Pluriel(intNbSMR_P14_Rapproches, False) & " rapprochée" & General.Pluriel(intNbSMR_P14_Rapproches, False)).ToString, True)
                    AddEntreeRapport(CStr(intNbSMR_P14_Rapproches) & " ActivationReport" & General.Pluriel(intNbSMR_P14_Rapproches, False) & " SEPAmail rapproché" & General.Pluriel(intNbSMR_P14_Rapproches, False) & " sur " & CStr(intNbSMR_P14Total) & " ActivationReport" & General.Pluriel(intNbSMR_P14Total, False) & " SEPAmail présent" & General.Pluriel(intNbSMR_P14Total, False), True)
                End If

                If blnIntegrerSmr_P13 Then
                    AddEntreeRapport(IIf(intNbSMR_P13Fait = 0, "Aucun ActivationRequest intégrée", CStr(intNbSMR_P13Fait) & " demande" & General.Pluriel(intNbSMR_P13Fait, False) & " de règlement intégrée" & General.Pluriel(intNbSMR_P13Fait, False)).ToString, True)
                    AddEntreeRapport(CStr(intNbSMR_P13Fait) & " demande" & General.Pluriel(intNbSMR_P13Fait, False) & " de règlement intégrée" & General.Pluriel(intNbSMR_P13Fait, False) & " sur " & CStr(intNbSMR_P13Total) & " demande" & General.Pluriel(intNbSMR_P13Total, False) & " présente" & General.Pluriel(intNbSMR_P13Total, False), True)
                End If

                If blnIntegrerSmr_Enroll Then
                    AddEntreeRapport(IIf(intNbSMR_EnrollFait = 0, "Aucun ActivationEnroll intégré", CStr(intNbSMR_EnrollFait) & " ActivationEnroll" & General.Pluriel(intNbSMR_EnrollFait, False) & " intégré" & General.Pluriel(intNbSMR_EnrollFait, False)).ToString, True)
                    AddEntreeRapport(CStr(intNbSMR_EnrollFait) & " ActivationEnroll" & General.Pluriel(intNbSMR_EnrollFait, False) & " intégré" & General.Pluriel(intNbSMR_EnrollFait, False) & " sur " & CStr(intNbSMR_EnrollTotal) & " ActivationEnroll" & General.Pluriel(intNbSMR_EnrollTotal, False) & " présent" & General.Pluriel(intNbSMR_EnrollTotal, False), True)
                End If

                ' These acknowledgement summaries depend on blnIntegrerSmr_ACK, whereas the
                ' acknowledgement integration in the loop ran regardless of that flag.
                If blnIntegrerSmr_ACK Then
                    AddEntreeRapport(IIf(intNbSMR_ACK_Rapproches = 0, "Aucun Acknowledgement intégré", CStr(intNbSMR_ACK_Rapproches) & " Acknowledgement" & General.Pluriel(intNbSMR_ACK_Rapproches, False) & " intégré" & General.Pluriel(intNbSMR_ACK_Rapproches, False)).ToString, True)
                    AddEntreeRapport(CStr(intNbSMR_ACK_Rapproches) & " Acknowledgement" & General.Pluriel(intNbSMR_ACK_Rapproches, False) & " intégré" & General.Pluriel(intNbSMR_ACK_Rapproches, False) & " sur " & CStr(intNbSMR_ACKTotal) & " Acknowledgement" & General.Pluriel(intNbSMR_ACKTotal, False) & " présent" & General.Pluriel(intNbSMR_ACKTotal, False), True)
                End If

            End If

            ' The formatted report is appended to log\RapportFormate.txt under the application
            ' folder, then emptied so the next file does not write it again. This also runs when
            ' docSMR is Nothing.
            If lstRapportFormate.Count > 0 Then
                ' The writer opens in append mode, so each call adds to the existing file; if the
                ' log folder is missing, the constructor throws and the Catch returns False.
                Using swFichier As New IO.StreamWriter(My.Application.Info.DirectoryPath & "\log\RapportFormate.txt", True)
                    For Each strLigne As String In lstRapportFormate
                        swFichier.WriteLine(strLigne)
                    Next
                End Using
                ' The list is cleared only after a complete write; if writing throws, the lines
                ' remain for the next call.
                lstRapportFormate.Clear()
            End If
        Catch ex As Exception
            ' Message and stack trace are concatenated without a separator.
            strMessageErreur = "Erreur bloquante lors de l'intégration du fichier SEPAmail '" & strFichier & "' : " & ex.Message & ex.StackTrace
            Return False
        End Try
        ' True is also returned when docSMR is Nothing, after only the formatted report flush.
        Return True
    End Function
    ''' <summary>
    ''' Integrates one extract file. It returns True only when the last line processed integrated
    ''' without a refusal and archiving succeeded. Any other outcome returns False and deletes the
    ''' entries recorded for the file.
    ''' </summary>
    Public Function RelevesIntegrationExtrait(ByVal strFichierAInteger As String, ByVal blnRenseignerTable As Boolean, Optional ByVal intTypeReleve As Integer = 0) As Boolean
        Dim SR As StreamReader
        Dim FIC_EXTRAIT As FileInfo
        Dim strLigneLue As String
        Dim strType As String
        Dim strNumRelevePrec As String = ""
        Dim blnCreationCompteOk As Boolean
        Dim intResultContinuarte As Integer
        Dim intResultExistence As Integer
        Dim lngNumLigne As Integer
        Dim dtDateSoldeFinPrevu As Date
        Dim lngIdDerniereEcritureInseree As Integer
        Dim lngIDPremiereEcriture As Integer
        '------------------------------------------------------
        Dim strCodeEtablissement As String = ""
        Dim strCodeGuichet As String = ""
        Dim strCodeCompte As String = ""
        Dim strNumCompte As String = ""
        Dim strDevise As String = ""
        '------------------------------------------------------
        Dim blnOkAPeuPresPourVivre As Boolean = False
        Dim blnIntegrationDuReleveSignalee As Boolean = False
        Dim blnReleveIntegre As Boolean = False

        Dim strSoldeFinPrevu As String = ""
        Dim dblMontantSoldeFinPrevu As Double
        Dim intNbDeciPrevu As Integer = 2

        Dim lngNumBloc As Integer = 0

        Dim intNBLignesABalayer As Integer
        Dim intIDPremiereEcritureTraiter As Integer = 0

        ' Clears the view and last DOS code so that state left by a previous file does not carry
        ' into this one; the same reset is repeated after the loop.
        If dvListeDecalage IsNot Nothing Then dvListeDecalage.Dispose()
        dvListeDecalage = Nothing
        strLastDosCode = ""

        ' For a missing file, the If is skipped and the function ends without a Return, which
        ' yields the default False and adds no error entry.
        If File.Exists(strFichierAInteger) Then
            FIC_EXTRAIT = New FileInfo(strFichierAInteger)
            ' The extension is compared in upper case, so ".ext" is accepted too; any other
            ' extension is rejected with message 8415.
            If UCase(FIC_EXTRAIT.Extension) = ".EXT" _
                    OrElse UCase(FIC_EXTRAIT.Extension) = ".EXJ" _
                    OrElse UCase(FIC_EXTRAIT.Extension) = ".940" _
                    OrElse UCase(FIC_EXTRAIT.Extension) = ".942" Then

                ' Cleared so that it only holds an account once a header of this file has been
                ' read.
                gstrCompteEnCoursIntegration = Nothing
                '// Relevé xml(camt052 ou camt053) ou CFONB?
                If Transmission.isXML(strFichierAInteger) Then
                    If General.IsCamt052(strFichierAInteger) Then
                        Return RelevesIntegrationCamt052(strFichierAInteger)
                    Else
                        Return RelevesIntegrationCamt053(strFichierAInteger)
                    End If
                End If

                ' Encoding.Default reads the file with the system ANSI code page.
                SR = New StreamReader(FIC_EXTRAIT.FullName, System.Text.Encoding.Default)
                Try
                lngNumLigne = 0
                intNBExtraitsIntegres = 0
                intNBExtraitsRejetes = 0
                ' The last inserted entry ID is read once before the loop and passed to the
                ' integration of every line.
                lngIdDerniereEcritureInseree = RelevesRecupererIDDerniereEcritureInseree()

                ' The progress total assumes 120-byte records; a 2440-byte file gives CInt(20.33)
                ' = 20, and gintNbDonneeIntegree then counts each line actually read.
                intNBLignesABalayer = CInt(FIC_EXTRAIT.Length / 120)
                gintNbDonneeIntegree = 0
                gintNbDonneeAIntegree = intNBLignesABalayer
                Do Until SR.Peek < 0
                    lngNumLigne = lngNumLigne + 1

                    intNBLignesABalayer -= 1
                    gintNbDonneeIntegree = gintNbDonneeIntegree + 1

                    strLigneLue = SR.ReadLine
                    ' NUL characters become spaces so that the fixed-position Mid and Trim calls
                    ' below treat them as blanks.
                    strLigneLue = Replace(strLigneLue, Chr(0), " ")
                    ' The record code is in columns 1-2. Only "01" headers are decoded here; while
                    ' a statement is active, every other record is passed whole to the integration
                    ' call.
                    strType = Left(strLigneLue, 2)
                    Select Case strType
                        Case "01" 'Ligne d'entête
                            ' The regex replaces each non-alphanumeric character individually, so
                            ' bank code "12 45" becomes "12045". The fields are bank code at
                            ' columns 3-7, branch at 12-16 and account at 22-32.
                            strCodeEtablissement = Regex.Replace(Mid(strLigneLue, 3, 5), "[^A-Za-z0-9]", "0") ' toute autre chaine de caractère est remplacée par le caractère "0"
                            strCodeGuichet = Regex.Replace(Mid(strLigneLue, 12, 5), "[^A-Za-z0-9]", "0") ' toute autre chaine de caractère est remplacée par le caractère "0"
                            strNumCompte = Regex.Replace(Mid(strLigneLue, 22, 11), "[^A-Za-z0-9]", "0") ' toute autre chaine de caractère est remplacée par le caractère "0"
                            ' The key is computed from bank, branch and account with "00"
                            ' appended. The four parts together form gstrCompteEnCoursIntegration.
                            strCodeCompte = General.GeneralControlerRib(strCodeEtablissement & strCodeGuichet & strNumCompte & "00")
                            strDevise = Trim(Mid(strLigneLue, 17, 3))
                            ' The decimal count comes from column 20: blank means 2 for EUR and 0
                            ' otherwise. A non-digit there makes CInt throw, and that propagates
                            ' out of this function after the reader is closed.
                            If Trim(Mid(strLigneLue, 20, 1)) = "" Then
                                If strDevise = "EUR" Then
                                    intNbDeciPrevu = 2
                                Else
                                    intNbDeciPrevu = 0
                                End If
                            Else
                                intNbDeciPrevu = CInt(Trim(Mid(strLigneLue, 20, 1)))
                            End If
                            gstrCompteEnCoursIntegration = strCodeEtablissement & strCodeGuichet & strNumCompte & strCodeCompte
                            '------------------------------------------------------------------
                            dtDateSoldeFinPrevu = RelevesFormaterDates(Trim(Mid(strLigneLue, 35, 6)))
                            strSoldeFinPrevu = Trim(Mid(strLigneLue, 91, 14))
                            dblMontantSoldeFinPrevu = RelevesControlerMontant(strSoldeFinPrevu, intNbDeciPrevu)
                            ' Both flags are set only on a header. The first enables the account
                            ' and continuity checks for this line only. The second lets the
                            ' following lines flow into integration until a refusal.
                            blnOkAPeuPresPourVivre = True
                            blnIntegrationDuReleveSignalee = True
                        Case Else
                            ' Non-header lines clear the check flag, so existence and continuity
                            ' are checked once per statement header.
                            blnOkAPeuPresPourVivre = False
                    End Select
                    '------------------------------------------------------------------------------------
                    If blnOkAPeuPresPourVivre Then
                        'vérifier l'existence du compte
                        intResultExistence = RelevesControleExistenceCompte(lngIDPremiereEcriture, strCodeEtablissement, strCodeGuichet, strNumCompte, strCodeCompte, strDevise, intNbDeciPrevu, blnCreationCompteOk, dblMontantSoldeFinPrevu, FIC_EXTRAIT.Name, intTypeReleve)
                    End If
                    ' Existence result mapping: 0 runs the continuity check against stored data, 1
                    ' is treated as continuity 1 and 2 as continuity 0. Any other value leaves the
                    ' continuity result from the previous header.
                    If blnOkAPeuPresPourVivre Then
                        'vérifier la continuité
                        Select Case intResultExistence
                            Case 0
                                intResultContinuarte = RelevesControleContinuite(CStr(lngIDPremiereEcriture), dtDateSoldeFinPrevu, dblMontantSoldeFinPrevu, FIC_EXTRAIT.Name, intTypeReleve, False)
                            Case 1
                                intResultContinuarte = 1
                            Case 2
                                intResultContinuarte = 0
                        End Select
                    End If

                    ' Lines before the first "01" header are skipped because this flag is still
                    ' False.
                    If blnIntegrationDuReleveSignalee Then
                        Select Case intResultContinuarte
                            ' Continuity 1 or 2 sends the line to integration; each successfully
                            ' integrated "07" record counts as one integrated extract.
                            Case 1, 2
                                blnIntegrationDuReleveSignalee = True
                                'integrer le relevé tap.dbf (07.dbf et tra.dbf  et 04.dbf)
                                If RelevesIntegrationDesSoldesEtMouvements(strLigneLue, lngIDPremiereEcriture, intIDPremiereEcritureTraiter, lngIdDerniereEcritureInseree, lngNumBloc, strNumRelevePrec, blnCreationCompteOk, intNbDeciPrevu, FIC_EXTRAIT.Name, intTypeReleve) Then
                                    blnReleveIntegre = True
                                    If Left(strLigneLue, 2) = "07" Then
                                        intNBExtraitsIntegres = intNBExtraitsIntegres + 1
                                    End If
                                Else
                                    ' A line that fails counts one rejected extract and stops
                                    ' reading. Leaving blnReleveIntegre False leads to the
                                    ' deletion after the loop.
                                    blnReleveIntegre = False
                                    intNBExtraitsRejetes = intNBExtraitsRejetes + 1
                                    Exit Do
                                End If
                            ' Continuity 0 or 3 refuses the file at the current header and stops
                            ' reading.
                            Case 0, 3
                                blnIntegrationDuReleveSignalee = False
                                ' The file is refused and kept; statements already integrated
                                ' are complete and stay, so none is deleted below.
                                If blnReleveIntegre Then intIDPremiereEcritureTraiter = 0
                                blnReleveIntegre = False
                                Exit Do
                        End Select
                    End If
                Loop

                Finally
                    'fermer le fichier
                    SR.Close()
                End Try
            Else
                AddEntreeErreurIntegration(Alerte1.GetMessageErreur(8415, "", ""))
                Return False
            End If
            '//Déchargement
            If dvListeDecalage IsNot Nothing Then dvListeDecalage.Dispose()
            ' Same reset as at entry, so the view is not kept after the file.
            dvListeDecalage = Nothing
            strLastDosCode = ""

            '//Mise à jour de la table des relevés ZALVINIA
            If blnReleveIntegre Then
                '//Archiver le relevé
                Dim strErreurArchivage As String = General.ArchiverReleve(FIC_EXTRAIT.FullName)
                ' ArchiverReleve signals success with the string "OK"; any other value is an error
                ' text. That text is logged at severity 2, and the function returns False without
                ' the ZALVINIA update or the deletion.
                If strErreurArchivage <> "OK" Then
                    General.AddErreurSev2ToLog("Erreur lors de l'archivage du relevé : " & strErreurArchivage)
                    Return False
                End If

                '//Mettre à jour le status du relevé ZALVINIA
                ZALVINIA.ActiverUpdateReleveZALVINIA(True)
                Return True
            Else
                '//Supprimer tout ce qui a déjà été inséré en table pour ce relevé
                ReleveSupprimerInfosReleve(intIDPremiereEcritureTraiter)
                ' The deletion above used intIDPremiereEcritureTraiter as it stood. It is 0 after
                ' the refusal reset in the loop, or when no line reached integration.
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' integration du contenu du fichier relevé camt053
    ''' </summary>
    Public Function RelevesIntegrationCamt053(ByVal strFichier As String) As Boolean
        ' Deserializes the camt.053 document and walks its statements, checking account and
        ' continuity for each. Every statement that passes is integrated inside one transaction.
        ' The file is archived only when every statement passed.
        Dim fsXml As FileStream = Nothing
        Dim reder As XmlTextReader = Nothing
        Dim serialize As XmlSerializer = Nothing
        Dim docCamt053 As Document = Nothing

        ' Extract counters restart at zero for this file.
        intNBExtraitsIntegres = 0
        intNBExtraitsRejetes = 0

        'En SQL, il faut 1 transaction global
        Dim sqlTransRelevGen As SqlTransaction = Nothing
        Dim sqlConnexion As SqlConnection = Nothing
        ' For SQL databases, one connection on SE_RELW and one transaction span all statements of
        ' the file and are finished in Finally. For other databases, both stay Nothing and the
        ' integration call receives Nothing.
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
            '//Créer la connexion
            sqlConnexion = New SqlConnection(BaseDeDonnees.gstrConnectionString)
            sqlConnexion.Open()
            sqlConnexion.ChangeDatabase("SE_RELW")

            '//Créer la transaction
            sqlTransRelevGen = sqlConnexion.BeginTransaction()
        End If
        Dim blnBugDansTraitement As Boolean = False

        Try
            '//Désérialisation
            Try
                serialize = New XmlSerializer(GetType(Document))
                fsXml = New FileStream(strFichier, FileMode.Open, FileAccess.Read)
                reder = New XmlTextReader(fsXml)
                ' With XmlResolver set to Nothing, the reader does not resolve external resources
                ' referenced by the document.
                reder.XmlResolver = Nothing

                docCamt053 = DirectCast(serialize.Deserialize(reder), Document)
            Catch ex As Exception
                ' XML that cannot be deserialized as a camt.053 Document returns False with no log
                ' entry. The outer Finally still runs with blnBugDansTraitement False, so an
                ' opened transaction is committed with no changes.
                Return False
            Finally
                If reder IsNot Nothing Then reder.Close()
                If fsXml IsNot Nothing Then fsXml.Close()
            End Try

            'Boucle des relevés
            Dim blnMessageUtilisateur As Boolean = False
            Dim blnReleveEnErreur As Boolean = False
            ' Each AccountStatement2 is one statement. An account or integration error exits the
            ' loop. A continuity refusal without a user stop marks the file in error but carries
            ' on to the next statement.
            For Each stmtAccount As AccountStatement2 In docCamt053.BkToCstmrStmt.StmtCollection
                Dim strCodeIBAN As String = stmtAccount.Acct.Id.IBAN
                ' A missing currency defaults to "EUR" for both the DOS code lookup and the
                ' integration.
                Dim strDevise As String = If(stmtAccount.Acct.Ccy IsNot Nothing, stmtAccount.Acct.Ccy.ToString, "EUR")
                Dim strCodeBIC As String = stmtAccount.Acct.Svcr.FinInstnId.BIC
                Dim strTitulaire As String = If(stmtAccount.Acct.Ownr IsNot Nothing, stmtAccount.Acct.Ownr.Nm, Nothing)
                gstrCompteEnCoursIntegration = strCodeIBAN

                '//Nombre d'écritures du relevé
                Dim intNbEcritures As Integer = 0
                For Each ntry As ReportEntry2 In stmtAccount.NtryCollection
                    intNbEcritures += 1
                    intNbEcritures += ntry.NtryDtlsCollection.Count
                Next

                '//Vérifier l'existence du compte émetteur dans TIERS
                Dim blnRIBOK As Boolean = True
                ' A statement without an IBAN stops the whole file with message 83392.
                If strCodeIBAN Is Nothing Then
                    AddEntreeErreurIntegration(Alerte1.GetMessageErreur(83392, "", ""))
                    blnMessageUtilisateur = True
                    Exit For
                End If
                ' IBAN and currency resolve to a DOS code; an empty result stops the file with
                ' message 83390.
                Dim strCodeModpar As String = General.GetDosCodeFromRibIban(strCodeIBAN, strDevise)
                If General.IsEmpty(strCodeModpar, True) AndAlso blnRIBOK = True Then
                    AddEntreeErreurIntegration(Alerte1.GetMessageErreur(83390, strCodeIBAN, ""))
                    blnMessageUtilisateur = True
                    Exit For
                End If

                '//Définition des balances
                Dim dtSoldeDebP As DateTime = Date.MinValue
                Dim dtSoldeFinP As DateTime = Date.MaxValue
                Dim soldeDebP As Decimal = Nothing
                Dim soldeFinP As Decimal = Nothing
                If blnRIBOK Then
                    '//Balance
                    For Each balance As CashBalance3 In stmtAccount.BalCollection
                        If balance.Tp IsNot Nothing AndAlso balance.Tp.CdOrPrtry IsNot Nothing Then
                            ' OPBD or PRCD set the opening balance and CLBD the closing one;
                            ' balances without a type are skipped. If several entries match, the
                            ' last one in BalCollection wins.
                            If balance.Tp.CdOrPrtry.Cd = BalanceType12Code.OPBD Or balance.Tp.CdOrPrtry.Cd = BalanceType12Code.PRCD Then
                                ' The sign comes from CdtDbtInd: DBIT 150.00 gives -150.00, and
                                ' any other indicator keeps +150.00.
                                soldeDebP = New Decimal(If(balance.CdtDbtInd = CreditDebitCode.DBIT, -1, 1)) * balance.Amt.Value
                                dtSoldeDebP = balance.Dt.Dt
                            End If
                            If balance.Tp.CdOrPrtry.Cd = BalanceType12Code.CLBD Then
                                soldeFinP = New Decimal(If(balance.CdtDbtInd = CreditDebitCode.DBIT, -1, 1)) * balance.Amt.Value
                                dtSoldeFinP = balance.Dt.Dt
                            End If
                        End If
                    Next

                    Dim blnArretUtilisateur As Boolean = False
                    ' Continuity is checked with the opening date and amount against the DOS code,
                    ' and 0 means refused. If blnArretUtilisateur is True after the call, the
                    ' whole file stops at once.
                    If RelevesControleContinuite(strCodeModpar, dtSoldeDebP, soldeDebP, Path.GetFileName(strFichier), 0, blnArretUtilisateur) = 0 Then
                        If blnArretUtilisateur Then
                            blnMessageUtilisateur = True
                            Exit For
                        End If
                        ' The refusal is recorded but the loop continues, so later statements are
                        ' still checked and may integrate before the final rollback.
                        blnReleveEnErreur = True
                    Else
                        '//Intégration du relevé uniquement si les soldes sont OK
                        Dim blnSoloRemplacerSolde As Boolean = General.IsEmpty(BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_NUM_PREM_RLV", New Object() {CInt(strCodeModpar)}, New String() {"DOS_CODE"}), True)
                        ' blnSoloRemplacerSolde is True when the domiciliation row for this DOS
                        ' code has an empty DOS_NUM_PREM_RLV. CInt requires the DOS code to be
                        ' numeric, otherwise the Catch below handles the exception.
                        If Not RelevesIntegrationDesSoldesEtMouvementsCamt053(stmtAccount, CInt(strCodeModpar), blnSoloRemplacerSolde, Path.GetFileName(strFichier), dtSoldeDebP, soldeDebP, dtSoldeFinP, soldeFinP, strDevise, 0, sqlConnexion, sqlTransRelevGen) Then
                            ' Rolls back the module's own transaction from
                            ' BaseDeDonnees.RecupererTransaction. sqlTransRelevGen is rolled back
                            ' later in Finally, because blnReleveEnErreur leads to
                            ' blnBugDansTraitement.
                            BaseDeDonnees.RecupererTransaction(AccesModules.ListeModule.ModuleReleve.BDD()).Rollback()

                            blnReleveEnErreur = True
                            AddEntreeErreurIntegration(Alerte1.GetMessageErreur(890001, "", ""))
                            intNBExtraitsRejetes = intNBExtraitsRejetes + 1
                            Exit For
                        Else
                            intNBExtraitsIntegres = intNBExtraitsIntegres + 1
                        End If
                    End If
                End If
            Next

            ' Any refusal discards the whole file, so integrated counts move to rejected; 2
            ' integrated and 1 rejected end as 3 rejected and 0 integrated, matching the rollback
            ' in Finally.
            If blnMessageUtilisateur OrElse blnReleveEnErreur Then
                blnBugDansTraitement = True
                intNBExtraitsRejetes += intNBExtraitsIntegres
                intNBExtraitsIntegres = 0
                Return False
            Else
                '//Archiver le relevé
                Dim strErreurArchivage As String = General.ArchiverReleve(strFichier)
                ' An archiving failure returns False while blnBugDansTraitement stays False, so
                ' the SQL transaction is still committed.
                If strErreurArchivage <> "OK" Then
                    General.AddErreurSev2ToLog("Erreur lors de l'archivage du relevé : " & strErreurArchivage)
                    Return False
                End If

                '//Mettre à jour le status du relevé ZALVINIA
                ZALVINIA.ActiverUpdateReleveZALVINIA(True)
                Return True
            End If
        Catch ex As Exception
            ' The exception is logged and the rollback is flagged; the Catch has no Return, so the
            ' function yields the default False.
            General.AddErreurSev2ToLog("RelevesIntegrationCamt053 : Erreur : " & ex.Message & ex.StackTrace)
            blnBugDansTraitement = True
        Finally
            '//Commit / fermeture de la connexion
            Try
                ' Commit happens only when no failure flag was set; the transaction is disposed
                ' either way.
                If sqlTransRelevGen IsNot Nothing Then
                    If blnBugDansTraitement Then
                        sqlTransRelevGen.Rollback()
                    Else
                        sqlTransRelevGen.Commit()
                    End If
                    sqlTransRelevGen.Dispose()
                    sqlTransRelevGen = Nothing
                End If
            Catch ex As Exception
                General.AddErreurSev2ToLog("RelevesIntegrationCamt053 : Erreur du commit / fermeture de la transaction SQL : " & ex.Message & ex.StackTrace)
            End Try
            ' Closing the connection has its own Try, so a failed commit or rollback does not
            ' prevent the close.
            Try
                If sqlConnexion IsNot Nothing Then
                    sqlConnexion.Close()
                    sqlConnexion.Dispose()
                    sqlConnexion = Nothing
                End If
            Catch ex As Exception
                General.AddErreurSev2ToLog("RelevesIntegrationCamt053 : Erreur lors de la fermeture de la connexion : " & ex.Message & ex.StackTrace)
            End Try
        End Try
    End Function
End Module

' Two parsers turn a remittance file into a CLSContenuFichier summary: a file-level issuer
' account, reference, total amount and currency, plus one Remise per batch or missive.
' ExtractionDetailRemiseSMR deserializes a SEPAmail file and classifies it from the missive and
' message type of its first missive. ExtractionDetailRemiseVirementcommercial reads a fixed-width
' text file line by line, where the first two characters tag each record. In the text parser, the
' batch being built, the supplier name and a per-batch parse-failure flag carry over from line to
' line, so record order matters.
Imports SoldeLia.BaseDeDonnees
Imports System.IO
Imports System.Math
Imports SoldeLia.ZALVINIA
Imports SoldeLia.FieldType
Partial Public Module ContenuFichier

    ''' <summary>
    ''' Parse failures never throw from this method: an empty or unreadable file returns the
    ''' "INCONNU" result early, and any exception while walking the structure lands in the Catch.
    ''' The first missive alone decides the branch. The loops then read every missive through the
    ''' same path, so a missive with another shape raises an exception and the whole file becomes
    ''' "INCONNU".
    ''' </summary>
    Public Function ExtractionDetailRemiseSMR(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier
        Dim retour As New CLSContenuFichier
        Dim errorMessage As String = ""

        retour.FullDetail = blnFullDetail

        Dim GestionFichierContenu As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(Nom_fichier), System.IO.Path.GetFileName(Nom_fichier))

        ' The path that gets deserialized is the one returned by RecupererCheminFichierRemise, not
        ' Nom_fichier as passed in.
        Dim strFichierASerialiser As String = GestionFichierContenu.RecupererCheminFichierRemise

        Dim Fichier_ As New SEPAMAIL.SEPAMAIL_Fichier(strFichierASerialiser, errorMessage)

        ' A file with zero missives is treated like an unreadable one. This return happens before
        ' the Try, so it repeats the placeholder account and zero amount that the Catch also sets;
        ' errorMessage is appended to explain the failure.
        If IsNothing(Fichier_) OrElse Fichier_.MsvCollection.Count = 0 Then
            With retour
                .Type_Fichier = "INCONNU"
                .Commentaire = Traduire("Erreur dans le fichier : ") & errorMessage
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = Traduire("Analyse du Fichier impossible")
                End With
                With .Montant_Global
                    .Value = 0
                    .Currency = ""
                End With
            End With
            Return retour
        End If

        Try
            ' Only Item(0) is inspected for the missive type and message type, so a file that
            ' mixes types is classified by its first missive.
            Select Case Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvTyp
                Case smr.MissiveType.Nominal
                    Select Case Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgHdr.MsgTyp
                        Case smr.MessageType.activationrequestpaymentactivation
                            If Not Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest Is Nothing Then
                                retour.Type_Fichier = "SMRP13"
                                retour.Montant_Global.Currency = "EUR"
                                ' The file-level MsgId is preferred as the reference; when it is
                                ' absent, the first missive's MsvId is used.
                                retour.Reference = If(Fichier_.MsgId IsNot Nothing, Fichier_.MsgId, Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvId)
                                ' The issuer account comes from the creditor IBAN of the first
                                ' transaction of the first payment block of the first missive,
                                ' always looked up with currency "EUR".
                                retour.Compte_Emetteur = Recuperation_Info_Compte(Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).CdtTrfTxCollection(0).CdtrAcct.Id.IBAN, "EUR", "")
                                ' Each missive produces one Remise with one operation, and its
                                ' amount is added to the global total. For example, missives of
                                ' 100.00 and 250.50 give two remises and a Montant_Global of
                                ' 350.50. The global currency stays "EUR" even when a remise's Ccy
                                ' differs.
                                For Each obj As smr.Missive In Fichier_.MsvCollection
                                    ' Only PmtInfCollection(0) and CdtTrfTxCollection(0) are read,
                                    ' so any further transactions in a missive are neither summed
                                    ' nor listed.
                                    retour.Montant_Global.Value += obj.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).CdtTrfTxCollection(0).Amt.InstdAmt.Value

                                    Dim [rem] As New Remise
                                    [rem].Reference_Remise = obj.sepamail_missive_001.MsvId
                                    [rem].Type_Remise = Traduire("Demande de règlement SEPAmail")
                                    [rem].DateExecution = obj.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).ReqdExctnDt
                                    [rem].Montant_Remise.Value = obj.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).CdtTrfTxCollection(0).Amt.InstdAmt.Value
                                    [rem].Montant_Remise.Currency = obj.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).CdtTrfTxCollection(0).Amt.InstdAmt.Ccy
                                    [rem].Nombre_Operations = 1
                                    [rem].Compte_Emetteur = Recuperation_Info_Compte(obj.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).CdtTrfTxCollection(0).CdtrAcct.Id.IBAN, "EUR", "")
                                    retour.RemiseCollection.Add([rem])
                                Next
                            End If
                        Case smr.MessageType.activationreportpaymentactivation
                            ' When the first missive has no report body, nothing beyond FullDetail
                            ' is set on retour.
                            If Not Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport Is Nothing Then
                                retour.Type_Fichier = "SMRP14"
                                retour.Montant_Global.Currency = "EUR"
                                retour.Reference = Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvId
                                ' Reports carry no amount, so the global total and every remise
                                ' amount stay at zero.
                                retour.Montant_Global.Value = 0
                                retour.Compte_Emetteur = Recuperation_Info_Compte(Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport.sepamail_message_payment_activation_report_001.RepCompl.Report.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).OrgnlTxRef.CdtrAcct.Id.IBAN, "EUR", "")
                                For Each obj As smr.Missive In Fichier_.MsvCollection
                                    With obj.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport.sepamail_message_payment_activation_report_001.RepCompl.Report
                                        Dim [rem] As New Remise()
                                        [rem].Reference_Remise = obj.sepamail_missive_001.MsvId
                                        [rem].Type_Remise = "SEPAmail - Report"
                                        ' The execution date here is the original group's creation
                                        ' timestamp from the report, not a requested execution
                                        ' date.
                                        [rem].DateExecution = .OrgnlGrpInfAndSts.OrgnlCreDtTm
                                        [rem].Montant_Remise.Value = 0
                                        [rem].Montant_Remise.Currency = "EUR"
                                        [rem].Nombre_Operations = 1
                                        [rem].Compte_Emetteur = Recuperation_Info_Compte(.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).OrgnlTxRef.CdtrAcct.Id.IBAN, "EUR", "")
                                        retour.RemiseCollection.Add([rem])
                                    End With
                                Next
                            End If
                        Case smr.MessageType.activationenrollpaymentactivation
                            ' The enrollment branch and the unknown-message branch set only the
                            ' type; no reference, account or remises are filled in.
                            retour.Type_Fichier = "SEPAmail Enrollement"
                        Case Else
                            retour.Type_Fichier = "INCONNU"
                    End Select
                ' For acknowledgement missives, only the type, the "EUR" currency and the first
                ' missive's MsvId are recorded.
                Case smr.MissiveType.Acquittement, smr.MissiveType.Acknowledgement
                    retour.Type_Fichier = Traduire("Missive Acquittement")
                    retour.Montant_Global.Currency = "EUR"
                    retour.Reference = Fichier_.MsvCollection.Item(0).sepamail_missive_001.MsvId
            End Select
        Catch ex As Exception
            'Dans le cas de fichiers inconnu, on retourne un message explicite à l'utilisateur
            With retour
                .Type_Fichier = "INCONNU"
                .Commentaire = Traduire("Analyse du Fichier SEPAMAIL impossible - erreur : ") & ex.Message
                ' The exception type is kept on TypeExceptionAnalyse alongside the message in
                ' Commentaire, and nothing is logged here.
                .TypeExceptionAnalyse = ex.GetType
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = Traduire("Analyse du Fichier impossible")
                End With
                With .Montant_Global
                    .Value = 0
                    .Currency = ""
                End With
            End With
            'Si une erreur survient dans le traitement du fichier il ne faut pas afficher de message d'erreur à l'utilisateur
            'de plus si le traitemement ce reproduit elle serai écrite à chaque ouverture du module
        End Try
        ' When MsvTyp matches no case, retour is returned with only FullDetail set.
        Return retour
    End Function

    ''' <summary>
    ''' Records are recognised by their first two characters: "H " opens a batch, "EC" is an
    ''' operation, "FA" is a page footer carried forward, "FO" names the supplier and "T " closes
    ''' the batch. Other lines are ignored. A batch is added only when its "T " line is reached, so
    ''' an "H " without a matching "T " is dropped.
    ''' </summary>
    Public Function ExtractionDetailRemiseVirementcommercial(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier
        Dim Retour As New CLSContenuFichier
        Retour.FullDetail = blnFullDetail
        Retour.Type_Fichier = "VCOM"
        ' FoundFirstCurrency spans the whole file, unlike FoundNonEur, which is reset at each
        ' batch header.
        Dim FoundFirstCurrency As Boolean = False
        '---On parcourt le fichier sous-jacent
        Dim FichierAnalyse As Integer
        Dim Buffer As String
        Dim [rem] As Remise
        Dim FoundNonEur As Boolean
        Dim NomFournisseur As String
        Dim NumeroLigne_ As Long
        ' FreeFile gives a legacy file number. The Try below has only a Finally, so read or parse
        ' errors propagate to the caller, unlike the SEPAmail parser.
        FichierAnalyse = FreeFile()

        NumeroLigne_ = 0
        Try
            FileOpen(FichierAnalyse, Nom_fichier, OpenMode.Input)
            ' A Remise exists before any header, so "EC" or "FA" lines that appear before the
            ' first "H " update a batch that is never added.
            [rem] = New Remise
            FoundNonEur = False
            NomFournisseur = ""

            Do While EOF(FichierAnalyse) = False
                NumeroLigne_ = NumeroLigne_ + 1
                Buffer = LineInput(FichierAnalyse)
                If Left(Buffer, 2) = "H " Then
                    [rem] = New Remise
                    FoundNonEur = False
                    ' The supplier name is reset for each batch; an "FO" line must come before the
                    ' "EC" lines it should name.
                    NomFournisseur = Nothing

                    [rem].Numero_Ligne_Debut = NumeroLigne_

                    'par defaut on initialise la remise en euro. Sera changé par la dévise trouvé dans le bordereau
                    [rem].Montant_Remise.Currency = "EUR"
                    Retour.Montant_Global.Currency = "EUR"

                    'Dans certain cas, avec le regroupement de compte, le DTA est sur le compte principal
                    'Donc il faut rechercher le compte dans la base dans tous les cas
                    '---Dans certain cas (fichier normaleRIB et internet) toutes ces informations sont a la meme place mais avec des longueur de champs differents
                    '---   Alors on essai de trouver le numerao de compte complet avec les 2 longueurs de champs

                    Dim RIB As String = Trim(Mid(Buffer, 107, 34))
                    ' The account is taken from columns 107-140 first; if that field is blank,
                    ' columns 10-32 are used instead, since the account sits at one place but with
                    ' different field lengths.
                    If General.IsEmpty(RIB, True) Then
                        RIB = Trim(Mid(Buffer, 10, 23))
                    End If
                    ' For a 16-character value, the characters at indexes 5-15 are treated as the
                    ' account number. For example, "ABCDE12345678901" yields "12345678901", which
                    ' is then looked up in DOMICILIATION_SOCIETE.
                    If (Not General.IsEmpty(RIB, True) AndAlso RIB.Length = 16) Then
                        Dim cpte As String = RIB.Substring(5, 11)
                        ' Apostrophes are stripped from the account number before it is
                        ' concatenated into the query text.
                        Dim sql As String = "SELECT * FROM DOMICILIATION_SOCIETE WHERE DOS_COMPTE = '" & cpte.Replace("'", "") & "'"
                        Dim dt As DataTable = RecupererDonneesBase(sql, AccesModules.ListeModule.ModuleSociete.BDD(), False, Nothing, -1, Nothing, Nothing)
                        Dim accountNumber As String = String.Empty
                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                            Dim strBanque As String = General.TransformeCStr(dt.Rows(0)("DOS_CB"), False, True)
                            Dim strGuichet As String = General.TransformeCStr(dt.Rows(0)("DOS_CG"), False, True)
                            Dim strIban As String = General.TransformeCStr(dt.Rows(0)("DOS_IBAN"), False, True)
                            ' The account is rebuilt as bank code, then branch code, then account
                            ' number. If both codes are empty and an IBAN is stored, the IBAN is
                            ' used instead. When no row matches, RIB is left as read from the
                            ' line.
                            accountNumber = strBanque & strGuichet & cpte
                            If String.IsNullOrEmpty(strBanque & strGuichet) AndAlso Not String.IsNullOrEmpty(strIban) Then
                                accountNumber = strIban
                            End If
                            RIB = accountNumber
                        End If
                    End If

                    Retour.Compte_Emetteur = Recuperation_Info_Compte(RIB, "EUR", "")

                    Try
                        ' A second lookup is made only when the first returns Nothing or Dos_Code
                        ' -1, and a 23-character value is passed through CutString with 21 first.
                        ' Errors in this retry are logged at severity 2 and swallowed.
                        If Retour.Compte_Emetteur Is Nothing OrElse Retour.Compte_Emetteur.Dos_Code = -1 Then
                            If Not String.IsNullOrEmpty(RIB) AndAlso RIB.Length = 23 Then
                                RIB = General.CutString(RIB, 21)
                            End If
                            Retour.Compte_Emetteur = Recuperation_Info_Compte(RIB, "EUR", "")
                        End If
                    Catch ex As Exception
                        General.AddErreurSev2ToLog("Erreur lors de l'analyse VCOM : " & ex.Message & ex.StackTrace)
                    End Try
                    ' The batch account is looked up with the final RIB value, which may be the
                    ' shortened one from the retry.
                    [rem].Compte_Emetteur = Recuperation_Info_Compte(RIB, "EUR", "")

                    ' The batch reference comes from columns 72-106.
                    [rem].Reference_Remise = Trim(Mid(Buffer, 72, 35))

                    ' Columns 35-40 are read as year, month and day, and the year is prefixed with
                    ' "20", so only years 2000-2099 can result. Non-numeric digits throw, which
                    ' ends the whole parse.
                    [rem].DateExecution = DateSerial("20" & Mid(Buffer, 35, 2), Mid(Buffer, 37, 2), Mid(Buffer, 39, 2))
                    [rem].Type_Remise = Traduire("Virement commercial")
                    [rem].CodeOperationPourEcriture = "06"
                ElseIf Left(Buffer, 2) = "EC" Then

                    ' Each "EC" line counts as one operation, even when its amount fails to parse.
                    [rem].Nombre_Operations += 1
                    Dim ErrorOnAmount As Decimal = 0
                    ' The amount at column 386 is in hundredths: "000000000012345" gives 123.45.
                    ' When parsing fails, the amount is not added and FoundNonEur is set. The
                    ' flag is cleared at each batch header.
                    Dim read As String = Trim(Mid(Buffer, 386, 15))
                    If Decimal.TryParse(read, ErrorOnAmount) = True Then
                        [rem].Montant_Remise.Value += (ErrorOnAmount / 100)
                    Else
                        FoundNonEur = True
                    End If
                    '---On recupère la devise de l'operation en cours

                    If Not Trim(Mid(Buffer, 350, 3)) = "" Then
                        Dim Devise As String = Trim(Mid(Buffer, 350, 3))
                        [rem].Montant_Remise.Currency = Trim(Mid(Buffer, 350, 3))

                        ' The first currency found anywhere in the file sets the global currency
                        ' and triggers a new account lookup in that currency. Any later different
                        ' code turns the global currency into "(Multi-devises)", so "EUR" followed
                        ' by "USD" gives that label.
                        If FoundFirstCurrency = False Then
                            FoundFirstCurrency = True
                            Retour.Montant_Global.Currency = Devise
                            Retour.Compte_Emetteur = Recuperation_Info_Compte(Retour.Compte_Emetteur.Numero_Compte, Devise, "")
                        Else
                            If Not Retour.Montant_Global.Currency = Devise Then
                                Retour.Montant_Global.Currency = "(Multi-devises)"
                            End If
                        End If
                    End If

                    ' Per-operation detail is built only when FullDetail was requested; totals are
                    ' computed either way.
                    If Retour.FullDetail = True Then
                        Dim OpeRem As New ZALVINIA.Operation

                        OpeRem.Nom_Operant = NomFournisseur
                        '---------Pour le moment celui ci est identique au numero de ligne. Si ca change, il faut utiliser les 3 caracteres
                        OpeRem.Reference = Trim(Mid(Buffer, 3, 10))
                        OpeRem.Date_Valeur = TransmissionFormaterDates(Trim(Mid(Buffer, 13, 8)))
                        OpeRem.Libelle = General.CutString(NomFournisseur, 35)
                        Dim MontantOpe As Double = 0
                        Dim montant As String = Trim(Mid(Buffer, 386, 15))
                        ' The same amount field is parsed again as a Double and rounded to 2
                        ' decimals, so "000000000012345" gives 123.45. If parsing fails, Montant
                        ' keeps its default.
                        If Double.TryParse(montant, MontantOpe) = True Then
                            OpeRem.Montant = TransmissionFormaterMontant(Math.Round(MontantOpe / 100, 2), 2)
                        End If
                        OpeRem.Nb_Decimale = 2
                        OpeRem.Devise_Operation = Trim(Mid(Buffer, 350, 3))

                        If [rem].Operations Is Nothing Then
                            [rem].Operations = New List(Of ZALVINIA.Operation)
                        End If
                        [rem].Operations.Add(OpeRem)
                    End If
                ElseIf Left(Buffer, 2) = "FA" Then
                    '---> Gestion de la partie du report depuis la page precedente
                    Dim ReportPage_Precedente As Decimal
                    ReportPage_Precedente = 0
                    ' The carried-forward amount is in columns 48-62, in hundredths, with its sign
                    ' in column 63. For example, "000000000001500" followed by "-" gives -15.00.
                    Dim reader As String = Trim(Mid(Buffer, 48, 15))
                    If Decimal.TryParse(reader, ReportPage_Precedente) = True Then
                        ReportPage_Precedente = ReportPage_Precedente / 100
                    End If
                    '---------Plus difficile: gestion du sens "+/-" du pied de page
                    If Trim(Mid(Buffer, 63, 1)) = "-" Then
                        ReportPage_Precedente = ReportPage_Precedente * -1
                    End If
                    ' The footer amount is applied only when an amount in this batch failed to
                    ' parse. It is then added both to the batch total and to the batch's last
                    ' operation.
                    If FoundNonEur = True Then
                        [rem].Montant_Remise.Value += ReportPage_Precedente
                        If Not [rem].Operations Is Nothing AndAlso [rem].Operations.Count > 0 Then
                            [rem].Operations([rem].Operations.Count - 1).Montant += ReportPage_Precedente
                        End If
                    End If

                ElseIf Left(Buffer, 2) = "FO" Then
                    'Nom fournisseur ou donneur d'Ordre
                    NomFournisseur = Trim(Mid(Buffer, 37, 32))
                ElseIf Left(Buffer, 2) = "T " Then
                    ' Closing a batch records its end line, adds its total to the global amount
                    ' and appends it. The same object stays current until the next "H ", so lines
                    ' between "T " and "H " still update the batch that was already added.
                    [rem].Numero_Ligne_Fin = NumeroLigne_
                    Retour.Montant_Global.Value += [rem].Montant_Remise.Value
                    Retour.RemiseCollection.Add([rem])
                End If

            Loop
        Finally
            ' The file is closed even when parsing throws, and the exception still reaches the
            ' caller.
            FileClose(FichierAnalyse)
        End Try

        '---On affecte la liste de remise a l'objet retour et on quitte
        Return Retour
    End Function

End Module

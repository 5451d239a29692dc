' Parses three fixed-width remittance text formats (international or MT101 transfers, LMC cheque
' images, VMO transfers) into a CLSContenuFichier that holds the file type, the issuing account,
' global totals and a list of Remise objects. Each function reads the file line by line and
' branches on the two-character record code at the start of the line. A header record starts a new
' Remise, operation records add to its count, amount and (when detail is wanted) its operation
' list, and a trailer record folds the remittance into the file totals and appends it. Because
' state is carried in a single current Remise, a trailer must follow its header and operations, or
' they are never added to the collection.
Partial Public Module ContenuFichier

    Public Function ExtractionDetailRemiseVirementInternational(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        ' The result is built in the variable named after the function, which VB returns
        ' implicitly; Type_Fichier starts as "ETR" and is switched to "MT101" by any trailer whose
        ' positions 3-4 read "RF".
        ExtractionDetailRemiseVirementInternational = New CLSContenuFichier
        ExtractionDetailRemiseVirementInternational.Type_Fichier = "ETR"
        ExtractionDetailRemiseVirementInternational.FullDetail = blnFullDetail
        ' Distinct currencies seen across the whole file, never reset per remittance; it decides
        ' the global currency label at each trailer.
        Dim colDeviseOperationDifferentes As New List(Of String)

        ' The file handle from FreeFile is closed in the Finally block, so an exception inside the
        ' loop still releases it before propagating.
        Dim fichier As Integer = FreeFile()
        Try
            FileOpen(fichier, Nom_fichier, OpenMode.Input)

            Dim remise As New Remise
            Dim CodeService As String = ""
            Dim numero_ligne As Long = 0
            ' Current operation shared by the later 05 and 07 records, which enrich whichever
            ' operation line came last.
            Dim ope As New ZALVINIA.Operation
            While Not EOF(fichier)
                numero_ligne += 1
                Dim Ligne As String = LineInput(fichier)
                ' Record codes: 03 header, 04 operation, 05 and 06 country records, 07 label, 08
                ' trailer; any other code is ignored.
                If Left(Ligne, 2) = "03" Then
                    remise = New Remise
                    remise.Numero_Ligne_Debut = numero_ligne
                    remise.CodeOperationPourEcriture = "06"
                    Try
                        ' Execution date is read as yyyy, MM, dd from positions 310-317; a blank
                        ' or invalid date leaves the default DateTime instead of failing the
                        ' parse.
                        remise.DateExecution = New DateTime(CInt(Mid(Ligne, 310, 4)), CInt(Mid(Ligne, 314, 2)), CInt(Mid(Ligne, 316, 2)))
                    Catch ex As Exception
                        remise.DateExecution = Nothing
                    End Try
                    ' A blank currency field gives the label "(toutes devises confondues)", which
                    ' later steps test by exact string comparison.
                    If Mid(Ligne, 318, 3).Trim <> "" Then
                        remise.Montant_Remise.Currency = Mid(Ligne, 318, 3)
                    Else
                        remise.Montant_Remise.Currency = "(toutes devises confondues)"
                    End If
                    ' An "RF" service code marks an MT101 remittance, whose issuing account is
                    ' looked up from three header fields instead of an IBAN.
                    If Mid(Ligne, 3, 2) = "RF" Then
                        ExtractionDetailRemiseVirementInternational.Compte_Emetteur = Recuperation_Info_Compte_MT101(Trim(Mid(Ligne, 255, 34)), Trim(Mid(Ligne, 201, 34)), Trim(Mid(Ligne, 235, 3)))
                        remise.Compte_Emetteur = Recuperation_Info_Compte_MT101(Trim(Mid(Ligne, 255, 34)), Trim(Mid(Ligne, 201, 34)), Trim(Mid(Ligne, 235, 3)))
                    Else
                        ' A country code present at 201-202 with blank check digits at 203-204
                        ' means the IBAN must be rebuilt: the key is computed over country, "00"
                        ' and the 23 characters from 205, then spliced in, e.g. "FR" + key + the
                        ' account from 205.
                        If Mid(Ligne, 201, 2) <> "  " And Mid(Ligne, 203, 2) = "  " Then
                            Dim CompteIban As String = Mid(Ligne, 201, 2) & CalculerClefIban(Mid(Ligne, 201, 2) & "00" & Mid(Ligne, 205, 23)) & Mid(Ligne, 205, 30)
                            ExtractionDetailRemiseVirementInternational.Compte_Emetteur = Recuperation_Info_Compte(Trim(CompteIban), Trim(Mid(Ligne, 235, 3)))
                            remise.Compte_Emetteur = Recuperation_Info_Compte(Trim(CompteIban), Trim(Mid(Ligne, 235, 3)))

                            Dim Controle_Iban_str As String = General.GeneralControlerValiditeIBAN(Trim(CompteIban))
                            ' Commentaire keeps only the latest IBAN error, since every failing
                            ' check on a header or operation overwrites it.
                            If Controle_Iban_str <> "" Then ExtractionDetailRemiseVirementInternational.Commentaire = Controle_Iban_str & " pour le compte " & Trim(CompteIban)
                        Else
                            ExtractionDetailRemiseVirementInternational.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 201, 34)), Trim(Mid(Ligne, 235, 3)), Trim(Mid(Ligne, 200, 1)))
                            remise.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 201, 34)), Trim(Mid(Ligne, 235, 3)))
                            Dim Controle_Iban_str As String = General.GeneralControlerValiditeIBAN(Trim(Mid(Ligne, 201, 34)))
                            If Controle_Iban_str <> "" Then ExtractionDetailRemiseVirementInternational.Commentaire = Controle_Iban_str & " pour le compte " & Trim(Trim(Mid(Ligne, 201, 34)))
                        End If
                    End If


                    CodeService = Trim(Mid(Ligne, 200, 1))
                    ' The reference is kept untrimmed, 16 characters.
                    remise.Reference_Remise = Mid(Ligne, 173, 16)

                ElseIf Left(Ligne, 2) = "04" Then
                    ope = New ZALVINIA.Operation
                    remise.Nombre_Operations += 1
                    ' Position 240 holds the number of decimals; e.g. "00000000012345" with "2"
                    ' adds 12345 / 10^2 = 123.45 to the remittance total.
                    Dim mt_dec As Integer = TransformeCInt(Mid(Ligne, 240, 1))
                    remise.Montant_Remise.Value += Val(Mid(Ligne, 226, 14)) / (10 ^ mt_dec)
                    ope.Nom_Operant = Trim(Mid(Ligne, 46, 35))
                    ope.Reference = Trim(Mid(Ligne, 205, 16))
                    ope.Montant = TransmissionFormaterMontant(Trim(Mid(Ligne, 226, 14)), Trim(Mid(Ligne, 240, 1)))
                    ' Without its own value date the operation inherits the remittance execution
                    ' date.
                    If Trim(Mid(Ligne, 310, 8)) <> "" And Trim(Mid(Ligne, 310, 8)) <> Nothing Then
                        ope.Date_Valeur = TransmissionFormaterDates(Trim(Mid(Ligne, 310, 8)))
                    Else
                        ope.Date_Valeur = remise.DateExecution
                    End If
                    ope.Devise_Operation = Trim(Mid(Ligne, 318, 3))
                    ' The euro countervalue uses the operation's currency when given, else the
                    ' remittance currency; the mixed-currency label is kept out of the
                    ' distinct-currency list.
                    Dim currencyUtiliseePourCalculContrevaleurEnEuros As String = remise.Montant_Remise.Currency
                    If Not IsNothing(ope.Devise_Operation) AndAlso ope.Devise_Operation.Trim <> String.Empty Then
                        currencyUtiliseePourCalculContrevaleurEnEuros = ope.Devise_Operation
                    End If

                    If currencyUtiliseePourCalculContrevaleurEnEuros <> "(toutes devises confondues)" AndAlso Not (colDeviseOperationDifferentes.Contains(currencyUtiliseePourCalculContrevaleurEnEuros)) Then colDeviseOperationDifferentes.Add(currencyUtiliseePourCalculContrevaleurEnEuros)
                    Dim res As Boolean = True
                    ' res starts True and is read back as the operation's conversion flag, which
                    ' is copied to the operation.
                    ope.ContreValeurEur = getContreValeurMontantEnEuros(ope.Montant, currencyUtiliseePourCalculContrevaleurEnEuros, res)
                    ope.isContreValeurOK = res
                    remise.ContreValeur_Remise.Value += ope.ContreValeurEur
                    ' Once any operation fails conversion, the remittance flag stays False for
                    ' good.
                    If Not ope.isContreValeurOK AndAlso remise.ContreValeur_Remise.isContreValeurOK Then remise.ContreValeur_Remise.isContreValeurOK = False

                    ' Blank operation currencies are filled afterwards, with the remittance
                    ' currency or, under the mixed label, "EUR", so the final pass sees no empty
                    ' currencies.
                    If ope.Devise_Operation.Trim = "" Then
                        If remise.Montant_Remise.Currency <> "(toutes devises confondues)" Then
                            ope.Devise_Operation = remise.Montant_Remise.Currency
                        Else
                            ope.Devise_Operation = "EUR"
                        End If
                    End If

                    ' The service code comes from the operation line itself, and it drives the
                    ' account trimming below.
                    CodeService = Trim(Mid(Ligne, 11, 1))
                    Dim Controle_Iban_str As String = General.GeneralControlerValiditeIBAN(Trim(Mid(Ligne, 12, 34)))
                    If Controle_Iban_str <> "" Then ExtractionDetailRemiseVirementInternational.Commentaire = Controle_Iban_str & " pour le compte " & Trim(Mid(Ligne, 12, 34))

                    ' CInt requires a digit at position 240; a blank raises an exception, where
                    ' the Val-based total above would just add zero.
                    ope.Nb_Decimale = CInt(Trim(Mid(Ligne, 240, 1)))

                    If blnAddDomicialiationOperation Then
                        ope.Compte_Destinataire = New Compte_Emetteur()
                        With ope.Compte_Destinataire
                            .Numero_Compte = Trim(Mid(Ligne, 12, 34))
                            ' Under service code "2" the destination account drops its first four
                            ' characters, e.g. "XX12ABCD" becomes "ABCD".
                            If CodeService = "2" Then .Numero_Compte = Mid(.Numero_Compte, 5, Len(.Numero_Compte))
                        End With
                    End If

                    If remise.Operations Is Nothing Then remise.Operations = New List(Of ZALVINIA.Operation)
                    remise.Operations.Add(ope)
                    ' Maximum tracking is fed the euro countervalue, not the original-currency
                    ' amount.
                    SetMontantMax(ExtractionDetailRemiseVirementInternational, ope.ContreValeurEur)
                    Dim MT101codendOp As String = Mid(Ligne, 247, 1)
                    ' A non-zero digit at 247 records the country from positions 203-204; Val
                    ' turns any non-digit into 0, so nothing is recorded.
                    If Val(MT101codendOp) <> 0 Then
                        SetPaysMontantMax(ExtractionDetailRemiseVirementInternational, ope.ContreValeurEur, Mid(Ligne, 203, 2))
                    End If
                ElseIf Left(Ligne, 2) = "05" Then
                    Dim CodePays As String = Trim(Mid(Ligne, 162, 2))
                    ' A non-FR country is prefixed to the last operation's extracted account
                    ' number; this needs at least one earlier 04 line in the remittance.
                    If Not (IsEmpty(CodePays, True)) AndAlso CodePays <> "FR" Then
                        Dim CompteEmetteurSansPays As String = TransformeCStr(remise.Operations(remise.Operations.Count - 1).Extrait_Numero_Compte)
                        remise.Operations(remise.Operations.Count - 1).Extrait_Numero_Compte = CodePays & CompteEmetteurSansPays
                    End If
                    ' The country is paired with the most recent operation's countervalue.
                    If ope IsNot Nothing Then
                        SetPaysMontantMax(ExtractionDetailRemiseVirementInternational, ope.ContreValeurEur, CodePays)
                    Else
                        SetCodesPays(ExtractionDetailRemiseVirementInternational, CodePays)
                    End If
                ElseIf Left(Ligne, 2) = "06" Then
                    Dim sPays As String = Trim(Mid(Ligne, 162, 2))
                    If Not (IsEmpty(sPays, True)) AndAlso sPays <> "FR" Then
                        Dim CompteEmetteurSansPays As String = TransformeCStr(remise.Operations(remise.Operations.Count - 1).Extrait_Numero_Compte)
                        remise.Operations(remise.Operations.Count - 1).Extrait_Numero_Compte = sPays & CompteEmetteurSansPays
                    End If
                ElseIf Left(Ligne, 2) = "07" Then
                    If ope IsNot Nothing Then
                        ope.Libelle = Trim(Mid(Ligne, 11, 35))
                    End If
                ElseIf Left(Ligne, 2) = "08" Then
                    ' The trailer's service code fixes the remittance label; positions 3-4 are
                    ' read as in the header.
                    Dim Code_Service_String As String = Trim(Mid(Ligne, 3, 2))
                    If Code_Service_String = "RF" Then
                        remise.Type_Remise = "Remise de MT101 (SWIFT)"
                        ExtractionDetailRemiseVirementInternational.Type_Fichier = "MT101"
                    Else
                        remise.Type_Remise = "Remise de virement international"
                    End If
                    remise.Numero_Ligne_Fin = numero_ligne
                    ' Raw amounts are summed regardless of currency, so under mixed currencies the
                    ' global value is only meaningful with its label.
                    ExtractionDetailRemiseVirementInternational.Montant_Global.Value += remise.Montant_Remise.Value

                    ' Exactly one distinct currency so far names the global amount; none or
                    ' several give the mixed label, recomputed at each trailer.
                    If colDeviseOperationDifferentes.Count = 1 Then
                        ExtractionDetailRemiseVirementInternational.Montant_Global.Currency = colDeviseOperationDifferentes(0)
                    Else
                        ExtractionDetailRemiseVirementInternational.Montant_Global.Currency = "(toutes devises confondues)"
                    End If
                    ExtractionDetailRemiseVirementInternational.ContreValeurEur.Value += remise.ContreValeur_Remise.Value
                    ' As for remittances, a single failed countervalue makes the file flag False.
                    If Not remise.ContreValeur_Remise.isContreValeurOK AndAlso ExtractionDetailRemiseVirementInternational.ContreValeurEur.isContreValeurOK Then ExtractionDetailRemiseVirementInternational.ContreValeurEur.isContreValeurOK = False
                    ExtractionDetailRemiseVirementInternational.RemiseCollection.Add(remise)
                End If

            End While
        Finally
            FileClose(fichier)
        End Try
        ' Only in full-detail mode, each remittance's currency and amount are recomputed from its
        ' operations.
        If ExtractionDetailRemiseVirementInternational.FullDetail = True Then
            ' on set la devise à la remise si celle-ci est identique pour toutes les opérations
            For Each Remise As Remise In ExtractionDetailRemiseVirementInternational.RemiseCollection
                Dim deviseUnique As String = ""
                ' Nothing for a Decimal is zero, so the sum starts at 0.
                Dim MontantDeviseUnique As Decimal = Nothing
                For Each Operation As ZALVINIA.Operation In Remise.Operations
                    If Operation.Devise_Operation <> deviseUnique Then
                        If deviseUnique = "" Then
                            deviseUnique = Operation.Devise_Operation
                        Else
                            deviseUnique = "(toutes devises confondues)" ' 2 devises différentes, on sort directement
                            Exit For
                        End If
                    End If
                    ' Operations are summed in their own currency, e.g. EUR 10 and EUR 5 give EUR
                    ' 15.
                    MontantDeviseUnique += Operation.Montant
                Next
                Remise.Montant_Remise.Currency = deviseUnique
                ' Only a three-character code replaces the amount; under the mixed label the loop
                ' has exited early and the remittance keeps its Val-based total.
                If deviseUnique.Length = 3 Then Remise.Montant_Remise.Value = MontantDeviseUnique
            Next
        End If
    End Function


    Public Function ExtractionDetailRemiseLMC(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        ExtractionDetailRemiseLMC = New CLSContenuFichier
        ' LMC files carry euros only, so every amount uses a fixed two decimals.
        ExtractionDetailRemiseLMC.Type_Fichier = "LMC"
        ExtractionDetailRemiseLMC.FullDetail = blnFullDetail

        Dim fichier As Integer = FreeFile()

        Try
            FileOpen(fichier, Nom_fichier, OpenMode.Input)

            Dim remise As New Remise
            While Not EOF(fichier)
                Dim Ligne As String = LineInput(fichier)
                If Left(Ligne, 2) = "03" Then
                    remise = New Remise
                    ' The execution date is read from the eight characters at position 11.
                    remise.DateExecution = TransmissionFormaterDates(Mid(Ligne, 11, 8))
                    remise.Montant_Remise.Currency = "EUR"
                    remise.CodeOperationPourEcriture = "06"
                    ' A "1" at position 135 means a 34-character account; otherwise a 21-character
                    ' one is read.
                    If Mid(Ligne, 135, 1) = "1" Then
                        ExtractionDetailRemiseLMC.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 136, 34)), "EUR")
                        remise.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 136, 34)), "EUR")
                    Else
                        ExtractionDetailRemiseLMC.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 136, 21)), "EUR")
                        remise.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 136, 21)), "EUR")
                    End If
                    remise.Reference_Remise = Mid(Ligne, 111, 24)
                ElseIf Left(Ligne, 2) = "04" Then
                    remise.Nombre_Operations += 1
                    ' e.g. "000000012345" adds 123.45; operation detail is built only in
                    ' full-detail mode, while count and total always accumulate.
                    remise.Montant_Remise.Value += Val(Mid(Ligne, 118, 12)) / 100
                    If ExtractionDetailRemiseLMC.FullDetail = True Then
                        Dim ope As New ZALVINIA.Operation
                        ope.Reference = Trim(Mid(Ligne, 20, 7))
                        If Trim(Mid(Ligne, 86, 8)) <> "" And Trim(Mid(Ligne, 86, 8)) <> Nothing Then ope.Date_Valeur = TransmissionFormaterDates(Trim(Mid(Ligne, 86, 8)))
                        ope.Nom_Operant = Trim(Mid(Ligne, 94, 24))
                        ope.Montant = TransmissionFormaterMontant(Trim(Mid(Ligne, 118, 12)), 2) ' Tsl, le champ mt décimal différes de ZALVINIA.
                        ope.Devise_Operation = "EUR"
                        ope.Nb_Decimale = 2
                        If blnAddDomicialiationOperation Then
                            ope.Compte_Destinataire = New Compte_Emetteur()
                            With ope.Compte_Destinataire
                                ' The destination is the remittance's own issuing account, so the
                                ' 03 header must come before its operations.
                                .Numero_Compte = remise.Compte_Emetteur.Numero_Compte
                            End With
                        End If
                        If remise.Operations Is Nothing Then remise.Operations = New List(Of ZALVINIA.Operation)
                        remise.Operations.Add(ope)
                    End If
                ElseIf Left(Ligne, 2) = "08" Then
                    ' LMC trailers neither record line numbers nor touch the euro countervalue.
                    remise.Type_Remise = "Image chèques"
                    ExtractionDetailRemiseLMC.Montant_Global.Value += remise.Montant_Remise.Value
                    ExtractionDetailRemiseLMC.RemiseCollection.Add(remise)
                End If

            End While
        Finally
            FileClose(fichier)
        End Try
    End Function

    Public Function ExtractionDetailRemiseVMO(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        ExtractionDetailRemiseVMO = New CLSContenuFichier
        ExtractionDetailRemiseVMO.FullDetail = blnFullDetail
        ExtractionDetailRemiseVMO.Type_Fichier = "VMO"
        ' VMO totals are always in euros, so the global currency is fixed before parsing.
        ExtractionDetailRemiseVMO.Montant_Global.Currency = "EUR"


        Dim numero_ligne As Long = 0
        Dim fichier As Integer = FreeFile()
        Try
            FileOpen(fichier, Nom_fichier, OpenMode.Input)
            Dim remise As New Remise
            While Not EOF(fichier)
                numero_ligne += 1
                Dim Ligne As String = LineInput(fichier)
                ' VMO uses 01 as header and 09 as trailer; other codes than 01, 04 and 09 are
                ' ignored.
                If Left(Ligne, 2) = "01" Then
                    remise = New Remise
                    remise.Numero_Ligne_Debut = numero_ligne
                    remise.Type_Remise = "Virement multi-ordonnateurs (VMO)"
                    ' The date is six characters here, against eight in the LMC format.
                    remise.DateExecution = TransmissionFormaterDates(Trim(Mid(Ligne, 11, 6)))
                    remise.Montant_Remise.Currency = "EUR"
                    remise.CodeOperationPourEcriture = "06"
                    ExtractionDetailRemiseVMO.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 22, 21)), "EUR")
                    remise.Compte_Emetteur = Recuperation_Info_Compte(Trim(Mid(Ligne, 22, 21)), "EUR")
                ElseIf Left(Ligne, 2) = "04" Then
                    remise.Nombre_Operations += 1
                    ' CDec fails on a blank or non-numeric amount and the exception leaves the
                    ' function after the file is closed, unlike the Val used in the other two
                    ' formats.
                    remise.Montant_Remise.Value += CDec(Trim(Mid(Ligne, 229, 12))) / 100
                    If ExtractionDetailRemiseVMO.FullDetail = True Then
                        Dim ope As New ZALVINIA.Operation
                        ope.Date_Valeur = TransmissionFormaterDates(Trim(Mid(Ligne, 11, 6)))
                        ope.Nom_Operant = Trim(Mid(Ligne, 43, 35))
                        ope.Reference = Trim(Mid(Ligne, 153, 32))
                        ope.Libelle = Trim(Mid(Ligne, 185, 32))
                        ope.Montant = TransmissionFormaterMontant(Trim(Mid(Ligne, 229, 12)), 2)
                        ope.Devise_Operation = "EUR"
                        ope.Nb_Decimale = 2
                        If blnAddDomicialiationOperation Then
                            ope.Compte_Destinataire = New Compte_Emetteur()
                            With ope.Compte_Destinataire
                                'Code Banque  M    
                                'Code Guichet  FG  
                                'Numéro de compte  CN

                                .Numero_Compte = Trim(Mid(Ligne, 78, 5)) + Trim(Mid(Ligne, 83, 5)) + Trim(Mid(Ligne, 88, 11))
                            End With
                        End If
                        If remise.Operations Is Nothing Then remise.Operations = New List(Of ZALVINIA.Operation)
                        remise.Operations.Add(ope)
                    End If
                ElseIf Left(Ligne, 2) = "09" Then
                    ' The trailer line number, with the header's, bounds the remittance in the
                    ' file.
                    remise.Numero_Ligne_Fin = numero_ligne
                    ExtractionDetailRemiseVMO.Montant_Global.Value += remise.Montant_Remise.Value
                    ExtractionDetailRemiseVMO.RemiseCollection.Add(remise)
                End If
            End While
        Finally
            FileClose(fichier)
        End Try
    End Function


End Module

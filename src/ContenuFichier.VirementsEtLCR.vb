' Parses fixed-width bank remittance files line by line into a CLSContenuFichier: one function for
' transfer and direct-debit files, one for LCR files. Both read sequentially and branch on the
' two-character record code at the start of each line. A "03" header starts a new Remise and fills
' in its account, currency, reference and date. Detail lines ("06", plus "07" for LCR) add to its
' count and amount and, in full-detail mode, append an Operation. An "08" trailer adds its total
' to the file total and stores it in RemiseCollection, so records must come in header, details,
' trailer order.
Partial Public Module ContenuFichier


    ''' <summary>
    ''' Returns a result whose Type_Fichier starts as "VIR" and may be changed by each header's
    ''' operation code. blnFullDetail decides whether individual Operation objects are built.
    ''' blnAddDomicialiationOperation decides whether each built operation also gets a destination
    ''' account.
    ''' </summary>
    Public Function ExtractionDetailRemiseVirement(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier
        ExtractionDetailRemiseVirement = New CLSContenuFichier
        With ExtractionDetailRemiseVirement
            .Type_Fichier = "VIR"
            .FullDetail = blnFullDetail
        End With

        ' FreeFile gives an unused legacy file number, and the Finally block closes it even if
        ' reading or parsing throws.
        Dim Num_Fichier As Integer = FreeFile()
        Dim Num_Ligne As Long = 0
        Dim Objet_Remise As Remise

        Try
            With ExtractionDetailRemiseVirement
                'Ouverture fichier
                FileOpen(Num_Fichier, Nom_fichier, OpenMode.Input)
                ' Placeholder so that detail lines before any "03" header still have a Remise to
                ' update. Such a Remise is never added to RemiseCollection, because only an "08"
                ' line does that.
                Objet_Remise = New Remise
                While Not EOF(Num_Fichier)
                    Num_Ligne = Num_Ligne + 1
                    Dim strBuffer As String = LineInput(Num_Fichier)
                    ' Lines are dispatched on their first two characters; any other record code is
                    ' ignored.
                    Select Case Left(strBuffer, 2)
                        'Entête de remise
                        Case "03"
                            ' A new Remise per header keeps the totals of consecutive remittances
                            ' separate.
                            Objet_Remise = New Remise
                            With Objet_Remise
                                .Numero_Ligne_Debut = Num_Ligne
                                ' Position 81 holds the currency flag: "E" maps to EUR and
                                ' anything else to a placeholder label. The file-level currency is
                                ' overwritten by every header, so the last header decides it.
                                Select Case Mid(strBuffer, 81, 1)
                                    Case "E"
                                        .Montant_Remise.Currency = "EUR"
                                        ExtractionDetailRemiseVirement.Montant_Global.Currency = "EUR"
                                    Case Else
                                        .Montant_Remise.Currency = "(Monnaie non identifiée)"
                                        ExtractionDetailRemiseVirement.Montant_Global.Currency = "(Monnaie non identifiée)"
                                End Select

                                ' Holds the raw two-character operation code; the "76" branch
                                ' below overwrites it.
                                .CodeOperationPourEcriture = Mid(strBuffer, 3, 2)

                                ' The operation code chooses both the file's type and
                                ' CodeOperation and the remittance label. An unlisted code leaves
                                ' them as they were, which is "VIR" or whatever an earlier header
                                ' set.
                                Select Case Mid(strBuffer, 3, 2)

                                    'virement ordinaire
                                    Case "02"
                                        ExtractionDetailRemiseVirement.Type_Fichier = "VIR"
                                        ExtractionDetailRemiseVirement.CodeOperation = TypeFichier.Virement
                                        Objet_Remise.Type_Remise = "Remise de virements ordinaires"

                                    'Virement Echéance 2
                                    Case "27"
                                        ExtractionDetailRemiseVirement.Type_Fichier = "VIR"
                                        ExtractionDetailRemiseVirement.CodeOperation = TypeFichier.Virement
                                        Objet_Remise.Type_Remise = "Remise de virements à échéance 2 jours"

                                    'virement Echéance 3
                                    Case "28"
                                        ExtractionDetailRemiseVirement.Type_Fichier = "VIR"
                                        ExtractionDetailRemiseVirement.CodeOperation = TypeFichier.Virement
                                        Objet_Remise.Type_Remise = "Remise de virements à échéance 3 jours"

                                    'Virement de Trésorerie
                                    Case "76"
                                        ' Treasury transfers switch the whole result to "VSOT".
                                        ' The last header processed determines the file type.
                                        ExtractionDetailRemiseVirement.Type_Fichier = "VSOT"
                                        ExtractionDetailRemiseVirement.CodeOperation = TypeFichier.VirementTresorerie
                                        Objet_Remise.Type_Remise = "Remise de Virement de Trésorerie"

                                        Objet_Remise.CodeOperationPourEcriture = 14

                                        ' Changing the parameter here affects every detail line
                                        ' read after this header, including those of later
                                        ' remittances. Each of them gets a destination account
                                        ' even if the caller passed False.
                                        blnAddDomicialiationOperation = True
                                    'Prélèvement ordinaire
                                    Case "08"
                                        Objet_Remise.Type_Remise = "Remise de prélèvements ordinaires"
                                        ExtractionDetailRemiseVirement.CodeOperation = TypeFichier.Prelevement
                                        ExtractionDetailRemiseVirement.Type_Fichier = "AVP"
                                    'Prélèvement Accéléré
                                    Case "85"
                                        Objet_Remise.Type_Remise = "Remise de prélèvements accélérés"
                                        ExtractionDetailRemiseVirement.CodeOperation = TypeFichier.Prelevement
                                        ExtractionDetailRemiseVirement.Type_Fichier = "AVP"
                                    Case "86"
                                        ExtractionDetailRemiseVirement.Type_Fichier = "VIR"
                                        ExtractionDetailRemiseVirement.CodeOperation = TypeFichier.Virement
                                        Objet_Remise.Type_Remise = "Remise de télérèglements"
                                End Select

                                ' The account key joins 5 characters at position 150, 5 at 87 and
                                ' 11 at 92, separated by spaces. The same lookup is repeated for
                                ' the Remise so that both carry their own copy of the result.
                                ExtractionDetailRemiseVirement.Compte_Emetteur = Recuperation_Info_Compte(Mid(strBuffer, 150, 5) & " " & Mid(strBuffer, 87, 5) & " " & Mid(strBuffer, 92, 11), "EUR", "")
                                ExtractionDetailRemiseVirement.Compte_Emetteur.Numero_Emetteur = Trim(Mid(strBuffer, 13, 6))

                                With Objet_Remise
                                    .Compte_Emetteur = Recuperation_Info_Compte(Mid(strBuffer, 150, 5) & " " & Mid(strBuffer, 87, 5) & " " & Mid(strBuffer, 92, 11), "EUR", "")
                                    .Compte_Emetteur.Numero_Emetteur = Trim(Mid(strBuffer, 13, 6))
                                    .Reference_Remise = Mid(strBuffer, 55, 7)
                                    ' The execution date comes from the 5 characters starting at
                                    ' position 26 and is later reused as the value date of every
                                    ' operation in this remittance.
                                    .DateExecution = TransmissionFormaterDates(Mid(strBuffer, 26, 5))
                                End With
                            End With
                        Case "06"
                            With Objet_Remise
                                'Alimentation du nombre d'opération
                                .Nombre_Operations += 1
                                'Addition des montant
                                .Montant_Remise.Value += CDec(Mid(strBuffer, 103, 16)) / 100
                                If ExtractionDetailRemiseVirement.FullDetail Then
                                    Dim o As New ZALVINIA.Operation
                                    o.Nom_Operant = Trim(Mid(strBuffer, 31, 24))
                                    o.Libelle = Trim(Mid(strBuffer, 119, 31))
                                    o.Reference = Trim(Mid(strBuffer, 19, 12))
                                    ' The same amount field is formatted separately for the
                                    ' operation with 2 decimals, independent of the decimal sum
                                    ' above.
                                    o.Montant = TransmissionFormaterMontant(Trim(Mid(strBuffer, 103, 16)), 2)

                                    o.Devise_Operation = "EUR"
                                    o.Nb_Decimale = 2
                                    o.Date_Valeur = .DateExecution

                                    If blnAddDomicialiationOperation Then
                                        o.Compte_Destinataire = New Compte_Emetteur()
                                        With o.Compte_Destinataire
                                            ' The destination account uses the same three
                                            ' positions as the header's issuer key, read here from
                                            ' the detail line and trimmed.
                                            .Numero_Compte = Trim(Mid(strBuffer, 150, 5)) & " " & Trim(Mid(strBuffer, 87, 5)) & " " & Trim(Mid(strBuffer, 92, 11))
                                        End With
                                    End If
                                    ' The list is created lazily, so a remittance without full
                                    ' detail or without detail lines keeps Operations as Nothing.
                                    If .Operations Is Nothing Then
                                        .Operations = New Generic.List(Of ZALVINIA.Operation)
                                    End If
                                    .Operations.Add(o)
                                End If
                            End With
                        ' The trailer records where the remittance ends and adds its accumulated
                        ' amount to Montant_Global. A remittance is stored in RemiseCollection
                        ' only when its trailer is read.
                        Case "08"
                            With Objet_Remise
                                'Alimentation de la ligne de fin de la remise
                                .Numero_Ligne_Fin = Num_Ligne
                                'alimentation du montant global du fichier
                                ExtractionDetailRemiseVirement.Montant_Global.Value += .Montant_Remise.Value
                                'Remise de virement en cours
                                ExtractionDetailRemiseVirement.RemiseCollection.Add(Objet_Remise)
                            End With
                    End Select
                End While
            End With
        Finally
            FileClose(Num_Fichier)
        End Try
    End Function

    ''' <summary>
    ''' Same three-phase parse as the transfer version, adapted to the LCR layout. Type_Fichier
    ''' stays "LCR", the operation code is fixed at "35", and the remittance type comes from a
    ''' one-character code in the header.
    ''' </summary>
    Public Function ExtractionDetailRemiseLCR(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier
        ExtractionDetailRemiseLCR = New CLSContenuFichier

        With ExtractionDetailRemiseLCR
            .Type_Fichier = "LCR"
            .FullDetail = blnFullDetail

        End With


        Dim Num_Fichier As Integer = FreeFile()
        Dim Num_Ligne As Long = 0
        Dim Objet_Remise As Remise

        Try
            With ExtractionDetailRemiseLCR
                'Ouverture fichier
                FileOpen(Num_Fichier, Nom_fichier, OpenMode.Input)
                Objet_Remise = New Remise
                ' Num_Ligne counts every line read, including ignored ones, so Numero_Ligne_Debut
                ' and Numero_Ligne_Fin are physical line numbers in the file.
                While Not EOF(Num_Fichier)
                    Num_Ligne = Num_Ligne + 1

                    Dim strBuffer As String = LineInput(Num_Fichier)
                    Select Case Left(strBuffer, 2)
                        'Entête de remise
                        Case "03"
                            Objet_Remise = New Remise
                            With Objet_Remise
                                .Numero_Ligne_Debut = Num_Ligne


                                Select Case Mid(strBuffer, 81, 1)
                                    Case "E"
                                        .Montant_Remise.Currency = "EUR"
                                        ExtractionDetailRemiseLCR.Montant_Global.Currency = "EUR"

                                    Case Else
                                        .Montant_Remise.Currency = "(Monnaie non identifiée)"
                                        ExtractionDetailRemiseLCR.Montant_Global.Currency = "(Monnaie non identifiée)"
                                End Select
                                ' Unlike the transfer layout, the LCR account key joins positions
                                ' 82, 87 and 92 with no separators between the parts.
                                ExtractionDetailRemiseLCR.Compte_Emetteur = Recuperation_Info_Compte(Mid(strBuffer, 82, 5) & Mid(strBuffer, 87, 5) & Mid(strBuffer, 92, 11), "EUR", "")

                                With Objet_Remise
                                    .Compte_Emetteur = Recuperation_Info_Compte(Mid(strBuffer, 82, 5) & Mid(strBuffer, 87, 5) & Mid(strBuffer, 92, 11), "EUR", "")
                                    .CodeOperationPourEcriture = "35"


                                    ' The reference is 11 characters from position 150, and the
                                    ' date is 6 characters from position 25 rather than 5 from 26.
                                    .Reference_Remise = Trim(Mid(strBuffer, 150, 11))
                                    .DateExecution = TransmissionFormaterDates(Mid(strBuffer, 25, 6))

                                    ' The code at position 79 selects the label. Codes other than
                                    ' 1, 2, 3, 4 and 9 leave Type_Remise unset, while the raw code
                                    ' is still kept in Type_Remise_Lcr.
                                    Select Case Mid(strBuffer, 79, 1)
                                        Case "1"
                                            .Type_Remise = "Remise de LCR à l'escompte"
                                        Case "2"
                                            .Type_Remise = "Remise de LCR à l'escompte valeur"


                                        Case "3"
                                            .Type_Remise = "Remise de LCR à l'encaissement"

                                        Case "4"
                                            .Type_Remise = "Crédit après échéance"

                                        Case "9"
                                            .Type_Remise = "Escompte en compte"


                                    End Select

                                    .Type_Remise_Lcr = Mid(strBuffer, 79, 1)


                                End With
                            End With
                        ' Both "06" and "07" lines add to the amount and can produce an operation,
                        ' but only "06" lines increase Nombre_Operations.
                        Case "06", "07"
                            With Objet_Remise
                                'Alimentation du nombre d'opération
                                If Left(strBuffer, 2) = "06" Then
                                    .Nombre_Operations += 1
                                End If
                                'Addition des montant
                                .Montant_Remise.Value += CDec(Mid(strBuffer, 103, 12)) / 100

                                If ExtractionDetailRemiseLCR.FullDetail Then
                                    Dim o As New ZALVINIA.Operation
                                    o.Nom_Operant = Trim(Mid(strBuffer, 31, 24))
                                    o.Montant = TransmissionFormaterMontant(Trim(Mid(strBuffer, 103, 12)), 2)

                                    o.Devise_Operation = "EUR"
                                    o.Nb_Decimale = 2
                                    o.Libelle = Trim(Mid(strBuffer, 31, 24))
                                    ' The operation reference joins 10 trimmed characters from
                                    ' position 21 with 10 untrimmed characters from position 151,
                                    ' separated by a dash.
                                    o.Reference = Trim(Mid(strBuffer, 21, 10)) & "-" & Mid(strBuffer, 151, 10)

                                    Select Case Objet_Remise.Type_Remise
                                        Case "Remise de LCR à l'escompte"
                                        Case "Remise de LCR à l'escompte valeur"

                                        Case "Remise de LCR à l'encaissement"

                                        Case "Crédit après échéance"

                                        Case "Escompte en compte"


                                    End Select
                                    ' Unlike transfers, each LCR operation takes its own value
                                    ' date from the 6 characters at position 119 of the detail
                                    ' line.
                                    o.Date_Valeur = TransmissionFormaterDates(Trim(Mid(strBuffer, 119, 6)))

                                    If blnAddDomicialiationOperation Then
                                        o.Compte_Destinataire = New Compte_Emetteur()
                                        With o.Compte_Destinataire
                                            ' The destination account is rebuilt from positions
                                            ' 82, 87 and 92 of the detail line, space-separated
                                            ' here even though the header key is not.
                                            .Numero_Compte = Trim(Mid(strBuffer, 82, 5)) & " " & Trim(Mid(strBuffer, 87, 5)) & " " & Trim(Mid(strBuffer, 92, 11))
                                        End With
                                    End If

                                    If .Operations Is Nothing Then
                                        .Operations = New Generic.List(Of ZALVINIA.Operation)
                                    End If
                                    .Operations.Add(o)
                                End If
                            End With
                        ' Closing a remittance adds its total to the file amount.
                        ' Montant_Global.Value therefore sums only remittances that reached a
                        ' trailer.
                        Case "08"
                            With Objet_Remise
                                'Alimentation de la ligne de fin de la remise
                                .Numero_Ligne_Fin = Num_Ligne

                                'alimentation du montant global du fichier
                                ExtractionDetailRemiseLCR.Montant_Global.Value += .Montant_Remise.Value
                                'Remise en cours
                                ExtractionDetailRemiseLCR.RemiseCollection.Add(Objet_Remise)
                            End With

                    End Select
                End While
            End With
        Finally
            ' Closing in Finally releases the file number whether the loop ends normally or
            ' through an exception.
            FileClose(Num_Fichier)
        End Try
    End Function


End Module

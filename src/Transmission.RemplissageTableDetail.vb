' Flattens a parsed SEPA payment document into rows of the shared TableDetailFichierDeRemise
' DataTable. It handles one credit-transfer layout (SCT), a second one (SCTv4) and direct debits
' (SDD). For each batch in the document, it first adds one "PII" header row. That row is enriched
' with company account data found in the database by IBAN. It then adds one detail row per
' transaction right after the header. Once all of a batch's transactions are added, it writes
' their count and amount sum back into that batch's header row. An unknown document type or any
' exception sets strMsgErreur, and exceptions are also reported through
' TransmissionErreurFichierRemise.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Forms

Partial Public Module Transmission

#Region "Remplir TableDetailFichierDeRemise"


	''' <summary>
	''' Dispatches on the runtime type of objXMLDocument and appends rows to
	''' TableDetailFichierDeRemise; it returns nothing itself. strMsgErreur is read on entry and
	''' copied into every header row. It is overwritten only when the type is unknown or an
	''' exception is caught. The table must already define every column named below, because
	''' assigning to a missing column throws and ends processing through the Catch.
	''' </summary>
	Private Sub TransmissionRemplirTable(ByVal objXMLDocument As Object, ByVal strFichierDeRemise As String, ByRef strMsgErreur As String)

		'---------------------------------------------------------------------------------------
		'-But: Initialiser la Table TableDetailFichierDeRemise.
		' ---
		'-Paramètres en entrée : 
		' ---
		' * objXMLDocument : objet XML
		' * strFichierDeRemise : fichier de remise
		' ---
		'-Paramètres en sortie : 
		' ---
		' * strMsgErreur : message d'erreur
		'---------------------------------------------------------------------------------------

		Dim ligneFichier As DataRow
		' Batch number shared by a header row and its detail rows. It starts at 1 for the first
		' batch and is incremented after each batch. It is also the number reported when
		' processing fails.
		Dim intNumRemise As Integer = 1
		' Operation number within a batch: the header row stores 0 and detail rows store 1, 2, 3…
		' It is reset to 0 at the start of every batch.
		Dim intNumOperation As Integer = 0
		' Written into CODE_OPERATION of every row. Each known document type overwrites it with
		' its own code before any row is built.
		Dim strCodeEnregistrement As String = "SCT"
		' Row index of the current batch's header row. Detail rows copy their type labels from it,
		' and the totals are written back to it after the detail loop.
		Dim intSortie As Integer
		' Running sum of detail amounts for the current batch, kept as a Double and reset per
		' batch.
		Dim montantGlobalRemise As Double = 0
		Dim nomFichier As String
		' Count of detail rows added for the current batch, written into NB_OPERATIONS of the
		' header.
		Dim nbOperationsParRemise As Integer
		Dim nbOperationsTotal As Integer

		Dim strRequete As String = ""

		' Only the file name, without its directory, goes into NOM_FICHIER; the full path is
		' stored separately in CHEMIN_COMPLET_FICHIER.
		nomFichier = Path.GetFileName(strFichierDeRemise)

		nbOperationsParRemise = 0
		nbOperationsTotal = 0

		Try

			' Compares full type names as strings. Each Case casts to the matching class, so only
			' these three document classes are processed; any other object falls to Case Else and
			' adds no rows.
			Select Case objXMLDocument.GetType().FullName

				Case GetType(SCT.Document).FullName

					' The cast cannot fail here because the type names have just matched.
					Dim XMLDoc As SCT.Document = CType(objXMLDocument, SCT.Document)

					strCodeEnregistrement = "SCT"

					Dim PymtInfrmtn As SCT.PaymentInstructionInformation1
					Dim PymtInfrmtnList() As SCT.PaymentInstructionInformation1

					' One element per batch. If the array is Nothing, the For Each below throws
					' and control goes straight to the Catch.
					PymtInfrmtnList = XMLDoc.pain00100102.PmtInf

					For Each PymtInfrmtn In PymtInfrmtnList

						' Per-batch counters restart so that each header row gets its own totals.
						montantGlobalRemise = 0
						intNumOperation = 0
						nbOperationsParRemise = 0

						ligneFichier = Nothing
						' NewRow builds a row with the table's schema, but the row is not part of
						' the table until Rows.Add is called. Columns left unassigned keep their
						' column default.
						ligneFichier = TableDetailFichierDeRemise.NewRow()

						'CODE_ENREGISTREMENT
						ligneFichier("CODE_ENREGISTREMENT") = "PII"

						'CODE_OPERATION
						ligneFichier("CODE_OPERATION") = strCodeEnregistrement

						'ID_REMISE
						ligneFichier("ID_REMISE") = intNumRemise

						'DOS_IBAN
						ligneFichier("DOS_IBAN") = PymtInfrmtn.DbtrAcct.Id.Item

						'TYPE_IBAN
						ligneFichier("TYPE_IBAN") = "1"


						'DOS_DEVISE
						ligneFichier("DOS_DEVISE") = "EUR"

						'NOM_FICHIER
						ligneFichier("NOM_FICHIER") = nomFichier

						'CHEMIN_COMPLET_FICHIER
						ligneFichier("CHEMIN_COMPLET_FICHIER") = strFichierDeRemise

						'DATE_CREATION_FICHIER
						ligneFichier("DATE_CREATION_FICHIER") = XMLDoc.pain00100102.GrpHdr.CreDtTm.ToString

						'RAISON_SOCIALE
						ligneFichier("RAISON_SOCIALE") = PymtInfrmtn.Dbtr.Nm

						'REF_REMISE
						ligneFichier("REF_REMISE") = PymtInfrmtn.PmtInfId

						'DATE_REMISE
						ligneFichier("DATE_REMISE") = PymtInfrmtn.ReqdExctnDt

						'VIR_DEVISE
						ligneFichier("VIR_DEVISE") = "EUR"

						'TYPE_REMISE
						ligneFichier("TYPE_REMISE") = "Virement SEPA"

						' TYPE_FICHIER carries the same label as TYPE_REMISE. Detail rows copy
						' both labels from this header row instead of repeating the literals.
						ligneFichier("TYPE_FICHIER") = "Virement SEPA"

						'CATEGORY_PURPOSE
						If PymtInfrmtn IsNot Nothing Then
							' CATEGORY_PURPOSE is written only when payment type information
							' exists; otherwise the column keeps its default here, unlike the
							' SCTv4 branch, which writes an empty string.
							If PymtInfrmtn.PmtTpInf IsNot Nothing Then
								If PymtInfrmtn.PmtTpInf.CtgyPurp.ToString() IsNot Nothing Then
									ligneFichier("CATEGORY_PURPOSE") = PymtInfrmtn.PmtTpInf.CtgyPurp.ToString()
								End If
							End If
						End If

						'RAISON_SOCIALE_BIS
						If Not IsNothing(PymtInfrmtn.UltmtDbtr) Then
							' The ultimate debtor's name and address go into the *_BIS columns,
							' separate from the debtor's own name in RAISON_SOCIALE.
							ligneFichier("RAISON_SOCIALE_BIS") = PymtInfrmtn.UltmtDbtr.Nm

							'ADRESSE_BIS
							If Not IsNothing(PymtInfrmtn.UltmtDbtr.PstlAdr) Then
								' Only the first two address lines are kept: index 0 goes to
								' SOC_AD1_BIS and index 1 to SOC_AD2_BIS. Any further lines are
								' ignored.
								If Not IsNothing(PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLine) AndAlso PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLine.Length > 0 Then
									ligneFichier("SOC_AD1_BIS") = PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLine(0)
									If PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLine.Length > 1 Then
										ligneFichier("SOC_AD2_BIS") = PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLine(1)
									End If
								End If
							End If
						End If

						' Index of the database row chosen for this batch. It stays -1 when
						' several accounts match and none has the batch's company name.
						Dim socCode As Integer = -1

						' Joins each account row to its company row on SOC_CODE and filters on the
						' batch IBAN and on currency EUR, the value written just above. Single
						' quotes in the IBAN are doubled so the value stays inside the SQL string
						' literal.
						strRequete = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_IBAN='" & ligneFichier("DOS_IBAN").ToString().Replace("'", "''") & _
						"' AND Domiciliation_Societe.DOS_DEVISE='" & CStr(ligneFichier("DOS_DEVISE")) & _
						"'  AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"

						' When this returns Nothing, the whole enrichment block is skipped. The
						' header row then keeps only data from the XML, and DOS_BANQUE and the
						' company address stay unset.
						Dim dtComptesSociete As System.Data.DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)

						If dtComptesSociete IsNot Nothing Then
							' There are three outcomes. With one row, that row is used. With
							' several rows, the one whose SOC_NOM equals the debtor name is used,
							' falling back to XML data if none matches. With zero rows, XML data
							' is used.
							Select Case dtComptesSociete.Rows.Count
								Case Is >= 1
									If dtComptesSociete.Rows.Count > 1 Then
										Dim i As Integer
										' A later match overwrites an earlier one, so the last
										' matching row wins. For example, if rows 0 and 2 both
										' carry the debtor name, socCode ends at 2.
										For i = 0 To dtComptesSociete.Rows.Count - 1
											If CStr(dtComptesSociete.Rows(i).Item("SOC_NOM")) = ligneFichier("RAISON_SOCIALE").ToString() Then
												socCode = i
											End If
										Next
										' No company name matched, so the bank comes from the
										' debtor agent and the address lines from the debtor's
										' postal address in the XML.
										If socCode = -1 Then
											ligneFichier("DOS_BANQUE") = PymtInfrmtn.DbtrAgt.FinInstnId.Item

											If Not IsNothing(PymtInfrmtn.Dbtr.PstlAdr) AndAlso Not IsNothing(PymtInfrmtn.Dbtr.PstlAdr.AdrLine) Then
												If PymtInfrmtn.Dbtr.PstlAdr.AdrLine.Length > 0 Then
													ligneFichier("SOC_AD1") = PymtInfrmtn.Dbtr.PstlAdr.AdrLine(0)
													If PymtInfrmtn.Dbtr.PstlAdr.AdrLine.Length > 1 Then
														ligneFichier("SOC_AD2") = PymtInfrmtn.Dbtr.PstlAdr.AdrLine(1)
													End If
												End If
											End If
											' Leaves the Select right away, so the copy block
											' below, which would index row -1, never runs.
											Exit Select
										End If
									Else
										' A single matching account is used without checking the
										' company name.
										socCode = 0
									End If


									' Each of the nine database columns is copied when present and
									' replaced by an empty string when DBNull. In this case the
									' company address comes from the database, and the XML address
									' is not used at all.
									If dtComptesSociete.Rows(socCode)("DOS_INTITULE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_INTITULE") = dtComptesSociete.Rows(socCode)("DOS_INTITULE")
									Else
										ligneFichier("DOS_INTITULE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_BANQUE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_BANQUE") = dtComptesSociete.Rows(socCode)("DOS_BANQUE")
									Else
										ligneFichier("DOS_BANQUE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_AGENCE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_AGENCE") = dtComptesSociete.Rows(socCode)("DOS_AGENCE")
									Else
										ligneFichier("DOS_AGENCE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_NUMFAX") IsNot System.DBNull.Value Then
										ligneFichier("DOS_NUMFAX") = dtComptesSociete.Rows(socCode)("DOS_NUMFAX")
									Else
										ligneFichier("DOS_NUMFAX") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_SIEGE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_SIEGE") = dtComptesSociete.Rows(socCode)("DOS_SIEGE")
									Else
										ligneFichier("DOS_SIEGE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_AD1") IsNot System.DBNull.Value Then
										ligneFichier("SOC_AD1") = dtComptesSociete.Rows(socCode)("SOC_AD1")
									Else
										ligneFichier("SOC_AD1") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_AD2") IsNot System.DBNull.Value Then
										ligneFichier("SOC_AD2") = dtComptesSociete.Rows(socCode)("SOC_AD2")
									Else
										ligneFichier("SOC_AD2") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_CP") IsNot System.DBNull.Value Then
										ligneFichier("SOC_CP") = dtComptesSociete.Rows(socCode)("SOC_CP")
									Else
										ligneFichier("SOC_CP") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_VILLE") IsNot System.DBNull.Value Then
										ligneFichier("SOC_VILLE") = dtComptesSociete.Rows(socCode)("SOC_VILLE")
									Else
										ligneFichier("SOC_VILLE") = ""
									End If
								' No account matches the IBAN and EUR, so only the bank and
								' address come from the XML. DOS_INTITULE, DOS_AGENCE, DOS_NUMFAX,
								' DOS_SIEGE, SOC_CP and SOC_VILLE stay unset.
								Case 0
									ligneFichier("DOS_BANQUE") = PymtInfrmtn.DbtrAgt.FinInstnId.Item

									If Not IsNothing(PymtInfrmtn.Dbtr.PstlAdr) Then
										If Not (PymtInfrmtn.Dbtr.PstlAdr.AdrLine Is Nothing) Then
											If (PymtInfrmtn.Dbtr.PstlAdr.AdrLine.Length > 0) Then
												ligneFichier("SOC_AD1") = (PymtInfrmtn.Dbtr.PstlAdr.AdrLine(0))
												If (PymtInfrmtn.Dbtr.PstlAdr.AdrLine.Length() > 1) Then
													ligneFichier("SOC_AD2") = (PymtInfrmtn.Dbtr.PstlAdr.AdrLine(1))
												End If
											End If
										End If
									End If
							End Select
						End If

						' Stores whatever message the caller passed in. This method changes
						' strMsgErreur only in Case Else and in the Catch.
						ligneFichier("RAPPORT_CONFORMITE_REMISE") = strMsgErreur

						' The header row always stores operation number 0; its transactions are
						' numbered from 1.
						ligneFichier("ID_LOT_OPERATION") = intNumOperation

						' The header must be added before its details so that intSortie points at
						' it and its detail rows follow it in the table.
						TableDetailFichierDeRemise.Rows.Add(ligneFichier)

						intSortie = TableDetailFichierDeRemise.Rows.Count - 1

						Dim CdtTrfTxInf As SCT.CreditTransferTransactionInformation1
						Dim CdtTrfTxInfList() As SCT.CreditTransferTransactionInformation1

						' Transactions of the current batch. A Nothing array makes the For Each
						' throw, which ends processing in the Catch.
						CdtTrfTxInfList = PymtInfrmtn.CdtTrfTxInf

						For Each CdtTrfTxInf In CdtTrfTxInfList

							'ID_LOT_OPERATION
							intNumOperation = intNumOperation + 1

							ligneFichier = Nothing
							' A fresh row for each transaction, sharing the file name, path and
							' batch number with its header.
							ligneFichier = TableDetailFichierDeRemise.NewRow

							'CODE_ENREGISTREMENT
							ligneFichier("CODE_ENREGISTREMENT") = "CTTI"

							'CODE_OPERATION
							ligneFichier("CODE_OPERATION") = strCodeEnregistrement

							'NOM_FICHIER
							ligneFichier("NOM_FICHIER") = nomFichier

							'CHEMIN_COMPLET_FICHIER
							ligneFichier("CHEMIN_COMPLET_FICHIER") = strFichierDeRemise

							'ID_REMISE
							ligneFichier("ID_REMISE") = intNumRemise

							'ID_LOT_OPERATION
							ligneFichier("ID_LOT_OPERATION") = intNumOperation


							'DOM_BANCAIRE_OPERANT
							ligneFichier("DOM_BANCAIRE_OPERANT") = CdtTrfTxInf.CdtrAgt.FinInstnId.Item

							'NOM_OPERANT
							ligneFichier("NOM_OPERANT") = CdtTrfTxInf.Cdtr.Nm

							'IBAN_OPERANT
							ligneFichier("IBAN_OPERANT") = CdtTrfTxInf.CdtrAcct.Id.Item

							'TYPE_IBAN
							ligneFichier("TYPE_IBAN") = "1"

							'REF_OPERATION
							ligneFichier("REF_OPERATION") = CdtTrfTxInf.PmtId.EndToEndId

							'MONTANT_OPERATION
							Dim instAmt As SCT.CurrencyAndAmount
							' The amount element can hold more than one type. Only a
							' CurrencyAndAmount is accepted, and any other content makes the cast
							' throw, which is handled by the Catch.
							instAmt = CType(CdtTrfTxInf.Amt.Item, SCT.CurrencyAndAmount)
							ligneFichier("MONTANT_OPERATION") = instAmt.Value

							'TYPE_REMISE
							ligneFichier("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(intSortie)("TYPE_REMISE")
							' Copied from the header row at intSortie, so both label columns
							' always match their batch header.
							ligneFichier("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(intSortie)("TYPE_FICHIER")


							'ADRESSE_OPERANT
							If Not IsNothing(CdtTrfTxInf.Cdtr.PstlAdr) Then
								' The first address line goes to ADRESSE_OPERANT and the second to
								' VILLE_OPERANT; the country is checked separately below.
								If Not IsNothing(CdtTrfTxInf.Cdtr.PstlAdr.AdrLine) Then
									If CdtTrfTxInf.Cdtr.PstlAdr.AdrLine.Length > 0 Then
										ligneFichier("ADRESSE_OPERANT") = CdtTrfTxInf.Cdtr.PstlAdr.AdrLine(0)
									End If

									'VILLE_OPERANT
									If CdtTrfTxInf.Cdtr.PstlAdr.AdrLine.Length > 1 Then
										ligneFichier("VILLE_OPERANT") = CdtTrfTxInf.Cdtr.PstlAdr.AdrLine(1)
									End If
								End If
								'CODE_PAYS
								If CdtTrfTxInf.Cdtr.PstlAdr.Ctry.Length > 0 Then
									ligneFichier("CODE_PAYS") = CdtTrfTxInf.Cdtr.PstlAdr.Ctry
								End If
							End If

							'CODE_ECO
							If Not IsNothing(CdtTrfTxInf.RgltryRptg) Then
								' Only the details of the first regulatory report are used; any
								' later reports are ignored.
								If (CdtTrfTxInf.RgltryRptg.Length > 0) AndAlso Not IsNothing(CdtTrfTxInf.RgltryRptg(0).RgltryDtls) Then
									ligneFichier("CODE_ECO") = CdtTrfTxInf.RgltryRptg(0).RgltryDtls.Cd
								End If
							End If


							'VIR_MOTIF1
							If Not IsNothing(CdtTrfTxInf.RmtInf) AndAlso Not IsNothing(CdtTrfTxInf.RmtInf.Ustrd) AndAlso CdtTrfTxInf.RmtInf.Ustrd.Length > 0 Then
								' Only the first unstructured remittance line is kept, in
								' VIR_MOTIF1.
								ligneFichier("VIR_MOTIF1") = CdtTrfTxInf.RmtInf.Ustrd(0)
							End If

							'NOM_OPERANT_BIS	
							If Not IsNothing(CdtTrfTxInf.UltmtCdtr) Then
								' Ultimate creditor data fills the *_OPERANT_BIS columns, next to
								' the creditor's own name in NOM_OPERANT.
								ligneFichier("NOM_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.Nm
								'ADRESSE_OPERANT_BIS
								If Not IsNothing(CdtTrfTxInf.UltmtCdtr.PstlAdr) Then
									'ADRESSE1_OPERANT_BIS
									If Not IsNothing(CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLine) AndAlso CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLine.Length > 0 Then
										ligneFichier("ADRESSE1_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLine(0)
									End If
									'ADRESSE2_OPERANT_BIS
									If Not IsNothing(CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLine) AndAlso CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLine.Length > 1 Then
										ligneFichier("ADRESSE2_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLine(1)
									End If
									'CODE_PAYS_OPERANT_BIS
									If CdtTrfTxInf.UltmtCdtr.PstlAdr.Ctry.Length > 0 Then
										ligneFichier("CODE_PAYS_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.PstlAdr.Ctry
									End If
								End If
								'IDENTIFIANT_OPERANT_BIS
								ligneFichier("IDENTIFIANT_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.Id

							End If

							' Reads back the amount just stored, converted to Double. For example,
							' transactions of 100, 250.50 and 49.50 leave 400 here once the loop
							' ends.
							montantGlobalRemise = montantGlobalRemise + CDbl(ligneFichier("MONTANT_OPERATION"))

							' The detail row is added right after its header or after the previous
							' detail row, keeping each batch contiguous.
							TableDetailFichierDeRemise.Rows.Add(ligneFichier)

							nbOperationsParRemise = nbOperationsParRemise + 1
							nbOperationsTotal = nbOperationsTotal + 1

						Next

						' The increment happens before the back-fill below, which is harmless
						' because the back-fill addresses the header by intSortie, not by batch
						' number.
						intNumRemise = intNumRemise + 1

						' Header totals can only be known after all transactions are read. With
						' the three amounts above, NB_OPERATIONS becomes 3 and
						' MONTANT_TOTAL_REMISE becomes 400.
						TableDetailFichierDeRemise.Rows(intSortie)("NB_OPERATIONS") = nbOperationsParRemise
						TableDetailFichierDeRemise.Rows(intSortie)("MONTANT_TOTAL_REMISE") = montantGlobalRemise

					Next

				' Same row layout as the first case, but this class exposes collections
				' (…Collection with Count) and named IBAN and BIC properties instead of arrays and
				' Item.
				Case GetType(SCTv4.Document).FullName

					Dim XMLDoc As SCTv4.Document = CType(objXMLDocument, SCTv4.Document)

					strCodeEnregistrement = "SCTv4"

					' The iteration variable is declared in the loop, so each batch object is
					' local to its pass.
					For Each PymtInfrmtn As SCTv4.PaymentInstructionInformation3 In XMLDoc.CstmrCdtTrfInitn.PmtInfCollection

						montantGlobalRemise = 0
						intNumOperation = 0
						nbOperationsParRemise = 0

						ligneFichier = Nothing
						ligneFichier = TableDetailFichierDeRemise.NewRow()

						'CODE_ENREGISTREMENT
						ligneFichier("CODE_ENREGISTREMENT") = "PII"

						'CODE_OPERATION
						ligneFichier("CODE_OPERATION") = strCodeEnregistrement

						'ID_REMISE
						ligneFichier("ID_REMISE") = intNumRemise

						'DOS_IBAN
						ligneFichier("DOS_IBAN") = PymtInfrmtn.DbtrAcct.Id.IBAN

						'TYPE_IBAN
						ligneFichier("TYPE_IBAN") = "1"

						'DOS_DEVISE
						ligneFichier("DOS_DEVISE") = "EUR"

						'NOM_FICHIER
						ligneFichier("NOM_FICHIER") = nomFichier

						'CHEMIN_COMPLET_FICHIER
						ligneFichier("CHEMIN_COMPLET_FICHIER") = strFichierDeRemise

						'DATE_CREATION_FICHIER
						ligneFichier("DATE_CREATION_FICHIER") = XMLDoc.CstmrCdtTrfInitn.GrpHdr.CreDtTm.ToString

						'RAISON_SOCIALE
						ligneFichier("RAISON_SOCIALE") = PymtInfrmtn.Dbtr.Nm

						'REF_REMISE
						ligneFichier("REF_REMISE") = PymtInfrmtn.PmtInfId

						'DATE_REMISE
						ligneFichier("DATE_REMISE") = PymtInfrmtn.ReqdExctnDt

						'VIR_DEVISE
						ligneFichier("VIR_DEVISE") = "EUR"

						'TYPE_REMISE
						ligneFichier("TYPE_REMISE") = "Virement SEPA"

						ligneFichier("TYPE_FICHIER") = "Virement SEPA"

						'CATEGORY_PURPOSE
						If PymtInfrmtn IsNot Nothing AndAlso PymtInfrmtn.PmtTpInf IsNot Nothing AndAlso PymtInfrmtn.PmtTpInf.CtgyPurp IsNot Nothing AndAlso PymtInfrmtn.PmtTpInf.CtgyPurp.Cd IsNot Nothing Then
							ligneFichier("CATEGORY_PURPOSE") = PymtInfrmtn.PmtTpInf.CtgyPurp.Cd
						Else
							ligneFichier("CATEGORY_PURPOSE") = ""
						End If

						'RAISON_SOCIALE_BIS
						If Not IsNothing(PymtInfrmtn.UltmtDbtr) Then
							ligneFichier("RAISON_SOCIALE_BIS") = PymtInfrmtn.UltmtDbtr.Nm

							'ADRESSE_BIS
							If Not IsNothing(PymtInfrmtn.UltmtDbtr.PstlAdr) Then
								' Same two-line rule as the first case: collection item 0 goes to
								' SOC_AD1_BIS and item 1 to SOC_AD2_BIS.
								If PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection.Count > 0 Then
									ligneFichier("SOC_AD1_BIS") = PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection(0)
									If PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection.Count > 1 Then
										ligneFichier("SOC_AD2_BIS") = PymtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection(1)
									End If
								End If
							End If
						End If

						Dim socCode As Integer = -1

						' Same lookup as in the first case, keyed on the debtor IBAN taken from
						' the IBAN property.
						strRequete = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_IBAN='" & ligneFichier("DOS_IBAN").ToString().Replace("'", "''") & _
						"' AND Domiciliation_Societe.DOS_DEVISE='" & CStr(ligneFichier("DOS_DEVISE")) & _
						"'  AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"

						Dim dtComptesSociete As System.Data.DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)

						If Not dtComptesSociete Is Nothing Then

							Select Case dtComptesSociete.Rows.Count
								Case Is >= 1
									If dtComptesSociete.Rows.Count > 1 Then
										Dim i As Integer
										For i = 0 To dtComptesSociete.Rows.Count - 1
											If CStr(dtComptesSociete.Rows(i).Item("SOC_NOM")) = ligneFichier("RAISON_SOCIALE").ToString() Then
												socCode = i
											End If
										Next
										If socCode = -1 Then
											' Fallback when several accounts match but none by
											' company name: the bank comes from the debtor agent's
											' BIC.
											ligneFichier("DOS_BANQUE") = PymtInfrmtn.DbtrAgt.FinInstnId.BIC

											If Not IsNothing(PymtInfrmtn.Dbtr.PstlAdr) AndAlso Not IsNothing(PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection) Then
												If PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection.Count > 0 Then
													ligneFichier("SOC_AD1") = PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection(0)
													If PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection.Count > 1 Then
														ligneFichier("SOC_AD2") = PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection(1)
													End If
												End If
											End If
											Exit Select
										End If
									Else
										socCode = 0
									End If


									' Copy block identical to the first case; a DBNull value
									' becomes an empty string.
									If dtComptesSociete.Rows(socCode)("DOS_INTITULE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_INTITULE") = dtComptesSociete.Rows(socCode)("DOS_INTITULE")
									Else
										ligneFichier("DOS_INTITULE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_BANQUE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_BANQUE") = dtComptesSociete.Rows(socCode)("DOS_BANQUE")
									Else
										ligneFichier("DOS_BANQUE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_AGENCE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_AGENCE") = dtComptesSociete.Rows(socCode)("DOS_AGENCE")
									Else
										ligneFichier("DOS_AGENCE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_NUMFAX") IsNot System.DBNull.Value Then
										ligneFichier("DOS_NUMFAX") = dtComptesSociete.Rows(socCode)("DOS_NUMFAX")
									Else
										ligneFichier("DOS_NUMFAX") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_SIEGE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_SIEGE") = dtComptesSociete.Rows(socCode)("DOS_SIEGE")
									Else
										ligneFichier("DOS_SIEGE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_AD1") IsNot System.DBNull.Value Then
										ligneFichier("SOC_AD1") = dtComptesSociete.Rows(socCode)("SOC_AD1")
									Else
										ligneFichier("SOC_AD1") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_AD2") IsNot System.DBNull.Value Then
										ligneFichier("SOC_AD2") = dtComptesSociete.Rows(socCode)("SOC_AD2")
									Else
										ligneFichier("SOC_AD2") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_CP") IsNot System.DBNull.Value Then
										ligneFichier("SOC_CP") = dtComptesSociete.Rows(socCode)("SOC_CP")
									Else
										ligneFichier("SOC_CP") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_VILLE") IsNot System.DBNull.Value Then
										ligneFichier("SOC_VILLE") = dtComptesSociete.Rows(socCode)("SOC_VILLE")
									Else
										ligneFichier("SOC_VILLE") = ""
									End If
								Case 0
									' No account found: the bank comes from the BIC and the
									' address from the debtor's postal address, if there is one.
									ligneFichier("DOS_BANQUE") = PymtInfrmtn.DbtrAgt.FinInstnId.BIC

									If Not IsNothing(PymtInfrmtn.Dbtr.PstlAdr) Then
										If PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection.Count > 0 Then
											ligneFichier("SOC_AD1") = PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection(0)
											If PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection.Count > 1 Then
												ligneFichier("SOC_AD2") = PymtInfrmtn.Dbtr.PstlAdr.AdrLineCollection(1)
											End If
										End If
									End If
							End Select
						End If


						' Stores the caller's message on the header, as in the first case.
						ligneFichier("RAPPORT_CONFORMITE_REMISE") = strMsgErreur

						ligneFichier("ID_LOT_OPERATION") = intNumOperation

						' Added before the transactions so that intSortie, set next, refers to
						' this header.
						TableDetailFichierDeRemise.Rows.Add(ligneFichier)

						intSortie = TableDetailFichierDeRemise.Rows.Count - 1

						' One detail row per transaction, numbered from 1 within the batch.
						For Each CdtTrfTxInf As SCTv4.CreditTransferTransactionInformation10 In PymtInfrmtn.CdtTrfTxInfCollection

							'ID_LOT_OPERATION
							intNumOperation = intNumOperation + 1

							ligneFichier = Nothing
							ligneFichier = TableDetailFichierDeRemise.NewRow

							'CODE_ENREGISTREMENT
							ligneFichier("CODE_ENREGISTREMENT") = "CTTI"

							'CODE_OPERATION
							ligneFichier("CODE_OPERATION") = strCodeEnregistrement

							'NOM_FICHIER
							ligneFichier("NOM_FICHIER") = nomFichier

							'CHEMIN_COMPLET_FICHIER
							ligneFichier("CHEMIN_COMPLET_FICHIER") = strFichierDeRemise

							'ID_REMISE
							ligneFichier("ID_REMISE") = intNumRemise

							'ID_LOT_OPERATION
							ligneFichier("ID_LOT_OPERATION") = intNumOperation


							'DOM_BANCAIRE_OPERANT
							ligneFichier("DOM_BANCAIRE_OPERANT") = CdtTrfTxInf.CdtrAgt.FinInstnId.BIC

							'NOM_OPERANT
							ligneFichier("NOM_OPERANT") = CdtTrfTxInf.Cdtr.Nm

							'IBAN_OPERANT
							ligneFichier("IBAN_OPERANT") = CdtTrfTxInf.CdtrAcct.Id.IBAN

							'TYPE_IBAN
							ligneFichier("TYPE_IBAN") = "1"

							'REF_OPERATION
							ligneFichier("REF_OPERATION") = CdtTrfTxInf.PmtId.EndToEndId

							'MONTANT_OPERATION
							ligneFichier("MONTANT_OPERATION") = CdtTrfTxInf.Amt.InstdAmt.Value

							'TYPE_REMISE
							ligneFichier("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(intSortie)("TYPE_REMISE")
							ligneFichier("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(intSortie)("TYPE_FICHIER")


							'ADRESSE_OPERANT
							If Not IsNothing(CdtTrfTxInf.Cdtr.PstlAdr) Then
								' First address line to ADRESSE_OPERANT, second to VILLE_OPERANT;
								' the country is written only when it is present and not empty.
								If CdtTrfTxInf.Cdtr.PstlAdr.AdrLineCollection.Count > 0 Then
									ligneFichier("ADRESSE_OPERANT") = CdtTrfTxInf.Cdtr.PstlAdr.AdrLineCollection(0)
								End If

								'VILLE_OPERANT
								If CdtTrfTxInf.Cdtr.PstlAdr.AdrLineCollection.Count > 1 Then
									ligneFichier("VILLE_OPERANT") = CdtTrfTxInf.Cdtr.PstlAdr.AdrLineCollection(1)
								End If
								'CODE_PAYS
								If Not IsNothing(CdtTrfTxInf.Cdtr.PstlAdr.Ctry) Then
									If CdtTrfTxInf.Cdtr.PstlAdr.Ctry.Length > 0 Then
										ligneFichier("CODE_PAYS") = CdtTrfTxInf.Cdtr.PstlAdr.Ctry
									End If
								End If
							End If

							'CODE_ECO
							If Not IsNothing(CdtTrfTxInf.RgltryRptgCollection) Then
								' Only the first detail of the first regulatory report supplies
								' CODE_ECO; every level is checked for Nothing or an empty
								' collection first.
								If CdtTrfTxInf.RgltryRptgCollection.Count > 0 Then
									If Not IsNothing(CdtTrfTxInf.RgltryRptgCollection(0).DtlsCollection) Then
										If CdtTrfTxInf.RgltryRptgCollection(0).DtlsCollection.Count > 0 Then
											ligneFichier("CODE_ECO") = CdtTrfTxInf.RgltryRptgCollection(0).DtlsCollection(0).Cd
										End If
									End If
								End If
							End If


							'VIR_MOTIF1
							If Not IsNothing(CdtTrfTxInf.RmtInf) AndAlso Not IsNothing(CdtTrfTxInf.RmtInf.UstrdCollection) Then
								If CdtTrfTxInf.RmtInf.UstrdCollection.Count > 0 Then
									' Only the first unstructured remittance line is kept.
									ligneFichier("VIR_MOTIF1") = CdtTrfTxInf.RmtInf.UstrdCollection(0)
								End If
							End If

							'NOM_OPERANT_BIS	
							If Not IsNothing(CdtTrfTxInf.UltmtCdtr) Then
								ligneFichier("NOM_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.Nm
								'ADRESSE_OPERANT_BIS
								If Not IsNothing(CdtTrfTxInf.UltmtCdtr.PstlAdr) Then
									'ADRESSE1_OPERANT_BIS
									If CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLineCollection.Count > 0 Then
										ligneFichier("ADRESSE1_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLineCollection(0)
									End If
									'ADRESSE2_OPERANT_BIS
									If CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLineCollection.Count > 1 Then
										ligneFichier("ADRESSE2_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.PstlAdr.AdrLineCollection(1)
									End If
									'CODE_PAYS_OPERANT_BIS
									If Not IsNothing(CdtTrfTxInf.UltmtCdtr.PstlAdr.Ctry) Then
										If CdtTrfTxInf.UltmtCdtr.PstlAdr.Ctry.Length > 0 Then
											ligneFichier("CODE_PAYS_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.PstlAdr.Ctry
										End If
									End If
								End If
								'IDENTIFIANT_OPERANT_BIS
								ligneFichier("IDENTIFIANT_OPERANT_BIS") = CdtTrfTxInf.UltmtCdtr.Id

							End If

							' Per-batch sum, as in the first case.
							montantGlobalRemise = montantGlobalRemise + CDbl(ligneFichier("MONTANT_OPERATION"))

							TableDetailFichierDeRemise.Rows.Add(ligneFichier)

							nbOperationsParRemise = nbOperationsParRemise + 1
							nbOperationsTotal = nbOperationsTotal + 1

						Next

						intNumRemise = intNumRemise + 1

						' Back-fills the batch header with the count and sum now that the
						' transaction loop is complete.
						TableDetailFichierDeRemise.Rows(intSortie)("NB_OPERATIONS") = nbOperationsParRemise
						TableDetailFichierDeRemise.Rows(intSortie)("MONTANT_TOTAL_REMISE") = montantGlobalRemise

					Next

				Case GetType(SDD.Document).FullName

					' For direct debits the roles are reversed. The company is the creditor, so
					' DOS_IBAN, RAISON_SOCIALE and the address come from Cdtr and CdtrAcct, and
					' the account lookup uses the creditor IBAN. DATE_REMISE comes from the
					' requested collection date instead of the execution date. NUM_EMETTEUR takes
					' the first private identifier of the creditor scheme, of the batch or else of its first transaction.
					Dim XMLDoc As SDD.Document = CType(objXMLDocument, SDD.Document)

					' Code stored in CODE_OPERATION of every row of this document.
					strCodeEnregistrement = "SDD"

					' Each batch becomes one header row followed by its direct-debit transactions.
					For Each PymtInfrmtn As SDD.PaymentInstructionInformation4 In XMLDoc.CstmrDrctDbtInitn.PmtInfCollection

						montantGlobalRemise = 0
						intNumOperation = 0

						' The three per-batch counters are reset before the header row is built.
						nbOperationsParRemise = 0

						ligneFichier = Nothing
						ligneFichier = TableDetailFichierDeRemise.NewRow()

						'CODE_ENREGISTREMENT
						ligneFichier("CODE_ENREGISTREMENT") = "PII"

						'CODE_OPERATION
						ligneFichier("CODE_OPERATION") = strCodeEnregistrement

						'ID_REMISE
						ligneFichier("ID_REMISE") = intNumRemise

						'DOS_IBAN
						ligneFichier("DOS_IBAN") = PymtInfrmtn.CdtrAcct.Id.IBAN

						'TYPE_IBAN
						ligneFichier("TYPE_IBAN") = "1"

						'NUM_EMETTEUR (given by the first transaction when the batch holds none)
						If PymtInfrmtn.Obj_CdtrSchmeId Is Nothing Then PymtInfrmtn.CdtrSchmeId = PymtInfrmtn.DrctDbtTxInfCollection(0).DrctDbtTx.CdtrSchmeId
						' When the batch has no creditor scheme identifier, the line above copies
						' the first transaction's identifier onto the batch object itself. Only
						' the first private "other" identifier is then read. A batch with no
						' transactions, or an identifier chain without these elements, throws and
						' ends processing in the Catch.
						ligneFichier("NUM_EMETTEUR") = PymtInfrmtn.CdtrSchmeId.Id.PrvtId.OthrCollection(0).Id

						'DOS_DEVISE
						ligneFichier("DOS_DEVISE") = "EUR"

						'NOM_FICHIER
						ligneFichier("NOM_FICHIER") = nomFichier

						'CHEMIN_COMPLET_FICHIER
						ligneFichier("CHEMIN_COMPLET_FICHIER") = strFichierDeRemise

						'DATE_CREATION_FICHIER
						ligneFichier("DATE_CREATION_FICHIER") = XMLDoc.CstmrDrctDbtInitn.GrpHdr.CreDtTm.ToString

						'RAISON_SOCIALE
						ligneFichier("RAISON_SOCIALE") = PymtInfrmtn.Cdtr.Nm

						'REF_REMISE
						ligneFichier("REF_REMISE") = PymtInfrmtn.PmtInfId

						'DATE_REMISE
						ligneFichier("DATE_REMISE") = PymtInfrmtn.ReqdColltnDt

						'VIR_DEVISE
						ligneFichier("VIR_DEVISE") = "EUR"

						'TYPE_REMISE
						ligneFichier("TYPE_REMISE") = "Prélèvement SEPA"

						' The direct-debit label replaces the credit-transfer one and is copied
						' into every detail row of the batch.
						ligneFichier("TYPE_FICHIER") = "Prélèvement SEPA"

						'RAISON_SOCIALE_BIS
						If Not IsNothing(PymtInfrmtn.UltmtCdtr) Then
							' The ultimate creditor fills RAISON_SOCIALE_BIS and the *_BIS address
							' columns.
							ligneFichier("RAISON_SOCIALE_BIS") = PymtInfrmtn.UltmtCdtr.Nm

							'ADRESSE_BIS
							If Not IsNothing(PymtInfrmtn.UltmtCdtr.PstlAdr) Then
								If PymtInfrmtn.UltmtCdtr.PstlAdr.AdrLineCollection.Count > 0 Then
									ligneFichier("SOC_AD1_BIS") = PymtInfrmtn.UltmtCdtr.PstlAdr.AdrLineCollection(0)
									If PymtInfrmtn.UltmtCdtr.PstlAdr.AdrLineCollection.Count > 1 Then
										ligneFichier("SOC_AD2_BIS") = PymtInfrmtn.UltmtCdtr.PstlAdr.AdrLineCollection(1)
									End If
								End If
							End If

						End If

						Dim socCode As Integer = -1

						' The lookup uses the creditor IBAN because the company is the creditor in
						' direct debits.
						strRequete = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_IBAN='" & ligneFichier("DOS_IBAN").ToString().Replace("'", "''") & _
									 "' AND Domiciliation_Societe.DOS_DEVISE='" & CStr(ligneFichier("DOS_DEVISE")) & _
									 "'  AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"

						Dim dtComptesSociete As System.Data.DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)

						If dtComptesSociete IsNot Nothing Then
							Select Case dtComptesSociete.Rows.Count
								Case Is >= 1
									If dtComptesSociete.Rows.Count > 1 Then
										Dim i As Integer
										For i = 0 To dtComptesSociete.Rows.Count - 1
											If CStr(dtComptesSociete.Rows(i).Item("SOC_NOM")) = ligneFichier("RAISON_SOCIALE").ToString() Then
												socCode = i
											End If
										Next
										If socCode = -1 Then
											' Fallback when no database row carries the creditor
											' name: the bank comes from the creditor agent's BIC.
											ligneFichier("DOS_BANQUE") = PymtInfrmtn.CdtrAgt.FinInstnId.BIC

											If Not IsNothing(PymtInfrmtn.Cdtr.PstlAdr) AndAlso Not IsNothing(PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection) Then
												If PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection.Count > 0 Then
													ligneFichier("SOC_AD1") = PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection(0)
													If PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection.Count > 1 Then
														ligneFichier("SOC_AD2") = PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection(1)
													End If
												End If
											End If
											Exit Select
										End If
									Else
										socCode = 0
									End If

									' Copies the chosen account and company columns, with an empty
									' string for each DBNull.
									If dtComptesSociete.Rows(socCode)("DOS_INTITULE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_INTITULE") = dtComptesSociete.Rows(socCode)("DOS_INTITULE")
									Else
										ligneFichier("DOS_INTITULE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_BANQUE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_BANQUE") = dtComptesSociete.Rows(socCode)("DOS_BANQUE")
									Else
										ligneFichier("DOS_BANQUE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_AGENCE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_AGENCE") = dtComptesSociete.Rows(socCode)("DOS_AGENCE")
									Else
										ligneFichier("DOS_AGENCE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_NUMFAX") IsNot System.DBNull.Value Then
										ligneFichier("DOS_NUMFAX") = dtComptesSociete.Rows(socCode)("DOS_NUMFAX")
									Else
										ligneFichier("DOS_NUMFAX") = ""
									End If
									If dtComptesSociete.Rows(socCode)("DOS_SIEGE") IsNot System.DBNull.Value Then
										ligneFichier("DOS_SIEGE") = dtComptesSociete.Rows(socCode)("DOS_SIEGE")
									Else
										ligneFichier("DOS_SIEGE") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_AD1") IsNot System.DBNull.Value Then
										ligneFichier("SOC_AD1") = dtComptesSociete.Rows(socCode)("SOC_AD1")
									Else
										ligneFichier("SOC_AD1") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_AD2") IsNot System.DBNull.Value Then
										ligneFichier("SOC_AD2") = dtComptesSociete.Rows(socCode)("SOC_AD2")
									Else
										ligneFichier("SOC_AD2") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_CP") IsNot System.DBNull.Value Then
										ligneFichier("SOC_CP") = dtComptesSociete.Rows(socCode)("SOC_CP")
									Else
										ligneFichier("SOC_CP") = ""
									End If
									If dtComptesSociete.Rows(socCode)("SOC_VILLE") IsNot System.DBNull.Value Then
										ligneFichier("SOC_VILLE") = dtComptesSociete.Rows(socCode)("SOC_VILLE")
									Else
										ligneFichier("SOC_VILLE") = ""
									End If
								' Zero matching accounts: the bank comes from the creditor agent
								' and the address from the creditor's postal address.
								Case 0
									ligneFichier("DOS_BANQUE") = PymtInfrmtn.CdtrAgt.FinInstnId.BIC

									If Not IsNothing(PymtInfrmtn.Cdtr.PstlAdr) Then
										If PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection.Count > 0 Then
											ligneFichier("SOC_AD1") = PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection(0)
											If PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection.Count > 1 Then
												ligneFichier("SOC_AD2") = PymtInfrmtn.Cdtr.PstlAdr.AdrLineCollection(1)
											End If
										End If
									End If
							End Select
						End If

						' Stores the caller's message, as in the other cases.
						ligneFichier("RAPPORT_CONFORMITE_REMISE") = strMsgErreur

						ligneFichier("ID_LOT_OPERATION") = intNumOperation

						TableDetailFichierDeRemise.Rows.Add(ligneFichier)

						' Index of this batch's header, used to copy labels into its details and
						' later to write the totals.
						intSortie = TableDetailFichierDeRemise.Rows.Count - 1

						' One detail row per direct-debit transaction; the other party here is the
						' debtor.
						For Each DrctDbtInfrmtn As SDD.DirectDebitTransactionInformation9 In PymtInfrmtn.DrctDbtTxInfCollection

							'ID_LOT_OPERATION
							intNumOperation = intNumOperation + 1

							ligneFichier = Nothing
							ligneFichier = TableDetailFichierDeRemise.NewRow

							'CODE_ENREGISTREMENT
							ligneFichier("CODE_ENREGISTREMENT") = "DDTI"

							'CODE_OPERATION
							ligneFichier("CODE_OPERATION") = strCodeEnregistrement

							'NOM_FICHIER
							ligneFichier("NOM_FICHIER") = nomFichier

							'CHEMIN_COMPLET_FICHIER
							ligneFichier("CHEMIN_COMPLET_FICHIER") = strFichierDeRemise

							'ID_REMISE
							ligneFichier("ID_REMISE") = intNumRemise

							'ID_LOT_OPERATION
							ligneFichier("ID_LOT_OPERATION") = intNumOperation

							'DOM_BANCAIRE_OPERANT
							ligneFichier("DOM_BANCAIRE_OPERANT") = DrctDbtInfrmtn.DbtrAgt.FinInstnId.BIC

							'NOM_OPERANT
							ligneFichier("NOM_OPERANT") = DrctDbtInfrmtn.Dbtr.Nm

							'IBAN_OPERANT
							ligneFichier("IBAN_OPERANT") = DrctDbtInfrmtn.DbtrAcct.Id.IBAN

							'TYPE_IBAN
							ligneFichier("TYPE_IBAN") = "1"

							'REF_OPERATION
							ligneFichier("REF_OPERATION") = DrctDbtInfrmtn.PmtId.EndToEndId

							'MONTANT_OPERATION
							ligneFichier("MONTANT_OPERATION") = DrctDbtInfrmtn.InstdAmt.Value

							'TYPE_REMISE
							ligneFichier("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(intSortie)("TYPE_REMISE")
							' The next two fields come from the mandate information: VIR_MOTIF4
							' gets the mandate identifier and DATE_VALEUR gets the mandate
							' signature date.
							ligneFichier("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(intSortie)("TYPE_FICHIER")

							'VIR_MOTIF4
							ligneFichier("VIR_MOTIF4") = DrctDbtInfrmtn.DrctDbtTx.MndtRltdInf.MndtId

							'DATE_VALEUR
							ligneFichier("DATE_VALEUR") = DrctDbtInfrmtn.DrctDbtTx.MndtRltdInf.DtOfSgntr

							'ADRESSE_OPERANT
							If Not IsNothing(DrctDbtInfrmtn.Dbtr.PstlAdr) Then
								' The debtor's first address line goes to ADRESSE_OPERANT and the
								' second to VILLE_OPERANT.
								If DrctDbtInfrmtn.Dbtr.PstlAdr.AdrLineCollection.Count > 0 Then
									ligneFichier("ADRESSE_OPERANT") = DrctDbtInfrmtn.Dbtr.PstlAdr.AdrLineCollection(0)
								End If

								'VILLE_OPERANT
								If DrctDbtInfrmtn.Dbtr.PstlAdr.AdrLineCollection.Count > 1 Then
									ligneFichier("VILLE_OPERANT") = DrctDbtInfrmtn.Dbtr.PstlAdr.AdrLineCollection(1)
								End If

								'CODE_PAYS
								If Not IsNothing(DrctDbtInfrmtn.Dbtr.PstlAdr.Ctry) Then
									If DrctDbtInfrmtn.Dbtr.PstlAdr.Ctry.Length > 0 Then
										ligneFichier("CODE_PAYS") = DrctDbtInfrmtn.Dbtr.PstlAdr.Ctry
									End If
								End If
							End If

							'CODE_ECO
							If (Not IsNothing(DrctDbtInfrmtn.RgltryRptgCollection) AndAlso (DrctDbtInfrmtn.RgltryRptgCollection.Count() > 0) AndAlso Not IsNothing(DrctDbtInfrmtn.RgltryRptgCollection(0).DtlsCollection) AndAlso DrctDbtInfrmtn.RgltryRptgCollection(0).DtlsCollection.Count > 0) Then
								' Only the first detail of the first regulatory report is used,
								' after each level has been checked for Nothing or an empty
								' collection.
								ligneFichier("CODE_ECO") = DrctDbtInfrmtn.RgltryRptgCollection(0).DtlsCollection(0).Cd
							End If

							'VIR_MOTIF1
							If (Not IsNothing(DrctDbtInfrmtn.RmtInf) AndAlso Not IsNothing(DrctDbtInfrmtn.RmtInf.UstrdCollection) AndAlso DrctDbtInfrmtn.RmtInf.UstrdCollection.Count > 0) Then
								' Only the first unstructured remittance line is kept.
								ligneFichier("VIR_MOTIF1") = DrctDbtInfrmtn.RmtInf.UstrdCollection(0)
							End If

							'NOM_OPERANT_BIS
							If Not IsNothing(DrctDbtInfrmtn.UltmtDbtr) Then
								' The ultimate debtor fills the *_OPERANT_BIS columns.
								ligneFichier("NOM_OPERANT_BIS") = DrctDbtInfrmtn.UltmtDbtr.Nm

								'ADRESSE_OPERANT_BIS
								If Not IsNothing(DrctDbtInfrmtn.UltmtDbtr.PstlAdr) Then
									'ADRESSE1_OPERANT_BIS
									If DrctDbtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection.Count > 0 Then
										ligneFichier("ADRESSE1_OPERANT_BIS") = DrctDbtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection(0)
									End If

									'ADRESSE2_OPERANT_BIS
									If DrctDbtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection.Count > 1 Then
										ligneFichier("ADRESSE2_OPERANT_BIS") = DrctDbtInfrmtn.UltmtDbtr.PstlAdr.AdrLineCollection(1)
									End If

									'CODE_PAYS_OPERANT_BIS
									If Not IsNothing(DrctDbtInfrmtn.UltmtDbtr.PstlAdr.Ctry) Then
										If DrctDbtInfrmtn.UltmtDbtr.PstlAdr.Ctry.Length > 0 Then
											ligneFichier("CODE_PAYS_OPERANT_BIS") = DrctDbtInfrmtn.UltmtDbtr.PstlAdr.Ctry
										End If
									End If
								End If

								'IDENTIFIANT_OPERANT_BIS
								ligneFichier("IDENTIFIANT_OPERANT_BIS") = DrctDbtInfrmtn.UltmtDbtr.Id

							End If

							' Adds this debit's amount to the batch total written back below.
							montantGlobalRemise = montantGlobalRemise + CDbl(ligneFichier("MONTANT_OPERATION"))

							TableDetailFichierDeRemise.Rows.Add(ligneFichier)

							nbOperationsParRemise = nbOperationsParRemise + 1
							nbOperationsTotal = nbOperationsTotal + 1

						Next

						' The next batch gets the following number; this batch's header is still
						' reached through intSortie.
						intNumRemise = intNumRemise + 1

						' Header back-fill with the batch's transaction count and amount sum.
						TableDetailFichierDeRemise.Rows(intSortie)("NB_OPERATIONS") = nbOperationsParRemise
						TableDetailFichierDeRemise.Rows(intSortie)("MONTANT_TOTAL_REMISE") = montantGlobalRemise

					Next

				Case Else

					' No rows are added for an unrecognised document, and the message replaces
					' whatever the caller passed in.
					strMsgErreur = General.Traduire("Ce fichier XML ne contient pas d'opérations bancaires connues.")

			End Select

		Catch ex As Exception

			' Builds file information from the path so the error report can identify the file
			' being processed.
			Dim objFileInfo As New FileInfo(strFichierDeRemise)
			strMsgErreur = General.Traduire("Erreur lors du traitement du fichier.")
			' Reports record code "PII", operation 0 and the batch number reached when the failure
			' happened. Rows already added by this method are not removed here.
			TransmissionErreurFichierRemise(strMsgErreur, "PII", 0, intNumRemise, objFileInfo, Nothing)
			objFileInfo = Nothing

		End Try


	End Sub
#End Region

End Module

Imports SoldeLia.Tracage
Imports SoldeLia.BaseDeDonnees
Imports System.Text.RegularExpressions
Imports System.Data.Common

Partial Public Module General
	''' <summary>
	''' The active profile name, which LireFichierIniBpeuro uses to choose the profile.
	''' </summary>
	Public gstrNomUtilisateurProfilEnCours As String
	Public gstrCheminRemises As String
	Public gblnGestionDesProfilsActivee As Boolean

	''' <summary>
	''' Calcul la clef de contrôle IBAN
	''' </summary>
	''' <param name="pValeur">Une chaine de caractère du format attendu (ex: DE422437373778373)</param>
	''' <returns>Renvoi la clef de contrôle (ex 42)</returns>
	''' <remarks></remarks>
	Public Function CalculerClefIban(ByVal pValeur As String) As String

		Dim i As Integer, intMod As Integer = 0 'initialise le reste 0
		Dim j As Integer
		Dim k As String, strConv As String
		Dim strClef As String = "22"
		j = Len(Trim(pValeur))
		Try
			' The first four characters (country code and check digits) are moved to the end
			' before conversion, as the IBAN check requires. A string shorter than four characters
			' throws here, and an empty string is returned.
			pValeur = pValeur.Substring(4, pValeur.Length - 4) & pValeur.Substring(0, 4)
			'Boucle de transfo des lettres en chiffre 
			strConv = ""
			For i = 1 To j
				k = Mid(pValeur, i, 1)
				If Not IsNumeric(k) Then
					' Letters become two-digit numbers: A gives 10, D gives 13 (Asc 68 - 55) and Z
					' gives 35. A character that is neither a digit nor an uppercase letter yields
					' a value the mod loop does not expect.
					strConv = strConv & (Asc(k) - 55).ToString
				Else
					strConv = strConv & k
				End If
			Next

			' The long digit string is reduced nine digits at a time so every CInt stays below
			' Int32.MaxValue. The remainder, at most two digits, is put back in front of the rest,
			' so the result equals the whole number mod 97.
			Do While strConv.Length > 9
				intMod = CInt(strConv.Substring(0, 9)) Mod 97
				strConv = CStr(intMod) & strConv.Substring(9)
			Loop

			intMod = CInt(strConv.Substring(0)) Mod 97
			' The check digits are 98 minus the remainder, padded to two digits. For example, a
			' remainder of 95 gives "03". With the check-digit positions holding "00", this is the
			' standard IBAN key.
			strClef = Format(98 - intMod, "00")

		Catch ex As Exception
			strClef = String.Empty
		End Try

		' On any exception the function returns an empty string, so callers can tell a computed
		' key from an error.
		Return strClef

	End Function

	''' <summary>
	''' Renvoie le nom de la banque à partir de son code CB
	''' </summary>
	''' <param name="strCB">Code banque</param>
	''' <param name="strBic">ref code bic</param>
	''' <returns>String</returns>
	''' <remarks></remarks>
	Public Function GetBanqueFromCodeBanque(ByVal strCB As String, Optional ByRef strBic As String = Nothing) As String
		Dim drBanque As DataRow
		drBanque = RecupererDonneesDataRow("SELECT NOM_BANQUE, BIC FROM BANQUE WHERE CODE_BANQUE = '" & ProtegerValeurSql(Crypter(strCB)) & "'", ListeBDD.BPBQUEAG, Nothing, True, -1, Nothing, Nothing)
		If drBanque Is DBNull.Value OrElse drBanque Is Nothing Then
			Return Nothing
		Else
			' strBic is set only when a row is found. On Nothing it keeps the caller's value.
			strBic = DeCrypter(CStr(drBanque.Item("BIC")))
			Return DeCrypter(CStr(drBanque.Item("NOM_BANQUE")))
		End If

	End Function


	''' <summary>
	''' Renvoie l'agence à partir du code banque + code guichet.
	''' </summary>
	''' <param name="strCB">Code banque.</param>
	''' <param name="strCG">Code guichet.</param>
	''' <param name="strBic">Reférence à  un BIC</param>
	''' <returns>Libelle de l'agence.</returns>
	''' <remarks></remarks>
	Public Function GetAgenceFromCodeBanqueCodeGuichet(ByVal strCB As String, ByVal strCG As String, Optional ByRef strBic As String = Nothing) As String
		Dim drAgence As DataRow
		drAgence = RecupererDonneesDataRow("SELECT LIBELLE2_AGENCE, BIC FROM AGENCE WHERE CODE_BANQUE = '" & ProtegerValeurSql(Crypter(strCB)) & "' AND CODE_AGENCE = '" & ProtegerValeurSql(Crypter(strCG)) & "'", ListeBDD.BPBQUEAG, Nothing, True, -1, Nothing, Nothing)
		If drAgence Is Nothing Then
			Return Nothing
		Else
			strBic = DeCrypter(CStr(drAgence.Item("BIC")))
			Return DeCrypter(CStr(drAgence.Item("LIBELLE2_AGENCE")))
		End If
	End Function

	''' <summary>
	''' Recuperer le nom banque et l'adresse à  partir d'un BIC.
	''' </summary>
	''' <param name="strBic">BIC de la banque.</param>
	''' <returns>Nom Banque.</returns>
	''' <remarks></remarks>
	Public Function GetAgenceFromCodeBic(ByVal strBic As String) As String
		Dim crBicCrypte As String = ProtegerValeurSql(Crypter(strBic))
		Dim drBanque As DataRow

		' Banks not found in the SWIFT table are looked up in the intermediary-bank table.
		drBanque = RecupererDonneesDataRow("SELECT InstitutionName FROM BANQUE WHERE IbanBicCode = '" & crBicCrypte & "' OR UniqueBicCode = '" & crBicCrypte & "'", ListeBDD.SWIFT_BICPlusIBAN, Nothing, True, -1, Nothing, Nothing)
		If drBanque Is Nothing Then
			Return GetBanqueIntFromBIC(strBic)
		Else
			Dim strBanque As String = DeCrypter(CStr(drBanque.Item("InstitutionName")))

			' The text from "FORMERLY" onward is cut off. For example, "NEW BANK FORMERLY OLD
			' BANK" becomes "NEW BANK".
			Dim intPos As Integer = InStr(strBanque, "FORMERLY")
			If intPos > 0 Then
				strBanque = Trim(Left(strBanque, intPos - 1))
			End If

			Return strBanque
		End If
	End Function

	''' <summary>
	''' Récupérer le codeBankBanque à partir d'un BIC.
	''' </summary>
	''' <param name="strBic">BIC de la banque.</param>
	''' <returns>Nom Banque.</returns>
	''' <remarks></remarks>
	Public Function GetCodeBanqueFromBIC(ByVal strBic As String) As String
		' A BIC ending in "XXX" is also matched by its first eight characters, so an 11-character
		' BIC finds a row stored under its 8-character form.
		Dim strSqlAdd As String = If(strBic.ToUpper.EndsWith("XXX"), " OR IbanBicCode = '" & ProtegerValeurSql(Crypter(CutString(strBic, 8))) & "' OR UniqueBicCode = '" & ProtegerValeurSql(Crypter(CutString(strBic, 8))) & "'", "")
		Dim drBanque As DataRow

		drBanque = RecupererDonneesDataRow("SELECT UniqueIbanNationalId FROM BANQUE WHERE IbanBicCode = '" & ProtegerValeurSql(Crypter(strBic)) & "' OR UniqueBicCode = '" & ProtegerValeurSql(Crypter(strBic)) & "'" & strSqlAdd, ListeBDD.SWIFT_BICPlusIBAN, Nothing, True, -1, Nothing, Nothing)
		If drBanque Is Nothing Then
			Return String.Empty
		Else
			' Only the first five characters of the national identifier are kept as the bank code.
			Return CutString(DeCrypter(CStr(drBanque.Item("UniqueIbanNationalId"))), 5)
		End If
	End Function

	''' <summary>
	''' Recuperer le nom de la banque intermédia à partir d'un Bic
	''' </summary>
	''' <param name="strBic">Bic Banque</param>
	''' <returns>Nom de la banque</returns>
	''' <remarks></remarks>
	Public Function GetBanqueIntFromBIC(ByVal strBic As String) As String
		Dim crBicCrypte As String = ProtegerValeurSql(Crypter(strBic))
		Dim drBanque As DataRow

		drBanque = RecupererDonneesDataRow("SELECT BQE_NOM FROM BANQUE WHERE BQE_BIC = '" & crBicCrypte & "'", ListeBDD.BPBQUEINT, Nothing, True, -1, Nothing, Nothing)
		If drBanque Is Nothing Then
			Return Nothing
		Else
			Return DeCrypter(CStr(drBanque.Item("BQE_NOM")))
		End If
	End Function

	''' <summary>
	''' Renvoie la code banque à partir du RIB.
	''' </summary>
	''' <param name="strRib">Rib.</param>
	''' <returns>Nom Banque.</returns>
	''' <remarks></remarks>
	Public Function GetCodeBanqueFromRIB(ByVal strRib As String) As String
		Dim strValeur As String
		Try
			' Spaces are removed before slicing. A RIB is cut as 5 bank digits, 5 branch digits,
			' 11 account characters and 2 key digits (23 in all). Input that is too short, or
			' Nothing, returns "".
			strValeur = strRib.Replace(" ", "").Substring(0, 5)
		Catch ex As Exception
			Return ""
		Finally
		End Try
		Return strValeur
	End Function

	''' <summary>
	''' Renvoie la code guichet à partir du RIB.
	''' </summary>
	''' <param name="strRib">Rib.</param>
	''' <returns>Nom Banque.</returns>
	''' <remarks></remarks>
	Public Function GetCodeGuichetFromRIB(ByVal strRib As String) As String
		Dim strValeur As String
		Try
			' Branch code: characters 6 to 10 of the space-free RIB. Returns "" when the RIB is
			' shorter than 10.
			strValeur = strRib.Replace(" ", "").Substring(5, 5)
		Catch ex As Exception
			Return ""
		Finally
		End Try
		Return strValeur
	End Function

	''' <summary>
	''' Renvoie la Numero de compte à partir du RIB.
	''' </summary>
	''' <param name="strRib">Rib.</param>
	''' <returns>Nom Banque.</returns>
	''' <remarks></remarks>
	Public Function GetNumeroDeCompteFromRIB(ByVal strRib As String) As String
		Dim strValeur As String
		Try
			' Account number: characters 11 to 21. Returns "" when the RIB is shorter than 21.
			strValeur = strRib.Replace(" ", "").Substring(10, 11)
		Catch ex As Exception
			Return ""
		Finally
		End Try
		Return strValeur
	End Function

	''' <summary>
	''' Renvoie la Clef RIB à partir du RIB.
	''' </summary>
	''' <param name="strRib">Rib.</param>
	''' <returns>Nom Banque.</returns>
	''' <remarks></remarks>
	Public Function GetClefRibFromRIB(ByVal strRib As String) As String
		Dim strValeur As String
		Try
			' RIB key: characters 22 to 23. Returns "" when the RIB is shorter than 23.
			strValeur = strRib.Replace(" ", "").Substring(21, 2)
		Catch ex As Exception
			Return ""
		Finally
		End Try
		Return strValeur
	End Function

	''' <summary>
	''' Renvoie le BIC à partir d'un IBAN
	''' </summary>
	''' <param name="strIban">Le code iban</param>
	''' <returns>Une string contenant le bic de la banque ou null si pas trouvé</returns>
	''' <remarks></remarks>
	Function GetBicFromIban(ByVal strIban As String) As String
		Dim intPositionBic As Integer = 0
		Dim strSql As String = String.Empty

		'On récupère la position du BIC dans l'IBAN
		If strIban.Length < 4 Then : Return Nothing : End If

		Dim DtPosition As New DataTable
		DtPosition = Nothing
		strSql = "SELECT TAILLE, BankIdentifierPosition FROM TAILLE_CODE_BANQUE WHERE CODE_PAYS = '" & ProtegerValeurSql(strIban.Substring(0, 2)) & "';"
		DtPosition = RecupererDonneesBase(strSql, ListeBDD.SWIFT_BICPlusIBAN, True, Nothing, -1, Nothing, Nothing)

		' No size row for the two-letter country code means the BIC cannot be located, and the
		' function returns Nothing.
		If DtPosition Is Nothing OrElse DtPosition.Rows.Count = 0 Then : Return Nothing : End If

		'Extraction du code BIC
		If strIban.Length < DirectCast(DtPosition.Rows(0)("TAILLE"), Integer) + 4 Then : Return Nothing : End If
		intPositionBic = CInt(DtPosition.Rows(0)("BankIdentifierPosition"))
		Dim intTaille As Integer = CInt(DtPosition.Rows(0)("TAILLE"))
		' BankIdentifierPosition is 1-based, hence the minus one. TAILLE is the length of the bank
		' identifier read from that position.
		If strIban.Length < intPositionBic - 1 + intTaille Then : Return Nothing : End If
		Dim strBicData As String = strIban.Substring(intPositionBic - 1, intTaille)
		If strIban.Length < intTaille + 4 Then : Return Nothing : End If

		Dim drBanque As DataRow = RecupererDonneesDataRow("SELECT * FROM BANQUE WHERE " & _
		" UniqueIbanNationalId = '" & ProtegerValeurSql(Crypter(strBicData)) & "'" & _
		" AND IbanCountryCode = '" & ProtegerValeurSql(Crypter(strIban.Substring(0, 2))) & "'", ListeBDD.SWIFT_BICPlusIBAN, Nothing, True, -1, Nothing, Nothing)
		If drBanque IsNot Nothing Then
			' The IBAN BIC is preferred; UniqueBicCode is the fallback when it is empty.
			If Not IsEmpty(drBanque("IbanBicCode"), True) Then
				Return DeCrypter(TransformeCStr(drBanque("IbanBicCode"), False, True))
			Else
				Return DeCrypter(TransformeCStr(drBanque("UniqueBicCode"), False, True))
			End If
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Renvoie le nom de la banque à partir d'un Iban
	''' </summary>
	''' <param name="strIban">Le code iban</param>
	''' <returns>Une string contenant le nom de la banque ou null si pas trouvé</returns>
	''' <remarks></remarks>
	Function GetNomBankFromIban(ByVal strIban As String) As String
		Dim lngTaille As Integer
		'On récupère la position du BIC dans l'IBAN
		If strIban.Length < 4 Then : Return Nothing : End If

		lngTaille = TransformeCInt(RecupererDonneeChamp(ListeBDD.SWIFT_BICPlusIBAN, "TAILLE_CODE_BANQUE", _
												 "TAILLE", "CODE_PAYS = '" & ProtegerValeurSql(strIban.Substring(0, 2)) & "'", "", Nothing, Nothing), 10D)

		If strIban.Length < lngTaille + 4 Then : Return Nothing : End If

		' Here the national identifier is always read right after the country code and check
		' digits (index 4), not from a per-country position.
		Dim drBanque As DataRow = RecupererDonneesDataRow("SELECT * FROM BANQUE WHERE " & _
		" UniqueIbanNationalId = '" & ProtegerValeurSql(Crypter(strIban.Substring(4, lngTaille))) & "'", ListeBDD.SWIFT_BICPlusIBAN, Nothing, True, -1, Nothing, Nothing)
		If drBanque IsNot Nothing Then
			Return DeCrypter(TransformeCStr(drBanque("InstitutionName"), False, True))
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Renvoie si trouvé BIC + NomBank + NomAgence à partir d'un Iban
	''' </summary>
	''' <param name="strIban">Le code iban en entrée</param>
	''' <param name="strBICBank">Le code bic en sortie</param>
	''' <param name="strNomBank">Le nom de la banque en sortie</param>
	''' <param name="strNomAgence">Le nom de l'agence en sortie</param>
	''' <returns>False si l'IBAN est trop court, True sinon</returns>
	''' <remarks></remarks>
	Public Function GetBankFromIban(ByVal strIban As String, _
	 ByRef strBICBank As String, _
	 ByRef strNomBank As String, _
	 ByRef strNomAgence As String _
											) As Boolean

		Dim lngTaille As Integer
		'On récupère la position du BIC dans l'IBAN
		If strIban.Length < 4 Then : Return Nothing : End If

		lngTaille = TransformeCInt(RecupererDonneeChamp(ListeBDD.SWIFT_BICPlusIBAN, "TAILLE_CODE_BANQUE", _
												 "TAILLE", "CODE_PAYS = '" & ProtegerValeurSql(strIban.Substring(0, 2)) & "'", "", Nothing, Nothing), 10D)

		If strIban.Length < lngTaille + 4 Then : Return Nothing : End If

		Dim drBanque As DataRow = RecupererDonneesDataRow("SELECT * " & _
		"FROM BANQUE WHERE " & _
		"UniqueIbanNationalId = '" & ProtegerValeurSql(Crypter(strIban.Substring(4, lngTaille))) & "'" _
		, ListeBDD.SWIFT_BICPlusIBAN, Nothing, True, -1, Nothing, Nothing)

		' When no row matches, the function still returns True and the ByRef outputs keep their
		' incoming values.
		If drBanque IsNot Nothing Then

			strNomAgence = DeCrypter(TransformeCStr(drBanque("InstitutionName"), False, True))

			If Not IsEmpty(drBanque("IbanBicCode"), True) Then
				strBICBank = DeCrypter(TransformeCStr(drBanque("IbanBicCode"), False, True))
			Else
				strBICBank = DeCrypter(TransformeCStr(drBanque("UniqueBicCode"), False, True))
			End If


			' For French IBANs, the bank name comes from the row for the 5-digit bank code
			' followed by "00000", the bank-level entry. The exact row's institution name is used
			' when that entry is absent.
			If strIban.Substring(0, 2) = "FR" Then

				Dim drBanque1 As DataRow = RecupererDonneesDataRow("SELECT * " & _
				"FROM BANQUE WHERE " & _
				"UniqueIbanNationalId = '" & ProtegerValeurSql(Crypter(strIban.Substring(4, 5) & "00000")) & "'" _
				, ListeBDD.SWIFT_BICPlusIBAN, Nothing, True, -1, Nothing, Nothing)
				If drBanque1 IsNot Nothing Then
					strNomBank = DeCrypter(TransformeCStr(drBanque1("InstitutionName"), False, True))
				Else
					strNomBank = strNomAgence
				End If

			Else
				strNomBank = strNomAgence
			End If

		End If


		Return True

	End Function

	''' <summary>
	''' Renvoie le DosCodeFromRib.
	''' </summary>
	''' <param name="strRib">Rib.</param>
	''' <returns>
	''' Le DosCode
	''' </returns>
	''' <remarks></remarks>
	Public Function GetDosCodeFromRIB(ByVal strRib As String) As String
		strRib = strRib.Replace(" ", "")

		' A 21-character RIB has no two-character key. The value from GeneralControlerRib is
		' appended so that GetClefRibFromRIB can read positions 22 to 23.
		If strRib.Length = 21 Then : strRib = strRib & GeneralControlerRib(strRib & "00")
		End If

		Dim strCondition As String = String.Format("DOS_CB = '{0}' AND DOS_CG = '{1}' AND DOS_COMPTE = '{2}' AND DOS_CLERIB = '{3}'", ProtegerValeurSql(GetCodeBanqueFromRIB(strRib)), ProtegerValeurSql(GetCodeGuichetFromRIB(strRib)), ProtegerValeurSql(GetNumeroDeCompteFromRIB(strRib)), ProtegerValeurSql(GetClefRibFromRIB(strRib)))
		Return RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), "DOMICILIATION_SOCIETE", "DOS_CODE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie le DosCodeFromBBAN.
	''' </summary>
	''' <param name="strBban">Bban.</param>
	''' <param name="strDevise">Bban.</param>
	''' <returns>
	''' Le DosCode
	''' </returns>
	''' <remarks></remarks>
	Public Function GetDosCodeFromBBAN(ByVal strBban As String, ByVal strDevise As String) As String
		strBban = strBban.Replace(" ", "")
		' DOS_TYPE is fixed at 2 for this BBAN lookup.
		Dim strCondition As String = String.Format("DOS_IBAN = '{0}' AND DOS_TYPE = '{1}' AND DOS_DEVISE = '{2}'", ProtegerValeurSql(strBban), 2, ProtegerValeurSql(strDevise))
		Return RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), "DOMICILIATION_SOCIETE", "DOS_CODE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie le DosCodeFromRib avec devise
	''' </summary>
	''' <param name="strRib">Le rib</param>
	''' <param name="strDevise">La devise</param>
	''' <returns>Le DosCode</returns>
	''' <remarks></remarks>
	Public Function GetDosCodeFromRIBDevise(ByVal strRib As String, ByVal strDevise As String) As String
		strRib = strRib.Replace(" ", "")

		If strRib.Length = 21 Then
			strRib = strRib & GeneralControlerRib(strRib & "00")
		End If

		Dim strCondition As String = String.Format("DOS_CB = '{0}' AND DOS_CG = '{1}' AND DOS_COMPTE = '{2}' AND DOS_CLERIB = '{3}' AND DOS_DEVISE = '{4}'", _
		 ProtegerValeurSql(GetCodeBanqueFromRIB(strRib)), ProtegerValeurSql(GetCodeGuichetFromRIB(strRib)), _
		 ProtegerValeurSql(GetNumeroDeCompteFromRIB(strRib)), ProtegerValeurSql(GetClefRibFromRIB(strRib)), ProtegerValeurSql(strDevise))

		Return RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), _
		 "DOMICILIATION_SOCIETE", "DOS_CODE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie le DosCodeFromRib VIA MEMOIRE
	''' </summary>
	''' <param name="strRib">Le rib</param>
	''' <returns><p>Le DosCode</p>
	''' <p>Utilisation lors du calcul de l'intitulé de compte (rapide)</p></returns>
	''' <remarks></remarks>
	Public Function GetDosCodeFromRIBMemoire(ByVal strRib As String) As String
		strRib = strRib.Replace(" ", "")

		If strRib.Length = 21 Then
			strRib = strRib & GeneralControlerRib(strRib & "00")
		End If

		Dim strCondition As String = String.Format("DOS_CB = '{0}' AND DOS_CG = '{1}' AND DOS_COMPTE = '{2}' AND DOS_CLERIB = '{3}'", _
		 GetCodeBanqueFromRIB(strRib), GetCodeGuichetFromRIB(strRib), _
		 GetNumeroDeCompteFromRIB(strRib), GetClefRibFromRIB(strRib))

		' The key values and the column names are matched by position, so both arrays must stay in
		' the same order.
		Dim strReturnValue As String = RecupererDonneeChampMemoire(ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_CODE", _
													 New Object() {GetCodeBanqueFromRIB(strRib), GetCodeGuichetFromRIB(strRib), GetNumeroDeCompteFromRIB(strRib), GetClefRibFromRIB(strRib)}, _
													 New String() {"DOS_CB", "DOS_CG", "DOS_COMPTE", "DOS_CLERIB"})

		Return strReturnValue
	End Function

	''' <summary>
	''' Renvoie le Doscode à partir d'un Rib si l'entrée est un RIB
	''' ou d'un IBAN si l'entrée est un IBAN
	''' </summary>
	''' <param name="strRib">Le rib ou l'IBAN</param>
	''' <param name="strDevise">La devise</param>
	''' <returns>Un string contenant le doscode ou null si pas trouvé</returns>                         
	''' <remarks></remarks>
	Public Function GetDosCodeFromRibIban(ByVal strRib As String, Optional ByVal strDevise As String = "") As String
		' Empty input stops here, before Chars(0) below would throw.
		If IsEmpty(strRib, True) Then : Return Nothing : End If

		Dim strDosCode As String
		' An exact match on the stored IBAN, uppercased, is tried first. The currency filter is
		' added only when a currency is given.
		strDosCode = RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), "DOMICILIATION_SOCIETE", "DOS_CODE", "DOS_IBAN = '" & ProtegerValeurSql(strRib.ToUpper) & "'" & _
		  If(strDevise = String.Empty, "", " AND DOS_DEVISE = '" & ProtegerValeurSql(strDevise) & "'"), "", Nothing, Nothing)

		If strDosCode Is Nothing AndAlso strDevise = String.Empty Then
			' A leading letter marks an IBAN. Dropping the country code and check digits leaves
			' the BBAN, which for a French account is the RIB.
			If Char.IsLetter(CChar(strRib.Chars(0))) Then : strRib = strRib.Substring(4) : End If
			strDosCode = GetDosCodeFromRIB(strRib)
		ElseIf strDosCode Is Nothing AndAlso strDevise <> String.Empty Then
			If Char.IsLetter(CChar(strRib.Chars(0))) Then : strRib = strRib.Substring(4) : End If
			strDosCode = GetDosCodeFromRIBDevise(strRib, strDevise)
		End If

		Return strDosCode
	End Function

	''' <summary>
	''' Renvoie le Doscode à partir d'un Rib si l'entrée est un RIB
	''' ou d'un IBAN si l'entrée est un IBAN (INFO SOUS MEMOIRE)
	''' </summary>
	''' <param name="strRib">Le rib ou l'IBAN</param>
	''' <param name="strDevise">La devise</param>
	''' <returns>Un string contenant le doscode ou null si pas trouvé</returns>                         
	''' <remarks><p>Utilisation lors du calcul de l'intitulé de compte (rapide) FRS Terr au 06/10/2010</p></remarks>
	Public Function GetDosCodeFromRibIbanMemoire(ByVal strRib As String, Optional ByVal strDevise As String = "") As String
		If IsEmpty(strRib, True) Then : Return Nothing : End If

		Dim strDosCode As String = String.Empty
		If strDevise = String.Empty Then
			strDosCode = RecupererDonneeChampMemoire(ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_CODE", _
																New Object() {strRib.ToUpper}, _
																New String() {"DOS_IBAN"})
		Else
			strDosCode = RecupererDonneeChampMemoire(ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_CODE", _
																	 New Object() {strRib.ToUpper, strDevise.ToUpper}, _
																	 New String() {"DOS_IBAN", "DOS_DEVISE"})
		End If

		' This RIB fallback does not filter by currency, even when strDevise was given.
		If strDosCode Is Nothing Then
			If Char.IsLetter(CChar(strRib.Chars(0))) Then : strRib = strRib.Substring(4) : End If
			strDosCode = GetDosCodeFromRIBMemoire(strRib)
		End If

		Return strDosCode
	End Function

	''' <summary>
	''' Appel de la requete optimisée pour obtenir le numero d'emetteur
	''' </summary>
	''' <param name="intDosCode"></param>
	''' <param name="strApplCode"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetNumeroEmetteurFromDosCode(ByVal intDosCode As Int32, ByVal strApplCode As String) As String
		' An empty application code or a negative DosCode returns Nothing without a lookup.
		If IsEmpty(strApplCode, True) OrElse intDosCode < 0 Then : Return Nothing : End If
		Dim strNoEmetteurs As Object
		strNoEmetteurs = RecupererDonneeChampMemoire(ListeBDDMemoire.SE_SOC_NO_EMETTEUR, "DOS_EMETTEUR", _
																	New Object() {intDosCode, strApplCode}, _
																	New String() {"DOS_CODE", "APPL_CODE"})
		Return TransformeCStr(strNoEmetteurs, False, True)
	End Function

	''' <summary>
	''' Renvoie le DodCodeFromRib.
	''' </summary>
	''' <param name="strRib">Le Rib.</param>
	''' <returns>Le Dodcode associé au Rib</returns>
	''' <remarks></remarks>
	Public Function GetDodCodeFromRIB(ByVal strRib As String) As String
		Dim strCondition As String = String.Format("DOD_CB = '{0}' AND DOD_CG = '{1}' AND DOD_COMPTE = '{2}' AND DOD_CLERIB = '{3}'", ProtegerValeurSql(GetCodeBanqueFromRIB(strRib)), ProtegerValeurSql(GetCodeGuichetFromRIB(strRib)), ProtegerValeurSql(GetNumeroDeCompteFromRIB(strRib)), ProtegerValeurSql(GetClefRibFromRIB(strRib)))
		Return RecupererDonneeChamp(ListeModule.ModulePrelevement.BDD(), "DOMICILIATION_DESTINATAIRE", "DOD_CODE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie le dodcode From Iban
	''' </summary>
	''' <param name="strIBAN"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetDodCodeFromIBAN(ByVal strIBAN As String, Optional ByVal blnIsB2B As Boolean = False) As String
		Dim strCondition As String = String.Format("DOD_IBAN = '{0}'", ProtegerValeurSql(strIBAN))
		' The B2B flag selects the database of the B2B direct-debit module instead of the core
		' one.
		Return RecupererDonneeChamp(If(blnIsB2B, ListeModule.ModuleSEPADebitDirectB2B, ListeModule.ModuleSEPADebitDirect).BDD(), "DOMICILIATION_DESTINATAIRE", "DOD_CODE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie le DobCodeFromRib.
	''' </summary>
	''' <param name="strRib">Le Rib.</param>
	''' <returns>Le DobCode associé au Rib</returns>
	''' <remarks></remarks>
	Public Function GetDobCodeFromRIB(ByVal strRib As String) As String
		Dim strCondition As String = String.Format("DOB_CB = '{0}' AND DOB_CG = '{1}' AND DOB_COMPTE = '{2}' AND DOB_CLERIB = '{3}'", ProtegerValeurSql(GetCodeBanqueFromRIB(strRib)), ProtegerValeurSql(GetCodeGuichetFromRIB(strRib)), ProtegerValeurSql(GetNumeroDeCompteFromRIB(strRib)), ProtegerValeurSql(GetClefRibFromRIB(strRib)))
		Return RecupererDonneeChamp(ListeModule.ModuleVirement.BDD(), "DOMICILIATION_BENEFICIAIRE", "DOB_CODE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie le DobCodeFromIBAN.
	''' </summary>
	''' <param name="strIBAN">L'IBAN.</param>
	''' <returns>Le DodCode associé a l'IBAN</returns>
	''' <remarks></remarks>
	Public Function GetDobCodeFromIBAN(ByVal strIBAN As String) As String
		Dim strCondition As String = String.Format("DOB_IBAN = '{0}'", ProtegerValeurSql(strIBAN))
		Return RecupererDonneeChamp(ListeModule.ModuleSEPACreditTransfert.BDD(), "DOMICILIATION_BENEFICIAIRE", "DOB_CODE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie l'IdBanque à partir d'un DobCode
	''' </summary>
	''' <param name="strDobCode"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetIdBanqueFromDobCode(ByVal strDobCode As String) As String
		Dim lngDobCode As Long
		' Only a value that parses as a Long is accepted. It is then written unquoted with the
		' invariant culture, so no group separators enter the SQL text.
		If Not Long.TryParse(strDobCode, lngDobCode) Then : Return Nothing : End If
		Dim strCondition As String = String.Format("DOB_CODE = {0}", lngDobCode.ToString(System.Globalization.CultureInfo.InvariantCulture))
		Return RecupererDonneeChamp(ListeModule.ModuleSEPACreditTransfert.BDD(), "DOMICILIATION_BENEFICIAIRE", "ID_BANQUE", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie l'Id_Benef associé a un benefcode SCT donné.
	''' </summary>
	''' <param name="strBenefCodeSCT">Le benefcode du Benef.</param>
	''' <returns>L'ID_BENEF associé au benefcode reçu en entrée</returns>
	''' <remarks></remarks>
	Public Function GetIdBenefFromBenefCodeSCT(ByVal strBenefCodeSCT As String) As String
		Dim strCondition As String = String.Format("BENEF_CODE = '{0}'", ProtegerValeurSql(strBenefCodeSCT))
		Return RecupererDonneeChamp(ListeModule.ModuleSEPACreditTransfert.BDD(), "BENEFICIAIRE", "ID_BENEF", strCondition, "", Nothing, Nothing)
	End Function

	''' <summary>
	''' Renvoie le nom de la Banque de la societe associée a un Iban.
	''' </summary>
	''' <param name="strRib">Un Iban ou un Rib.</param><param name="blnFromCompte">true si la fonction est appellée à  partir du compte, FALSE dans les autres cas</param>
	''' <returns>Le nom de la banque</returns>
	''' <remarks></remarks>
	Public Function GetBanqueFromRIB(ByVal strRib As String, Optional ByVal blnFromCompte As Boolean = False) As String
		Dim strDosCode As String = GetDosCodeFromRIB(strRib)
		If strDosCode IsNot Nothing AndAlso strDosCode <> "" Then
			' DOS_CODE is compared unquoted, as a number. An empty or missing DosCode returns ""
			' without a second query.
			Return RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), "DOMICILIATION_SOCIETE", "DOS_BANQUE", "DOS_CODE = " & strDosCode, "", Nothing, Nothing)
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Renvoie le nom de l'Agence de la societe associée a un Iban.
	''' </summary>
	''' <param name="strRib">Un Iban ou un Rib.</param><param name="blnFromCompte">true si la fonction est appellée à  partir du compte, FALSE dans les autres cas</param>
	''' <returns>Le nom de la banque</returns>
	''' <remarks></remarks>
	Public Function GetAgenceFromRIB(ByVal strRib As String, Optional ByVal blnFromCompte As Boolean = False) As String
		Dim strDosCode As String = GetDosCodeFromRIB(strRib)
		If strDosCode IsNot Nothing AndAlso strDosCode <> "" Then
			Return RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), "DOMICILIATION_SOCIETE", "DOS_AGENCE", "DOS_CODE = " & strDosCode, "", Nothing, Nothing)
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Renvoie l'intitulé du compte associée a un Iban.
	''' </summary>
	''' <param name="strRib">Un Iban.</param>
	''' <returns>Le nom du compte associé au Rib ou Iban</returns>
	''' <remarks></remarks>
	Public Function GetIntituleCompteFromRib(ByVal strRib As String) As String
		Dim strDosCode As String = GetDosCodeFromRIB(strRib)
		If strDosCode IsNot Nothing AndAlso strDosCode <> "" Then
			Return RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), "DOMICILIATION_SOCIETE", "DOS_INTITULE", "DOS_CODE = " & strDosCode, "", Nothing, Nothing)
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Renvoie l'intitulé du compte associée a un Iban / Rib.
	''' </summary>
	''' <param name="strRibIban">Le Rib IBan</param>
	''' <param name="strDevise">La Devise</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetIntituleCompteFromRibIban(ByVal strRibIban As String, Optional ByVal strDevise As String = "") As String
		' The DosCode is found without a currency filter. strDevise only restricts the query for
		' the account title.
		Dim strDosCode As String = GetDosCodeFromRibIban(strRibIban, "")
		If strDosCode IsNot Nothing AndAlso strDosCode <> "" Then
			Return RecupererDonneeChamp(ListeModule.ModuleSociete.BDD(), "DOMICILIATION_SOCIETE", "DOS_INTITULE", "DOS_CODE = " & strDosCode & If(strDevise = String.Empty, "", " AND DOS_DEVISE = '" & ProtegerValeurSql(strDevise) & "'"), "", Nothing, Nothing)
		Else
			Return ""
		End If
	End Function

	''' <summary>
	''' Vérifie si un Code pays appartient à la zone EEE
	''' </summary>
	''' <param name="CodePays">Le code pays.</param>
	''' <returns>True si le code pays appartient à  la zone EEE</returns>
	''' <remarks></remarks>
	Public Function isPaysEEE(ByVal CodePays As String) As Boolean
		' Enum.IsDefined with a String compares against member names, case-sensitively, so "fr" is
		' not found when the member is FR. A Nothing code throws ArgumentNullException.
		Return System.Enum.IsDefined(GetType(enumZoneEEE), CodePays)

	End Function
	''' <summary>
	''' Force le code Frais sur 14 si le bénéficiaire et le donneur d'ordre sont dans la zone EEE
	''' </summary>
	''' <param name="CodeFrais">Code frais sup</param>
	''' <param name="PaysEmetteur">Code pays emetteur</param>
	''' <param name="PaysBenef">Code pays benef</param>
	''' <returns>int, 14 si les 2 pays sont dans la zone EEE, codeFrais sinon</returns>
	''' <remarks></remarks>
	Public Function ForcerFraisPaysEEE(ByVal CodeFrais As Integer, ByVal PaysEmetteur As String, ByVal PaysBenef As String) As Integer
		' Both the ordering party's and the beneficiary's countries must be in the zone. Otherwise
		' the given code is returned unchanged.
		If isPaysEEE(PaysEmetteur) AndAlso isPaysEEE(PaysBenef) Then
			Return 14
		Else
			Return CodeFrais
		End If
	End Function
	''' <summary>Vérifie la forme d'un Code Bic </summary>
	''' <param name="Bic">Le code bic d'une banque</param>
	''' <returns>True or False</returns>
	''' <remarks></remarks>
	Public Function isBic(ByVal Bic As String) As Boolean
		' Eight characters, or eleven with a branch code. The seventh character excludes 0 and 1,
		' and the eighth excludes O. Lowercase letters never match.
		Dim pattern As String = "^[A-Z]{6}[A-Z2-9][A-NP-Z0-9]([A-Z0-9]{3}){0,1}\z"
		' The pattern is anchored, so IsMatch succeeds only when the whole of Bic matches. A
		' Nothing Bic throws ArgumentNullException.
		Return Regex.IsMatch(Bic, pattern)
	End Function
	''' <summary>Lit les chemins et les paramètres SQL Server du profil en cours</summary>
	''' <remarks></remarks>
	Public Sub LireFichierIniBpeuro()
		Dim strInifile As String = My.Application.Info.DirectoryPath & "\Bpeuro.ini"
		Dim oIni As New GestionDesFichiersIni.GestionFichierIni(strInifile)
		ZALVINIA.gstrServeurZALVINIA = oIni.LireINI("ZALVINIA", "ServeurZALVINIA", ZALVINIA.gstrServeurZALVINIA)
		Dim strProfil As String = "_DEFAULT_"
		' The "_DEFAULT_" profile is used when no user profile is set or when its name is not
		' found in the configuration.
		If gstrNomUtilisateurProfilEnCours <> "" AndAlso gstrNomUtilisateurProfilEnCours IsNot Nothing AndAlso GestionFichierXML.ConfigXMLSe.RecupIndexProfils(gstrNomUtilisateurProfilEnCours) <> -1 Then
			strProfil = gstrNomUtilisateurProfilEnCours
		End If
		' The paths and the SQL Server settings are taken from that profile, whether profile
		' management is on or off.
		gstrCheminRemises = GestionFichierXML.ConfigXMLSe.PROFILSCollection.Item(GestionFichierXML.ConfigXMLSe.RecupIndexProfils(strProfil)).CHEMINREMISES
		gstrCheminAFB = GestionFichierXML.ConfigXMLSe.PROFILSCollection.Item(GestionFichierXML.ConfigXMLSe.RecupIndexProfils(strProfil)).CHEMINAFB
		gstrCheminDonnees = GestionFichierXML.ConfigXMLSe.PROFILSCollection.Item(GestionFichierXML.ConfigXMLSe.RecupIndexProfils(strProfil)).CHEMINDONNEES
		SQLHelper.GetParametresSQLServer(GestionFichierXML.ConfigXMLSe.PROFILSCollection.Item(GestionFichierXML.ConfigXMLSe.RecupIndexProfils(strProfil)))
	End Sub

	''' <summary>Double les apostrophes d'une valeur insérée dans une requête SQL</summary>
	''' <param name="pValeur">La valeur</param>
	''' <returns>La valeur protégée</returns>
	''' <remarks></remarks>
	Private Function ProtegerValeurSql(ByVal pValeur As String) As String
		' Nothing passes through unchanged.
		If pValeur Is Nothing Then Return Nothing
		' Each apostrophe is doubled so that the value stays inside its SQL quotes. For example,
		' O'Neil becomes O''Neil. Callers apply it after Crypter, so the encrypted text is what
		' gets escaped.
		Return pValeur.Replace("'", "''")
	End Function

End Module

Imports System.Xml.Serialization
Imports System.IO

Partial Public Module ZALVINIA

	Public Class Flux

		Inherits Defaut_Message_ZALVINIA

		Public Sub New()

		End Sub

		''' <summary>
		''' Takes the file name, its creation date and both hashes from the file on disk. It then
		''' builds one Remise for each header row of this file in dtFlux and adds their operation
		''' counts and amounts into the file totals.
		''' </summary>
		Public Sub New(strCheminFichier As String, ByRef dtFlux As DataTable)

			Me.Nom_Fichier = strCheminFichier
			Me.Date_Creation = New FileInfo(strCheminFichier).CreationTime.ToShortDateString

			Dim objContenu As New CLSContenuFichier(strCheminFichier, False, True, False)

			Me.Hash_Fichier = objContenu.Hash_Fichier
			Me.Hash_Ebics = objContenu.Hash_Ebics

			Nb_Operations_Fichier = 0
			Montant_Total_Fichier = 0

			' Quotes in the path are doubled so the filter stays valid. Only rows with record code
			' 01, 03, PII or "H " start a remise.
			For Each drRemise As DataRow In General.SelectionTable(dtFlux, "CHEMIN_COMPLET_FICHIER = '" & Replace(strCheminFichier, "'", "''") & "' AND (CODE_ENREGISTREMENT = '01' OR CODE_ENREGISTREMENT = '03' OR CODE_ENREGISTREMENT = 'PII' OR CODE_ENREGISTREMENT = 'H ') ")

				Dim objRemise As New ZALVINIA.Remise(drRemise("ID_REMISE").ToString, dtFlux, strCheminFichier)

				Me.Remises.Add(objRemise)

				Nb_Operations_Fichier += objRemise.Nb_Operations
				Montant_Total_Fichier += objRemise.Montant_Total

			Next

		End Sub

		''' <summary>
		''' Serializes the whole object as compact UTF-8 XML and encrypts it with AES under the
		''' shared key. When blnZip is set, the XML bytes are zipped and then Base64-encoded before
		''' encryption.
		''' </summary>
		<Reflection.Obfuscation(Exclude:=False, Feature:="preset(maximum);")>
		Public Overrides Function GetBytes(Optional ByVal blnZip As Boolean = False) As Byte()

			''On Serialise l'objet
			''Ensuite on Chiffre l'objet de facon symétrique, la clé est stockée dans gbtCurrentAESKey

			Dim objXMLSerializer As New XmlSerializer(Me.GetType)

			Dim objXMLNameSpace As XmlSerializerNamespaces = New XmlSerializerNamespaces

			' Mapping the empty prefix to the empty namespace keeps the xsi and xsd declarations
			' out of the root element.
			objXMLNameSpace.Add("", "")


			Dim output As MemoryStream = New MemoryStream

			Dim objXMLTextWriter As Xml.XmlTextWriter =
			New Xml.XmlTextWriter(output, New System.Text.UTF8Encoding)

			objXMLTextWriter.Formatting = Xml.Formatting.None

			objXMLSerializer.Serialize(objXMLTextWriter, Me, objXMLNameSpace)


			' When gblnGenerationFichierClair is set, the unencrypted XML is also written to the
			' temp folder under the application directory, in a file named after the current tick
			' count.
			If gblnGenerationFichierClair Then

				If Not Directory.Exists(My.Application.Info.DirectoryPath & "\temp") Then
					Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\temp")
				End If

				Using objstream As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "\temp\" & Now.Ticks & ".txt")

					objstream.Write(New System.Text.UTF8Encoding().GetString(output.ToArray, 0, output.Length))

					objstream.Close()

				End Using
			End If

			Dim strTexteAChiffrer As String = System.Text.Encoding.UTF8.GetString(output.ToArray)

			output.Flush()
			output.Close()
			output.Dispose()

			' The first call creates the key from 32 random characters, and later calls reuse it
			' while it stays set, so the decrypting side needs the same gbtCurrentAESKey.
			If gbtCurrentAESKey Is Nothing Then
				gbtCurrentAESKey = New System.Text.UTF8Encoding().GetBytes(General.RandomString(32))
			End If

			Dim key() As Byte = gbtCurrentAESKey
			Dim IV() As Byte = New System.Text.UTF8Encoding().GetBytes("IV_PLACEHOLDER_1")

			' ZIP is XmlIgnore and is assigned only after serialization, so the compression choice
			' never appears in the encrypted payload.
			Me.ZIP = blnZip

			If blnZip Then

				Return General.EncryptByteB64ToMemoryAES(Convert.ToBase64String(General.ZipByte(New System.Text.UTF8Encoding().GetBytes(strTexteAChiffrer))), key, IV)

			Else

				Return General.EncryptTextToMemoryAES(strTexteAChiffrer, key, IV)

			End If

		End Function

		''' <summary>
		''' Looks up the attachment by hash and Chemin_Fichier. Commentaire is replaced only when a
		''' row is found and at least one of its three columns is not null.
		''' </summary>
		Public Sub LoadPieceJointe(strHashFichier As String)

			Dim drPieceJointe = BaseDeDonnees.RecupererDonneesDataRow("SELECT NOM_PIECE,DATA_PIECE,TEXTE_PIECE FROM PIECE_JOINTE WHERE HASH_FICHIER = '" & Replace(strHashFichier, "'", "''") & "' AND PATH_FICHIER = '" & Replace(Me.Chemin_Fichier, "'", "''") & "'", BaseDeDonnees.ListeBDD.LOG)

			If drPieceJointe IsNot Nothing AndAlso Not ((drPieceJointe(0) Is DBNull.Value AndAlso drPieceJointe(1) Is DBNull.Value) AndAlso drPieceJointe(2) Is DBNull.Value) Then

				Commentaire = New Piece_Jointe(drPieceJointe)

			End If

		End Sub

		Public Property Nom_Fichier As String = Nothing

		''' <summary>
		''' Not serialized; it is used only to match attachments in LoadPieceJointe.
		''' </summary>
		<XmlIgnore> Public Property Chemin_Fichier As String = Nothing

		Public Property Date_Creation As Date = Nothing

		Public Property Remises As New List(Of Remise)


		Public Property Validation As Boolean = False

		Public Property Date_Validation As Date = Nothing

		Public Property Refus As Boolean = False

		Public Property Date_Refus As Date = Nothing

		Public Property Hash_Fichier As String = Nothing

		Public Property Hash_Ebics As String = Nothing

		''' <summary>
		''' Both totals are sums over the Remises built in the constructor.
		''' </summary>
		Public Property Montant_Total_Fichier As Decimal = 0

		Public Property Nb_Operations_Fichier As Integer = 0

		Public Property Commentaire As Piece_Jointe = Nothing

		<XmlIgnore> Public Property Date_Analyse As Date = Nothing

		<XmlIgnore> Public Property ZIP As Boolean = False

	End Class

End Module

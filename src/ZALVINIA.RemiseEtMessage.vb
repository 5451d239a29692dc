' Builds summaries of payment remittances from rows of a flow DataTable, and wraps outgoing
' payloads into messages with per-recipient AES keys. The Remise constructor selects the rows of
' one file and remittance rank. It copies header fields from the header record ("PII" for
' SCT/SCTv4/SDD, "03" otherwise) and turns detail records into Operation objects. TriOperations
' then orders those operations by descending amount and keeps at most 15. The main Message
' constructor picks a payload by message type: a ZalviniaRequest, a Releve, or a Flux built from
' file analysis after the country and amount checks. It serializes that payload into Order_Data
' and, when a current AES key exists, records key material for the recipients.
Imports SoldeLia.General
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Reflection
Imports System.Type
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports System.Text
Imports Scripting
Imports SoldeLia.BaseDeDonnees
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Reflection.Emit
Imports System.Data
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization
Imports SoldeLia.ZALVINIA.TargetFileType

Partial Public Module ZALVINIA

    Partial Public Class Remise

#Region " Membres "

        ''' <summary>
        ''' Read from NB_OPERATIONS on each header-type row, so it holds the last header's value. It
        ''' is not the size of Operations, which is capped and then trimmed.
        ''' </summary>
        Public Property Nb_Operations() As Integer
        Public Property Reference_Remise() As String
        Public Property Date_Remise() As Date
        Public Property Montant_Total() As Decimal
        Public Property ContreValeurEur() As Decimal
        Public Property Code_Banque() As String
        Public Property Devise_Remise() As String
        Public Property Compte() As String
        Public Property Societe() As String
        Public Property Type_Remise() As String
        ''' <summary>
        ''' Holds detail rows in file order until TriOperations reorders them by amount and cuts
        ''' them to 15.
        ''' </summary>
        Public Property Operations() As List(Of Operation)

#End Region

#Region " Constructeur "

        ''' <param name="intIdRemise">Numéro du rang de la remise souhaitée dans les enregistrements présents sur le fichier source.</param>
        Public Sub New(ByVal intIdRemise As Integer, ByRef dtFlux As DataTable, ByVal strCheminFichier As String)

            ' Created before the early exit, so an empty selection still leaves an empty list
            ' rather than Nothing.
            Operations = New List(Of Operation)
            ' Single quotes in the path are doubled so the filter expression stays valid; for
            ' example C:\l'x.txt becomes 'C:\l''x.txt'. ID_REMISE is compared as a number.
            Dim drSélectionOpération As DataRow() = SelectionTable(dtFlux, "CHEMIN_COMPLET_FICHIER = '" & Replace(strCheminFichier, "'", "''") & "' AND ID_REMISE =  " & _
                intIdRemise, "")


            If drSélectionOpération.Length = 0 Then
                Exit Sub
            End If

            Dim intNbCourantOperation As Integer = 0
            For Each drLigne As DataRow In drSélectionOpération
                ' By De Morgan this is true when the code is "01", "03", "PII" or "H " (with its
                ' trailing space). Any other code falls to the detail-record test below.
                If Not (drLigne("CODE_ENREGISTREMENT").ToString <> "01" AndAlso drLigne("CODE_ENREGISTREMENT").ToString <> "03" AndAlso _
                    drLigne("CODE_ENREGISTREMENT").ToString <> "PII") OrElse drLigne("CODE_ENREGISTREMENT").ToString = "H " Then

                    ' L'enregistrement courant est soit un enregistrement en-tête d'une nouvelle remise, soit l'enregistrement 
                    ' terminant la remise courante (de même nature dans le cas de la norme CFONB).

                    ' Les remises étant de même nature et à devise unique, il suffit de les lire jusqu'à la 1ere remise pour savoir ce qu'elle sont.
                    Nb_Operations = CInt(drLigne("NB_OPERATIONS").ToString())
                    ' Resetting the counter makes the gintNbEcrituresFichierMax cap apply per
                    ' header, not per file.
                    intNbCourantOperation = 0

                    Select Case CStr(drLigne("CODE_OPERATION"))
                        Case "SCT", "SCTv4", "SDD"
                            ' In this branch only "PII" rows fill the header fields. "01" or "H "
                            ' rows under these codes only reset Nb_Operations and the counter.
                            If (CStr(drLigne("CODE_ENREGISTREMENT")) = "PII") Then
                                ' Sct
                                Reference_Remise = drLigne("REF_REMISE").ToString
                                Code_Banque = CStr(drLigne("DOS_IBAN")).Trim

                                ' An empty IBAN skips the extraction and leaves Code_Banque empty.
                                If Code_Banque.Length > 0 Then

                                    ' The first two characters give the country. Substring(4)
                                    ' drops the country and the two check digits, so
                                    ' FR7630001007941234567890185 leaves 30001007941234567890185,
                                    ' and the first 5 characters, 30001, become the bank code.
                                    Dim strCodePays As String = Code_Banque.Substring(0, 2)
                                    Code_Banque = Code_Banque.Substring(4) 'Sans le code pays'

                                    Dim TailleCodeBanque As Integer = 5 ' France
                                    If strCodePays <> "FR" Then
                                        ' Outside France the bank code length comes from the
                                        ' TAILLE column of the TAILLE_CODE_BANQUE data for that
                                        ' country code, with Decimal.Zero passed to TransformeCDec
                                        ' as the fallback.
                                        TailleCodeBanque = Convert.ToInt32(TransformeCDec(RecupererDonneeChamp(ListeBDD.SWIFT_BICPlusIBAN, "TAILLE_CODE_BANQUE", "TAILLE", _
                                                                                "CODE_PAYS = '" & strCodePays.Replace("'", "''") & "'", "", Nothing, Nothing), Decimal.Zero))
                                    End If

                                    Code_Banque = Code_Banque.Substring(0, TailleCodeBanque)
                                End If

                                ' A blank currency is replaced by EUR just below.
                                Devise_Remise = CStr(drLigne("DOS_DEVISE")).Trim
                                If Devise_Remise.Trim = "" Then
                                    Devise_Remise = "EUR"
                                End If
                                ' When DATE_REMISE is null, Date_Remise keeps whatever it held
                                ' before: the default date or a value from an earlier header.
                                If drLigne("DATE_REMISE") IsNot DBNull.Value Then
                                    Date_Remise = drLigne("DATE_REMISE")
                                End If
                                Montant_Total = TransformeCDec(drLigne("MONTANT_TOTAL_REMISE").ToString(), Decimal.Zero)
                                Societe = drLigne("RAISON_SOCIALE").ToString
                                Compte = drLigne("DOS_INTITULE").ToString()

                                ' TYPE_FICHIER is stored as read.
                                Type_Remise = drLigne("TYPE_FICHIER").ToString

                            End If
                        Case Else
                            ' Also the 400-character "VC" remittance, whose "H " header is stored as "03".
                            If (CStr(drLigne("CODE_ENREGISTREMENT")) = "03") Then

                                Reference_Remise = drLigne("REF_REMISE").ToString

                                Code_Banque = drLigne("DOS_CB")
                                ' The fallback needs a blank CB and an IBAN longer than 9
                                ' characters, which guarantees that Substring(4, 5) fits. Unlike
                                ' the SEPA branch, the length here is always 5 characters.
                                If Code_Banque.Trim = "" AndAlso _
                                    drLigne("DOS_IBAN") IsNot DBNull.Value AndAlso drLigne("DOS_IBAN").ToString().Length > 9 Then

                                    ' Traitement générique (rechercher en dehors de la balise CB au cas où elle ne serait pas renseignée).
                                    ' Ce cas est encore le meilleur pour nous permettre de traiter le code CB des clients étrangers SEPA.
                                    Code_Banque = drLigne("DOS_IBAN").ToString().Substring(4, 5)

                                End If

                                Devise_Remise = CStr(drLigne("DOS_DEVISE")).Trim
                                If Devise_Remise.Trim = "" Then
                                    Devise_Remise = "EUR"
                                End If
                                ' This branch takes the file creation date, not DATE_REMISE, as
                                ' the remittance date.
                                If drLigne("DATE_CREATION_FICHIER") IsNot DBNull.Value Then
                                    Date_Remise = drLigne("DATE_CREATION_FICHIER")
                                End If
                                Montant_Total = TransformeCDec(drLigne("MONTANT_TOTAL_REMISE").ToString(), Decimal.Zero)
                                Societe = drLigne("RAISON_SOCIALE").ToString
                                Compte = drLigne("DOS_INTITULE").ToString

                                Type_Remise = drLigne("TYPE_FICHIER").ToString
                            End If
                    End Select

                ElseIf (drLigne("CODE_ENREGISTREMENT").ToString = "06" OrElse drLigne("CODE_ENREGISTREMENT").ToString = "04" OrElse _
                               drLigne("CODE_ENREGISTREMENT").ToString = "DDTI" OrElse drLigne("CODE_ENREGISTREMENT").ToString = "CTTI" OrElse drLigne("CODE_ENREGISTREMENT").ToString = "FO") AndAlso intNbCourantOperation < gintNbEcrituresFichierMax Then
                    ' Les vires individuels (naturels ou avec détail (nominatif ou code personnalisé)) sont décrits sur 256 caractères.


                    Dim ope As New Operation(drLigne, Date_Remise)
                    ' The Operation above received Date_Remise as of this row, so a detail row
                    ' must come after its header for the value-date fallback to be meaningful.
                    Operations.Add(ope)

                    ' Once the counter reaches gintNbEcrituresFichierMax, further detail rows are
                    ' skipped until the next header resets it.
                    intNbCourantOperation += 1

                End If

            Next

            ' Sorting also trims, so the object keeps only the 15 largest operations of the
            ' selection.
            TriOperations(Operations)

        End Sub

        ''' <summary>
        ''' Bubble sort descending on Montant: passes repeat until one makes no swap. Amounts 5, 20,
        ''' 10 become 20, 5, 10 and then 20, 10, 5 in the first pass, and the second pass swaps
        ''' nothing. Because the test is strict "&lt;", equal amounts keep their order. The list is
        ''' changed in place.
        ''' </summary>
        Public Sub TriOperations(ByRef lstOperations As List(Of Operation))
            ' A list of zero or one element is left untouched.
            If lstOperations.Count > 1 Then
                Dim booEstTermine As Boolean = True

                Do
                    booEstTermine = True

                    For intIncrementation As Integer = 1 To lstOperations.Count - 1

                        If lstOperations(intIncrementation - 1).Montant < lstOperations(intIncrementation).Montant Then

                            Dim operaActuelle As Operation = lstOperations(intIncrementation - 1)
                            lstOperations(intIncrementation - 1) = lstOperations(intIncrementation)
                            lstOperations(intIncrementation) = operaActuelle
                            booEstTermine = False
                        End If

                    Next

                Loop Until booEstTermine

                ' For 18 operations, RemoveRange(15, 3) drops indexes 15 to 17, the three
                ' smallest.
                If lstOperations.Count > 15 Then
                    lstOperations.RemoveRange(15, lstOperations.Count - 15)
                End If
            End If
        End Sub

#End Region

    End Class


    ''' <summary>
    ''' One detail line of a remittance: amount, label, reference, operator name, value date and
    ''' currency.
    ''' </summary>
    Public Class Operation

#Region " Membres "

        Public Property Devise_Operation() As String
        Public Property Nb_Decimale() As Integer
        Public Property ContreValeurEur() As Decimal
        ''' <summary>
        ''' Both constructors set this to True.
        ''' </summary>
        Public Property isContreValeurOK() As Boolean
        Public Property Montant() As Decimal
        Public Property Libelle() As String
        Public Property Reference() As String
        Public Property Nom_Operant() As String
        Public Property Date_Valeur() As Date
        ''' <summary>
        ''' Excluded from XML serialization; neither constructor assigns it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property Compte_Destinataire() As Compte_Emetteur
        Public Property Extrait_Numero_Compte() As String
        Public Property Reference_Mandat As String

#End Region

#Region " Constructeur "

        ''' <summary>
        ''' A public parameterless constructor lets XmlSerializer or other callers build an instance
        ''' with the default currency and decimals.
        ''' </summary>
        Public Sub New()

            Devise_Operation = "EUR"
            Nb_Decimale = 2


            ContreValeurEur = Decimal.Zero
            isContreValeurOK = True
        End Sub

        ''' <summary>
        ''' The EUR and 2 defaults are set first and then overwritten from VIR_DEVISE and
        ''' VIR_NBDECIMALES below.
        ''' </summary>
        Public Sub New(ByVal drOperation As DataRow, ByVal dtRemise As Date)

            Devise_Operation = "EUR"
            Nb_Decimale = 2

            ContreValeurEur = Decimal.Zero
            isContreValeurOK = True

            Nom_Operant = drOperation("NOM_OPERANT").ToString
            Montant = TransformeCDec(drOperation("MONTANT_OPERATION"), Decimal.Zero)
            ' A null value date falls back on the remittance date passed by the caller.
            If drOperation.IsNull("DATE_VALEUR") Then

                Date_Valeur = dtRemise
            Else
                Date_Valeur = drOperation("DATE_VALEUR")
            End If
            Libelle = drOperation("LIBELLE_OPERATION").ToString()
            ' DBNull.ToString gives an empty string, so a missing currency yields "". The header
            ' instead falls back to EUR.
            Devise_Operation = drOperation("VIR_DEVISE").ToString()
            Nb_Decimale = drOperation("VIR_NBDECIMALES")
            Reference = drOperation("REF_OPERATION").ToString

        End Sub

#End Region

    End Class

    <XmlInclude(GetType(ZALVINIA.Releve))> _
    <XmlInclude(GetType(ZALVINIA.Flux))> _
    <XmlInclude(GetType(ZALVINIA.AesKey))> _
    Partial Public Class Message
        ''' <summary>
        ''' The unserialized payload. Only its bytes, in Order_Data, are meant to travel, so it is
        ''' excluded from XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public orderDataClair As ZALVINIA.Defaut_Message_ZALVINIA = Nothing
        Public Property Destinataire_Ids() As String
        Public Property Roles() As List(Of ZALVINIA.RoleZALVINIA)
        Public Property Aes_Keys() As List(Of ZALVINIA.AesKey)
        Public Property Order_Id() As String
        Public Property Order_Data() As Byte()

        ''' <summary>
        ''' Compares full type names, so a subclass of Flux does not match. Otherwise the result is
        ''' Nothing.
        ''' </summary>
        Public Function GetFlux() As Flux
            If Not orderDataClair Is Nothing AndAlso orderDataClair.GetType().FullName = GetType(Flux).FullName Then
                Return orderDataClair
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Same exact-type test as GetFlux, for Releve.
        ''' </summary>
        Public Function GetReleve() As Releve
            If Not orderDataClair Is Nothing AndAlso orderDataClair.GetType().FullName = GetType(Releve).FullName Then
                Return orderDataClair
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Starts with an empty key list so that keys can be added without a null check.
        ''' </summary>
        Public Sub New()

            Destinataire_Ids = Nothing
            Roles = Nothing
            Aes_Keys = New List(Of AesKey)
            Order_Id = Nothing

        End Sub

        ''' <summary>
        ''' ByRef strProfilSE and dtAnalyse let the caller pass a profile and receive the analysis
        ''' date of a sent flow.
        ''' </summary>
        Public Sub New(ByVal typeFichier As Type_Message_ZALVINIA, _
                       Optional ByVal drData() As DataRow = Nothing, _
                       Optional ByVal strDestinatairesPP As String = Nothing, Optional ByVal strCheminFichier As String = Nothing, _
                       Optional ByVal dtData As DataTable = Nothing, _
                       Optional ByVal strDosCode As String = Nothing, Optional ByVal strB64H As String = Nothing, _
                       Optional ByVal strOTA As String = Nothing, _
                       Optional ByVal btClef As Byte() = Nothing, Optional ByVal btSign As Byte() = Nothing, _
                       Optional ByRef strProfilSE As String = Nothing, _
                       Optional ByVal blnZip As Boolean = False, _
                       Optional ByRef dtAnalyse As Date = #12:00:00 AM#)

            Destinataire_Ids = Nothing
            Roles = Nothing
            Aes_Keys = New List(Of AesKey)
            Order_Id = Nothing



            ' Each request-type message is addressed to "ZALVINIA". Only ENVOI_RELEVE and
            ' ENVOI_FLUX use the caller's recipient list.
            Select Case typeFichier

                Case Type_Message_ZALVINIA.CREATION_OTA

                    Me.Destinataire_Ids = "ZALVINIA"
                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, Nothing, Nothing, strProfilSE)

                Case Type_Message_ZALVINIA.ENROLLMENT_SEM

                    Me.Destinataire_Ids = "ZALVINIA"
                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, strOTA, Nothing, Nothing, Nothing)

                Case Type_Message_ZALVINIA.ENROLLMENT_SEV2
                    ' Writes the auto-property's backing field directly, which has the same effect
                    ' as the property setter.
                    Me._Destinataire_Ids = "ZALVINIA"
                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, btClef, btSign, Nothing)

                Case Type_Message_ZALVINIA.SYNC_SEM

                    Me.Destinataire_Ids = "ZALVINIA"
                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, Nothing, Nothing, Nothing)

                Case Type_Message_ZALVINIA.SYNC_FLUX

                    Me.Destinataire_Ids = "ZALVINIA"
                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, Nothing, Nothing, Nothing)

                Case Type_Message_ZALVINIA.ENVOI_RELEVE

                    Me.Destinataire_Ids = strDestinatairesPP
                    Me.orderDataClair = New Releve(strDosCode)

                    ' The statement is identified by its Dos_Code.
                    Me.Order_Id = DirectCast(Me.orderDataClair, Releve).Dos_Code

                    ' An empty account title clears the recipients and leaves before
                    ' serialization, so Order_Data stays Nothing and no key is added.
                    If DirectCast(Me.orderDataClair, Releve).Intitule_Compte = "" Then
                        Me.Destinataire_Ids = ""
                        Exit Sub
                    End If

                Case Type_Message_ZALVINIA.ENVOI_FLUX

                    Me.Destinataire_Ids = strDestinatairesPP
                    ' For a flow, the caller's strB64H becomes the order identifier and is passed
                    ' on to ToFluxZALVINIA.
                    Me.Order_Id = strB64H


                    Dim oContenuFichier = New CLSContenuFichier(strCheminFichier, True, True, True)
                    ' The country check runs first; the amount check runs only if the countries
                    ' pass. After RefuserCeFlux, execution still continues to the access-exception
                    ' test below.
                    If Not Acceuil.isPaysAutorises(oContenuFichier.CodesPays) Then

                        ' Le contrôle anti-fraude appliqué sur les codes pays est bloquant => on n'envoie rien du tout

                        RefuserCeFlux(strCheminFichier, TypeRefusControleAntiFraude.Pays, oContenuFichier)

                    ElseIf Not Acceuil.isMontantAutorise(oContenuFichier) Then

                        ' Le contrôle anti-fraude appliqué sur les montants est bloquant => on n'envoie rien du tout

                        RefuserCeFlux(strCheminFichier, TypeRefusControleAntiFraude.Montant, oContenuFichier)

                    End If

                    ' After an access exception, a report entry is written, recipients are cleared
                    ' and the constructor leaves without assigning a Flux.
                    If Not IsExceptionAcces(oContenuFichier.TypeExceptionAnalyse) Then

                        ' The Flux is produced from the analysed file contents and is given the
                        ' analysis date.
                        Me.orderDataClair = oContenuFichier.ToFluxZALVINIA(Me.Order_Id)
                        DirectCast(Me.orderDataClair, Flux).Date_Analyse = oContenuFichier.Date_Analyse

                        ' Hands the analysis date back to the caller through the ByRef parameter.
                        dtAnalyse = oContenuFichier.Date_Analyse

                    Else
                        AddEntreeRapport("Problème de listage du fichier '" & strCheminFichier & "' : " & oContenuFichier.TypeExceptionAnalyse.ToString(), Nothing, False, True, False)
                        Me.Destinataire_Ids = ""
                        Exit Sub
                    End If

                Case Type_Message_ZALVINIA.DATE_RECEPTION_RELEVE

                    Me.Destinataire_Ids = "ZALVINIA"
                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, Nothing, Nothing, Nothing)

                Case Type_Message_ZALVINIA.SYNC_ACTION_FLUX

                    Me.Destinataire_Ids = "ZALVINIA"

                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, Nothing, Nothing, Nothing)

                Case Type_Message_ZALVINIA.DELETE_OTA

                    Me.Destinataire_Ids = "ZALVINIA"

                    ' Like ENROLLMENT_SEM, this request carries the OTA value supplied by the
                    ' caller.
                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, strOTA, Nothing, Nothing, Nothing)

                Case Type_Message_ZALVINIA.TEST

                    Me.Destinataire_Ids = "ZALVINIA"

                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, Nothing, Nothing, Nothing)

                Case Type_Message_ZALVINIA.SYNCHRO_COMPLETE

                    Me.Destinataire_Ids = "ZALVINIA"

                    Me.orderDataClair = New ZALVINIA.ZalviniaRequest(typeFichier, Nothing, Nothing, Nothing, Nothing)

            End Select

            ' Serializes the chosen payload, compressed when blnZip is True.
            Me.Order_Data = Me.orderDataClair.GetBytes(blnZip)

            ' Key entries are added only while a current AES key is set globally.
            If Not gbtCurrentAESKey Is Nothing Then
                ' For this identifier, a single entry holds the raw current key tagged with the
                ' whole recipient string, without splitting or per-recipient encryption.
                If gstrId = "SUITE_PIPO" Then
                    Me._Aes_Keys.Add(New AesKey(gbtCurrentAESKey, Me.Destinataire_Ids))
                Else
                    ' Recipients are separated by ";", so "A;B" gives two AesKey entries, each
                    ' with the key encrypted for that recipient.
                    Dim DestinatairesId As New List(Of String)(Me.Destinataire_Ids.Split(";"c))
                    For Each destinataireId As String In DestinatairesId
                        'on va choisir l'otp ou la première ota, peu importe laquelle?
                        If ghtSmartList Is Nothing Then
                            ' The recipient list is loaded once and reused by later messages.
                            ghtSmartList = Sem.GetAllMiniSmart()
                        End If
                        ' For the "ZALVINIA" recipient the flag is computed rather than read: AndAlso
                        ' binds tighter than OrElse, so it is True when RecupererID() is Nothing,
                        ' or when the message is not ENROLLMENT_SEM and gstrId equals
                        ' RecupererID(). Every other recipient must be a key of ghtSmartList, or
                        ' the DirectCast yields Nothing and reading OAEP throws.
                        Dim aesKey As Byte() = General.EncryptKeyAes(destinataireId, If(destinataireId = "ZALVINIA", RecupererID() Is Nothing OrElse typeFichier <> ZALVINIA.Type_Message_ZALVINIA.ENROLLMENT_SEM AndAlso gstrId.CompareTo(RecupererID()) = 0, DirectCast(ghtSmartList(destinataireId), ZALVINIA.Sem).OAEP))
                        ' A failed encryption aborts the constructor with a
                        ' CryptographicException, leaving any entries already added for earlier
                        ' recipients.
                        If aesKey Is Nothing Then
                            Throw New CryptographicException()
                        End If
                        Me._Aes_Keys.Add(New AesKey(aesKey, destinataireId))
                    Next
                End If
            End If

        End Sub

    End Class

End Module

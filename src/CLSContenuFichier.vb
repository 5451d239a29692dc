Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel
Imports ControlUtil.General.Command


<Serializable(), XmlRoot(ElementName:="Contenu_Fichier", IsNullable:=False)> _
Public Class CLSContenuFichier


#Region "CodeReadOnly"
    ''' <summary>
    ''' Scans every operation of every remise and stops at the first one whose isContreValeurOK is
    ''' False, so at most one missing currency is ever reported. Files whose type is not "ETR" get a
    ''' fixed message instead of "OK". Any exception raised during the scan is turned into a
    ''' message, so callers always receive a string rather than an error.
    ''' </summary>
    Public ReadOnly Property GetContreValeurEurOKFichier() As String
        Get
            Try
                If Me.Type_Fichier <> "ETR" Then Return "Le fichier n'est pas de type virement international"

                Dim lngIndexRemise As Integer
                Dim lngIndexOp As Integer
                ' The RemiseCollection getter creates an empty collection when none is set, so the
                ' count test is the check that matters: a file with no remises, or with remises
                ' that have no operations, falls through to "OK".
                If Me IsNot Nothing AndAlso Me.RemiseCollection IsNot Nothing AndAlso Me.RemiseCollection.Count > 0 Then
                    For lngIndexRemise = 0 To Me.RemiseCollection.Count - 1
                        ' A remise that is Nothing, or that has no operations, is skipped rather
                        ' than treated as having a missing rate.
                        If Me.RemiseCollection(lngIndexRemise) IsNot Nothing AndAlso Me.RemiseCollection(lngIndexRemise).Operations IsNot Nothing AndAlso Me.RemiseCollection(lngIndexRemise).Operations.Count > 0 Then
                            For lngIndexOp = 0 To Me.RemiseCollection(lngIndexRemise).Operations.Count - 1
                                If Not Me.RemiseCollection(lngIndexRemise).Operations(lngIndexOp).isContreValeurOK Then
                                    ' Example: the first remise is fine and the third operation of
                                    ' the second remise is in USD with no known rate; the result
                                    ' is "Cours manquant pour la devise USD", and the operations
                                    ' after it are not examined.
                                    Return "Cours manquant pour la devise " & Me.RemiseCollection(lngIndexRemise).Operations(lngIndexOp).Devise_Operation
                                End If
                            Next
                        End If
                    Next

                End If
                ' Reached when no operation failed, including the case where there are no
                ' operations at all.
                Return "OK"
            Catch Exp As Exception
                Return "Erreur lors du calcul de la contre valeur : " & Exp.Message
            End Try

        End Get
    End Property


    ''' <summary>
    ''' Renvoie la somme des contre-valeurs en euros des opérations dont le cours est connu
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Montant_ContreValeur() As Decimal
        Get
            Try
                ' A file that is not "ETR" returns its global amount as it stands, with no
                ' conversion.
                If Me.Type_Fichier <> "ETR" Then Return Me.Montant_Global.Value

                Dim lngIndexRemise As Integer
                Dim lngIndexOp As Integer
                ' The accumulator starts at zero and only operations with a known rate add to it.
                ' Example: three operations with ContreValeurEur of 100, 50 and 80, where the
                ' third has no rate, give 150.
                Dim decRes As Decimal = Decimal.Zero
                If Me IsNot Nothing AndAlso Me.RemiseCollection IsNot Nothing AndAlso Me.RemiseCollection.Count > 0 Then
                    For lngIndexRemise = 0 To Me.RemiseCollection.Count - 1
                        If Me.RemiseCollection(lngIndexRemise) IsNot Nothing AndAlso Me.RemiseCollection(lngIndexRemise).Operations IsNot Nothing AndAlso Me.RemiseCollection(lngIndexRemise).Operations.Count > 0 Then
                            For lngIndexOp = 0 To Me.RemiseCollection(lngIndexRemise).Operations.Count - 1
                                If Me.RemiseCollection(lngIndexRemise).Operations(lngIndexOp).isContreValeurOK Then decRes += Me.RemiseCollection(lngIndexRemise).Operations(lngIndexOp).ContreValeurEur
                            Next
                        End If
                    Next

                End If
                Return decRes
            Catch Exp As Exception
                ' On any exception the global amount is returned rather than the partial sum built
                ' so far.
                Return Me.Montant_Global.Value
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Renvoi la devise du fichier
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Devise_Fichier() As String
        Get
            Dim lstDevises As New List(Of String)
            ' A file that is not "ETR" is always reported in "EUR", without its operations being
            ' read.
            If Me Is Nothing OrElse Me.Type_Fichier <> "ETR" Then Return "EUR"
            ' RemiseCollection never returns Nothing, because its getter creates an empty
            ' collection, so an empty file ends here.
            If Me.RemiseCollection Is Nothing OrElse Me.RemiseCollection.Count = 0 Then Return "Devise inconnue"

            ' Collects the distinct currencies of all operations across all remises, in the order
            ' they are first seen.
            For Each lRemise As Remise In Me.RemiseCollection
                If lRemise IsNot Nothing AndAlso lRemise.Operations IsNot Nothing AndAlso lRemise.Operations.Count > 0 Then
                    For lngIndice As Integer = 0 To lRemise.Operations.Count - 1
                        ' List.Contains compares strings ordinally and is case-sensitive, so "usd"
                        ' and "USD" count as two different currencies.
                        If Not lstDevises.Contains(lRemise.Operations(lngIndice).Devise_Operation) Then
                            lstDevises.Add(lRemise.Operations(lngIndice).Devise_Operation)
                        End If
                    Next
                End If
            Next

            ' Example: operations in USD and USD give "USD"; USD and GBP give "Multi Devises";
            ' remises that have no operations give "Devise inconnue".
            If lstDevises.Count = 1 Then
                Return lstDevises(0)
            ElseIf lstDevises.Count = 0 Then
                Return "Devise inconnue"
            Else
                Return "Multi Devises"
            End If

        End Get
    End Property


    ''' <summary>
    ''' Rendra le type de fichier complet, en s'appuyant sur le libellé du fichier et/ou le type de la remise s'il existe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Type_Fichier_Complet()
        Get
            ' When at least one remise exists, only the type of the first remise is used; the file
            ' type is the fallback only when there are no remises. The property has no declared
            ' type, so it returns Object and callers compare it late-bound.
            If Me.RemiseCollection IsNot Nothing AndAlso Me.RemiseCollection.Count > 0 Then
                ' The case-sensitive Replace calls remove the "Remise de" and "Remise d'" prefixes
                ' and the four bracketed suffixes; the result is then trimmed and passed to
                ' FirstLetterToUpper. Example: "Remise de virements (FRST)" becomes "virements"
                ' before that last call.
                Return FirstLetterToUpper(TransformeCStr(Me.RemiseCollection(0).Type_Remise, False, True).Replace("Remise de", "").Replace("Remise d'", "").Replace(" (FRST)", "").Replace(" (RCUR)", "").Replace(" (FNAL)", "").Replace(" (OOFF)", "").Trim())
            Else
                ' A type of "INCONNU" in any letter case, or an empty type, yields Nothing instead
                ' of a label.
                If Me.Type_Fichier.ToUpper = "INCONNU" OrElse TransformeCStr(Me.Type_Fichier, False, True).Length = 0 Then
                    Return Nothing
                Else
                    Return Me.Type_Fichier
                End If
            End If
        End Get
    End Property


#End Region


    ''' ***************************************************************************
    '''       SECTION VARIABLES
    ''' ***************************************************************************
#Region "Variables"
    ''' <summary>
    ''' IntegrationEnPrevisionnel returns False at once unless this flag is True, so synthetic
    ''' analyses can never be integrated.
    ''' </summary>
    Public Property FullDetail As Boolean = False ' La mise à false de cette variable appelle une analyse synthétique du fichier, gain de temps +/-50%
#End Region

    ''' ***************************************************************************
    '''       SECTION PROPERTIES
    ''' ***************************************************************************
#Region "Propriétés"
    ''' <summary>
    ''' Each public Obj_ field is what XmlSerializer writes under the given element name, while the
    ''' matching property is XmlIgnore and is the accessor the code uses. EditorBrowsable Advanced
    ''' hides the fields from IntelliSense. "INCONNU" is also the value the constructor writes back
    ''' when analysis fails.
    ''' </summary>
    <XmlElement(ElementName:="Type_Fichier", DataType:="string", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Type_Fichier As String = "INCONNU"

    <XmlIgnore()> _
    Property Type_Fichier() As String
        Get
            Return Obj_Type_Fichier
        End Get
        Set(ByVal value As String)
            Obj_Type_Fichier = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to an empty string and is filled from the analysis only when the constructor's
    ''' blnSerialize is True.
    ''' </summary>
    <XmlElement(ElementName:="LclInstrm", DataType:="string", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_LclInstrm As String = ""

    <XmlIgnore()> _
    Property LclInstrm() As String
        Get
            Return Obj_LclInstrm
        End Get
        Set(ByVal value As String)
            Obj_LclInstrm = value
        End Set
    End Property

    ''' <summary>
    ''' With IsNullable False, XmlSerializer omits the element entirely while the comment is
    ''' Nothing.
    ''' </summary>
    <XmlElement(ElementName:="Commentaire", DataType:="string", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Commentaire As String ' sera null si tout va bien, renseigné en cas de problème ou de simple information

    <XmlIgnore()> _
    Property Commentaire() As String
        Get
            Return Obj_Commentaire
        End Get
        Set(ByVal value As String)
            Obj_Commentaire = value
        End Set
    End Property

    ''' <summary>
    ''' Not serialized, so an instance reloaded from XML no longer carries the failure type that
    ''' IntegrationEnPrevisionnel checks.
    ''' </summary>
    <XmlIgnore()> _
    Public Property TypeExceptionAnalyse As Type ' Renseigné dès que l'analyse plante

    <XmlElement(ElementName:="Societe_Nom", DataType:="string", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Societe_Nom As String

    <XmlIgnore()> _
    Property Societe_Nom() As String
        Get
            Return Obj_Societe_Nom
        End Get
        Set(ByVal value As String)
            Obj_Societe_Nom = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the analysis result whether or not blnSerialize is set.
    ''' </summary>
    <XmlElement(ElementName:="Category_Purpose", DataType:="string", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Category_Purpose As String

    <XmlIgnore()> _
    Property Category_Purpose() As String
        Get
            Return Obj_Category_Purpose
        End Get
        Set(ByVal value As String)
            Obj_Category_Purpose = value
        End Set
    End Property

    ''' <summary>
    ''' IsNullable True makes a Nothing amount appear as an element marked xsi:nil rather than being
    ''' left out.
    ''' </summary>
    <XmlElement(Type:=GetType(Montant_Devise), ElementName:="Montant_Global", IsNullable:=True), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Montant_Global As Montant_Devise ' Somme des montants totaux de lignes

    <XmlIgnore()> _
    Property Montant_Global As Montant_Devise
        Get
            ' Lazily creating the amount lets callers such as the constructor's error path set
            ' Value and Currency without a null check; a side effect is that merely reading the
            ' property makes the element non-null for later serialization.
            If Obj_Montant_Global Is Nothing Then Obj_Montant_Global = New Montant_Devise
            Return Obj_Montant_Global
        End Get
        Set(ByVal value As Montant_Devise)
            Obj_Montant_Global = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy-creation pattern as Montant_Global; exposed to code as
    ''' ContreValeurEur.
    ''' </summary>
    <XmlElement(Type:=GetType(ContreValeur_Devise), ElementName:="ContreValeur_Devise", IsNullable:=True), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_ContreValeur_Global As ContreValeur_Devise ' Somme des montants totaux globaux (lignes et lots)
    <XmlIgnore()> _
    Public Property ContreValeurEur() As ContreValeur_Devise
        Get
            If Obj_ContreValeur_Global Is Nothing Then Obj_ContreValeur_Global = New ContreValeur_Devise
            Return Obj_ContreValeur_Global
        End Get
        Set(ByVal value As ContreValeur_Devise)
            Obj_ContreValeur_Global = value
        End Set
    End Property


    <XmlElement(Type:=GetType(Compte_Emetteur), ElementName:="Compte_Emetteur", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Compte_Emetteur As Compte_Emetteur
    <XmlIgnore()> _
    Public Property Compte_Emetteur() As Compte_Emetteur
        Get
            ' Lazily created, which the constructor's error path relies on when it fills the
            ' account with "-" placeholders.
            If Obj_Compte_Emetteur Is Nothing Then Obj_Compte_Emetteur = New Compte_Emetteur
            Return Obj_Compte_Emetteur
        End Get
        Set(ByVal value As Compte_Emetteur)
            Obj_Compte_Emetteur = value
        End Set
    End Property


    ''' <summary>
    ''' XmlElement on a collection field makes XmlSerializer write each item as a repeated "Remise"
    ''' element directly under the root, with no wrapper element.
    ''' </summary>
    <XmlElement(Type:=GetType(Remise), ElementName:="Remise", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_RemiseCollection As RemiseCollection
    <XmlIgnore()> _
    Public Property RemiseCollection() As RemiseCollection
        Get
            ' Readers therefore always get a collection; an empty one means the file has no
            ' remises.
            If Obj_RemiseCollection Is Nothing Then Obj_RemiseCollection = New RemiseCollection
            Return Obj_RemiseCollection
        End Get
        Set(ByVal value As RemiseCollection)
            Obj_RemiseCollection = value
        End Set
    End Property

    ''' <summary>
    ''' These public read/write properties carry no XmlIgnore, so they are serialized under their
    ''' own names. Date_Creation and Date_Analyse default to the construction time until the
    ''' analysing constructor overwrites them.
    ''' </summary>
    Public Property Chemin_Fichier As String = Nothing
    Public Property Date_Creation As Date = Now()
    Public Property Hash_Fichier As String = Nothing
    Public Property Hash_Fichier_Valide As String = Nothing
    Public Property Date_Analyse() As Date = Now()

    ''' <summary>
    ''' Hash_Ebics and Hash_Rapide are XmlIgnore, so they are lost when an instance is reloaded from
    ''' XML, whereas Hash_Fichier and Hash_Fichier_Valide are kept.
    ''' </summary>
    <XmlIgnore> _
    Public Property Hash_Ebics As String = Nothing

    <XmlIgnore> _
    Public Property Hash_Rapide As String = Nothing
    Public Property CodeOperation As General.TypeFichier = General.TypeFichier.Inconnu
    Public Property Reference As String = Nothing
    Public Property CodesPays As String = Nothing
    Public Property MontantMax As Double = 0
    ''' <summary>
    ''' Remains Nothing unless the constructor copies a list from the analysis with blnSerialize
    ''' set.
    ''' </summary>
    Public Property ListeMontantMaxParPays As List(Of ContenuFichier.PaysMontant) = Nothing
#End Region

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to deserialize instances; it also gives
    ''' an empty instance with all defaults.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Analyses the file at Nom_Fichier through ContenuFichier.Extraction_Info_Fichier and copies
    ''' selected results onto this instance. Hashes and Category_Purpose are always copied; the rest
    ''' is copied only when blnSerialize is True. Any failure inside the Try leaves a marked
    ''' "INCONNU" instance instead of throwing.
    ''' </summary>
    Public Sub New(ByVal Nom_Fichier As String, Optional ByVal IsFullDetail As Boolean = False, Optional ByVal blnSerialize As Boolean = True, Optional ByVal blnAddDomicialiationOperation As Boolean = False)
        Me.FullDetail = IsFullDetail
        Dim temp_Contenu As New CLSContenuFichier

        ' The setting is read from the INI file in the startup folder only once per process; later
        ' instances reuse the cached Nullable value. This line sits outside the Try, so a failure
        ' here propagates to the caller.
        If Not gblnUseHashRapide.HasValue Then gblnUseHashRapide = CBool(GestionDesFichiersIni.LireFichierINI(Path.Combine(System.Windows.Forms.Application.StartupPath, "bpeuro.ini"), "GENERAL", "AnalyseRapideFichier", "False"))
        Dim blnUseHashRapide As Boolean = gblnUseHashRapide.Value
        ' The path is stored before the Try, so it is kept even when the analysis fails.
        Me.Chemin_Fichier = Nom_Fichier
        Try
            Dim Info_Fichier As New FileInfo(Nom_Fichier)
            Me.Date_Creation = Info_Fichier.CreationTime
            temp_Contenu = ContenuFichier.Extraction_Info_Fichier(Nom_Fichier, IsFullDetail, blnSerialize, blnAddDomicialiationOperation)
            ' These values are copied regardless of blnSerialize, so even a lightweight analysis
            ' keeps the hashes used to identify the file.
            If temp_Contenu IsNot Nothing Then
                Me.Hash_Fichier = temp_Contenu.Hash_Fichier
                Me.Hash_Ebics = temp_Contenu.Hash_Ebics
                Me.Hash_Rapide = temp_Contenu.Hash_Rapide
                Me.Category_Purpose = temp_Contenu.Category_Purpose
            End If
            ' When blnSerialize is False, every other member keeps its default, such as
            ' Type_Fichier "INCONNU" and an empty remise collection.
            If blnSerialize Then
                Me.Date_Analyse = temp_Contenu.Date_Analyse
                Me.Type_Fichier = temp_Contenu.Type_Fichier
                Me.RemiseCollection = temp_Contenu.RemiseCollection
                Me.Commentaire = temp_Contenu.Commentaire
                Me.Compte_Emetteur = temp_Contenu.Compte_Emetteur

                Me.Montant_Global = temp_Contenu.Montant_Global
                Me.CodeOperation = temp_Contenu.CodeOperation

                Me.TypeExceptionAnalyse = temp_Contenu.TypeExceptionAnalyse
                Me.LclInstrm = temp_Contenu.LclInstrm
                Me.Category_Purpose = temp_Contenu.Category_Purpose

                Me.MontantMax = temp_Contenu.MontantMax
                Me.CodesPays = temp_Contenu.CodesPays
                Me.ListeMontantMaxParPays = temp_Contenu.ListeMontantMaxParPays

            End If
        Catch Exp As Exception
            ' Any failure resets the type, explains it in Commentaire and records the exception
            ' type, which later makes IntegrationEnPrevisionnel refuse this file.
            Me.Type_Fichier = "INCONNU" : Me.Commentaire = "Exception lors de l'analyse : " & Exp.Message
            Me.TypeExceptionAnalyse = Exp.GetType
            With Me.Compte_Emetteur
                .Numero_Compte = "-" : .Libelle_Agence = "-" : .Libelle_Compte = "-"
            End With
            ' The amount is zeroed and its currency blanked, so displays show no stale figures.
            Me.Montant_Global.Value = 0 : Me.Montant_Global.Currency = ""
        End Try
    End Sub

    ''' <summary>
    ''' Builds a ZALVINIA.Flux from this analysed file. The strHashB64 argument, not
    ''' Me.Hash_Fichier, becomes the flux hash, while LoadPieceJointe is given Me.Hash_Fichier.
    ''' Remises are converted in collection order and then capped in size.
    ''' </summary>
    Public Function ToFluxZALVINIA(ByVal strHashB64 As String) As ZALVINIA.Flux
        Dim retour As New ZALVINIA.Flux
        ' ToShortDateString follows the current culture, so the stored text depends on the
        ' machine's regional settings.
        retour.Date_Creation = Me.Date_Creation.ToShortDateString
        retour.Hash_Fichier = strHashB64
        retour.Hash_Ebics = Me.Hash_Ebics
        retour.Montant_Total_Fichier = Me.Montant_Global.Value
        ' The count is taken before any truncation below, so Nb_Operations_Fichier reflects every
        ' operation even when remises are later cut.
        Dim intNbOperations As Integer = 0
        For Each remTemp As Remise In Me.RemiseCollection
            If remTemp.Operations IsNot Nothing Then intNbOperations += remTemp.Operations.Count
        Next
        retour.Nb_Operations_Fichier = intNbOperations
        retour.Nom_Fichier = Path.GetFileName(Me.Chemin_Fichier)
        retour.Chemin_Fichier = Me.Chemin_Fichier

        For Each remTemp As Remise In Me.RemiseCollection
            retour.Remises.Add(remTemp.ToRemiseZALVINIA)
        Next

        ' The cap is applied to each remise separately, not to the file total. Example: with a
        ' maximum of 500, a remise of 520 operations keeps the first 500 through RemoveRange(500,
        ' 20).
        Dim lngNbOpMaxParFichier As Integer = ZALVINIA.gintNbEcrituresFichierMax
        For Each remiseZalvinia As ZALVINIA.Remise In retour.Remises
            If remiseZalvinia.Operations IsNot Nothing AndAlso remiseZalvinia.Operations.Count > lngNbOpMaxParFichier Then
                remiseZalvinia.Operations.RemoveRange(lngNbOpMaxParFichier, remiseZalvinia.Operations.Count - lngNbOpMaxParFichier)
            End If
        Next

        retour.LoadPieceJointe(Me.Hash_Fichier)
        Return retour
    End Function

    ''' <summary>
    ''' Cette fonction intègre les remises dans le prévisionnel
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IntegrationEnPrevisionnel() As Boolean
        ' Refuses, with no database write, unless the analysis was detailed, the file still
        ' exists, it was not integrated before, and analysis raised no exception. Because of the
        ' OrElse, an empty remise collection also refuses even when all the other conditions hold.
        If Not (Me.FullDetail _
                    AndAlso IO.File.Exists(Me.Chemin_Fichier) _
                    AndAlso Releve.IsFichierDejaIntegre(Me.Chemin_Fichier) Is Nothing _
                    AndAlso Me.TypeExceptionAnalyse Is Nothing) OrElse Me.RemiseCollection.Count = 0 Then Return False

        ' This flag alone decides whether the Finally block rolls the transaction back or commits
        ' it.
        Dim blnErreurBloquante As Boolean = False
        ' Collects each distinct DOS code written to, so that balance calculation is triggered for
        ' exactly those accounts after a successful run.
        Dim lstDosCodesMemorisés As New List(Of String)
        Try
            AddEntreeRapport("Intégration en prévisionnel de '" & Me.Chemin_Fichier & "'")

            Dim blnIntegrationRemiseCompte As Boolean = True
            Dim blnForcageLCRGlobal As Boolean

            ' When this option is 1, LCR remises always take the single-entry branch further down,
            ' whatever the other options say.
            blnForcageLCRGlobal = CBool(New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BPEuro.ini").LireINI("TRESORERIE", "ForcageLCRGlobal", "0") = 1)

            'Demande d'inverser l'option d'intégration des écritures dans ce cas (ne pas suivre l'init faite dans les options)

            If Me.Type_Fichier_Complet = "Virement de Trésorerie" OrElse (CBool(Me.Type_Fichier_Complet.contains("LCR")) OrElse CBool(Me.Type_Fichier_Complet.contains("Virement commercial"))) Then
                ' Treasury transfers, LCR files and commercial transfers always use per-operation
                ' integration, ignoring the ChoixIntegrationEcriture option.
                blnIntegrationRemiseCompte = True
            Else
                ' All other types follow the option, whose default of 1 selects per-operation
                ' entries.
                blnIntegrationRemiseCompte = CBool(New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BPEuro.ini").LireINI("TRESORERIE", "ChoixIntegrationEcriture", "1") = 1)
            End If
            For Each objRemise As Remise In Me.RemiseCollection
                ' The issuing account number is looked up with spaces removed; if no DOS code is
                ' found, the remise is skipped by the test further down.
                Dim strDosCode As String = GetDosCodeFromRibIbanMemoire(objRemise.Compte_Emetteur.Numero_Compte.Replace(" ", ""), "")

                ' MT101 remises look up Numero_Emetteur instead. In VB, "= Nothing" on a string
                ' also matches an empty string, so both a miss and an empty result become "-1" and
                ' the remise is still written.
                If objRemise.Type_Remise.Contains("MT101") Then
                    strDosCode = GetDosCodeFromRibIbanMemoire(objRemise.Compte_Emetteur.Numero_Emetteur.Replace(" ", ""), "")
                    If strDosCode = Nothing Then strDosCode = "-1"
                End If
                If strDosCode IsNot Nothing Then
                    If Not lstDosCodesMemorisés.Contains(strDosCode) Then lstDosCodesMemorisés.Add(strDosCode)
                    ' A remise counts as a debit unless its operation code is in glstCodeCredit.
                    Dim blnDebit As Boolean = Not (ContenuFichier.glstCodeCredit.Contains(objRemise.CodeOperationPourEcriture))

                    'Inversion des codes opé pour les avis de débit
                    If objRemise.CodeOperationPourEcriture > 0 AndAlso objRemise.CodeOperationPourEcriture <= 3 AndAlso blnDebit Then objRemise.CodeOperationPourEcriture += 3

                    ' Per-operation entries are written unless the global LCR forcing applies to
                    ' an LCR remise. They also require the per-operation option, an LCR remise, or
                    ' a single operation. Example: with the option off, a non-LCR remise of 5
                    ' operations gets one summary entry, while one of 1 operation goes per
                    ' operation.
                    If Not (blnForcageLCRGlobal And Not IsEmpty(objRemise.Type_Remise_Lcr, True)) And (blnIntegrationRemiseCompte Or Not IsEmpty(objRemise.Type_Remise_Lcr, True) Or objRemise.Operations.Count = 1) Then
                        ' intégration par opération
                        For Each operTemp As ZALVINIA.Operation In objRemise.Operations
                            ' Conversion happens only when the operation's currency differs from
                            ' the account's and a non-zero EUR value exists; the operation object
                            ' itself is modified, so its amount and currency stay changed
                            ' afterwards.
                            If operTemp.Devise_Operation <> objRemise.Compte_Emetteur.Devise_Compte AndAlso operTemp.ContreValeurEur <> 0 Then

                                'On passe par une contre valeur en  Euros.
                                If objRemise.Compte_Emetteur.Devise_Compte = "EUR" OrElse objRemise.Compte_Emetteur.Devise_Compte = "" Then
                                    'la devise du compte est EURO : le montant est fourni via ContreValeur 
                                    operTemp.Montant = operTemp.ContreValeurEur
                                Else
                                    ' For a non-EUR account, the EUR value is divided by the EUR
                                    ' value of one unit of the account currency; a zero rate is
                                    ' replaced by 1. Example: 200 EUR with 1 GBP worth 1.15 EUR
                                    ' gives about 173.91 GBP.
                                    Dim contreValeur2Eur As Decimal = CDec(1)
                                    contreValeur2Eur = CDec(General.getContreValeurMontantEnEuros(CDec(1), objRemise.Compte_Emetteur.Devise_Compte, False))

                                    If contreValeur2Eur = 0 Then contreValeur2Eur = 1
                                    operTemp.Montant = operTemp.ContreValeurEur / contreValeur2Eur

                                End If
                                ' Le montant est désormais dans la devise du compte
                                operTemp.Devise_Operation = If(IsEmpty(objRemise.Compte_Emetteur.Devise_Compte, True), "EUR", objRemise.Compte_Emetteur.Devise_Compte)

                            End If
                            ' Each INSERT is queued in the open transaction of the statements
                            ' module database. A False return sets the blocking flag and leaves
                            ' the operation loop, and the check at the end of the remise loop then
                            ' leaves that loop too.
                            Dim strRequeteEcritureTalnemexTresorerie As String = Me.GetRequeteInsertionEcriturePrevisionelle(operTemp, objRemise, strDosCode, blnDebit)

                            '16/09/2020
                            If Not BaseDeDonnees.AddRequeteTransaction(strRequeteEcritureTalnemexTresorerie, AccesModules.ListeModule.ModuleReleve.BDD(), True, "", Nothing, Nothing) Then
                                blnErreurBloquante = True : Exit For
                            End If

                            ' For treasury transfers a matching credit entry is also written on
                            ' the destination account when its DOS code resolves, and that account
                            ' joins the list for balance calculation.
                            If Me.Type_Fichier_Complet = "Virement de Trésorerie" AndAlso operTemp.Compte_Destinataire IsNot Nothing Then
                                Dim strCompleteDestinataire As String = GetDosCodeFromRibIbanMemoire(operTemp.Compte_Destinataire.Numero_Compte.Replace(" ", ""), "")

                                ' Under VB string comparison, a Nothing lookup also equals "" and
                                ' skips the credit entry.
                                If Not strCompleteDestinataire = "" Then
                                    If Not lstDosCodesMemorisés.Contains(strCompleteDestinataire) Then lstDosCodesMemorisés.Add(strCompleteDestinataire)

                                    ' This throwaway remise only carries operation code 13 and the
                                    ' original type, so the credit entry takes that code's date
                                    ' offset and a positive amount, since the debit argument is
                                    ' False.
                                    Dim remisecredit As New Remise
                                    remisecredit.CodeOperationPourEcriture = 13
                                    remisecredit.Type_Remise = objRemise.Type_Remise

                                    Dim strRequeteEcritureTalnemexTresorerie2 As String = Me.GetRequeteInsertionEcriturePrevisionelle(operTemp, remisecredit, strCompleteDestinataire, False)

                                    '16/09/2020
                                    If Not BaseDeDonnees.AddRequeteTransaction(strRequeteEcritureTalnemexTresorerie2, AccesModules.ListeModule.ModuleReleve.BDD(), True, "", Nothing, Nothing) Then
                                        blnErreurBloquante = True : Exit For
                                    End If
                                End If
                            End If
                        Next

                    Else
                        ' Summary branch: a single entry carries the total of the remise.
                        Dim decContreValeurRemise As Decimal = 0
                        Dim strDevise As String = Nothing
                        ' The remise's stored counter-value is preferred and taken as EUR.
                        ' Otherwise the operation amounts are added as they are and the first
                        ' operation's currency is used for the total.
                        If objRemise.ContreValeur_Remise.Value <> 0 Then
                            decContreValeurRemise = objRemise.ContreValeur_Remise.Value
                            strDevise = "EUR"
                        Else
                            For Each objoper As ZALVINIA.Operation In objRemise.Operations
                                decContreValeurRemise += objoper.Montant
                                If strDevise Is Nothing Then strDevise = objoper.Devise_Operation
                            Next
                        End If

                        ' The sign is applied here because the summary query writes the amount
                        ' unchanged, whereas the per-operation query negates debits itself.
                        If blnDebit Then decContreValeurRemise *= -1

                        If Not IsEmpty(strDevise, True) Then
                            If strDevise <> objRemise.Compte_Emetteur.Devise_Compte Then
                                ' The total is first turned into EUR by multiplying by the EUR
                                ' value of one unit of strDevise, then divided into a non-EUR
                                ' account currency. Example: 1000 USD at 0.9 gives 900 EUR; for a
                                ' CHF account at 1.05 it gives about 857.14.
                                decContreValeurRemise = decContreValeurRemise * CDec(General.getContreValeurMontantEnEuros(1, strDevise, True))
                                If objRemise.Compte_Emetteur.Devise_Compte <> "EUR" Then
                                    Dim contreValeur2Eur As Decimal = CDec(1)
                                    contreValeur2Eur = CDec(General.getContreValeurMontantEnEuros(CDec(1), objRemise.Compte_Emetteur.Devise_Compte, True))

                                    If contreValeur2Eur = 0 Then contreValeur2Eur = 1
                                    decContreValeurRemise = decContreValeurRemise / contreValeur2Eur
                                End If
                            End If
                        Else
                            ' With no known currency, the total is taken as EUR and converted only
                            ' when the account is not in EUR.
                            strDevise = "EUR"
                            If objRemise.Compte_Emetteur.Devise_Compte <> "EUR" Then
                                Dim contreValeur2Eur As Decimal = CDec(1)
                                contreValeur2Eur = CDec(General.getContreValeurMontantEnEuros(CDec(1), objRemise.Compte_Emetteur.Devise_Compte, True))

                                If contreValeur2Eur = 0 Then contreValeur2Eur = 1
                                decContreValeurRemise = decContreValeurRemise / contreValeur2Eur

                            End If

                        End If
                        ' The label uses the full operation count of the remise.
                        Dim strRequeteEcritureTalnemexTresorerie3 As String = Me.GetRequeteInsertionEcriturePrevisionelle(decContreValeurRemise, strDevise, objRemise.Operations.Count, objRemise, strDosCode)

                        '16/09/2020
                        If Not BaseDeDonnees.AddRequeteTransaction(strRequeteEcritureTalnemexTresorerie3, AccesModules.ListeModule.ModuleReleve.BDD(), True, "", Nothing, Nothing) Then
                            blnErreurBloquante = True : Exit For
                        End If

                    End If

                End If

                'Si erreur bloquante : on arrête le traitement pour annuler les modifications
                If blnErreurBloquante Then Exit For

            Next
        Catch Exp As Exception
            ' The Finally block still runs before this False is returned, so the flag set here
            ' causes a rollback.
            AddEntreeRapport("Problème lors de l'intégration en prévsionnel : " & Exp.Message, , True)
            blnErreurBloquante = True
            Return False
        Finally
            ' Runs on every exit path. A blocking error rolls back and closes the transaction if
            ' one is open; otherwise balances are activated, the transaction is committed and the
            ' file is recorded, so that IsFichierDejaIntegre finds it next time.
            If blnErreurBloquante Then
                AddEntreeRapport("Une erreur bloquante est survenue lors de l'intégration.", , True)
                Dim transacTemp As OleDb.OleDbTransaction = BaseDeDonnees.RecupererTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
                If transacTemp IsNot Nothing Then
                    transacTemp.Rollback()
                    BaseDeDonnees.FermerTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
                End If
            Else
                ' Balance calculation is requested for the touched DOS codes before the commit,
                ' and the file is recorded as integrated only after the commit.
                Releve.ReleveActiverCalculSoldes(lstDosCodesMemorisés)
                BaseDeDonnees.CommitTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
                Releve.AjoutIntegrationFichier(Me.Chemin_Fichier)
                AddEntreeRapport("Intégration en prévisionnelle effectuée.", , True)
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Builds the INSERT for one operation. Dates come from the operation's value date, shifted by
    ''' the offset that ReleveDecalageDate gives for the remise's operation code and DOS code. On
    ''' any error the problem is reported and Nothing is returned.
    ''' </summary>
    Private Function GetRequeteInsertionEcriturePrevisionelle(ByVal ope As ZALVINIA.Operation, ByVal remi As Remise, ByVal strDosCode As String, ByVal blnDebit As Boolean) As String
        Try
            Dim strTypeDecalage As String = Nothing
            Dim intDecalageDate As Integer = Releve.ReleveDecalageDate(remi.CodeOperationPourEcriture, strDosCode, strTypeDecalage)
            Dim intDecalageReel As Integer = intDecalageDate
            ' Unless the offset type is "Calendaire" or missing, the offset is recomputed by
            ' DecalageDateJourOuvre from the value date.
            If strTypeDecalage <> "Calendaire" AndAlso Not strTypeDecalage Is Nothing Then intDecalageReel = DecalageDateJourOuvre(ope.Date_Valeur, intDecalageDate)
            Dim DateOperation As Date = ope.Date_Valeur
            ' Without an LCR type, the operation date is the value date and the effective date is
            ' the value date plus the offset, e.g. plus 2 for an offset of 2 calendar days.
            Dim DateEffet As Date = ope.Date_Valeur.AddDays(intDecalageReel)

            ' #12:00:00 AM# is the default Date value, so the tests below treat it as "not set"
            ' and fall back to the other date.
            If Not IsEmpty(remi.Type_Remise_Lcr, True) Then
                Select Case remi.Type_Remise_Lcr
                    ' Types 1 and 2 behave the same: the operation date prefers the execution
                    ' date, and the effective date prefers the value date plus the offset.
                    Case "1"
                        DateOperation = If(remi.DateExecution <> #12:00:00 AM#, remi.DateExecution, ope.Date_Valeur)
                        DateEffet = (If(ope.Date_Valeur <> #12:00:00 AM#, ope.Date_Valeur, remi.DateExecution)).AddDays(intDecalageReel)
                    Case "2"
                        '29/03/2023
                        DateOperation = If(remi.DateExecution <> #12:00:00 AM#, remi.DateExecution, ope.Date_Valeur)
                        DateEffet = (If(ope.Date_Valeur <> #12:00:00 AM#, ope.Date_Valeur, remi.DateExecution)).AddDays(intDecalageReel)
                    ' Type 3 bases both dates on the value date, falling back to the execution
                    ' date.
                    Case "3"
                        DateOperation = If(ope.Date_Valeur <> #12:00:00 AM#, ope.Date_Valeur, remi.DateExecution)
                        DateEffet = (If(ope.Date_Valeur <> #12:00:00 AM#, ope.Date_Valeur, remi.DateExecution)).AddDays(intDecalageReel)
                    ' Type 4 adds 20 days to the execution date, or to the value date when that is
                    ' unset, for both dates, and the offset is added on top for the effective
                    ' date.
                    Case "4"
                        DateOperation = If(remi.DateExecution <> #12:00:00 AM#, remi.DateExecution, ope.Date_Valeur).AddDays(20)
                        DateEffet = If(remi.DateExecution <> #12:00:00 AM#, remi.DateExecution, ope.Date_Valeur).AddDays(20).AddDays(intDecalageReel)
                    ' Type 5 bases both dates on the execution date, falling back to the value
                    ' date.
                    Case "5"
                        DateOperation = If(remi.DateExecution <> #12:00:00 AM#, remi.DateExecution, ope.Date_Valeur)
                        DateEffet = (If(remi.DateExecution <> #12:00:00 AM#, remi.DateExecution, ope.Date_Valeur)).AddDays(intDecalageReel)
                End Select
            End If

            ' An empty label is filled with the operant name cut to 35 characters, and this
            ' changes the operation object.
            If ope.Libelle = "" AndAlso ope.Nom_Operant <> "" Then
                ope.Libelle = CutString(ope.Nom_Operant, 35)
            End If

            ' The two statements differ only in the literal written to ECR_PREV, 1 on SQL bases
            ' and -1 otherwise. Debits are negated here, ECR_NUMPIECE is always empty, and text
            ' values go through CleanSqlArgument.
            If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                Return String.Format("INSERT INTO ECRITURE (DOS_CODE, ECR_DATEOPE, ECR_DATEVAL, ECR_PREV, ECR_MONTANT_TRANSMIS, ECR_LIBELLE, ECR_REF, ECR_NUMPIECE, ECR_CODEOPE, ECR_DEVISE_TRANSMISE) VALUES ({0},{1},{2},1,{3},'{4}','{5}','{6}','{7}','{8}')", strDosCode, FormaterDate(DateOperation, False), FormaterDate(DateEffet, False), BaseDeDonnees.FormaterMontantSQL((If(blnDebit, -1, 1) * ope.Montant)), CleanSqlArgument(ope.Libelle, False), CleanSqlArgument(ope.Reference, False), "", remi.CodeOperationPourEcriture, CleanSqlArgument(ope.Devise_Operation, False))
            Else
                Return String.Format("INSERT INTO ECRITURE (DOS_CODE, ECR_DATEOPE, ECR_DATEVAL, ECR_PREV, ECR_MONTANT_TRANSMIS, ECR_LIBELLE, ECR_REF, ECR_NUMPIECE, ECR_CODEOPE, ECR_DEVISE_TRANSMISE) VALUES ({0},{1},{2},-1,{3},'{4}','{5}','{6}','{7}','{8}')", strDosCode, FormaterDate(DateOperation, False), FormaterDate(DateEffet, False), BaseDeDonnees.FormaterMontantSQL((If(blnDebit, -1, 1) * ope.Montant)), CleanSqlArgument(ope.Libelle, False), CleanSqlArgument(ope.Reference, False), "", remi.CodeOperationPourEcriture, CleanSqlArgument(ope.Devise_Operation, False))
            End If

        Catch Exp As Exception
            AddEntreeRapport("Problème de composition de la requête d'écriture prévisionnelle : " & Exp.Message, Nothing, False, False, False)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds the INSERT for a whole remise. Its dates come from DateExecution, the amount arrives
    ''' already signed, and the label is "Remise de N opération" followed by the result of Pluriel.
    ''' The currency column takes the account currency, or "EUR" when that is empty.
    ''' </summary>
    Private Function GetRequeteInsertionEcriturePrevisionelle(ByVal decMontant As Decimal, ByVal strDevise As String, ByVal intNbOpe As Integer, ByVal remi As Remise, ByVal strDosCode As String) As String
        Try
            Dim strTypeDecalage As String = Nothing
            Dim intDecalageDate As Integer = Releve.ReleveDecalageDate(remi.CodeOperationPourEcriture, strDosCode, strTypeDecalage)
            Dim intDecalageReel As Integer = intDecalageDate
            If strTypeDecalage <> "Calendaire" AndAlso Not strTypeDecalage Is Nothing Then intDecalageReel = DecalageDateJourOuvre(remi.DateExecution, intDecalageDate)

            Dim DateOperation As Date = remi.DateExecution
            Dim DateEffet As Date = remi.DateExecution.AddDays(intDecalageReel)
            If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                Return String.Format("INSERT INTO ECRITURE (DOS_CODE, ECR_DATEOPE, ECR_DATEVAL, ECR_PREV, ECR_MONTANT_TRANSMIS, ECR_LIBELLE, ECR_REF, ECR_NUMPIECE, ECR_CODEOPE,ECR_DEVISE_TRANSMISE) VALUES ({0},{1},{2},1,{3},'{4}','{5}','{6}','{7}','{8}')", strDosCode, FormaterDate(DateOperation, False), FormaterDate(DateEffet, False), BaseDeDonnees.FormaterMontantSQL(decMontant), "Remise de " & intNbOpe & " opération" & Pluriel(intNbOpe, False), CleanSqlArgument(remi.Reference_Remise, False), "", remi.CodeOperationPourEcriture, CleanSqlArgument(If(IsEmpty(remi.Compte_Emetteur.Devise_Compte, True), "EUR", remi.Compte_Emetteur.Devise_Compte), False))
            Else
                Return String.Format("INSERT INTO ECRITURE (DOS_CODE, ECR_DATEOPE, ECR_DATEVAL, ECR_PREV, ECR_MONTANT_TRANSMIS, ECR_LIBELLE, ECR_REF, ECR_NUMPIECE, ECR_CODEOPE,ECR_DEVISE_TRANSMISE) VALUES ({0},{1},{2},-1,{3},'{4}','{5}','{6}','{7}','{8}')", strDosCode, FormaterDate(DateOperation, False), FormaterDate(DateEffet, False), BaseDeDonnees.FormaterMontantSQL(decMontant), "Remise de " & intNbOpe & " opération" & Pluriel(intNbOpe, False), CleanSqlArgument(remi.Reference_Remise, False), "", remi.CodeOperationPourEcriture, CleanSqlArgument(If(IsEmpty(remi.Compte_Emetteur.Devise_Compte, True), "EUR", remi.Compte_Emetteur.Devise_Compte), False))
            End If

        Catch Exp As Exception
            ' As in the per-operation overload, a failure is reported and Nothing is returned
            ' instead of a statement.
            AddEntreeRapport("Problème de composition de la requête d'écriture prévisionnelle : " & Exp.Message, Nothing, False, False, False)
            Return Nothing
        End Try

    End Function
End Class

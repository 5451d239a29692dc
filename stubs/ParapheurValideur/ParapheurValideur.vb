' Stand-in for ParapheurValideur, the signing and validation workflow of the program (another component, outside
' this commit), with only the members its callers use. It is built into SoldeLia (SoldeLia.vbproj links this file)
' because its Contenu_Fichier is SoldeLia's CLSContenuFichier. The state of a file is read from what the program
' records itself: its analysis, its hash to validate (ZALVINIA.CalculHashFichierAValider), its SYNC_FILE_ZALVINIA
' row (validation state, validator, action and send dates) and the signatures of the .sig file beside it.
Imports System.Xml.Serialization
Imports SoldeLia

Namespace Global.ParapheurValideur

    Public Enum EtatValidationFlux
        AucuneValidation = 0
        Valide
        Refuse
        ValidationNonNecessaire
    End Enum

    Public Module Parapheur
        ' Types de fichiers d'encaissement, que les limites de pays et de montant de l'abonnement ne visent pas
        Public ReadOnly Credits As New List(Of String) From {"AVP", "SDD", "SDD B2B", "LCR", "LMC"}

        ' Le parapheur est actif quand le numéro de série porte le module
        Public Function Parapheur_fct_Parapheur_Active() As Boolean
            Return AccesModules.AccesModule.NumeroSerie.Parapheur
        End Function
    End Module

    Public Class ClassParapheurValideur
        Public Contenu_Fichier As CLSContenuFichier
        Public FluxValide As EtatValidationFlux = EtatValidationFlux.AucuneValidation
        Public FluxSigne, FluxEnvoye, FluxJamaisEnvoye As Boolean
        ' Le smartphone qui a validé (SYNC_FILE_ZALVINIA.ACTEUR) est à la fois le valideur et son équipement
        Public Valideur As String = "", EquipementValideur As String = ""
        Public Date_Action As Date
        Public intRetour As Integer

        Public Sub New(ByVal strFichier As String, Optional ByVal lstFichierMini As List(Of ZALVINIA.Fichier_Mini) = Nothing)
            Contenu_Fichier = New CLSContenuFichier(strFichier)
            intRetour = If(Contenu_Fichier.TypeExceptionAnalyse Is Nothing, 0, -1)
            ' Le hash déjà calculé par le listage des fichiers est repris, sinon il est calculé
            Dim objMini As ZALVINIA.Fichier_Mini = If(lstFichierMini Is Nothing, Nothing, lstFichierMini.Find(Function(f) f.Fichier = strFichier AndAlso f.HashB64 IsNot Nothing))
            Contenu_Fichier.Hash_Fichier_Valide = If(objMini IsNot Nothing, objMini.HashB64, Convert.ToBase64String(ZALVINIA.CalculHashFichierAValider(strFichier, False)))
            Dim lstSignatures As List(Of ZALVINIA.SignatureZalvinia) = ZALVINIA.SigToListOfZALVINIASignature(strFichier)
            FluxSigne = lstSignatures IsNot Nothing AndAlso lstSignatures.Count > 0
            Dim drFlux As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire({Contenu_Fichier.Hash_Fichier_Valide}, {"HASH_B64"}, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA)
            If drFlux IsNot Nothing Then
                FluxEnvoye = Not IsDBNull(drFlux("DATE_ENVOI"))
                If Not IsDBNull(drFlux("ETAT")) Then FluxValide = If(CStr(drFlux("ETAT")) = "REFUSED", EtatValidationFlux.Refuse, EtatValidationFlux.Valide)
                If Not IsDBNull(drFlux("ACTEUR")) Then Valideur = CStr(drFlux("ACTEUR")) : EquipementValideur = Valideur
                If Not IsDBNull(drFlux("DATE_ACTION")) Then Date_Action = CDate(drFlux("DATE_ACTION"))
            End If
            FluxJamaisEnvoye = Not FluxEnvoye
        End Sub

        Public Function IsProfilAutoriseValidation(ByVal strProfil As String) As Boolean
            Return ZALVINIA.IsProfilDroitValidation(strProfil)
        End Function

        ' Contenu du fichier .sig (déchiffré) : les signatures d'un ordre
        <XmlRoot("UserSignatureData")> _
        Public Class UserSignatureData
            <XmlElement("OrderSignatureData")> Public OrderSignatureDataCollection As New List(Of OrderSignatureData)
        End Class

        Public Class OrderSignatureData
            Public X509Data As New X509DataType
        End Class

        Public Class X509DataType
            Public X509SubjectName As String
            Public X509CRL As Byte()
        End Class
    End Class

End Namespace

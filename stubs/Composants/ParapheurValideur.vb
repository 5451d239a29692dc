' Stand-in for ParapheurValideur, the signing and validation workflow of the program (another component, outside this
' commit): the members that the remittance code calls (Transmission, ContenuFichier, SuiviFlux, Acceuil); those that
' only the smartphone validation calls are in ParapheurValideur.Zalvinia.vb. The state of a file is read from what
' the program records itself: its analysis (CLSContenuFichier), its hash to validate
' (ZALVINIA.CalculHashFichierAValider), its row of SYNC_FILE_ZALVINIA (validation state, validator and action date),
' the signatures of the .sig file beside it, and whether it was ever sent: a row of the flow tracking with its hash
' (SUIVI_FLUX of the LOG base, written by SuiviFlux.AjoutSuiviFlux after a send). This library is built before
' SoldeLia, so it reaches SoldeLia's members by their names.
Namespace ParapheurValideur

    Public Enum EtatValidationFlux
        AucuneValidation = 0
        Valide
        Refuse
        ValidationNonNecessaire
    End Enum

    Public Module Parapheur
        ' Types de fichiers d'encaissement, que les limites de pays et de montant de l'abonnement ne visent pas
        Public ReadOnly Credits As New Collections.Generic.List(Of String) From {"AVP", "SDD", "SDD B2B", "LCR", "LMC"}

        ' Le parapheur est actif quand le numéro de série porte le module
        Public Function Parapheur_fct_Parapheur_Active() As Boolean
            Return Membre("AccesModules", "AccesModule").NumeroSerie.Parapheur
        End Function

        Friend Function Membre(ByVal strModule As String, ByVal strNom As String, ByVal ParamArray args() As Object) As Object
            Dim t As Type = Type.GetType("SoldeLia." & strModule & ", SoldeLia")
            Return If(t.GetField(strNom) IsNot Nothing, t.GetField(strNom).GetValue(Nothing), t.GetMethod(strNom).Invoke(Nothing, args))
        End Function
    End Module

    Partial Public Class ClassParapheurValideur
        Public Contenu_Fichier As Object ' CLSContenuFichier
        Public FluxValide As EtatValidationFlux = EtatValidationFlux.AucuneValidation
        Public FluxSigne As Boolean, FluxJamaisEnvoye As Boolean = True
        ' Le smartphone qui a validé (SYNC_FILE_ZALVINIA.ACTEUR) est à la fois le valideur et son équipement
        Public Valideur As String = "", EquipementValideur As String = ""
        Public Date_Action As Date

        Public Sub New(ByVal strFichier As String, Optional ByVal lstFichierMini As Collections.IEnumerable = Nothing)
            Contenu_Fichier = Activator.CreateInstance(Type.GetType("SoldeLia.CLSContenuFichier, SoldeLia"), strFichier, False, True, False)
            ' Le hash déjà calculé par le listage des fichiers (ZALVINIA.Fichier_Mini) est repris, sinon il est calculé
            Dim strHash As String = Nothing
            If lstFichierMini IsNot Nothing Then
                For Each objMini As Object In lstFichierMini
                    If objMini.Fichier = strFichier Then strHash = objMini.HashB64
                Next
            End If
            Contenu_Fichier.Hash_Fichier_Valide = If(strHash, Convert.ToBase64String(Membre("ZALVINIA", "CalculHashFichierAValider", strFichier, False, Nothing, Nothing, Nothing)))
            Dim lstSignatures As Object = Membre("ZALVINIA", "SigToListOfZALVINIASignature", strFichier)
            FluxSigne = lstSignatures IsNot Nothing AndAlso lstSignatures.Count > 0
            Dim drFlux As Object = Membre("BaseDeDonnees", "RecupererDonneesDataRowMemoire", New Object() {Contenu_Fichier.Hash_Fichier_Valide}, New String() {"HASH_B64"}, Membre("BaseDeDonnees", "ListeBDDMemoire").ZALVINIA_SYNC_FILE_ZALVINIA)
            ' Jamais envoyé : aucune ligne du suivi des flux (SuiviFlux.AjoutSuiviFlux, après un envoi) ne porte son hash
            Dim strLog As String = Membre("BaseDeDonnees", "ListeBDD").LOG
            Dim cmdSuivi As Object = Membre("BaseDeDonnees", "RecupererObjConnBases", strLog, True, -1).CreateCommand()
            cmdSuivi.CommandText = "SELECT COUNT(*) FROM SUIVI_FLUX WHERE HASH_FICHIER = @HASH_FICHIER"
            cmdSuivi.Parameters.AddWithValue("@HASH_FICHIER", If(Contenu_Fichier.Hash_Fichier, DBNull.Value))
            cmdSuivi.Transaction = Membre("BaseDeDonnees", "RecupererTransaction", strLog)
            FluxJamaisEnvoye = CInt(cmdSuivi.ExecuteScalar()) = 0
            If drFlux IsNot Nothing Then
                If Not Convert.IsDBNull(drFlux("ETAT")) Then FluxValide = If(drFlux("ETAT") = "REFUSED", EtatValidationFlux.Refuse, EtatValidationFlux.Valide)
                If Not Convert.IsDBNull(drFlux("ACTEUR")) Then Valideur = drFlux("ACTEUR") : EquipementValideur = Valideur
                If Not Convert.IsDBNull(drFlux("DATE_ACTION")) Then Date_Action = drFlux("DATE_ACTION")
            End If
        End Sub
    End Class

End Namespace

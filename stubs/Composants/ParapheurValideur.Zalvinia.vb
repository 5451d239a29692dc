' Stand-in for the signing workflow component ParapheurValideur (another component of the program, outside this
' commit): the members that the smartphone validation (ZALVINIA) calls. The rest of the class is in ParapheurValideur.vb.
Namespace ParapheurValideur

    Partial Public Class ClassParapheurValideur

        ''' <summary>0 quand le fichier a pu être analysé</summary>
        Public ReadOnly Property intRetour As Integer
            Get
                Return If(Contenu_Fichier Is Nothing, 1, 0)
            End Get
        End Property

        Public ReadOnly Property FluxEnvoye As Boolean
            Get
                Return Not FluxJamaisEnvoye
            End Get
        End Property

        ''' <summary>Le profil a le droit de valider (VALID_PROFIL.VALIDATION de la base ZALVINIA du programme)</summary>
        Public Function IsProfilAutoriseValidation(ByVal strProfil As String) As Boolean
            Return CBool(Type.GetType("SoldeLia.ZALVINIA, SoldeLia").GetMethod("IsProfilDroitValidation").Invoke(Nothing, {strProfil}))
        End Function

        ''' <summary>Contenu du fichier .sig des signatures d'un flux</summary>
        Public Class UserSignatureData
            Public Property OrderSignatureDataCollection As New List(Of OrderSignatureData)
        End Class

        Public Class OrderSignatureData
            Public Property X509Data As X509Data
        End Class

        Public Class X509Data
            Public Property X509SubjectName As String
            Public Property X509CRL As Byte()
        End Class

    End Class

End Namespace

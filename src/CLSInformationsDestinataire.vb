''' <summary>
''' Holds one recipient's details as independent string properties: address parts, contact details,
''' account fields, group reference fields and an identifier. There is no behaviour or validation,
''' so every property stays Nothing until a caller sets it, and callers must handle missing values
''' themselves.
''' </summary>
Public Class CLSInformationsDestinataire

    ' ========= GESTION DES GROUPES =========
    Public Property [Adresse] As String
    Public Property [CleRib] As String
    Public Property [Code] As String
    Public Property [CodeBanque] As String
    Public Property [CodeGuichet] As String
    Public Property [CodePostal] As String
    Public Property [Complement] As String
    Public Property [Domiciliation] As String
    Public Property [LibelleGroupe] As String
    Public Property [ReferenceGroupe] As String
    Public Property [IntituleGroupe] As String
    Public Property [Mail] As String
    Public Property [NumeroCompte] As String
    Public Property [RaisonSociale] As String
    Public Property [Telephone] As String
    Public Property [Ville] As String

    ' ========= GESTION DE TOUT LE ZALVINIA ========
    Public Property [Identifiant] As String

End Class

Imports System.Xml.Linq

''' <summary>
''' Les classes des messages ISO 20022 et SEPAmail : chaque petit fichier de tests/donnees/iso, lu par le lecteur du code,
''' se réécrit avec les mêmes éléments (noms, espaces de noms, ordre, valeurs) ; les schémas livrés acceptent les remises
''' justes et refusent les fautives.
''' </summary>
Public Class Iso20022Tests

    Private Shared ReadOnly DossierIso As String = Path.GetFullPath(Path.Combine(Dossier, "..", "..", "..", "donnees", "iso"))

    ''' <summary>
    ''' Chaque élément dans l'ordre du document : son nom (et son espace de noms s'il change de celui du parent), ses attributs
    ''' et le texte des feuilles.
    ''' </summary>
    Private Shared Function Empreinte(ByVal strXml As String) As String()
        Return XDocument.Parse(strXml).Root.DescendantsAndSelf.Select(Function(e) If(e.Parent IsNot Nothing AndAlso e.Parent.Name.Namespace = e.Name.Namespace, e.Name.LocalName, e.Name.ToString) &
            String.Concat(e.Attributes.Where(Function(a) Not a.IsNamespaceDeclaration).Select(Function(a) " " & a.Name.LocalName & "=" & a.Value)) &
            If(e.HasElements, "", " = " & e.Value)).ToArray
    End Function

    <Theory>
    <InlineData("pain.001.001.02")>
    <InlineData("pain.001.001.03")>
    <InlineData("pain.008.001.02")>
    <InlineData("pain.002.001.03")>
    <InlineData("camt.052.001.02")>
    <InlineData("camt.053.001.02")>
    <InlineData("camt.054.001.02")>
    <InlineData("acmt.022.001.02")>
    <InlineData("acmt.02z.001.01")>
    <InlineData("smr")>
    Public Sub ChaqueMessageSeRelitEtSeReecritALIdentique(ByVal strMessage As String)
        Dim strFichier = Path.Combine(DossierIso, strMessage & ".xml")
        Dim strErreur As String = Nothing
        Dim objLu As Object
        Select Case strMessage
            Case "pain.001.001.02" : objLu = CreditTransfert.DeserialiserXMLCreditTransfert(Nothing, strFichier, strErreur)
            Case "pain.001.001.03" : objLu = CreditTransfert.DeserialiserXMLCreditTransferSCTv4(strFichier, strErreur)
            Case "pain.008.001.02" : objLu = DebitDirect.DeserialiserXMLDebitDirect(Nothing, strFichier, strErreur)
            Case "smr" : objLu = SEPAMAIL_RUBIS.Deserialiser_smr_missive_file(strFichier, strErreur)
            Case Else
                Dim tp = {GetType(pain_002_001_03.Document), GetType(camt_052_001_02.Document), GetType(camt_053_001_02.Document),
                          GetType(camt_054_001_02.Document), GetType(acmt_022_001_02.Document), GetType(acmt_02z_001_01.Document)}.
                          First(Function(t) t.Namespace.EndsWith(strMessage.Replace(".", "_")))
                objLu = General.DeserializeXMLToObject(File.ReadAllText(strFichier), tp)
        End Select
        Assert.True(objLu IsNot Nothing, strErreur)
        Dim strReecrit As String
        If strMessage = "smr" Then
            Dim strCible = Path.GetTempFileName
            Assert.True(SEPAMAIL_RUBIS.Serialiser_smr_missive_file(DirectCast(objLu, SEPAMAIL.SEPAMAIL_Fichier), strCible))
            strReecrit = File.ReadAllText(strCible)
        Else
            strReecrit = General.SerializeObjectToXML(objLu, objLu.GetType)
        End If
        Assert.Equal(Empreinte(File.ReadAllText(strFichier)), Empreinte(strReecrit))
        ' Les messages dont le programme livre le schéma y sont conformes.
        Dim strXsd = Path.Combine(Dossier, strMessage & ".xsd")
        If File.Exists(strXsd) Then
            Assert.True(General.isValidFichierXML(strFichier, strMessage & ".xsd"))
            Dim objValidation As New GestionFichierXML.ValidationFichierXML
            objValidation.ValidationXML(strFichier, strXsd, "urn:iso:std:iso:20022:tech:xsd:" & strMessage)
            Assert.Empty(objValidation.ListMessageErreur)
        End If
    End Sub

    <Fact>
    Public Sub LesSchemasRefusentUnMessageFautifOuDUnAutreType()
        Dim strFautif = Path.GetTempFileName
        For Each strMessage In {"pain.001.001.02", "pain.001.001.03", "pain.008.001.02", "camt.054.001.02"}
            ' L'identifiant du message dépasse les 35 caractères permis.
            File.WriteAllText(strFautif, Text.RegularExpressions.Regex.Replace(File.ReadAllText(Path.Combine(DossierIso, strMessage & ".xml")), "<MsgId>[^<]*", "<MsgId>" & New String("X"c, 36)))
            Dim objValidation As New GestionFichierXML.ValidationFichierXML
            objValidation.ValidationXML(strFautif, Path.Combine(Dossier, strMessage & ".xsd"), Nothing)
            Assert.StartsWith("Erreur (ligne ", objValidation.ListMessageErreur.Single)
        Next
        ' Un prélèvement n'est pas pris pour un virement ; un fichier tronqué ne passe pas la validation.
        Assert.False(General.isValidFichierXML(Path.Combine(DossierIso, "pain.008.001.02.xml"), "pain.001.001.03.xsd"))
        File.WriteAllText(strFautif, "<Document xmlns=""urn:iso:std:iso:20022:tech:xsd:pain.001.001.03""><CstmrCdtTrfInitn><GrpHdr>")
        Assert.ThrowsAny(Of Xml.XmlException)(Sub() Call New GestionFichierXML.ValidationFichierXML().ValidationXML(strFautif, Path.Combine(Dossier, "pain.001.001.03.xsd"), Nothing))
    End Sub

End Class

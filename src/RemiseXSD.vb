Imports System.ComponentModel
Imports System.Xml.Serialization

#Region " Montant des remises "

#Region " montant "

<Serializable(), XmlType("Montant_Global")> _
Public Class Montant_Devise

    ''' <summary>
    ''' The field default stays when the XML has no Currency attribute, so a missing currency
    ''' reads as "EUR".
    ''' </summary>
    <XmlAttribute(AttributeName:="Currency", DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Currency As String = "EUR"
    <XmlIgnore()> _
    Public Property Currency() As String
        Get
            Return Obj_Currency
        End Get
        Set(ByVal Value As String)
            Obj_Currency = Value
        End Set
    End Property

    ''' <summary>
    ''' The amount is the element text, e.g. &lt;Montant_Remise
    ''' Currency="USD"&gt;125.50&lt;/Montant_Remise&gt;.
    ''' </summary>
    <XmlText(DataType:="decimal"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Value As Decimal
    <XmlIgnore()> _
    Public Property Value() As Decimal
        Get
            Return Obj_Value
        End Get
        Set(ByVal Value As Decimal)
            Obj_Value = Value
        End Set
    End Property

End Class

<Serializable(), XmlType("ContreValeur_Devise")> _
Public Class ContreValeur_Devise
    ''' <summary>
    ''' Defaults to True when the attribute is absent.
    ''' </summary>
    <XmlAttribute(AttributeName:="isContreValeurOK", DataType:="boolean"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public blnContreValeurOK As Boolean = True
    <XmlText(DataType:="decimal"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Value As Decimal

    <XmlIgnore()> _
    Public Property isContreValeurOK() As Boolean
        Get
            Return blnContreValeurOK
        End Get
        Set(ByVal Value As Boolean)
            blnContreValeurOK = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Value() As Decimal
        Get
            Return Obj_Value
        End Get
        Set(ByVal Value As Decimal)
            Obj_Value = Value
        End Set
    End Property
End Class

<Serializable(), XmlType("ContreValeurGlobaleEur")> _
Public Class ContreValeurGlobaleEur
    ''' <summary>
    ''' Defaults to True when the attribute is absent.
    ''' </summary>
    <XmlAttribute(AttributeName:="isContreValeurOK", DataType:="boolean"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public blnContreValeurOK As Boolean = True
    <XmlText(DataType:="decimal"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Value As Decimal

    <XmlIgnore()> _
    Public Property isContreValeurOK() As Boolean
        Get
            Return blnContreValeurOK
        End Get
        Set(ByVal Value As Boolean)
            blnContreValeurOK = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Value() As Decimal
        Get
            Return Obj_Value
        End Get
        Set(ByVal Value As Decimal)
            Obj_Value = Value
        End Set
    End Property
End Class

#End Region

#End Region

#Region " compte emetteur "
<Serializable(), XmlType("Compte_Emetteur")> _
Public Class Compte_Emetteur
    ''' <summary>
    ''' IsNullable False: a Nothing value is left out of the output, not written as xsi:nil.
    ''' </summary>
    <XmlElement(ElementName:="Numero_Compte", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Numero_Compte As String
    <XmlIgnore()> _
    Public Property Numero_Compte() As String
        Get
            Return Obj_Numero_Compte
        End Get
        Set(ByVal Value As String)
            Obj_Numero_Compte = Value
        End Set
    End Property
    <XmlElement(ElementName:="Societe_Nom", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Societe_Nom As String
    <XmlIgnore()> _
    Public Property Societe_Nom() As String
        Get
            Return Obj_Societe_Nom
        End Get
        Set(ByVal Value As String)
            Obj_Societe_Nom = Value
        End Set
    End Property

    ' Pour identifier la remise dans Zalvinia avec la fonction GetRemises
    Public Property Code_Bic() As String = Nothing
    ''' <summary>
    ''' Without XmlIgnore, these auto-properties are serialized as elements under their own
    ''' names; both codes start at -1.
    ''' </summary>
    Public Property Dos_Code As Integer = -1
    Public Property Soc_Code As Integer = -1

    <XmlElement(ElementName:="Devise_Compte", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Devise_Compte As String = "EUR"
    <XmlIgnore()> _
    Public Property Devise_Compte() As String
        Get
            Return Obj_Devise_Compte
        End Get
        Set(ByVal Value As String)
            Obj_Devise_Compte = Value
        End Set
    End Property
    <XmlElement(ElementName:="Libelle_Agence", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Libelle_Agence As String
    <XmlIgnore()> _
    Public Property Libelle_Agence() As String
        Get
            Return Obj_Libelle_Agence
        End Get
        Set(ByVal Value As String)
            Obj_Libelle_Agence = Value
        End Set
    End Property
    <XmlElement(ElementName:="Libelle_Banque", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Libelle_Banque As String
    <XmlIgnore()> _
    Public Property Libelle_Banque() As String
        Get
            Return Obj_Libelle_Banque
        End Get
        Set(ByVal Value As String)
            Obj_Libelle_Banque = Value
        End Set
    End Property
    <XmlElement(ElementName:="Libelle_Compte", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Libelle_Compte As String
    <XmlIgnore()> _
    Public Property Libelle_Compte() As String
        Get
            Return Obj_Libelle_Compte
        End Get
        Set(ByVal Value As String)
            Obj_Libelle_Compte = Value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as element Numero_Emetteur because it has no XmlIgnore.
    ''' </summary>
    Public Property Numero_Emetteur() As String = Nothing

    ''' <summary>
    ''' Returns Nothing when the account passes, otherwise a French message; every exception is
    ''' caught below, so callers test the result and never need a Try. It also rewrites
    ''' Numero_Compte, so the stored number loses its spaces even when the check fails.
    ''' </summary>
    Function ControleCoherenceBbanIban() As String
        Try

            Dim Bban As String = Nothing
            If IsEmpty(Numero_Compte, True) Then
                Throw New System.Exception("Pas de compte spécifié")
            End If

            ' The number is normalized in place before any test, so "FR76 1234 ..." and
            ' "FR761234..." are checked the same way.
            Numero_Compte = Numero_Compte.Trim.Replace(" ", "")

            ' A leading letter is taken as an IBAN country code; anything else goes down the
            ' domestic RIB path. An empty string after normalizing fails here with
            ' IndexOutOfRangeException.
            If Char.IsLetter(Numero_Compte(0)) Then
                Dim strCodePaysPourControleIbanConforme As String = Numero_Compte.Substring(0, 2)
                Dim IbanSaisiSansCodePays As String = Numero_Compte.Substring(4)

                Dim strControleIbanSansCodeBic As String = CalculerClefIban(Numero_Compte)
                ' Only the result "97" counts as a valid IBAN key; any other value, including
                ' Nothing, returns the invalid-key message.
                If strControleIbanSansCodeBic <> "97" Then Return "La clef de contrôle n'est pas valide pour l'IBAN saisi."

                ' Contrôle IBAN/BIC validité
                Dim strMsgControleBicIban As String
                ' The BIC/IBAN match is checked only when a BIC is present and is not the
                ' literal "NOTPROVIDED"; without one, the IBAN key alone decides.
                If Not IsEmpty(Code_Bic, True) AndAlso Code_Bic <> "NOTPROVIDED" Then
                    strMsgControleBicIban = GeneralControlerBicIban(Numero_Compte, Code_Bic, "", True)
                    If Not IsEmpty(strMsgControleBicIban, True) Then Return (strMsgControleBicIban)
                End If

            Else
                ' The RIB key is checked only for numbers longer than 21 characters; shorter
                ' domestic numbers return Nothing without a key check.
                If Numero_Compte.Length > 21 Then
                    Dim ControleRib As String = GeneralControlerRib(Numero_Compte)
                    If ControleRib <> "97" Then Return "La clef de contrôle n'est pas valide pour le RIB saisi."
                End If

                Dim bCodeBanque As String = CutString(Numero_Compte, 0, 5)
                Dim bCodeGuichet As String = CutString(Numero_Compte, 5, 5)
                Dim CompteEtRibKey As String = CutString(Numero_Compte, 10, 11)
            End If

            Return Nothing
        Catch ex As System.IndexOutOfRangeException
            ' Raised by the character index when the normalized number is empty.
            Return "Taille du compte non valide"
        Catch ex2 As System.Exception
            ' Any other failure, including "Pas de compte spécifié" and a Substring on too
            ' short an IBAN, is returned as "Problème de contrôle : " plus its message.
            Return "Problème de contrôle : " & ex2.Message
        End Try
    End Function

End Class
#End Region

#Region " remise "
<Serializable(), XmlType("Remise")> _
Public Class Remise
    ''' <summary>
    ''' XmlSerializer writes this element only when the matching ...Specified field is True; the
    ''' setter sets it, so assigning the field directly leaves the element out of the output.
    ''' </summary>
    <XmlElement(ElementName:="Nombre_Operations", IsNullable:=False, DataType:="decimal"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_Nombre_Operations As Decimal
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Nombre_OperationsSpecified As Boolean
    <XmlIgnore()> _
    Public Property Nombre_Operations() As Decimal
        Get
            Return Obj_Nombre_Operations
        End Get
        Set(ByVal Value As Decimal)
            Obj_Nombre_Operations = Value
            Obj_Nombre_OperationsSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' The getter creates an empty amount when none was read, so it never returns Nothing;
    ''' reading it before serializing writes a "EUR" 0 amount instead of a nil element.
    ''' </summary>
    <XmlElement(Type:=GetType(Montant_Devise), ElementName:="Montant_Remise", IsNullable:=True), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Montant_Remise As Montant_Devise
    <XmlIgnore()> _
    Public Property Montant_Remise() As Montant_Devise
        Get
            If Obj_Montant_Remise Is Nothing Then
                Obj_Montant_Remise = New Montant_Devise
            End If
            Return Obj_Montant_Remise
        End Get
        Set(ByVal Value As Montant_Devise)
            Obj_Montant_Remise = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazy creation as for Montant_Remise; a created counter-value has isContreValeurOK True
    ''' and value 0.
    ''' </summary>
    <XmlElement(Type:=GetType(ContreValeur_Devise), ElementName:="ContreValeur_Remise", IsNullable:=True), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_ContreValeur_Remise As ContreValeur_Devise
    <XmlIgnore()> _
    Public Property ContreValeur_Remise() As ContreValeur_Devise
        Get
            If Obj_ContreValeur_Remise Is Nothing Then
                Obj_ContreValeur_Remise = New ContreValeur_Devise
            End If
            Return Obj_ContreValeur_Remise
        End Get
        Set(ByVal Value As ContreValeur_Devise)
            Obj_ContreValeur_Remise = Value
        End Set
    End Property
    ''' <summary>
    ''' Same Specified rule as Nombre_Operations: set through the property, or the element is
    ''' not written.
    ''' </summary>
    <XmlElement(ElementName:="Numero_Ligne_Debut", IsNullable:=False, DataType:="decimal"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Numero_Ligne_Debut As Decimal
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Numero_Ligne_DebutSpecified As Boolean
    <XmlIgnore()> _
    Public Property Numero_Ligne_Debut() As Decimal
        Get
            Return Obj_Numero_Ligne_Debut
        End Get
        Set(ByVal Value As Decimal)
            Obj_Numero_Ligne_Debut = Value
            Obj_Numero_Ligne_DebutSpecified = True
        End Set
    End Property
    <XmlElement(ElementName:="Numero_Ligne_Fin", IsNullable:=False, DataType:="decimal"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Numero_Ligne_Fin As Decimal
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Numero_Ligne_FinSpecified As Boolean
    <XmlIgnore()> _
    Public Property Numero_Ligne_Fin() As Decimal
        Get
            Return Obj_Numero_Ligne_Fin
        End Get
        Set(ByVal Value As Decimal)
            Obj_Numero_Ligne_Fin = Value
            Obj_Numero_Ligne_FinSpecified = True
        End Set
    End Property
    <XmlElement(ElementName:="Type_Remise", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Type_Remise As String
    <XmlIgnore()> _
    Public Property Type_Remise() As String
        Get
            Return Obj_Type_Remise
        End Get
        Set(ByVal Value As String)
            Obj_Type_Remise = Value
        End Set
    End Property
    <XmlElement(ElementName:="SeqTp_Remise", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_SeqTp_Remise As String
    <XmlIgnore()> _
    Public Property SeqTp_Remise() As String
        Get
            Return Obj_SeqTp_Remise
        End Get
        Set(ByVal Value As String)
            Obj_SeqTp_Remise = Value
        End Set
    End Property
    <XmlElement(ElementName:="LclInstr_Remise", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_LclInstr_Remise As String
    <XmlIgnore()> _
    Public Property LclInstr_Remise() As String
        Get
            Return Obj_LclInstr_Remise
        End Get
        Set(ByVal Value As String)
            Obj_LclInstr_Remise = Value
        End Set
    End Property
    ''' <summary>
    ''' Serialized under its own name because it has no XmlIgnore.
    ''' </summary>
    Public Property Type_Remise_Lcr() As String

    <XmlElement(ElementName:="Reference_Remise", IsNullable:=False, DataType:="string"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Reference_Remise As String
    <XmlIgnore()> _
    Public Property Reference_Remise() As String
        Get
            Return Obj_Reference_Remise
        End Get
        Set(ByVal Value As String)
            Obj_Reference_Remise = Value
        End Set
    End Property
    ''' <summary>
    ''' DataType "date" writes only the day; any time part of the value is lost.
    ''' </summary>
    <XmlElement(ElementName:="DateExecution", IsNullable:=False, DataType:="date", Form:=System.Xml.Schema.XmlSchemaForm.Qualified), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_DateExecution As Date
    <XmlIgnore()> _
    Public Property DateExecution() As Date
        Get
            Return Obj_DateExecution
        End Get
        Set(ByVal Value As Date)
            Obj_DateExecution = Value
        End Set
    End Property
    ''' <summary>
    ''' Created on first read, so ToRemiseZALVINIA can use Compte_Emetteur even when the XML had
    ''' none.
    ''' </summary>
    <XmlElement(Type:=GetType(Compte_Emetteur), ElementName:="Compte_Emetteur", IsNullable:=False), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Compte_Emetteur As Compte_Emetteur
    <XmlIgnore()> _
    Public Property Compte_Emetteur() As Compte_Emetteur
        Get
            If Obj_Compte_Emetteur Is Nothing Then
                Obj_Compte_Emetteur = New Compte_Emetteur
            End If
            Return Obj_Compte_Emetteur
        End Get
        Set(ByVal Value As Compte_Emetteur)
            Obj_Compte_Emetteur = Value
        End Set
    End Property

    ''' <summary>
    ''' Not ignored either, so the operation list is part of the XML when set.
    ''' </summary>
    Public Property Operations() As List(Of ZALVINIA.Operation) = Nothing

    Property CodeOperationPourEcriture() As String = Nothing

#Region " ToRemiseZALVINIA "
    ''' <summary>
    ''' Création d'un objet remise ZALVINIA à partir de l'objet remise XML associé
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Remarque : pas de code opé ici car reaffiné dans pgm appelant par rapport à l'ope car un XML contient généralement des ope de même émetteur mais dont le type de réception est paramétré ps pareil dans tts projet -> qui définit code ope pour un type de remise, cot emil, etc. </remarks>
    Public Function ToRemiseZALVINIA() As ZALVINIA.Remise


        ToRemiseZALVINIA = New ZALVINIA.Remise

        ' For an IBAN of more than 4 characters, the country code and check digits are dropped
        ' so only the domestic part is passed on: "FR76 12345 ..." becomes "12345...". Any
        ' other number is passed with its spaces kept.
        ToRemiseZALVINIA.Code_Banque = GetCodeBanqueFromRIB(If(Compte_Emetteur.Numero_Compte IsNot Nothing AndAlso _
                                           Compte_Emetteur.Numero_Compte.Replace(" ", "").Length > 4 AndAlso _
                                           Char.IsLetter(Compte_Emetteur.Numero_Compte.Replace(" ", "")(0)), _
                                            Compte_Emetteur.Numero_Compte.Replace(" ", "").Substring(4), _
                                            Compte_Emetteur.Numero_Compte))

        ToRemiseZALVINIA.Compte = Compte_Emetteur.Libelle_Compte
        ToRemiseZALVINIA.Date_Remise = Me.DateExecution
        ' A currency code longer than 3 characters gives "-" as currency and 0 as total (next
        ' line), so an unusable code never comes with an amount.
        ToRemiseZALVINIA.Devise_Remise = If(Montant_Remise IsNot Nothing AndAlso Montant_Remise.Currency.Length <= 3, Montant_Remise.Currency, "-")
        ToRemiseZALVINIA.Montant_Total = If(Montant_Remise IsNot Nothing AndAlso Montant_Remise.Currency.Length <= 3, Montant_Remise.Value, 0D)

        ' CInt rounds half to even (2.5 gives 2) and throws OverflowException beyond the Int32
        ' range.
        ToRemiseZALVINIA.Nb_Operations = CInt(Nombre_Operations)
        ToRemiseZALVINIA.Reference_Remise = Reference_Remise
        ToRemiseZALVINIA.Societe = Compte_Emetteur.Societe_Nom

        ' on passe les ope du XML à l'objet remise ZALVINIA
        ToRemiseZALVINIA.Operations = Operations
        ' The list is shared with this XML batch, not copied, so the masking below also
        ' changes Me.Operations; because the mask is appended with &=, call this once per
        ' batch.
        If ToRemiseZALVINIA.Operations IsNot Nothing Then
            For Each Ope As ZALVINIA.Operation In ToRemiseZALVINIA.Operations
                ' compte stocké masqué : 2 premières positions et 6 dernières positions
                If Ope.Compte_Destinataire IsNot Nothing AndAlso
                    Not IsEmpty(Ope.Compte_Destinataire.Numero_Compte, True) AndAlso
                    Ope.Compte_Destinataire.Numero_Compte.Length >= 6 Then
                    ' Example: "FR7612345678901234567890" (24 chars) appends "FRXXX5678 90" to
                    ' any text already in Extrait_Numero_Compte.
                    Ope.Extrait_Numero_Compte &= (CutString(Ope.Compte_Destinataire.Numero_Compte, 2) &
                                                "XXX" &
                                                Ope.Compte_Destinataire.Numero_Compte.Substring(Ope.Compte_Destinataire.Numero_Compte.Length - 6, 4) &
                                                " " &
                                                Ope.Compte_Destinataire.Numero_Compte.Substring(Ope.Compte_Destinataire.Numero_Compte.Length - 2, 2))
                Else
                    ' Numbers shorter than 6 characters take this branch too; their
                    ' Extrait_Numero_Compte is left as it was.
                    Ope.Compte_Destinataire = Nothing ' car si array pas créé, dim xsd et xml dans ZALVINIA pas créé et erreurs 
                End If
            Next
        End If
        ToRemiseZALVINIA.Type_Remise = ZALVINIA.TypeDeRemisePrettyName(Type_Remise)

    End Function
#End Region


End Class
#End Region

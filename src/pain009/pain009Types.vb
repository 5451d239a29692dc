' Declares an XML-serializable object model for a set of ISO 20022 pain.009.001.01 message
' components, each bound to that namespace so XmlSerializer reads and writes namespace-qualified
' elements. Every class keeps its data in public double-underscore fields that carry the
' XmlElement mappings, while the matching public properties are marked XmlIgnore and only wrap
' those fields for code. Getters for nested objects and collections create an empty instance on
' first read, so a caller can set deep values without building the parents first. Optional
' value-type members are paired with a Specified flag that their setters raise and that decides
' whether the element is written. MandateInformation2 is the one class here whose
' MakeSchemaCompliant does any work, and it forwards to three of its child objects.
Imports System.Xml.Serialization
Imports System.ComponentModel

Imports CashAccountType4Code = SoldeLia.pain014.CashAccountType4Code
Namespace pain009

''' <summary>
''' Identifies an organisation either by a single BICOrBEI string or by any number of Othr entries.
''' The class keeps the two members independent, so a non-null BICOrBEI and a non-empty collection
''' are both written if both are set.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="OrganisationIdentification4", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class OrganisationIdentification4
    ''' <summary>
    ''' The serializer binds to this public field, not to the property. Because IsNullable is False,
    ''' a Nothing value is omitted entirely, so an unset BICOrBEI produces no element at all.
    ''' </summary>
    <XmlElement(ElementName:="BICOrBEI", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BICOrBEI As String
    ''' <summary>
    ''' Each collection item is written as its own repeated Othr element with no wrapping parent,
    ''' because XmlElement on a collection member flattens it. The Type argument tells the
    ''' serializer which item type to create when reading.
    ''' </summary>
    <XmlElement(Type:=GetType(GenericOrganisationIdentification1), ElementName:="Othr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __OthrCollection As GenericOrganisationIdentification1Collection

    ''' <summary>
    ''' Marked XmlIgnore so the serializer doesn't map the same element a second time. Code reads
    ''' and writes through this property, while serialization goes through the field above.
    ''' </summary>
    <XmlIgnore()> _
    Public Property BICOrBEI() As String
        Get
            Return Me.__BICOrBEI
        End Get
        Set(ByVal Value As String)
            ' The value is stored as given, with no length or format check. Assigning Nothing
            ' removes the element from the output.
            Me.__BICOrBEI = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property OthrCollection() As GenericOrganisationIdentification1Collection
        Get
            ' Creates the collection on first read so callers can Add without a Nothing check. An
            ' empty collection still produces no Othr elements, so merely reading this property
            ' leaves the output unchanged.
            If (Me.__OthrCollection Is Nothing) Then
                Me.__OthrCollection = New GenericOrganisationIdentification1Collection
            End If
            Return Me.__OthrCollection
        End Get
        Set(ByVal Value As GenericOrganisationIdentification1Collection)
            ' Assigning Nothing is allowed; the next read then creates a fresh empty collection.
            Me.__OthrCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to build instances while reading. It
    ''' must therefore stay, even though it does nothing beyond the base call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Leaves the object unchanged; no member of this type is adjusted before output.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Holds a scheme name either as a code or as a free proprietary string. The setters don't clear
''' one another, so whichever of Cd and Prtry is non-null gets written, and both are written if both
''' are set.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="OrganisationIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class OrganisationIdentificationSchemeName1Choice
    ''' <summary>
    ''' Cd is a plain string rather than an enumeration, so any code text passes through as set,
    ''' with no list of allowed values applied here.
    ''' </summary>
    <XmlElement(ElementName:="Cd", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As String
    <XmlElement(ElementName:="Prtry", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String

    <XmlIgnore()> _
    Public Property Cd() As String
        Get
            Return Me.__Cd
        End Get
        Set(ByVal Value As String)
            Me.__Cd = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Prtry() As String
        Get
            Return Me.__Prtry
        End Get
        Set(ByVal Value As String)
            Me.__Prtry = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Names the type of a cash account by an enumerated code or a proprietary string. Unlike the
''' string-only choice classes, Cd here is a value type, so it needs a separate Specified flag to be
''' optional.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="CashAccountType2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class CashAccountType2
    ''' <summary>
    ''' No DataType is given because the serializer writes an enumeration as the text mapped to the
    ''' chosen member. An enum field can never be Nothing, so in memory it always holds some value,
    ''' and it relies on __CdSpecified to be left out of the output.
    ''' </summary>
    <XmlElement(ElementName:="Cd", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As CashAccountType4Code
    ''' <summary>
    ''' XmlSerializer recognises a member named after another with Specified appended, and writes
    ''' __Cd only when this flag is True. On reading, it sets the flag to True when a Cd element
    ''' appears. Being XmlIgnore, the flag never becomes an element itself.
    ''' </summary>
    <XmlIgnore(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdSpecified As Boolean
    <XmlElement(ElementName:="Prtry", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String

    <XmlIgnore()> _
    Public Property Cd() As CashAccountType4Code
        Get
            Return Me.__Cd
        End Get
        Set(ByVal Value As CashAccountType4Code)
            Me.__Cd = Value
            ' Raising the flag here is what makes an assigned code reach the XML; without it, the
            ' value would be held but never written. No property lowers the flag again, so
            ' dropping Cd after it has been set means clearing __CdSpecified directly.
            Me.__CdSpecified = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Prtry() As String
        Get
            Return Me.__Prtry
        End Get
        Set(ByVal Value As String)
            Me.__Prtry = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Describes a party by name, postal address, identifier, country of residence and contact details,
''' and no member is required by the class itself. The same type serves for creditor, debtor,
''' ultimate parties, the initiating party and the creditor scheme identifier.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="PartyIdentification32", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class PartyIdentification32
    <XmlElement(ElementName:="Nm", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String
    <XmlElement(Type:=GetType(PostalAddress6), ElementName:="PstlAdr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As PostalAddress6
    ''' <summary>
    ''' Mapped to the Id element. As with the other object-valued members, a Nothing reference means
    ''' no Id element is written.
    ''' </summary>
    <XmlElement(Type:=GetType(Party6Choice), ElementName:="Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As Party6Choice
    <XmlElement(ElementName:="CtryOfRes", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtryOfRes As String
    <XmlElement(Type:=GetType(ContactDetails2), ElementName:="CtctDtls", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtctDtls As ContactDetails2

    <XmlIgnore()> _
    Public Property Nm() As String
        Get
            Return Me.__Nm
        End Get
        Set(ByVal Value As String)
            Me.__Nm = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PstlAdr() As PostalAddress6
        Get
            ' Creating the address on first read affects the output: the field becomes non-null,
            ' so the serializer writes an empty PstlAdr element even if no address detail is ever
            ' filled in. To test for an address without creating one, read __PstlAdr directly.
            If (Me.__PstlAdr Is Nothing) Then
                Me.__PstlAdr = New PostalAddress6
            End If
            Return Me.__PstlAdr
        End Get
        Set(ByVal Value As PostalAddress6)
            Me.__PstlAdr = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Id() As Party6Choice
        Get
            ' Uses the same lazy creation as PstlAdr, so reading Id alone adds an empty Id element
            ' to the serialized party.
            If (Me.__Id Is Nothing) Then
                Me.__Id = New Party6Choice
            End If
            Return Me.__Id
        End Get
        Set(ByVal Value As Party6Choice)
            Me.__Id = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CtryOfRes() As String
        Get
            Return Me.__CtryOfRes
        End Get
        Set(ByVal Value As String)
            Me.__CtryOfRes = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CtctDtls() As ContactDetails2
        Get
            ' Reading CtctDtls likewise creates and keeps an empty ContactDetails2, which is then
            ' written as an empty CtctDtls element.
            If (Me.__CtctDtls Is Nothing) Then
                Me.__CtctDtls = New ContactDetails2
            End If
            Return Me.__CtctDtls
        End Get
        Set(ByVal Value As ContactDetails2)
            Me.__CtctDtls = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Does nothing. When MandateInformation2 calls it on its creditor and debtor, the only lasting
    ''' effect comes from the property read that reaches this object.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Groups creditor-side and debtor-side party, account and agent objects symmetrically, so
''' PartyIdentification32, CashAccount16 and BranchAndFinancialInstitutionIdentification4 each
''' appear on both sides. All child objects are created lazily by their getters, and only MndtId and
''' MndtReqId are plain strings.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="MandateInformation2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class MandateInformation2
    ''' <summary>
    ''' Both identifiers are plain strings that are written only when non-null; neither is filled in
    ''' automatically.
    ''' </summary>
    <XmlElement(ElementName:="MndtId", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MndtId As String
    <XmlElement(ElementName:="MndtReqId", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MndtReqId As String
    <XmlElement(Type:=GetType(MandateTypeInformation1), ElementName:="Tp", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Tp As MandateTypeInformation1
    <XmlElement(Type:=GetType(MandateOccurrences1), ElementName:="Ocrncs", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Ocrncs As MandateOccurrences1
    ''' <summary>
    ''' ColltnAmt and MaxAmt share the ActiveCurrencyAndAmount type, but the serializer keeps them
    ''' apart by element name. Assigning the same instance to both therefore writes its content
    ''' twice, once under each name.
    ''' </summary>
    <XmlElement(Type:=GetType(ActiveCurrencyAndAmount), ElementName:="ColltnAmt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ColltnAmt As ActiveCurrencyAndAmount
    <XmlElement(Type:=GetType(ActiveCurrencyAndAmount), ElementName:="MaxAmt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MaxAmt As ActiveCurrencyAndAmount
    ''' <summary>
    ''' The creditor scheme identifier reuses the full party structure rather than a bare string, so
    ''' its value is given through the party's own members such as Id.
    ''' </summary>
    <XmlElement(Type:=GetType(PartyIdentification32), ElementName:="CdtrSchmeId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdtrSchmeId As PartyIdentification32
    <XmlElement(Type:=GetType(PartyIdentification32), ElementName:="Cdtr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cdtr As PartyIdentification32
    <XmlElement(Type:=GetType(CashAccount16), ElementName:="CdtrAcct", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdtrAcct As CashAccount16
    <XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="CdtrAgt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdtrAgt As BranchAndFinancialInstitutionIdentification4
    <XmlElement(Type:=GetType(PartyIdentification32), ElementName:="UltmtCdtr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __UltmtCdtr As PartyIdentification32
    <XmlElement(Type:=GetType(PartyIdentification32), ElementName:="Dbtr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Dbtr As PartyIdentification32
    <XmlElement(Type:=GetType(CashAccount16), ElementName:="DbtrAcct", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DbtrAcct As CashAccount16
    <XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="DbtrAgt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DbtrAgt As BranchAndFinancialInstitutionIdentification4
    <XmlElement(Type:=GetType(PartyIdentification32), ElementName:="UltmtDbtr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __UltmtDbtr As PartyIdentification32
    <XmlElement(Type:=GetType(ReferredDocumentInformation3), ElementName:="RfrdDoc", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __RfrdDoc As ReferredDocumentInformation3

    <XmlIgnore()> _
    Public Property MndtId() As String
        Get
            Return Me.__MndtId
        End Get
        Set(ByVal Value As String)
            Me.__MndtId = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MndtReqId() As String
        Get
            Return Me.__MndtReqId
        End Get
        Set(ByVal Value As String)
            Me.__MndtReqId = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Tp() As MandateTypeInformation1
        Get
            ' Reading Tp creates and keeps an empty MandateTypeInformation1, which is then written
            ' as an empty Tp element. Every object-valued getter of this class behaves the same
            ' way, including the amounts and the referred document.
            If (Me.__Tp Is Nothing) Then
                Me.__Tp = New MandateTypeInformation1
            End If
            Return Me.__Tp
        End Get
        Set(ByVal Value As MandateTypeInformation1)
            Me.__Tp = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Ocrncs() As MandateOccurrences1
        Get
            If (Me.__Ocrncs Is Nothing) Then
                Me.__Ocrncs = New MandateOccurrences1
            End If
            Return Me.__Ocrncs
        End Get
        Set(ByVal Value As MandateOccurrences1)
            Me.__Ocrncs = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ColltnAmt() As ActiveCurrencyAndAmount
        Get
            If (Me.__ColltnAmt Is Nothing) Then
                Me.__ColltnAmt = New ActiveCurrencyAndAmount
            End If
            Return Me.__ColltnAmt
        End Get
        Set(ByVal Value As ActiveCurrencyAndAmount)
            Me.__ColltnAmt = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MaxAmt() As ActiveCurrencyAndAmount
        Get
            If (Me.__MaxAmt Is Nothing) Then
                Me.__MaxAmt = New ActiveCurrencyAndAmount
            End If
            Return Me.__MaxAmt
        End Get
        Set(ByVal Value As ActiveCurrencyAndAmount)
            Me.__MaxAmt = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CdtrSchmeId() As PartyIdentification32
        Get
            If (Me.__CdtrSchmeId Is Nothing) Then
                Me.__CdtrSchmeId = New PartyIdentification32
            End If
            Return Me.__CdtrSchmeId
        End Get
        Set(ByVal Value As PartyIdentification32)
            Me.__CdtrSchmeId = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Cdtr() As PartyIdentification32
        Get
            If (Me.__Cdtr Is Nothing) Then
                Me.__Cdtr = New PartyIdentification32
            End If
            Return Me.__Cdtr
        End Get
        Set(ByVal Value As PartyIdentification32)
            Me.__Cdtr = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CdtrAcct() As CashAccount16
        Get
            If (Me.__CdtrAcct Is Nothing) Then
                Me.__CdtrAcct = New CashAccount16
            End If
            Return Me.__CdtrAcct
        End Get
        Set(ByVal Value As CashAccount16)
            Me.__CdtrAcct = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CdtrAgt() As BranchAndFinancialInstitutionIdentification4
        Get
            If (Me.__CdtrAgt Is Nothing) Then
                Me.__CdtrAgt = New BranchAndFinancialInstitutionIdentification4
            End If
            Return Me.__CdtrAgt
        End Get
        Set(ByVal Value As BranchAndFinancialInstitutionIdentification4)
            Me.__CdtrAgt = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property UltmtCdtr() As PartyIdentification32
        Get
            If (Me.__UltmtCdtr Is Nothing) Then
                Me.__UltmtCdtr = New PartyIdentification32
            End If
            Return Me.__UltmtCdtr
        End Get
        Set(ByVal Value As PartyIdentification32)
            Me.__UltmtCdtr = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Dbtr() As PartyIdentification32
        Get
            If (Me.__Dbtr Is Nothing) Then
                Me.__Dbtr = New PartyIdentification32
            End If
            Return Me.__Dbtr
        End Get
        Set(ByVal Value As PartyIdentification32)
            Me.__Dbtr = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DbtrAcct() As CashAccount16
        Get
            If (Me.__DbtrAcct Is Nothing) Then
                Me.__DbtrAcct = New CashAccount16
            End If
            Return Me.__DbtrAcct
        End Get
        Set(ByVal Value As CashAccount16)
            Me.__DbtrAcct = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DbtrAgt() As BranchAndFinancialInstitutionIdentification4
        Get
            If (Me.__DbtrAgt Is Nothing) Then
                Me.__DbtrAgt = New BranchAndFinancialInstitutionIdentification4
            End If
            Return Me.__DbtrAgt
        End Get
        Set(ByVal Value As BranchAndFinancialInstitutionIdentification4)
            Me.__DbtrAgt = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property UltmtDbtr() As PartyIdentification32
        Get
            If (Me.__UltmtDbtr Is Nothing) Then
                Me.__UltmtDbtr = New PartyIdentification32
            End If
            Return Me.__UltmtDbtr
        End Get
        Set(ByVal Value As PartyIdentification32)
            Me.__UltmtDbtr = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RfrdDoc() As ReferredDocumentInformation3
        Get
            If (Me.__RfrdDoc Is Nothing) Then
                Me.__RfrdDoc = New ReferredDocumentInformation3
            End If
            Return Me.__RfrdDoc
        End Get
        Set(ByVal Value As ReferredDocumentInformation3)
            Me.__RfrdDoc = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Runs the repair step of three child objects through their properties rather than their
    ''' fields. As a result, Cdtr, Dbtr and DbtrAgt are created if missing and will be written even
    ''' when empty, while the other children are neither visited nor created.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        ' PartyIdentification32.MakeSchemaCompliant is empty, so for the creditor the effect of
        ' this line is that a Cdtr element exists afterwards.
        Me.Cdtr.MakeSchemaCompliant()
        Me.Dbtr.MakeSchemaCompliant()
        ' DbtrAgt is the only agent visited. CdtrAgt stays as the caller built it, and if it is
        ' Nothing it is omitted from the output.
        Me.DbtrAgt.MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Identifies an account by a free-form Id with an optional scheme name and issuer. SchmeNm is the
''' only object member, so it is the only one whose getter creates anything.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="GenericAccountIdentification1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class GenericAccountIdentification1
    <XmlElement(ElementName:="Id", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String
    <XmlElement(Type:=GetType(AccountSchemeName1Choice), ElementName:="SchmeNm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SchmeNm As AccountSchemeName1Choice
    <XmlElement(ElementName:="Issr", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Issr As String

    <XmlIgnore()> _
    Public Property Id() As String
        Get
            Return Me.__Id
        End Get
        Set(ByVal Value As String)
            Me.__Id = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SchmeNm() As AccountSchemeName1Choice
        Get
            ' Reading SchmeNm creates an empty AccountSchemeName1Choice, which adds an empty
            ' SchmeNm element on output.
            If (Me.__SchmeNm Is Nothing) Then
                Me.__SchmeNm = New AccountSchemeName1Choice
            End If
            Return Me.__SchmeNm
        End Get
        Set(ByVal Value As AccountSchemeName1Choice)
            Me.__SchmeNm = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Issr() As String
        Get
            Return Me.__Issr
        End Get
        Set(ByVal Value As String)
            Me.__Issr = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Heads a message with its identifier, creation timestamp, authorisations, initiating party and
''' agents. The timestamp is a value type, so it follows the same Specified pattern as
''' CashAccountType2.Cd.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="GroupHeader31", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class GroupHeader31
    <XmlElement(ElementName:="MsgId", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MsgId As String
    ''' <summary>
    ''' DataType dateTime makes the serializer write the value as an XML Schema dateTime whose
    ''' offset depends on the Date's Kind. Local values carry the machine's offset, Utc values end
    ''' in Z, and Unspecified values carry no offset.
    ''' </summary>
    <XmlElement(ElementName:="CreDtTm", DataType:="dateTime", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CreDtTm As Date
    ''' <summary>
    ''' Controls whether __CreDtTm is written, by the same name-plus-Specified rule. It starts
    ''' False, so a new header holds a timestamp in memory but has none in the XML until a setter
    ''' runs.
    ''' </summary>
    <XmlIgnore(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CreDtTmSpecified As Boolean
    ''' <summary>
    ''' Written as repeated Authstn elements with no wrapper, one per collection item. An empty or
    ''' Nothing collection writes none.
    ''' </summary>
    <XmlElement(Type:=GetType(Authorisation1Choice), ElementName:="Authstn", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AuthstnCollection As Authorisation1ChoiceCollection
    <XmlElement(Type:=GetType(PartyIdentification32), ElementName:="InitgPty", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __InitgPty As PartyIdentification32
    <XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="InstgAgt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __InstgAgt As BranchAndFinancialInstitutionIdentification4
    <XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification4), ElementName:="InstdAgt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __InstdAgt As BranchAndFinancialInstitutionIdentification4

    <XmlIgnore()> _
    Public Property MsgId() As String
        Get
            Return Me.__MsgId
        End Get
        Set(ByVal Value As String)
            Me.__MsgId = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreDtTm() As Date
        Get
            Return Me.__CreDtTm
        End Get
        Set(ByVal Value As Date)
            Me.__CreDtTm = Value
            ' Setting the local-time property marks the timestamp for output. Apart from
            ' deserialization, CreDtTmUtc is the only other member that does so.
            Me.__CreDtTmSpecified = True
        End Set
    End Property

    ''' <summary>
    ''' A UTC view over the same stored field, with nothing extra stored. Reading one property after
    ''' setting the other gives the same instant in a different zone, provided the Date's Kind was
    ''' set.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreDtTmUtc() As Date
        Get
            ' ToUniversalTime treats a Local or Unspecified value as local time. On a machine at
            ' UTC+2, a stored 12:00 reads back as 10:00 with Kind Utc, while a stored value
            ' already of Kind Utc comes back unchanged.
            Return Me.__CreDtTm.ToUniversalTime
        End Get
        Set(ByVal Value As Date)
            ' The incoming value is converted to local time before storing, so setting 10:00 Utc
            ' on a UTC+2 machine stores 12:00 Local. ToLocalTime treats an Unspecified value as
            ' UTC, and a value that is already Local stays as it is.
            Me.__CreDtTm = Value.ToLocalTime
            Me.__CreDtTmSpecified = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AuthstnCollection() As Authorisation1ChoiceCollection
        Get
            If (Me.__AuthstnCollection Is Nothing) Then
                Me.__AuthstnCollection = New Authorisation1ChoiceCollection
            End If
            Return Me.__AuthstnCollection
        End Get
        Set(ByVal Value As Authorisation1ChoiceCollection)
            Me.__AuthstnCollection = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InitgPty() As PartyIdentification32
        Get
            ' Reading InitgPty adds an InitgPty element even when every member of the party is
            ' left empty. The two agent getters below do the same for InstgAgt and InstdAgt.
            If (Me.__InitgPty Is Nothing) Then
                Me.__InitgPty = New PartyIdentification32
            End If
            Return Me.__InitgPty
        End Get
        Set(ByVal Value As PartyIdentification32)
            Me.__InitgPty = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InstgAgt() As BranchAndFinancialInstitutionIdentification4
        Get
            If (Me.__InstgAgt Is Nothing) Then
                Me.__InstgAgt = New BranchAndFinancialInstitutionIdentification4
            End If
            Return Me.__InstgAgt
        End Get
        Set(ByVal Value As BranchAndFinancialInstitutionIdentification4)
            Me.__InstgAgt = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InstdAgt() As BranchAndFinancialInstitutionIdentification4
        Get
            If (Me.__InstdAgt Is Nothing) Then
                Me.__InstdAgt = New BranchAndFinancialInstitutionIdentification4
            End If
            Return Me.__InstdAgt
        End Get
        Set(ByVal Value As BranchAndFinancialInstitutionIdentification4)
            Me.__InstdAgt = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Seeds the timestamp with the current local time, of Kind Local, without raising
        ' __CreDtTmSpecified. The value is therefore written only after CreDtTm or CreDtTmUtc is
        ' assigned, and the assigned value then replaces this one.
        Me.__CreDtTm = System.DateTime.Now
    End Sub

    ''' <summary>
    ''' Does nothing; in particular it doesn't raise __CreDtTmSpecified, so calling it leaves the
    ''' timestamp unwritten if no setter has run.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Names a clearing system by code or proprietary string, with the same two-string layout as
''' OrganisationIdentificationSchemeName1Choice. Cd is text, not an enumeration, so no code list is
''' enforced here.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="ClearingSystemIdentification2Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ClearingSystemIdentification2Choice
    <XmlElement(ElementName:="Cd", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As String
    <XmlElement(ElementName:="Prtry", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String

    <XmlIgnore()> _
    Public Property Cd() As String
        Get
            Return Me.__Cd
        End Get
        Set(ByVal Value As String)
            Me.__Cd = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Prtry() As String
        Get
            Return Me.__Prtry
        End Get
        Set(ByVal Value As String)
            Me.__Prtry = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Leaves both strings as they are; nothing is trimmed or cleared before output.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

End Namespace

' Maps a small set of ISO 20022 report components to namespace-qualified XML elements in the
' acmt.02z.001.01 Report namespace for XmlSerializer, and is compiled only when
' Config_SchemaValidationOnly is not defined. Each class keeps its data in public
' double-underscore fields that carry the XmlElement mapping. Same-named properties marked
' XmlIgnore give code access to those fields without being serialized a second time. Getters that
' test their field against Nothing create an empty instance on first read, so merely reading such
' a property makes that element appear in serialized output. PartyIdentification43 nests
' PostalAddress6, Party11Choice and ContactDetails2, which links these types into one tree.
#If Not Config_SchemaValidationOnly Then
Imports System.ComponentModel
Imports System.Xml.Serialization

Imports NamePrefix1Code = SoldeLia.pain014.NamePrefix1Code
Namespace acmt_02z_001_01

    ''' <summary>
    '''               <xs:complexType name="PersonIdentification5">
    ''' </summary>
    <Serializable(), XmlType(TypeName:="PersonIdentification5", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class PersonIdentification5

#Region "DtAndPlcOfBirth Property"
        ''' <summary>
        ''' XmlSerializer reads and writes this public field, not the property below. Because
        ''' IsNullable is False, a Nothing value is left out of the output rather than written as an
        ''' xsi:nil element.
        ''' </summary>
        <XmlElement(Type:=GetType(DateAndPlaceOfBirth), ElementName:="DtAndPlcOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DtAndPlcOfBirth As DateAndPlaceOfBirth
        ''' <summary>
        ''' XmlIgnore stops the serializer from mapping the property too, which would otherwise
        ''' expose the same data as a second member.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DtAndPlcOfBirth() As DateAndPlaceOfBirth
            Get
                ' Lazy creation means any read, even one that only inspects a sub-value, leaves a
                ' non-null field behind, and the serializer then writes it as an empty element.
                ' Test __DtAndPlcOfBirth directly to learn whether one was supplied.
                If __DtAndPlcOfBirth Is Nothing Then __DtAndPlcOfBirth = New DateAndPlaceOfBirth()
                Return __DtAndPlcOfBirth
            End Get
            Set(ByVal Value As DateAndPlaceOfBirth)
                ' Assigning Nothing clears the field, so the element is omitted from the next
                ' serialization unless the getter is read again first.
                __DtAndPlcOfBirth = Value
            End Set
        End Property
#End Region

#Region "Othr property"
        ''' <summary>
        ''' With XmlElement on a collection field, each item is written as its own repeated Othr
        ''' element directly under PersonIdentification5, with no wrapping element. Type names the
        ''' item class the serializer expects for each entry.
        ''' </summary>
        <XmlElement(Type:=GetType(GenericPersonIdentification1), ElementName:="Othr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __OthrCollection As GenericPersonIdentification1Collection
        <XmlIgnore()> _
        Public Property OthrCollection() As GenericPersonIdentification1Collection
            Get
                ' Reading OthrCollection once yields an empty collection, and an empty collection
                ' writes no Othr elements, so here lazy creation adds nothing to the output.
                If __OthrCollection Is Nothing Then __OthrCollection = New GenericPersonIdentification1Collection()
                Return __OthrCollection
            End Get
            Set(ByVal Value As GenericPersonIdentification1Collection)
                __OthrCollection = Value
            End Set
        End Property
#End Region

#Region "Constructors"
        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create instances while reading
        ''' XML. MyBase.New only runs Object's constructor, so every field starts as Nothing or
        ''' False.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    '''               <xs:complexType name="GenericFinancialIdentification1">
    ''' </summary>
    <Serializable(), XmlType(TypeName:="GenericFinancialIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class GenericFinancialIdentification1

#Region "Id Property"
        ''' <summary>
        ''' String fields have no lazy getter, so an Id that was never set stays Nothing and is
        ''' simply left out of the output.
        ''' </summary>
        <XmlElement(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As String
        <XmlIgnore()> _
        Public Property Id() As String
            Get
                Return __Id
            End Get
            Set(ByVal Value As String)
                __Id = Value
            End Set
        End Property
#End Region

#Region "SchmeNm Property"
        ''' <summary>
        ''' Reading SchmeNm through the property creates an empty
        ''' FinancialIdentificationSchemeName1Choice, which will be written even if none of its
        ''' values are set.
        ''' </summary>
        <XmlElement(Type:=GetType(FinancialIdentificationSchemeName1Choice), ElementName:="SchmeNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __SchmeNm As FinancialIdentificationSchemeName1Choice
        <XmlIgnore()> _
        Public Property SchmeNm() As FinancialIdentificationSchemeName1Choice
            Get
                If __SchmeNm Is Nothing Then __SchmeNm = New FinancialIdentificationSchemeName1Choice()
                Return __SchmeNm
            End Get
            Set(ByVal Value As FinancialIdentificationSchemeName1Choice)
                __SchmeNm = Value
            End Set
        End Property
#End Region

#Region "Issr Property"
        ''' <summary>
        ''' Issr and Id are independent strings. Setting one does not touch the other, and each
        ''' value that is not Nothing is written as its own element.
        ''' </summary>
        <XmlElement(ElementName:="Issr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Issr As String
        <XmlIgnore()> _
        Public Property Issr() As String
            Get
                Return __Issr
            End Get
            Set(ByVal Value As String)
                __Issr = Value
            End Set
        End Property
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    '''               <xs:complexType name="PartyIdentification43">
    ''' </summary>
    <Serializable(), XmlType(TypeName:="PartyIdentification43", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class PartyIdentification43

#Region "Nm Property"
        ''' <summary>
        ''' XmlSerializer writes these fields in declaration order: Nm, PstlAdr, Id, CtryOfRes,
        ''' CtctDtls. Moving a declaration therefore changes the element order in the output.
        ''' </summary>
        <XmlElement(ElementName:="Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Nm As String
        <XmlIgnore()> _
        Public Property Nm() As String
            Get
                Return __Nm
            End Get
            Set(ByVal Value As String)
                __Nm = Value
            End Set
        End Property
#End Region

#Region "PstlAdr Property"
        ''' <summary>
        ''' A PostalAddress6 is created on the first read of PstlAdr. Code that only wants to know
        ''' whether an address exists should test __PstlAdr for Nothing instead of reading the
        ''' property.
        ''' </summary>
        <XmlElement(Type:=GetType(PostalAddress6), ElementName:="PstlAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PstlAdr As PostalAddress6
        <XmlIgnore()> _
        Public Property PstlAdr() As PostalAddress6
            Get
                If __PstlAdr Is Nothing Then __PstlAdr = New PostalAddress6()
                Return __PstlAdr
            End Get
            Set(ByVal Value As PostalAddress6)
                __PstlAdr = Value
            End Set
        End Property
#End Region

#Region "Id Property"
        ''' <summary>
        ''' This Id holds a Party11Choice object, unlike the String Id of
        ''' GenericFinancialIdentification1. Both map to an element named Id but sit in different
        ''' parent types, so they do not clash.
        ''' </summary>
        <XmlElement(Type:=GetType(Party11Choice), ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As Party11Choice
        <XmlIgnore()> _
        Public Property Id() As Party11Choice
            Get
                If __Id Is Nothing Then __Id = New Party11Choice()
                Return __Id
            End Get
            Set(ByVal Value As Party11Choice)
                __Id = Value
            End Set
        End Property
#End Region

#Region "CtryOfRes Property"
        ''' <summary>
        ''' CtryOfRes is written as whatever string is stored; this class performs no format or
        ''' length check on it.
        ''' </summary>
        <XmlElement(ElementName:="CtryOfRes", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CtryOfRes As String
        <XmlIgnore()> _
        Public Property CtryOfRes() As String
            Get
                Return __CtryOfRes
            End Get
            Set(ByVal Value As String)
                __CtryOfRes = Value
            End Set
        End Property
#End Region

#Region "CtctDtls Property"
        ''' <summary>
        ''' CtctDtls links to the ContactDetails2 class below. Its getter creates one on first read,
        ''' and that new instance has a NmPrfx whose Specified flag is still False.
        ''' </summary>
        <XmlElement(Type:=GetType(ContactDetails2), ElementName:="CtctDtls", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CtctDtls As ContactDetails2
        <XmlIgnore()> _
        Public Property CtctDtls() As ContactDetails2
            Get
                If __CtctDtls Is Nothing Then __CtctDtls = New ContactDetails2()
                Return __CtctDtls
            End Get
            Set(ByVal Value As ContactDetails2)
                __CtctDtls = Value
            End Set
        End Property
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    '''               <xs:complexType name="ClearingSystemIdentification2Choice">
    ''' </summary>
    <Serializable(), XmlType(TypeName:="ClearingSystemIdentification2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ClearingSystemIdentification2Choice

#Region "Cd Property"
        ''' <summary>
        ''' Cd and Prtry are separate fields, and each one that is not Nothing is written. The
        ''' caller therefore decides which of them to set.
        ''' </summary>
        <XmlElement(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As String
        <XmlIgnore()> _
        Public Property Cd() As String
            Get
                Return __Cd
            End Get
            Set(ByVal Value As String)
                __Cd = Value
            End Set
        End Property
#End Region

#Region "Prtry Property"
        <XmlElement(ElementName:="Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String
        <XmlIgnore()> _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal Value As String)
                __Prtry = Value
            End Set
        End Property
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    '''               <xs:complexType name="ContactDetails2">
    ''' </summary>
    <Serializable(), XmlType(TypeName:="ContactDetails2", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ContactDetails2

#Region "NmPrfx Property"
        ''' <summary>
        ''' NmPrfx is written only when __NmPrfxSpecified is True. XmlSerializer pairs a member with
        ''' a Boolean member of the same name plus Specified, and skips the element when that flag
        ''' is False.
        ''' </summary>
        <XmlElement(ElementName:="NmPrfx", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __NmPrfx As NamePrefix1Code
        <XmlIgnore()> _
        Public Property NmPrfx() As NamePrefix1Code
            Get
                Return __NmPrfx
            End Get
            Set(ByVal Value As NamePrefix1Code)
                __NmPrfx = Value
                ' Setting any value, including the type's default, marks the prefix as present. No
                ' setter resets the flag, so dropping the prefix again means writing False to
                ' __NmPrfxSpecified directly.
                __NmPrfxSpecified = True
            End Set
        End Property
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. On reading, the serializer sets it to
        ''' True when an NmPrfx element is found, so after deserialization it shows whether the
        ''' prefix was present.
        ''' </summary>
        <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public __NmPrfxSpecified As Boolean
#End Region

#Region "Nm Property"
        <XmlElement(ElementName:="Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Nm As String
        <XmlIgnore()> _
        Public Property Nm() As String
            Get
                Return __Nm
            End Get
            Set(ByVal Value As String)
                __Nm = Value
            End Set
        End Property
#End Region

#Region "PhneNb Property"
        <XmlElement(ElementName:="PhneNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PhneNb As String
        <XmlIgnore()> _
        Public Property PhneNb() As String
            Get
                Return __PhneNb
            End Get
            Set(ByVal Value As String)
                __PhneNb = Value
            End Set
        End Property
#End Region

#Region "MobNb Property"
        <XmlElement(ElementName:="MobNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MobNb As String
        <XmlIgnore()> _
        Public Property MobNb() As String
            Get
                Return __MobNb
            End Get
            Set(ByVal Value As String)
                __MobNb = Value
            End Set
        End Property
#End Region

#Region "FaxNb Property"
        <XmlElement(ElementName:="FaxNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FaxNb As String
        <XmlIgnore()> _
        Public Property FaxNb() As String
            Get
                Return __FaxNb
            End Get
            Set(ByVal Value As String)
                __FaxNb = Value
            End Set
        End Property
#End Region

#Region "EmailAdr Property"
        <XmlElement(ElementName:="EmailAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __EmailAdr As String
        <XmlIgnore()> _
        Public Property EmailAdr() As String
            Get
                Return __EmailAdr
            End Get
            Set(ByVal Value As String)
                __EmailAdr = Value
            End Set
        End Property
#End Region

#Region "Othr Property"
        ''' <summary>
        ''' Othr here is a single string element, unlike the repeated Othr collection of
        ''' PersonIdentification5.
        ''' </summary>
        <XmlElement(ElementName:="Othr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Othr As String
        <XmlIgnore()> _
        Public Property Othr() As String
            Get
                Return __Othr
            End Get
            Set(ByVal Value As String)
                __Othr = Value
            End Set
        End Property
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace
#End If

' Maps part of the ISO 20022 pain.002.001.02 schema onto classes that XmlSerializer reads and
' writes. Each class keeps its data in public double-underscore fields whose attributes give the
' XML element names and namespace, while same-named properties marked XmlIgnore give code access
' to those fields. Properties typed as a nested message class or collection create an empty child
' on first read. Enum and date properties raise a companion Specified flag when set.
' MakeSchemaCompliant, where it has a body, reaches nested objects through those lazy properties,
' so calling it makes them exist and puts their elements into the output.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Xml

Namespace pain_002_001_02

    ''' <summary>
    ''' Address record serialized as the PostalAddress1 schema type, with every element qualified in
    ''' the pain.002.001.02 namespace. String fields left as Nothing are left out of the output
    ''' because IsNullable is false. The address type enum is written only when its Specified flag
    ''' is True.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="PostalAddress1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PostalAddress1

        ''' <summary>
        ''' Backing field for the address type code. As an enum it always holds a value, zero by
        ''' default, so whether AdrTp appears in XML depends only on __AdrTpSpecified. The
        ''' serializer pairs that flag with this field by name.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="AdrTp", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AdrTp As AddressType2Code

        ''' <summary>
        ''' Presence flag that XmlSerializer reads for __AdrTp: False suppresses the AdrTp element
        ''' on write, and deserialization sets it True when the element is found. XmlIgnore keeps
        ''' the flag itself out of the XML. Only the AdrTp property setter raises it; assigning
        ''' __AdrTp directly leaves it unchanged.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AdrTpSpecified As Boolean

        ''' <summary>
        ''' Repeated address lines. Because the attribute is XmlElement rather than XmlArray, each
        ''' string item is written as its own AdrLine element directly inside the address, with no
        ''' wrapper element. An empty or Nothing collection writes no AdrLine at all.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(String), ElementName:="AdrLine", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AdrLineCollection As AdrLineCollection

        ''' <summary>
        ''' Street name text. EditorBrowsable Advanced on this and the other backing fields hides
        ''' them from IntelliSense when advanced members are filtered, which leaves the properties
        ''' as the visible access path.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="StrtNm", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __StrtNm As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="BldgNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __BldgNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="PstCd", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PstCd As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="TwnNm", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __TwnNm As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="CtrySubDvsn", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CtrySubDvsn As String

        ''' <summary>
        ''' Country as plain text. The code does no format or length check here or in any other
        ''' string field of this class.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Ctry", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Ctry As String

        ''' <summary>
        ''' Setting through this property makes AdrTp appear in output, because it raises
        ''' __AdrTpSpecified along with storing the value. No property turns it back off; to make
        ''' the element absent again, set __AdrTpSpecified to False directly. The getter does not
        ''' consult the flag, so an address type that was never set reads as zero.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AdrTp() As AddressType2Code
            Get
                Return Me.__AdrTp
            End Get
            Set
                Me.__AdrTp = value
                Me.__AdrTpSpecified = true
            End Set
        End Property

        ''' <summary>
        ''' The getter never returns Nothing: on first read it stores a new empty AdrLineCollection
        ''' in the backing field, so callers can add lines without a null check. The setter accepts
        ''' Nothing, and the next read then creates a fresh empty collection.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AdrLineCollection() As AdrLineCollection
            Get
                If (Me.__AdrLineCollection Is Nothing) Then
                    Me.__AdrLineCollection = New AdrLineCollection()
                End If
                Return Me.__AdrLineCollection
            End Get
            Set
                Me.__AdrLineCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Plain pass-through to __StrtNm. Like the other string properties in this file, it does
        ''' no trimming and no length or pattern checking, so schema limits are not enforced at this
        ''' level.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StrtNm() As String
            Get
                Return Me.__StrtNm
            End Get
            Set
                Me.__StrtNm = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BldgNb() As String
            Get
                Return Me.__BldgNb
            End Get
            Set
                Me.__BldgNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PstCd() As String
            Get
                Return Me.__PstCd
            End Get
            Set
                Me.__PstCd = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TwnNm() As String
            Get
                Return Me.__TwnNm
            End Get
            Set
                Me.__TwnNm = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CtrySubDvsn() As String
            Get
                Return Me.__CtrySubDvsn
            End Get
            Set
                Me.__CtrySubDvsn = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Ctry() As String
            Get
                Return Me.__Ctry
            End Get
            Set
                Me.__Ctry = value
            End Set
        End Property

        ''' <summary>
        ''' Leaves every field at its default: strings and the collection as Nothing, and the enum
        ''' at zero with its Specified flag False. Used inside a parent, a fresh instance therefore
        ''' serializes as an empty PostalAddress1 element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Has an empty body because the address holds no nested message objects.
        ''' NameAndAddress7.MakeSchemaCompliant calls it, so that call's only effect comes from the
        ''' PstlAdr getter creating the address.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' Person identification serialized as PersonIdentification3. It holds optional identifier
    ''' strings, an optional date-and-place-of-birth block, an optional generic identification and
    ''' an issuer. Nothing in this class limits which identifiers may appear together; every
    ''' non-Nothing one is written.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentification3", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PersonIdentification3

        ''' <summary>
        ''' Each identifier string is written as its own element when non-Nothing and left out when
        ''' Nothing. The same rule covers the next seven string fields and Issr.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="DrvrsLicNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __DrvrsLicNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="CstmrNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CstmrNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="SclSctyNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SclSctyNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="AlnRegnNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AlnRegnNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="PsptNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PsptNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="TaxIdNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __TaxIdNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="IdntyCardNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __IdntyCardNb As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="MplyrIdNb", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __MplyrIdNb As String

        ''' <summary>
        ''' Nested block; when this field is Nothing, the DtAndPlcOfBirth element is left out. After
        ''' the property getter or MakeSchemaCompliant has run, the field is non-Nothing and the
        ''' element is written even if everything inside it is empty.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(DateAndPlaceOfBirth), ElementName:="DtAndPlcOfBirth", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __DtAndPlcOfBirth As DateAndPlaceOfBirth

        ''' <summary>
        ''' Nested generic identification. It follows the same presence rule as __DtAndPlcOfBirth:
        ''' it is left out only while this field is Nothing.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(GenericIdentification4), ElementName:="OthrId", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __OthrId As GenericIdentification4

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Issr As String

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DrvrsLicNb() As String
            Get
                Return Me.__DrvrsLicNb
            End Get
            Set
                Me.__DrvrsLicNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CstmrNb() As String
            Get
                Return Me.__CstmrNb
            End Get
            Set
                Me.__CstmrNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SclSctyNb() As String
            Get
                Return Me.__SclSctyNb
            End Get
            Set
                Me.__SclSctyNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AlnRegnNb() As String
            Get
                Return Me.__AlnRegnNb
            End Get
            Set
                Me.__AlnRegnNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PsptNb() As String
            Get
                Return Me.__PsptNb
            End Get
            Set
                Me.__PsptNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TaxIdNb() As String
            Get
                Return Me.__TaxIdNb
            End Get
            Set
                Me.__TaxIdNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IdntyCardNb() As String
            Get
                Return Me.__IdntyCardNb
            End Get
            Set
                Me.__IdntyCardNb = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MplyrIdNb() As String
            Get
                Return Me.__MplyrIdNb
            End Get
            Set
                Me.__MplyrIdNb = value
            End Set
        End Property

        ''' <summary>
        ''' Creates the block on first read. Reading this property just to test for presence changes
        ''' the result: afterwards the field is non-Nothing and serialization emits DtAndPlcOfBirth.
        ''' To check presence without that side effect, test __DtAndPlcOfBirth directly.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DtAndPlcOfBirth() As DateAndPlaceOfBirth
            Get
                If (Me.__DtAndPlcOfBirth Is Nothing) Then
                    Me.__DtAndPlcOfBirth = New DateAndPlaceOfBirth()
                End If
                Return Me.__DtAndPlcOfBirth
            End Get
            Set
                Me.__DtAndPlcOfBirth = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same lazy creation as DtAndPlcOfBirth. A GenericIdentification4 created this
        ''' way has both Id and IdTp set to Nothing, so its element is written with no children.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OthrId() As GenericIdentification4
            Get
                If (Me.__OthrId Is Nothing) Then
                    Me.__OthrId = New GenericIdentification4()
                End If
                Return Me.__OthrId
            End Get
            Set
                Me.__OthrId = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Issr() As String
            Get
                Return Me.__Issr
            End Get
            Set
                Me.__Issr = value
            End Set
        End Property

        ''' <summary>
        ''' Leaves all fields Nothing, so a new person identification writes no child elements until
        ''' something is assigned or a lazy getter runs.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Goes through the lazy getters, so both nested objects exist after this call even if they
        ''' were Nothing before. For example, a person with only TaxIdNb set ends up with empty
        ''' DtAndPlcOfBirth and OthrId objects as well. The method then calls each child's own
        ''' MakeSchemaCompliant; the one in GenericIdentification4 has an empty body.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.DtAndPlcOfBirth.MakeSchemaCompliant
            Me.OthrId.MakeSchemaCompliant
        End Sub
    End Class

    ''' <summary>
    ''' Document type given as a DocumentType2Code, as a proprietary string, or both, with an
    ''' optional issuer. Cd appears in XML only when __CdSpecified is True; Prtry and Issr appear
    ''' when non-Nothing. No member chooses between Cd and Prtry, so setting both writes both.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentType1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ReferredDocumentType1

        ''' <summary>
        ''' Code value, zero until assigned. It is written only under __CdSpecified, so a zero code
        ''' that was never set stays out of the XML.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As DocumentType2Code

        ''' <summary>
        ''' Raised by the Cd setter and by deserialization when a Cd element is read. Clearing it by
        ''' hand removes Cd from output without touching the stored code.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CdSpecified As Boolean

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Issr As String

        ''' <summary>
        ''' Assigning any value through this setter, including zero, marks the code as present. For
        ''' example, Cd = CType(0, DocumentType2Code) sets __CdSpecified True and writes the zero
        ''' member.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As DocumentType2Code
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
                Me.__CdSpecified = true
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Issr() As String
            Get
                Return Me.__Issr
            End Get
            Set
                Me.__Issr = value
            End Set
        End Property

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Has an empty body because this type holds only scalar fields and has no nested objects
        ''' to create or visit.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' Structured remittance block: a referred document, its related date, any number of
    ''' referred-document amounts, a creditor reference, invoicer and invoicee parties, and
    ''' free-text additional information. Child objects are created through their lazy getters. The
    ''' date is written only once __RfrdDocRltdDtSpecified is True.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="StructuredRemittanceInformation6", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class StructuredRemittanceInformation6

        ''' <summary>
        ''' Nested referred-document information. It is written only while this field is
        ''' non-Nothing, which reading RfrdDocInf guarantees.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ReferredDocumentInformation1), ElementName:="RfrdDocInf", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocInf As ReferredDocumentInformation1

        ''' <summary>
        ''' DataType date makes the serializer write only the calendar date in yyyy-MM-dd form, so
        ''' any time of day in this value is dropped on output. On read, the time comes back as
        ''' midnight.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="RfrdDocRltdDt", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocRltdDt As Date

        ''' <summary>
        ''' Starts False even though the constructor fills __RfrdDocRltdDt. A new object therefore
        ''' leaves out RfrdDocRltdDt until one of the two date setters runs or this flag is set
        ''' directly.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocRltdDtSpecified As Boolean

        ''' <summary>
        ''' Each ReferredDocumentAmount1Choice item is written as a separate RfrdDocAmt element
        ''' directly under this block, in collection order, with no wrapper. Deserialization adds
        ''' one item per RfrdDocAmt element found.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ReferredDocumentAmount1Choice), ElementName:="RfrdDocAmt", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocAmtCollection As ReferredDocumentAmount1ChoiceCollection

        ''' <summary>
        ''' Creditor reference, typed CreditorReferenceInformation1. It is written as CdtrRefInf
        ''' when non-Nothing.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CreditorReferenceInformation1), ElementName:="CdtrRefInf", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CdtrRefInf As CreditorReferenceInformation1

        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PartyIdentification8), ElementName:="Invcr", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Invcr As PartyIdentification8

        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PartyIdentification8), ElementName:="Invcee", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Invcee As PartyIdentification8

        ''' <summary>
        ''' Free-text additional remittance information, written when non-Nothing. It holds a single
        ''' string, so only one AddtlRmtInf element can come from this field.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="AddtlRmtInf", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AddtlRmtInf As String

        ''' <summary>
        ''' Creates the referred-document information on first read, so a bare read makes RfrdDocInf
        ''' appear in the output.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocInf() As ReferredDocumentInformation1
            Get
                If (Me.__RfrdDocInf Is Nothing) Then
                    Me.__RfrdDocInf = New ReferredDocumentInformation1()
                End If
                Return Me.__RfrdDocInf
            End Get
            Set
                Me.__RfrdDocInf = value
            End Set
        End Property

        ''' <summary>
        ''' Stores the value as given, with no time-zone conversion, and marks the date present.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocRltdDt() As Date
            Get
                Return Me.__RfrdDocRltdDt
            End Get
            Set
                Me.__RfrdDocRltdDt = value
                Me.__RfrdDocRltdDtSpecified = true
            End Set
        End Property

        ''' <summary>
        ''' UTC view over the same backing field. The getter converts the stored value with
        ''' ToUniversalTime, and the setter stores value.ToLocalTime, so the field keeps local-time
        ''' meaning. ToUniversalTime treats a stored value whose Kind is Unspecified as local.
        ''' Because only the date is serialized, the conversion can change the day written: on a
        ''' machine at UTC+02:00, setting 23:00 UTC stores 01:00 local on the following day, and
        ''' that following day is what RfrdDocRltdDt writes.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocRltdDtUtc() As Date
            Get
                Return Me.__RfrdDocRltdDt.ToUniversalTime
            End Get
            Set
                Me.__RfrdDocRltdDt = value.ToLocalTime
                Me.__RfrdDocRltdDtSpecified = true
            End Set
        End Property

        ''' <summary>
        ''' Lazy getter: the first read installs an empty ReferredDocumentAmount1ChoiceCollection,
        ''' so amounts can be added immediately. An empty collection still writes no RfrdDocAmt
        ''' elements.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocAmtCollection() As ReferredDocumentAmount1ChoiceCollection
            Get
                If (Me.__RfrdDocAmtCollection Is Nothing) Then
                    Me.__RfrdDocAmtCollection = New ReferredDocumentAmount1ChoiceCollection()
                End If
                Return Me.__RfrdDocAmtCollection
            End Get
            Set
                Me.__RfrdDocAmtCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Creates CdtrRefInf on first read. Once created, the element is serialized even if it has
        ''' no content.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CdtrRefInf() As CreditorReferenceInformation1
            Get
                If (Me.__CdtrRefInf Is Nothing) Then
                    Me.__CdtrRefInf = New CreditorReferenceInformation1()
                End If
                Return Me.__CdtrRefInf
            End Get
            Set
                Me.__CdtrRefInf = value
            End Set
        End Property

        ''' <summary>
        ''' Invoicer and invoicee share the PartyIdentification8 type but use separate fields. Each
        ''' getter creates its own instance, so the two refer to the same object only if a caller
        ''' assigns the same object to both.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Invcr() As PartyIdentification8
            Get
                If (Me.__Invcr Is Nothing) Then
                    Me.__Invcr = New PartyIdentification8()
                End If
                Return Me.__Invcr
            End Get
            Set
                Me.__Invcr = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Invcee() As PartyIdentification8
            Get
                If (Me.__Invcee Is Nothing) Then
                    Me.__Invcee = New PartyIdentification8()
                End If
                Return Me.__Invcee
            End Get
            Set
                Me.__Invcee = value
            End Set
        End Property

        ''' <summary>
        ''' Pass-through for the additional information text; Nothing leaves the element out.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AddtlRmtInf() As String
            Get
                Return Me.__AddtlRmtInf
            End Get
            Set
                Me.__AddtlRmtInf = value
            End Set
        End Property

        ''' <summary>
        ''' Sets the date to the current local time at construction but leaves
        ''' __RfrdDocRltdDtSpecified False, so this default can be read through RfrdDocRltdDt but is
        ''' not serialized. XmlSerializer also runs this constructor before reading. The date is
        ''' then overwritten only if RfrdDocRltdDt is in the input; otherwise the construction-time
        ''' value stays, with the flag False.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.__RfrdDocRltdDt = DateTime.Now
        End Sub

        ''' <summary>
        ''' Has an empty body, so none of the lazily created children are forced into existence
        ''' here, unlike in PersonIdentification3.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' Name paired with a postal address. Nm is plain text and PstlAdr is a nested PostalAddress1;
    ''' each is written only when non-Nothing.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="NameAndAddress7", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class NameAndAddress7

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Nm As String

        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PostalAddress1), ElementName:="PstlAdr", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PstlAdr As PostalAddress1

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Nm() As String
            Get
                Return Me.__Nm
            End Get
            Set
                Me.__Nm = value
            End Set
        End Property

        ''' <summary>
        ''' Creates an empty PostalAddress1 on first read. Its fields start as Nothing and its
        ''' address type as not specified.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PstlAdr() As PostalAddress1
            Get
                If (Me.__PstlAdr Is Nothing) Then
                    Me.__PstlAdr = New PostalAddress1()
                End If
                Return Me.__PstlAdr
            End Get
            Set
                Me.__PstlAdr = value
            End Set
        End Property

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Forces PstlAdr into existence through its getter, so the PstlAdr element is always
        ''' written after this call. It then runs PostalAddress1.MakeSchemaCompliant, which has an
        ''' empty body, so the net effect is creating the address if it was missing.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.PstlAdr.MakeSchemaCompliant
        End Sub
    End Class

    ''' <summary>
    ''' Identifier paired with the name of its issuer. Both are optional strings and nothing is
    ''' nested, so MakeSchemaCompliant has nothing to do.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericIdentification3", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class GenericIdentification3

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Id As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Issr As String

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set
                Me.__Id = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Issr() As String
            Get
                Return Me.__Issr
            End Get
            Set
                Me.__Issr = value
            End Set
        End Property

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' Identifier paired with a free-text identifier type instead of an issuer.
    ''' PersonIdentification3 creates one of these through its OthrId getter.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericIdentification4", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class GenericIdentification4

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Id As String

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="IdTp", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __IdTp As String

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set
                Me.__Id = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property IdTp() As String
            Get
                Return Me.__IdTp
            End Get
            Set
                Me.__IdTp = value
            End Set
        End Property

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

    ''' <summary>
    ''' Financial institution identification plus optional branch data. Each is a nested object that
    ''' its getter creates on first read.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchAndFinancialInstitutionIdentification3", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class BranchAndFinancialInstitutionIdentification3

        ''' <summary>
        ''' Institution identification. Any read of FinInstnId, including the one inside
        ''' MakeSchemaCompliant, makes this field non-Nothing.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(FinancialInstitutionIdentification5Choice), ElementName:="FinInstnId", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __FinInstnId As FinancialInstitutionIdentification5Choice

        ''' <summary>
        ''' Branch data. It stays Nothing, and BrnchId stays out of the XML, until something reads
        ''' BrnchId or assigns it.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Type:=GetType(BranchData), ElementName:="BrnchId", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __BrnchId As BranchData

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FinInstnId() As FinancialInstitutionIdentification5Choice
            Get
                If (Me.__FinInstnId Is Nothing) Then
                    Me.__FinInstnId = New FinancialInstitutionIdentification5Choice()
                End If
                Return Me.__FinInstnId
            End Get
            Set
                Me.__FinInstnId = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BrnchId() As BranchData
            Get
                If (Me.__BrnchId Is Nothing) Then
                    Me.__BrnchId = New BranchData()
                End If
                Return Me.__BrnchId
            End Get
            Set
                Me.__BrnchId = value
            End Set
        End Property

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Creates FinInstnId if needed and calls its MakeSchemaCompliant; BrnchId is not touched.
        ''' After this call, FinInstnId is always present, while a branch that was missing stays
        ''' Nothing and out of the output.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.FinInstnId.MakeSchemaCompliant
        End Sub
    End Class

    ''' <summary>
    ''' Reason for a status, given as a TransactionRejectReason2Code or as a proprietary string. The
    ''' Cd element is written only when __CdSpecified is True, and Prtry when non-Nothing. The class
    ''' does not stop both from being set at once.
    ''' </summary>
    <Global.System.SerializableAttribute(),  _
     Global.System.Xml.Serialization.XmlTypeAttribute(TypeName:="StatusReason1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class StatusReason1Choice

        ''' <summary>
        ''' Reject reason code, zero until assigned. Only __CdSpecified decides whether it reaches
        ''' the XML.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As TransactionRejectReason2Code

        <Global.System.Xml.Serialization.XmlIgnoreAttribute(),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CdSpecified As Boolean

        <Global.System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String

        ''' <summary>
        ''' Storing a code here also marks it present. To write only Prtry, leave this setter unused
        ''' or reset __CdSpecified to False afterwards.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As TransactionRejectReason2Code
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
                Me.__CdSpecified = true
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class

End Namespace

' Defines an XmlSerializer object model for the pain.013.001.01 creditor payment activation
' request: a root request holding a group header and a list of payment instructions, plus
' identification, contact, tax, reference and amount types and typed ArrayList collections. Each
' class keeps public double-underscore fields that carry the XML mapping, while the same-named
' properties are XmlIgnore wrappers that add behaviour. Getters of complex children create an
' empty child on first read, and setters of optional value-type members raise a matching Specified
' flag that decides whether the element is written. MakeSchemaCompliant walks down from the
' request to create required children before output. Deserialization fills the fields directly, so
' none of the property logic runs on read.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization


Imports NamePrefix1Code = SoldeLia.pain014.NamePrefix1Code
Namespace pain013
''' <summary>
''' Maps to the schema type PersonIdentificationSchemeName1Choice; Cd and Prtry are alternatives in
''' name only, since nothing here keeps them exclusive, and every non-null one is written as its own
''' element.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentificationSchemeName1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class PersonIdentificationSchemeName1Choice
    
    ''' <summary>
    ''' The attributed field, not the property, is what XmlSerializer reads and writes; with
    ''' IsNullable false a Nothing value produces no Cd element at all rather than an xsi:nil one,
    ''' and Qualified form places the element in the pain.013 namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public __Cd As System.String
    
    ''' <summary>
    ''' Written as a second child element whenever it is not Nothing, independently of Cd.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public __Prtry As System.String
    
    ''' <summary>
    ''' XmlIgnore keeps the wrapper from being serialized a second time next to its backing field;
    ''' get and set pass the value straight through with no checks.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Cd() As System.String
        Get
            Return __Cd
        End Get
        Set(ByVal value As System.String)
            __Cd = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Prtry() As System.String
        Get
            Return __Prtry
        End Get
        Set(ByVal value As System.String)
            __Prtry = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Leaves the instance as it is: both members are plain optional strings, so there is no
    ''' required child to create.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

''' <summary>
''' Pairs a name string with a postal address child; the address is the only member that
''' MakeSchemaCompliant touches.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="NameAndAddress10", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class NameAndAddress10
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public __Nm As System.String
    
    ''' <summary>
    ''' GetType(PostalAddress62) ties the Adr element to that class; while the field is Nothing the
    ''' element is left out of the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PostalAddress62), ElementName:="Adr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public __Adr As PostalAddress62
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Nm() As System.String
        Get
            Return __Nm
        End Get
        Set(ByVal value As System.String)
            __Nm = value
        End Set
    End Property
    
    ''' <summary>
    ''' Reading Adr on a fresh instance creates and stores an empty PostalAddress62, so even a
    ''' read-only check makes the field non-null and the Adr element will then be serialized; test
    ''' __Adr directly to learn whether an address was supplied.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Adr() As PostalAddress62
        Get
            If (__Adr Is  Nothing) Then
                __Adr = New PostalAddress62()
            End If

            Return __Adr
        End Get
        Set(ByVal value As PostalAddress62)
            ' Assigning Nothing removes the address from the output; the next read of Adr creates
            ' a new empty one again.
            __Adr = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Goes through the Adr getter, so a missing address is created first and then completed by its
    ''' own MakeSchemaCompliant; after this call the Adr element is always emitted.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        Adr.MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Message body of the activation request: exactly one group header and a list of payment
''' instructions, both exposed through lazily creating getters.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="CreditorPaymentActivationRequestV01", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class CreditorPaymentActivationRequestV01
    
    ''' <summary>
    ''' Written as the GrpHdr element only while the field is not Nothing, which MakeSchemaCompliant
    ''' guarantees by reading the property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(GroupHeader45), ElementName:="GrpHdr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __GrpHdr As GroupHeader45
    
    ''' <summary>
    ''' XmlElement on a collection field makes XmlSerializer write each item as a sibling PmtInf
    ''' element with no wrapping element, and Type tells it the untyped ArrayList items are
    ''' PaymentInstruction5; on read the parsed items are added to this collection.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PaymentInstruction5), ElementName:="PmtInf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtInfCollection As PaymentInstruction5Collection
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property GrpHdr() As GroupHeader45
        Get
            ' First read stores a new empty header, so later reads and MakeSchemaCompliant work on
            ' the same instance.
            If (__GrpHdr Is  Nothing) Then
                __GrpHdr = New GroupHeader45()
            End If

            Return __GrpHdr
        End Get
        Set(ByVal value As GroupHeader45)
            __GrpHdr = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PmtInfCollection() As PaymentInstruction5Collection
        Get
            ' An empty collection created here writes no PmtInf elements at all; only
            ' MakeSchemaCompliant adds a default entry.
            If (__PmtInfCollection Is  Nothing) Then
                __PmtInfCollection = New PaymentInstruction5Collection()
            End If

            Return __PmtInfCollection
        End Get
        Set(ByVal value As PaymentInstruction5Collection)
            __PmtInfCollection = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Prepares the whole tree for serialization: the header is created if missing and completed
    ''' first, then the instruction list is made non-empty and each entry completed.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        GrpHdr.MakeSchemaCompliant()
        ' Example: with zero instructions one new PaymentInstruction5 is appended through the
        ' parameterless Add and completed, so the output holds exactly one PmtInf; with three, all
        ' three are completed in place and none is added.
        If (PmtInfCollection.Count = 0) Then
            Dim PmtInf As PaymentInstruction5 = PmtInfCollection.Add()
            PmtInf.MakeSchemaCompliant()
        Else
            ' Entries are completed in list order; the list itself is not changed during the loop,
            ' which the ArrayList enumerator requires or it throws on the next step.
            For Each PmtInf As PaymentInstruction5 In PmtInfCollection
                PmtInf.MakeSchemaCompliant()
            Next
        End If
        
    End Sub
End Class

''' <summary>
''' Type, number and related date of a document referred to by the request; the date is optional
''' through its Specified flag.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentInformation3", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ReferredDocumentInformation3
    
    ''' <summary>
    ''' Created lazily by the Tp getter; MakeSchemaCompliant here does not create it, so it stays
    ''' absent unless set or read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ReferredDocumentType22), ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Tp As ReferredDocumentType22
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nb As System.String
    
    ''' <summary>
    ''' DataType "date" makes XmlSerializer write only the calendar date as yyyy-MM-dd, so any time
    ''' of day held in __RltdDt is dropped on output and is midnight after reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RltdDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RltdDt As Date
    
    ''' <summary>
    ''' XmlSerializer treats a Boolean member named as the field plus "Specified" as the switch for
    ''' that field: while False the RltdDt element is not written, and on deserialization it is set
    ''' True when the element is present. XmlIgnore keeps the flag itself out of the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public __RltdDtSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Tp() As ReferredDocumentType22
        Get
            If (__Tp Is  Nothing) Then
                __Tp = New ReferredDocumentType22()
            End If

            Return __Tp
        End Get
        Set(ByVal value As ReferredDocumentType22)
            __Tp = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Nb() As System.String
        Get
            Return __Nb
        End Get
        Set(ByVal value As System.String)
            __Nb = value
        End Set
    End Property
    
    ''' <summary>
    ''' Any assignment through this setter, even of the constructor's default value, sets the flag
    ''' and makes the element appear; writing __RltdDt directly does not.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RltdDt() As Date
        Get
            Return __RltdDt
        End Get
        Set(ByVal value As Date)
            __RltdDt = value
            __RltdDtSpecified = true
        End Set
    End Property
    
    ''' <summary>
    ''' UTC view over the same stored local value. Example: at UTC+2, setting a UTC 12:00 value
    ''' stores 14:00 local and sets the flag; reading converts it back to 12:00 UTC. Since the XML
    ''' keeps only the local date, the written day can differ from the UTC day near midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RltdDtUtc() As Date
        Get
            ' ToUniversalTime treats a value of Unspecified Kind as local time, as it does for
            ' Local.
            Return __RltdDt.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            ' ToLocalTime treats a value of Unspecified Kind as UTC and leaves a Local value
            ' unchanged.
            __RltdDt = value.ToLocalTime()
            __RltdDtSpecified = true
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
        ' The field starts at the current local time, but the flag stays False, so a new instance
        ' emits no RltdDt until one of the setters runs.
        __RltdDt = DateTime.Now
    End Sub
    
    ''' <summary>
    ''' Makes no change; Tp is not created here, and the date stays omitted unless its flag was
    ''' raised.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

''' <summary>
''' Same shape and rules as PersonIdentificationSchemeName1Choice, mapped to the organisation
''' scheme-name type; Cd and Prtry are each written when not Nothing.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="OrganisationIdentificationSchemeName1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class OrganisationIdentificationSchemeName1Choice
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As System.String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Cd() As System.String
        Get
            Return __Cd
        End Get
        Set(ByVal value As System.String)
            __Cd = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Prtry() As System.String
        Get
            Return __Prtry
        End Get
        Set(ByVal value As System.String)
            __Prtry = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Makes no change; both members are optional strings.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

''' <summary>
''' Contact details: an optional name prefix enum plus free strings for name, phone, mobile, fax,
''' e-mail and other contact data.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ContactDetails2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ContactDetails2
    
    ''' <summary>
    ''' The enum type is taken from the pain014 namespace through the Imports alias at the top;
    ''' XmlSerializer writes the enum member's XML name as the element text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="NmPrfx", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __NmPrfx As NamePrefix1Code
    
    ''' <summary>
    ''' An enum field always holds some value, the zero member when never set, so this flag is the
    ''' only way to leave NmPrfx out; it starts False and is written to only by the NmPrfx setter or
    ''' by the serializer on read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public __NmPrfxSpecified As Boolean
    
    ''' <summary>
    ''' Like the other string members below, this one is omitted from the XML while Nothing and
    ''' copied as given otherwise; no length or format checks are made.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Nm As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PhneNb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PhneNb As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="MobNb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MobNb As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="FaxNb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FaxNb As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="EmailAdr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __EmailAdr As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Othr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Othr As System.String
    
    ''' <summary>
    ''' Setting the prefix, to any member including the zero one, raises the flag so the element is
    ''' written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property NmPrfx() As NamePrefix1Code
        Get
            Return __NmPrfx
        End Get
        Set(ByVal value As NamePrefix1Code)
            __NmPrfx = value
            __NmPrfxSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Nm() As System.String
        Get
            Return __Nm
        End Get
        Set(ByVal value As System.String)
            __Nm = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PhneNb() As System.String
        Get
            Return __PhneNb
        End Get
        Set(ByVal value As System.String)
            __PhneNb = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MobNb() As System.String
        Get
            Return __MobNb
        End Get
        Set(ByVal value As System.String)
            __MobNb = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property FaxNb() As System.String
        Get
            Return __FaxNb
        End Get
        Set(ByVal value As System.String)
            __FaxNb = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EmailAdr() As System.String
        Get
            Return __EmailAdr
        End Get
        Set(ByVal value As System.String)
            __EmailAdr = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Othr() As System.String
        Get
            Return __Othr
        End Get
        Set(ByVal value As System.String)
            __Othr = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Makes no change; every member is optional.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

''' <summary>
''' Tax period given by a year, a period type code and a from-to date range; the first two use
''' Specified flags, the range uses lazy creation.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="TaxPeriod1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class TaxPeriod1
    
    ''' <summary>
    ''' Held as a full Date under the schema date type, so the year is written as a complete
    ''' yyyy-MM-dd calendar date, not as a bare year number.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Yr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Yr As Date
    
    ''' <summary>
    ''' Same Specified convention as __RltdDtSpecified: while False no Yr element is written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public __YrSpecified As Boolean
    
    ''' <summary>
    ''' An enum with its own flag below; without the flag its zero member would always be written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Tp As TaxRecordPeriod1Code
    
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public __TpSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(DatePeriodDetails), ElementName:="FrToDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FrToDt As DatePeriodDetails
    
    ''' <summary>
    ''' Assigning through Yr or YrUtc raises __YrSpecified; direct field writes leave it unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Yr() As Date
        Get
            Return __Yr
        End Get
        Set(ByVal value As Date)
            __Yr = value
            __YrSpecified = true
        End Set
    End Property
    
    ''' <summary>
    ''' Same local/UTC pairing as RltdDtUtc, applied to the year value.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property YrUtc() As Date
        Get
            Return __Yr.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            __Yr = value.ToLocalTime()
            __YrSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Tp() As TaxRecordPeriod1Code
        Get
            Return __Tp
        End Get
        Set(ByVal value As TaxRecordPeriod1Code)
            ' The flag is raised on every assignment, so Tp is emitted from then on until
            ' __TpSpecified is cleared directly.
            __Tp = value
            __TpSpecified = true
        End Set
    End Property
    
    ''' <summary>
    ''' No Specified flag here: the element is present exactly when the field is non-null, so
    ''' reading FrToDt once is enough to make an empty range appear in the output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property FrToDt() As DatePeriodDetails
        Get
            If (__FrToDt Is  Nothing) Then
                __FrToDt = New DatePeriodDetails()
            End If

            Return __FrToDt
        End Get
        Set(ByVal value As DatePeriodDetails)
            __FrToDt = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
        ' Yr starts at the current local time but its flag stays False, so nothing is written for
        ' it by default.
        __Yr = DateTime.Now
    End Sub
    
    ''' <summary>
    ''' Makes no change; in particular FrToDt is not created, so an unread range stays absent.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

''' <summary>
''' Creditor reference: a type child and a reference string.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="CreditorReferenceInformation2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class CreditorReferenceInformation2
    
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CreditorReferenceType2), ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Tp As CreditorReferenceType2
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Ref", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Ref As System.String
    
    ''' <summary>
    ''' Reading Tp creates an empty CreditorReferenceType2 on first use and stores it, after which
    ''' the Tp element is serialized.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Tp() As CreditorReferenceType2
        Get
            If (__Tp Is  Nothing) Then
                __Tp = New CreditorReferenceType2()
            End If

            Return __Tp
        End Get
        Set(ByVal value As CreditorReferenceType2)
            __Tp = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Ref() As System.String
        Get
            Return __Ref
        End Get
        Set(ByVal value As System.String)
            __Ref = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Leaves Tp as it is, so it is emitted only if it was set or read beforehand.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

''' <summary>
''' Tax party identifiers as three independent optional strings.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="TaxParty1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class TaxParty1
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="TaxId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __TaxId As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RegnId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RegnId As System.String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="TaxTp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __TaxTp As System.String
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TaxId() As System.String
        Get
            Return __TaxId
        End Get
        Set(ByVal value As System.String)
            __TaxId = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property RegnId() As System.String
        Get
            Return __RegnId
        End Get
        Set(ByVal value As System.String)
            __RegnId = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TaxTp() As System.String
        Get
            Return __TaxTp
        End Get
        Set(ByVal value As System.String)
            __TaxTp = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Makes no change; nothing here is required or nested.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

''' <summary>
''' Amount with its currency. Example: Ccy "EUR" and Value 100.5 serialize as an element carrying
''' the attribute Ccy="EUR" with the text 100.5.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ActiveOrHistoricCurrencyAndAmount", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ActiveOrHistoricCurrencyAndAmount
    
    ''' <summary>
    ''' XmlAttribute puts the currency on the amount element itself; while Nothing the attribute is
    ''' omitted.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="Ccy", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Ccy As System.String
    
    ''' <summary>
    ''' XmlText makes the amount the element's content; as a Decimal with no Specified flag it is
    ''' always written, 0 when never set.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute(DataType:="decimal"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Value As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Ccy() As System.String
        Get
            Return __Ccy
        End Get
        Set(ByVal value As System.String)
            __Ccy = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Value() As Decimal
        Get
            Return __Value
        End Get
        Set(ByVal value As Decimal)
            __Value = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Makes no change; neither the currency nor the amount is filled in.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        
    End Sub
End Class

'Collection Classes
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class RegulatoryReporting3Collection
    Inherits System.Collections.ArrayList
    
    ''' <summary>
    ''' Typed list of RegulatoryReporting3 on top of ArrayList; the Overloads members sit beside
    ''' ArrayList's Object-based ones, which stay callable.
    ''' </summary>
    Public Sub new()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Appends at the end and returns the same argument so callers can keep working on it inline;
    ''' Nothing is accepted and stored as a Nothing entry.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As RegulatoryReporting3) As RegulatoryReporting3
        MyBase.Add(obj)
        return obj
    End Function
    
    ''' <summary>
    ''' Creates a default RegulatoryReporting3, appends it and returns it, so a new entry can be
    ''' configured directly.
    ''' </summary>
    Public Overloads Function Add() As RegulatoryReporting3
        Return Me.Add(New RegulatoryReporting3())
    End Function
    
    ''' <summary>
    ''' The index must lie from 0 to Count inclusive, Count meaning append; ArrayList throws
    ''' ArgumentOutOfRangeException otherwise.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As RegulatoryReporting3)
        MyBase.Insert(index, obj)
    End Sub
    
    ''' <summary>
    ''' ArrayList.Remove drops only the first entry equal by Equals; if none matches the list is
    ''' left unchanged and no error is raised.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As RegulatoryReporting3)
        MyBase.Remove(obj)
    End Sub
    
    ''' <summary>
    ''' The getter casts with CType, so an entry added through the base Object overloads with
    ''' another type throws InvalidCastException here, while a Nothing entry comes back as Nothing.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As RegulatoryReporting3
        Get
            Return CType(MyBase.Item(index),RegulatoryReporting3)
        End Get
        Set
            ' Replaces the entry at an existing index only; an index equal to Count throws instead
            ' of appending.
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class TaxRecord1Collection
    Inherits System.Collections.ArrayList
    
    ''' <summary>
    ''' Same typed-ArrayList pattern, for TaxRecord1 entries.
    ''' </summary>
    Public Sub new()
        MyBase.New
    End Sub
    
    Public Overloads Function Add(ByVal obj As TaxRecord1) As TaxRecord1
        MyBase.Add(obj)
        return obj
    End Function
    
    ''' <summary>
    ''' Appends a default TaxRecord1 and returns it for further setting.
    ''' </summary>
    Public Overloads Function Add() As TaxRecord1
        Return Me.Add(New TaxRecord1())
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As TaxRecord1)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As TaxRecord1)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As TaxRecord1
        Get
            ' Throws ArgumentOutOfRangeException for an index outside 0 to Count - 1.
            Return CType(MyBase.Item(index),TaxRecord1)
        End Get
        Set
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

''' <summary>
''' String list with no parameterless Add, since there is no default object to create; entries are
''' added only as given strings.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class UstrdCollection
    Inherits System.Collections.ArrayList
    
    Public Sub new()
        MyBase.New
    End Sub
    
    Public Overloads Function Add(ByVal obj As String) As String
        ' Accepts Nothing as well as any string; no length or content rule is applied.
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As String)
        ' Matches by string value equality, so the first equal string is removed even if it is a
        ' different instance.
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As String
        Get
            ' A Nothing entry is returned as Nothing; a non-string entry added through the base
            ' Object overloads makes the cast throw.
            Return CType(MyBase.Item(index),String)
        End Get
        Set
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class StructuredRegulatoryReporting3Collection
    Inherits System.Collections.ArrayList
    
    ''' <summary>
    ''' Same typed-ArrayList pattern, for StructuredRegulatoryReporting3 entries.
    ''' </summary>
    Public Sub new()
        MyBase.New
    End Sub
    
    Public Overloads Function Add(ByVal obj As StructuredRegulatoryReporting3) As StructuredRegulatoryReporting3
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Function Add() As StructuredRegulatoryReporting3
        ' Appends a default StructuredRegulatoryReporting3 and returns it.
        Return Me.Add(New StructuredRegulatoryReporting3())
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As StructuredRegulatoryReporting3)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As StructuredRegulatoryReporting3)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As StructuredRegulatoryReporting3
        Get
            Return CType(MyBase.Item(index),StructuredRegulatoryReporting3)
        End Get
        Set
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class PaymentInstruction5Collection
    Inherits System.Collections.ArrayList
    
    ''' <summary>
    ''' Backing type of CreditorPaymentActivationRequestV01's PmtInf list; XmlSerializer adds each
    ''' parsed PmtInf element to it.
    ''' </summary>
    Public Sub new()
        MyBase.New
    End Sub
    
    Public Overloads Function Add(ByVal obj As PaymentInstruction5) As PaymentInstruction5
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Function Add() As PaymentInstruction5
        ' Used by CreditorPaymentActivationRequestV01.MakeSchemaCompliant to supply the one
        ' instruction it adds to an empty list.
        Return Me.Add(New PaymentInstruction5())
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As PaymentInstruction5)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As PaymentInstruction5)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As PaymentInstruction5
        Get
            ' Entries put in by the serializer are PaymentInstruction5 because of the Type given
            ' on the PmtInf field, so this cast succeeds for them.
            Return CType(MyBase.Item(index),PaymentInstruction5)
        End Get
        Set
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class DocumentAdjustment1Collection
    Inherits System.Collections.ArrayList
    
    ''' <summary>
    ''' Same typed-ArrayList pattern, for DocumentAdjustment1 entries.
    ''' </summary>
    Public Sub new()
        MyBase.New
    End Sub
    
    Public Overloads Function Add(ByVal obj As DocumentAdjustment1) As DocumentAdjustment1
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Function Add() As DocumentAdjustment1
        ' Appends a default DocumentAdjustment1 and returns it.
        Return Me.Add(New DocumentAdjustment1())
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As DocumentAdjustment1)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As DocumentAdjustment1)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As DocumentAdjustment1
        Get
            Return CType(MyBase.Item(index),DocumentAdjustment1)
        End Get
        Set
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class RemittanceLocation2Collection
    Inherits System.Collections.ArrayList
    
    ''' <summary>
    ''' Same typed-ArrayList pattern, for RemittanceLocation2 entries.
    ''' </summary>
    Public Sub new()
        MyBase.New
    End Sub
    
    Public Overloads Function Add(ByVal obj As RemittanceLocation2) As RemittanceLocation2
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Function Add() As RemittanceLocation2
        ' Appends a default RemittanceLocation2 and returns it.
        Return Me.Add(New RemittanceLocation2())
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As RemittanceLocation2)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As RemittanceLocation2)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As RemittanceLocation2
        Get
            Return CType(MyBase.Item(index),RemittanceLocation2)
        End Get
        Set
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class InfCollection
    Inherits System.Collections.ArrayList
    
    ''' <summary>
    ''' Second string list with the same rules as UstrdCollection: no parameterless Add, and Nothing
    ''' entries are allowed.
    ''' </summary>
    Public Sub new()
        MyBase.New
    End Sub
    
    Public Overloads Function Add(ByVal obj As String) As String
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As String)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As String)
        ' Removes the first string equal in value; no match leaves the list unchanged.
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As String
        Get
            ' Returns Nothing for a Nothing entry and throws InvalidCastException for a non-string
            ' one added through the base overloads.
            Return CType(MyBase.Item(index),String)
        End Get
        Set
            MyBase.Item(index) = value
        End Set
    End Property
    
End Class

End Namespace

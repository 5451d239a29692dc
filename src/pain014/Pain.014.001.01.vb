' Defines XML-serializable classes for the pain.014.001.01 namespace. Each schema type maps to
' public double-underscore fields that XmlSerializer reads and writes, while XmlIgnore'd
' properties over the same fields give code a friendlier surface. Getters for object-valued
' members create an empty child on their first read, so reading a property is enough to make that
' element appear in the output. Optional DateTime, Boolean and enum members pair their field with
' a Specified flag that only the setters raise. MakeSchemaCompliant walks into some children and
' creates them through those getters, so its effect on the written XML only counts if it runs
' before serialization.
Option Explicit On
Option Strict On

Imports System

Imports System.Xml.Serialization


Namespace pain014
    
    ''' <summary>
    ''' Maps ReferredDocumentType2 as a CdOrPrtry child object plus an Issr string. After
    ''' MakeSchemaCompliant a serialized instance always carries a CdOrPrtry element, even if the
    ''' caller never set one, while Issr is written only when non-null.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentType2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ReferredDocumentType2
        
        ''' <summary>
        ''' This is the member the serializer actually uses. Type fixes the runtime type it expects,
        ''' and IsNullable false means Nothing is left out rather than written with xsi:nil.
        ''' EditorBrowsable Advanced hides the field from default IntelliSense lists, so code
        ''' normally goes through the CdOrPrtry property, which never returns Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ReferredDocumentType1Choice), ElementName:="CdOrPrtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdOrPrtry As ReferredDocumentType1Choice
        
        ''' <summary>
        ''' Issr is written as a plain xs:string element with no length or pattern check in this
        ''' class, and Nothing omits the element entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Issr As String
        
        ''' <summary>
        ''' XmlIgnore leaves the field as the only serialized member for this element; without it
        ''' the property, whose own name is also CdOrPrtry, would map to the same element as the
        ''' field.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CdOrPrtry() As ReferredDocumentType1Choice
            Get
                ' Lazy creation stores a new empty instance on the first read, so readers never
                ' see Nothing. From then on, though, the element is serialized even if nothing was
                ' filled in, so test __CdOrPrtry directly when you only need to know whether one
                ' exists.
                If (__CdOrPrtry Is Nothing) Then
                    __CdOrPrtry = New ReferredDocumentType1Choice
                End If
                Return __CdOrPrtry
            End Get
            Set(ByVal value As ReferredDocumentType1Choice)
                ' Assigning Nothing is accepted and removes the element again; the next read of
                ' the property recreates an empty one.
                __CdOrPrtry = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Issr() As String
            Get
                Return __Issr
            End Get
            Set(ByVal value As String)
                __Issr = value
            End Set
        End Property
        
        ''' <summary>
        ''' Both fields start as Nothing, so a fresh instance serializes as an empty element until
        ''' something is set or read.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Reads CdOrPrtry through the property, which creates it if missing, and hands the call on
        ''' to that child's own MakeSchemaCompliant. Issr is not touched, so a missing Issr stays
        ''' missing.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.CdOrPrtry.MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds an IBAN string or an Othr object. Nothing in the class enforces that only one is used:
    ''' if both fields are non-null, the serializer writes both elements, and clearing the unwanted
    ''' one is up to the caller.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="AccountIdentification4Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AccountIdentification4Choice
        
        ''' <summary>
        ''' Stored exactly as given; no format or checksum validation happens here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="IBAN", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __IBAN As String
        
        ''' <summary>
        ''' When this holds Nothing, no Othr element is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(GenericAccountIdentification1), ElementName:="Othr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Othr As GenericAccountIdentification1
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IBAN() As String
            Get
                Return __IBAN
            End Get
            Set(ByVal value As String)
                __IBAN = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Othr() As GenericAccountIdentification1
            Get
                ' Any read, even one made only to inspect the value, fills __Othr, and the Othr
                ' element is then written next to an IBAN that may already be set.
                If (__Othr Is Nothing) Then
                    __Othr = New GenericAccountIdentification1
                End If
                Return __Othr
            End Get
            Set(ByVal value As GenericAccountIdentification1)
                __Othr = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' When both IBAN and Othr are set, the condition passes through __Othr and both elements
        ''' remain; this method never clears either member.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            ' Reading Othr through the property creates an empty GenericAccountIdentification1
            ' when none is set. That happens only when IBAN is not set either, so an account
            ' identified by IBAN alone gets no Othr element.
            If (__Othr IsNot Nothing OrElse __IBAN Is Nothing) Then
                ' GenericAccountIdentification1.MakeSchemaCompliant is empty, so the only visible
                ' effect of this branch is that an empty Othr is created when neither member was
                ' set.
                Me.Othr.MakeSchemaCompliant()
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Mandate record with a string key, three date elements, a Boolean, an enum, an optional child
    ''' object and a string. Each value-typed member has a Specified companion because a DateTime,
    ''' Boolean or enum can never be Nothing, so the flag alone decides whether its element is
    ''' written.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="MandateRelatedInformation7", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class MandateRelatedInformation7
        
        ''' <summary>
        ''' Uses Nothing as its absence marker; reference-typed members here have no Specified flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MndtId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MndtId As String
        
        ''' <summary>
        ''' DataType date makes the serializer write only the calendar part in xs:date form. Any
        ''' time of day held here, such as the one the constructor puts in, is dropped on output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="DtOfSgntr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DtOfSgntr As System.DateTime
        
        ''' <summary>
        ''' The name is the paired field's name plus Specified, the pattern XmlSerializer looks for
        ''' when deciding whether to emit __DtOfSgntr; it also sets the flag to true when reading a
        ''' document that contains the element. Only the setters here raise it and nothing in the
        ''' class lowers it, so to drop a date after setting it, assign False to this field
        ''' directly.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DtOfSgntrSpecified As Boolean
        
        ''' <summary>
        ''' Written as xs:boolean only while __AmdmntIndSpecified is true. Without that flag, a
        ''' False here could not be told apart from a value that was never given, and it is simply
        ''' omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="AmdmntInd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __AmdmntInd As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __AmdmntIndSpecified As Boolean
        
        ''' <summary>
        ''' Stays Nothing, and so unwritten, unless it is assigned or read through the property;
        ''' this class's MakeSchemaCompliant does not create it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(AmendmentInformationDetails7), ElementName:="AmdmntInfDtls", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __AmdmntInfDtls As AmendmentInformationDetails7
        
        ''' <summary>
        ''' Kept as an opaque string; the class neither encodes nor checks it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ElctrncSgntr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ElctrncSgntr As String
        
        ''' <summary>
        ''' Same date-only output as __DtOfSgntr, governed by __FrstColltnDtSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="FrstColltnDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FrstColltnDt As System.DateTime
        
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FrstColltnDtSpecified As Boolean
        
        ''' <summary>
        ''' Same date-only output, governed by __FnlColltnDtSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="FnlColltnDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FnlColltnDt As System.DateTime
        
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FnlColltnDtSpecified As Boolean
        
        ''' <summary>
        ''' The enum field always holds some member, at first the zero-valued default, but that
        ''' value is ignored while __FrqcySpecified is False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Frqcy", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Frqcy As Frequency1Code
        
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FrqcySpecified As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MndtId() As String
            Get
                Return __MndtId
            End Get
            Set(ByVal value As String)
                __MndtId = value
            End Set
        End Property
        
        ''' <summary>
        ''' This setter is what marks the element for output; writing __DtOfSgntr directly changes
        ''' the value without raising the flag, so a value set that way is not serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DtOfSgntr() As System.DateTime
            Get
                Return __DtOfSgntr
            End Get
            Set(ByVal value As System.DateTime)
                __DtOfSgntr = value
                __DtOfSgntrSpecified = true
            End Set
        End Property
        
        ''' <summary>
        ''' Gives a UTC view over the same stored local value. The getter uses ToUniversalTime,
        ''' which treats a Kind of Unspecified as local; the setter converts to local before storing
        ''' and raises the flag just as DtOfSgntr does.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DtOfSgntrUtc() As System.DateTime
            Get
                Return __DtOfSgntr.ToUniversalTime
            End Get
            Set(ByVal Value As DateTime)
                ' Because only the date part is serialized, this conversion can move the written
                ' day. In a zone two hours ahead of UTC, a UTC value of 23:00 becomes 01:00 local
                ' on the following day, and that following day is what appears in the XML.
                __DtOfSgntr = Value.ToLocalTime
                __DtOfSgntrSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AmdmntInd() As Boolean
            Get
                Return __AmdmntInd
            End Get
            Set(ByVal value As Boolean)
                __AmdmntInd = value
                __AmdmntIndSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AmdmntInfDtls() As AmendmentInformationDetails7
            Get
                ' Reading creates an empty AmendmentInformationDetails7 and so adds an
                ' AmdmntInfDtls element to the output; check __AmdmntInfDtls for Nothing when you
                ' are only testing for presence.
                If (__AmdmntInfDtls Is Nothing) Then
                    __AmdmntInfDtls = New AmendmentInformationDetails7
                End If
                Return __AmdmntInfDtls
            End Get
            Set(ByVal value As AmendmentInformationDetails7)
                __AmdmntInfDtls = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ElctrncSgntr() As String
            Get
                Return __ElctrncSgntr
            End Get
            Set(ByVal value As String)
                __ElctrncSgntr = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FrstColltnDt() As System.DateTime
            Get
                Return __FrstColltnDt
            End Get
            Set(ByVal value As System.DateTime)
                __FrstColltnDt = value
                __FrstColltnDtSpecified = true
            End Set
        End Property
        
        ''' <summary>
        ''' Same local/UTC round trip as DtOfSgntrUtc, with the same possible one-day shift in the
        ''' written date; setting through either this property or FrstColltnDt raises
        ''' __FrstColltnDtSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FrstColltnDtUtc() As System.DateTime
            Get
                Return __FrstColltnDt.ToUniversalTime
            End Get
            Set(ByVal Value As DateTime)
                __FrstColltnDt = Value.ToLocalTime
                __FrstColltnDtSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FnlColltnDt() As System.DateTime
            Get
                Return __FnlColltnDt
            End Get
            Set(ByVal value As System.DateTime)
                __FnlColltnDt = value
                __FnlColltnDtSpecified = true
            End Set
        End Property
        
        ''' <summary>
        ''' Mirrors FrstColltnDtUtc for the final date and raises __FnlColltnDtSpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FnlColltnDtUtc() As System.DateTime
            Get
                Return __FnlColltnDt.ToUniversalTime
            End Get
            Set(ByVal Value As DateTime)
                __FnlColltnDt = Value.ToLocalTime
                __FnlColltnDtSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Frqcy() As Frequency1Code
            Get
                Return __Frqcy
            End Get
            Set(ByVal value As Frequency1Code)
                ' Any assignment, even of the default member, marks Frqcy for output.
                __Frqcy = value
                __FrqcySpecified = true
            End Set
        End Property
        
        ''' <summary>
        ''' Pre-fills the three dates with the current local time so the getters return a real date,
        ''' but leaves every Specified flag False. None of these dates is serialized until a setter
        ''' runs, and their time of day never is.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            __DtOfSgntr = System.DateTime.Now
            __FrstColltnDt = System.DateTime.Now
            __FnlColltnDt = System.DateTime.Now
        End Sub
        
        ''' <summary>
        ''' Does nothing, so MndtId and AmdmntInfDtls stay as the caller left them and no child is
        ''' created.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a ClrSysId choice object with an MmbId string. Its MakeSchemaCompliant is empty, so,
    ''' unlike classes that call into their children, ClrSysId is created only when someone reads
    ''' the property.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemMemberIdentification2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ClearingSystemMemberIdentification2
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ClearingSystemIdentification2Choice), ElementName:="ClrSysId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ClrSysId As ClearingSystemIdentification2Choice
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MmbId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MmbId As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ClrSysId() As ClearingSystemIdentification2Choice
            Get
                ' Reading fills __ClrSysId with an empty ClearingSystemIdentification2Choice whose
                ' Cd and Prtry are both Nothing, so the element then serializes with no content.
                If (__ClrSysId Is Nothing) Then
                    __ClrSysId = New ClearingSystemIdentification2Choice
                End If
                Return __ClrSysId
            End Get
            Set(ByVal value As ClearingSystemIdentification2Choice)
                __ClrSysId = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property MmbId() As String
            Get
                Return __MmbId
            End Get
            Set(ByVal value As String)
                __MmbId = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Leaves ClrSysId and MmbId exactly as they are.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs FinInstnId and BrnchId children; MakeSchemaCompliant guarantees only that FinInstnId
    ''' exists.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchAndFinancialInstitutionIdentification5", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class BranchAndFinancialInstitutionIdentification5
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(FinancialInstitutionIdentification8), ElementName:="FinInstnId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __FinInstnId As FinancialInstitutionIdentification8
        
        ''' <summary>
        ''' Stays Nothing, so no BrnchId element is written, unless it is set or read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(BranchData2), ElementName:="BrnchId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __BrnchId As BranchData2
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FinInstnId() As FinancialInstitutionIdentification8
            Get
                If (__FinInstnId Is Nothing) Then
                    __FinInstnId = New FinancialInstitutionIdentification8
                End If
                Return __FinInstnId
            End Get
            Set(ByVal value As FinancialInstitutionIdentification8)
                __FinInstnId = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BrnchId() As BranchData2
            Get
                If (__BrnchId Is Nothing) Then
                    __BrnchId = New BranchData2
                End If
                Return __BrnchId
            End Get
            Set(ByVal value As BranchData2)
                __BrnchId = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Creates FinInstnId through the getter if it is missing and passes the call on to it.
        ''' BrnchId is not read here, since reading it would create and emit an empty branch
        ''' element.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.FinInstnId.MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds a Tp object and a Ref string; its MakeSchemaCompliant creates neither, so both stay
    ''' optional here.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CreditorReferenceInformation2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CreditorReferenceInformation2
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CreditorReferenceType2), ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Tp As CreditorReferenceType2
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Ref", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Ref As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Tp() As CreditorReferenceType2
            Get
                ' The first read creates an empty CreditorReferenceType2, after which a Tp element
                ' is always written.
                If (__Tp Is Nothing) Then
                    __Tp = New CreditorReferenceType2
                End If
                Return __Tp
            End Get
            Set(ByVal value As CreditorReferenceType2)
                __Tp = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Ref() As String
            Get
                Return __Ref
            End Get
            Set(ByVal value As String)
                __Ref = value
            End Set
        End Property
        
        ''' <summary>
        ''' A new instance has Tp and Ref both Nothing and serializes as an empty element.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Offers Cd and Prtry as two plain string alternatives. Whichever is non-null is written, and
    ''' if both are non-null both appear.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="OrganisationIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class OrganisationIdentificationSchemeName1Choice
        
        ''' <summary>
        ''' Any string is accepted; no list of allowed codes is checked in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Cd() As String
            Get
                Return __Cd
            End Get
            Set(ByVal value As String)
                __Cd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal value As String)
                __Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Same Cd/Prtry pair, but Cd is an enum, so it needs the __CdSpecified flag, while Prtry uses
    ''' Nothing as its absence marker.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CashAccountType2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CashAccountType2
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As CashAccountType4Code
        
        ''' <summary>
        ''' Raised only by the Cd setter. While it stays False, the default enum value in __Cd is
        ''' kept out of the XML even though the field always holds some value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Cd() As CashAccountType4Code
            Get
                Return __Cd
            End Get
            Set(ByVal value As CashAccountType4Code)
                __Cd = value
                __CdSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal value As String)
                __Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries repeated Ustrd strings and repeated Strd structures, both kept as collections with
    ''' no count limit enforced here.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="RemittanceInformation6", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class RemittanceInformation6
        
        ''' <summary>
        ''' Type names the item type String, so each item is written as its own Ustrd element
        ''' directly inside the parent, with no wrapper element; an empty or Nothing collection
        ''' writes no Ustrd at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(String), ElementName:="Ustrd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __UstrdCollection As UstrdCollection
        
        ''' <summary>
        ''' Uses the same flat layout for Strd, writing one element per
        ''' StructuredRemittanceInformation8 item.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(StructuredRemittanceInformation8), ElementName:="Strd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __StrdCollection As StructuredRemittanceInformation8Collection
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UstrdCollection() As UstrdCollection
            Get
                ' Creating the collection on first read does not change the output, since an empty
                ' collection emits nothing, and it lets callers add items without a null check.
                If (__UstrdCollection Is Nothing) Then
                    __UstrdCollection = New UstrdCollection
                End If
                Return __UstrdCollection
            End Get
            Set(ByVal value As UstrdCollection)
                __UstrdCollection = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StrdCollection() As StructuredRemittanceInformation8Collection
            Get
                If (__StrdCollection Is Nothing) Then
                    __StrdCollection = New StructuredRemittanceInformation8Collection
                End If
                Return __StrdCollection
            End Get
            Set(ByVal value As StructuredRemittanceInformation8Collection)
                __StrdCollection = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Does not descend into the items of either collection.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs an Amt object with a CcyOfTrf string; MakeSchemaCompliant always creates Amt and
    ''' forwards the call to it.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="EquivalentAmount2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class EquivalentAmount2
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="Amt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Amt As ActiveOrHistoricCurrencyAndAmount
        
        ''' <summary>
        ''' Written as given, with no check on its form or length.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="CcyOfTrf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CcyOfTrf As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
            Get
                If (__Amt Is Nothing) Then
                    __Amt = New ActiveOrHistoricCurrencyAndAmount
                End If
                Return __Amt
            End Get
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmount)
                __Amt = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CcyOfTrf() As String
            Get
                Return __CcyOfTrf
            End Get
            Set(ByVal value As String)
                __CcyOfTrf = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Reading Amt creates it if needed, so after this call an Amt element is always present;
        ''' CcyOfTrf is left untouched.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.Amt.MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Cd and Prtry are both plain strings, and the class does not enforce that only one of them is
    ''' set.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="StatusReason6Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class StatusReason6Choice
        
        ''' <summary>
        ''' No list of allowed codes is checked; any non-null string is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Cd() As String
            Get
                Return __Cd
            End Get
            Set(ByVal value As String)
                __Cd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal value As String)
                __Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Cd is a DocumentType3Code enum controlled by __CdSpecified, while Prtry is a string
    ''' controlled by Nothing.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CreditorReferenceType1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CreditorReferenceType1Choice
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As DocumentType3Code
        
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Cd() As DocumentType3Code
            Get
                Return __Cd
            End Get
            Set(ByVal value As DocumentType3Code)
                ' Assigning Cd raises __CdSpecified even when Prtry is also set, in which case
                ' both elements are written.
                __Cd = value
                __CdSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal value As String)
                __Prtry = value
            End Set
        End Property
        
        ''' <summary>
        ''' A new instance has __CdSpecified False and Prtry Nothing, so it serializes as an empty
        ''' element.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds an Id string, an optional SchmeNm choice object and an Issr string. This is the Othr
    ''' type that AccountIdentification4Choice can create. Because its MakeSchemaCompliant is empty,
    ''' an instance created that way keeps Id as Nothing and writes an Othr element without an Id.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericAccountIdentification1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class GenericAccountIdentification1
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As String
        
        <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(AccountSchemeName1Choice), ElementName:="SchmeNm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __SchmeNm As AccountSchemeName1Choice
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Issr As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Id() As String
            Get
                Return __Id
            End Get
            Set(ByVal value As String)
                __Id = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SchmeNm() As AccountSchemeName1Choice
            Get
                ' Reading SchmeNm creates an empty AccountSchemeName1Choice and therefore adds a
                ' SchmeNm element to the output.
                If (__SchmeNm Is Nothing) Then
                    __SchmeNm = New AccountSchemeName1Choice
                End If
                Return __SchmeNm
            End Get
            Set(ByVal value As AccountSchemeName1Choice)
                __SchmeNm = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Issr() As String
            Get
                Return __Issr
            End Get
            Set(ByVal value As String)
                __Issr = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Leaves Id, SchmeNm and Issr as they are, creating nothing.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' String choice used by ClearingSystemMemberIdentification2.ClrSysId. A freshly created
    ''' instance has both Cd and Prtry Nothing and serializes as an empty ClrSysId element.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemIdentification2Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ClearingSystemIdentification2Choice
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Cd() As String
            Get
                Return __Cd
            End Get
            Set(ByVal value As String)
                __Cd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal value As String)
                __Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Nothing to adjust: both members are strings, and each is written only when non-null.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

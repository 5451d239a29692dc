' Defines XML-serializable data classes for the ISO 20022 pain.014.001.01 namespace: a status
' report root, its original-group block, remittance, creditor reference, referred document and
' contact detail types. Each class stores its data in public double-underscore fields that carry
' the XmlElement attributes XmlSerializer reads and writes. Matching properties without the
' underscores are marked XmlIgnore and act as the code-facing view of the same fields. Optional
' value-type elements are paired with a Specified flag that their setters turn on, so a value is
' written only after it has been assigned through the property. Object and collection getters
' create an empty instance on first read, and MakeSchemaCompliant calls pass down from the report
' to the header and group info, creating them if they are absent.
Option Explicit On 
Option Strict On


Imports System.Xml
Imports System.Xml.Serialization

Imports System.ComponentModel

Namespace pain014
''' <summary>
''' Holds the original message identification and group status for a report; the report class
''' exposes it through OrgnlGrpInfAndSts.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="OriginalGroupInformation25", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class OriginalGroupInformation25 
   ''' <summary>
   ''' XmlSerializer works on this public field, while the OrgnlMsgId property is XmlIgnore'd, so
   ''' the element is produced once, from the field, and never from both members.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("OrgnlMsgId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlMsgId As String
   <System.Xml.Serialization.XmlElementAttribute("OrgnlMsgNmId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlMsgNmId As String
   ''' <summary>
   ''' DataType dateTime writes the value as xs:dateTime text; by XmlSerializer's
   ''' member-plus-Specified naming rule, the element is emitted only while __OrgnlCreDtTmSpecified
   ''' is True.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("OrgnlCreDtTm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="dateTime", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlCreDtTm As DateTime
   ''' <summary>
   ''' XmlIgnore keeps the flag itself out of the XML; it starts False, so a new instance omits
   ''' OrgnlCreDtTm even though the constructor fills the date field.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlCreDtTmSpecified As Boolean

   ''' <summary>
   ''' The transaction count is kept as text, so whatever string is assigned is written unchanged
   ''' and nothing checks that it is numeric.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("OrgnlNbOfTxs", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlNbOfTxs As String
   ''' <summary>
   ''' A Decimal can't be Nothing, so presence comes only from the flag below: with the flag False,
   ''' a sum of 0 or any other value is left out of the XML.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("OrgnlCtrlSum", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="decimal", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlCtrlSum As Decimal
   <System.Xml.Serialization.XmlIgnoreAttribute(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlCtrlSumSpecified As Boolean

   ''' <summary>
   ''' For an enum, the flag is the only way to tell "not set" from the enum's default member,
   ''' because both have the same stored value.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("GrpSts", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __GrpSts As TransactionGroupStatus3Code
   <System.Xml.Serialization.XmlIgnoreAttribute(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __GrpStsSpecified As Boolean

   ''' <summary>
   ''' XmlElement on a collection, with an item type, writes each entry as a repeated StsRsnInf
   ''' element directly under this element with no wrapper; a Nothing or empty collection writes no
   ''' StsRsnInf at all.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("StsRsnInf", GetType(StatusReasonInformation9), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __StsRsnInfCollection As StatusReasonInformation9Collection

   <System.Xml.Serialization.XmlElementAttribute("NbOfTxsPerSts", GetType(NumberOfTransactionsPerStatus3), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __NbOfTxsPerStsCollection As NumberOfTransactionsPerStatus3Collection

   ''' <summary>
   ''' String elements have no Specified flag; assigning Nothing drops the element, because a null
   ''' member with IsNullable False is not written.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlMsgId() As String
      Get
         Return __OrgnlMsgId
      End Get
      Set(ByVal Value As String)
         __OrgnlMsgId = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlMsgNmId() As String
      Get
         Return __OrgnlMsgNmId
      End Get
      Set(ByVal Value As String)
         __OrgnlMsgNmId = Value
      End Set
   End Property

   ''' <summary>
   ''' The setter marks the date as present, so any assigned value, including DateTime.MinValue, is
   ''' written; to drop the element again, set __OrgnlCreDtTmSpecified back to False directly.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlCreDtTm() As DateTime
      Get
         Return __OrgnlCreDtTm
      End Get
      Set(ByVal Value As DateTime)
         __OrgnlCreDtTm = Value
         __OrgnlCreDtTmSpecified = True
      End Set
   End Property

   ''' <summary>
   ''' UTC view of the same field: the getter converts the stored value to UTC, and the setter
   ''' converts to local before storing. On a machine at UTC+2, assigning 10:00 UTC stores 12:00
   ''' local and reading gives 10:00 back. A value whose Kind is Unspecified is treated as UTC by
   ''' the setter's ToLocalTime.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlCreDtTmUtc() As DateTime
      Get
         Return __OrgnlCreDtTm.ToUniversalTime()
      End Get
      Set(ByVal Value As DateTime)
         __OrgnlCreDtTm = Value.ToLocalTime()
         __OrgnlCreDtTmSpecified = True
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlNbOfTxs() As String
      Get
         Return __OrgnlNbOfTxs
      End Get
      Set(ByVal Value As String)
         __OrgnlNbOfTxs = Value
      End Set
   End Property

   ''' <summary>
   ''' Follows the date pattern: assigning any amount, even 0, sets the flag, so the amount is
   ''' written from then on.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlCtrlSum() As Decimal
      Get
         Return __OrgnlCtrlSum
      End Get
      Set(ByVal Value As Decimal)
         __OrgnlCtrlSum = Value
         __OrgnlCtrlSumSpecified = True
      End Set
   End Property

   ''' <summary>
   ''' Assigning any status, including the enum's first member, sets __GrpStsSpecified and makes
   ''' GrpSts appear in the output.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property GrpSts() As TransactionGroupStatus3Code
      Get
         Return __GrpSts
      End Get
      Set(ByVal Value As TransactionGroupStatus3Code)
         __GrpSts = Value
         __GrpStsSpecified = True
      End Set
   End Property

   ''' <summary>
   ''' The getter never returns Nothing; it swaps a Nothing field for an empty collection. Since an
   ''' empty collection writes no elements, reading this property does not change the XML.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property StsRsnInfCollection() As StatusReasonInformation9Collection
      Get
         If __StsRsnInfCollection Is Nothing Then __StsRsnInfCollection = New StatusReasonInformation9Collection()
         Return __StsRsnInfCollection
      End Get
      Set(ByVal Value As StatusReasonInformation9Collection)
         __StsRsnInfCollection = Value
      End Set
   End Property

   ''' <summary>
   ''' Same lazy creation as StsRsnInfCollection; entries added here become repeated NbOfTxsPerSts
   ''' elements in insertion order.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property NbOfTxsPerStsCollection() As NumberOfTransactionsPerStatus3Collection
      Get
         If __NbOfTxsPerStsCollection Is Nothing Then __NbOfTxsPerStsCollection = New NumberOfTransactionsPerStatus3Collection()
         Return __NbOfTxsPerStsCollection
      End Get
      Set(ByVal Value As NumberOfTransactionsPerStatus3Collection)
         __NbOfTxsPerStsCollection = Value
      End Set
   End Property

  ''' <summary>
  ''' XmlSerializer also runs this parameterless constructor before filling the fields from XML, so
  ''' a read document overwrites the date only when the element exists.
  ''' </summary>
  Public Sub New()
   MyBase.New()
   
   ' Seeds the date with the current local time without setting the Specified flag, so the element
   ' stays out of the output unless the property setter or the flag is used.
   Me.__OrgnlCreDtTm = DateTime.Now
   
  End Sub
   ''' <summary>
   ''' Has no body, so when the report's MakeSchemaCompliant calls it on the group info, nothing in
   ''' this object changes.
   ''' </summary>
   Public Sub MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Describes a creditor reference type as a choice object plus an optional issuer string.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="CreditorReferenceType2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class CreditorReferenceType2 
   ''' <summary>
   ''' The choice is a reference type with no Specified flag; it is written whenever the field is
   ''' not Nothing.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("CdOrPrtry", GetType(CreditorReferenceType1Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __CdOrPrtry As CreditorReferenceType1Choice

   <System.Xml.Serialization.XmlElementAttribute("Issr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __Issr As String

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property CdOrPrtry() As CreditorReferenceType1Choice
      Get
         ' Reading this getter creates an empty choice, and from then on a CdOrPrtry element is
         ' written even if nothing was put in it.
         If __CdOrPrtry Is Nothing Then __CdOrPrtry = New CreditorReferenceType1Choice()
         Return __CdOrPrtry
      End Get
      Set(ByVal Value As CreditorReferenceType1Choice)
         __CdOrPrtry = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Issr() As String
      Get
         Return __Issr
      End Get
      Set(ByVal Value As String)
         __Issr = Value
      End Set
   End Property

  Public Sub New()
   MyBase.New()
   
   
  End Sub
   ''' <summary>
   ''' Leaves CdOrPrtry non-Nothing, because it goes through the lazily creating property, and then
   ''' hands the choice its own compliance step.
   ''' </summary>
   Public Sub MakeSchemaCompliant()
    CdOrPrtry.MakeSchemaCompliant()
   
  End Sub
End Class


''' <summary>
''' Identifies a referred document by type, number and related date;
''' StructuredRemittanceInformation8 holds these in a collection.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentInformation3", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class ReferredDocumentInformation3 
   <System.Xml.Serialization.XmlElementAttribute("Tp", GetType(ReferredDocumentType2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __Tp As ReferredDocumentType2

   <System.Xml.Serialization.XmlElementAttribute("Nb", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __Nb As String

   ''' <summary>
   ''' DataType date writes only the calendar date as xs:date, so any time-of-day part of the stored
   ''' DateTime is dropped when serialized.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("RltdDt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __RltdDt As DateTime
   <System.Xml.Serialization.XmlIgnoreAttribute(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __RltdDtSpecified As Boolean


   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Tp() As ReferredDocumentType2
      Get
         If __Tp Is Nothing Then __Tp = New ReferredDocumentType2()
         Return __Tp
      End Get
      Set(ByVal Value As ReferredDocumentType2)
         __Tp = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Nb() As String
      Get
         Return __Nb
      End Get
      Set(ByVal Value As String)
         __Nb = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property RltdDt() As DateTime
      Get
         Return __RltdDt
      End Get
      Set(ByVal Value As DateTime)
         __RltdDt = Value
         __RltdDtSpecified = True
      End Set
   End Property

   ''' <summary>
   ''' Because the element is date-only, the local/UTC conversion can move the day. At UTC+2,
   ''' assigning 23:00 UTC stores 01:00 local on the next day, and that next day is the date
   ''' written.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property RltdDtUtc() As DateTime
      Get
         Return __RltdDt.ToUniversalTime()
      End Get
      Set(ByVal Value As DateTime)
         __RltdDt = Value.ToLocalTime()
         __RltdDtSpecified = True
      End Set
   End Property

  Public Sub New()
   MyBase.New()
   
   ' As in OriginalGroupInformation25, the date starts at the current local time, but
   ' __RltdDtSpecified stays False, so RltdDt is omitted until it is set.
   Me.__RltdDt = DateTime.Now
   
  End Sub
   Public Sub MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Structured remittance data: referred documents, an amount block, a creditor reference, invoicer
''' and invoicee parties, and free-text lines.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="StructuredRemittanceInformation8", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class StructuredRemittanceInformation8 
   <System.Xml.Serialization.XmlElementAttribute("RfrdDocInf", GetType(ReferredDocumentInformation3), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __RfrdDocInfCollection As ReferredDocumentInformation3Collection

   ''' <summary>
   ''' A single optional amount block; it is written whenever the field holds an object, whether or
   ''' not that object has content.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("RfrdDocAmt", GetType(RemittanceAmount1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __RfrdDocAmt As RemittanceAmount1

   <System.Xml.Serialization.XmlElementAttribute("CdtrRefInf", GetType(CreditorReferenceInformation2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __CdtrRefInf As CreditorReferenceInformation2

   <System.Xml.Serialization.XmlElementAttribute("Invcr", GetType(PartyIdentification43), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __Invcr As PartyIdentification43

   <System.Xml.Serialization.XmlElementAttribute("Invcee", GetType(PartyIdentification43), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __Invcee As PartyIdentification43

   ''' <summary>
   ''' GetType(String) with DataType string writes each collection entry as its own AddtlRmtInf
   ''' element holding that text, in collection order.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("AddtlRmtInf", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __AddtlRmtInfCollection As AddtlRmtInfCollection

  ''' <summary>
  ''' All six getters in this class create an object on first read. For the two collections this
  ''' changes no output, but for RfrdDocAmt, CdtrRefInf, Invcr and Invcee a single read makes an
  ''' empty element appear.
  ''' </summary>
  <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property RfrdDocInfCollection() As ReferredDocumentInformation3Collection
      Get
         If __RfrdDocInfCollection Is Nothing Then __RfrdDocInfCollection = New ReferredDocumentInformation3Collection()
         Return __RfrdDocInfCollection
      End Get
      Set(ByVal Value As ReferredDocumentInformation3Collection)
         __RfrdDocInfCollection = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property RfrdDocAmt() As RemittanceAmount1
      Get
         If __RfrdDocAmt Is Nothing Then __RfrdDocAmt = New RemittanceAmount1()
         Return __RfrdDocAmt
      End Get
      Set(ByVal Value As RemittanceAmount1)
         __RfrdDocAmt = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property CdtrRefInf() As CreditorReferenceInformation2
      Get
         If __CdtrRefInf Is Nothing Then __CdtrRefInf = New CreditorReferenceInformation2()
         Return __CdtrRefInf
      End Get
      Set(ByVal Value As CreditorReferenceInformation2)
         __CdtrRefInf = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Invcr() As PartyIdentification43
      Get
         If __Invcr Is Nothing Then __Invcr = New PartyIdentification43()
         Return __Invcr
      End Get
      Set(ByVal Value As PartyIdentification43)
         __Invcr = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Invcee() As PartyIdentification43
      Get
         If __Invcee Is Nothing Then __Invcee = New PartyIdentification43()
         Return __Invcee
      End Get
      Set(ByVal Value As PartyIdentification43)
         __Invcee = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property AddtlRmtInfCollection() As AddtlRmtInfCollection
      Get
         If __AddtlRmtInfCollection Is Nothing Then __AddtlRmtInfCollection = New AddtlRmtInfCollection()
         Return __AddtlRmtInfCollection
      End Get
      Set(ByVal Value As AddtlRmtInfCollection)
         __AddtlRmtInfCollection = Value
      End Set
   End Property

  Public Sub New()
   MyBase.New()
   
   
  End Sub
   ''' <summary>
   ''' Has no body and does not visit the nested parts, so objects reached only through this class
   ''' are left as they are.
   ''' </summary>
   Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Contact details: an optional name prefix code and free-text name, phone, mobile, fax, email and
''' other fields.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="ContactDetails2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class ContactDetails2 
   ''' <summary>
   ''' The prefix is an enum, so it uses a Specified flag; the string fields below need none, since
   ''' Nothing already omits them.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("NmPrfx", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __NmPrfx As NamePrefix1Code
   <System.Xml.Serialization.XmlIgnoreAttribute(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __NmPrfxSpecified As Boolean


   <System.Xml.Serialization.XmlElementAttribute("Nm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __Nm As String

   <System.Xml.Serialization.XmlElementAttribute("PhneNb", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __PhneNb As String

   <System.Xml.Serialization.XmlElementAttribute("MobNb", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __MobNb As String

   <System.Xml.Serialization.XmlElementAttribute("FaxNb", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __FaxNb As String

   <System.Xml.Serialization.XmlElementAttribute("EmailAdr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __EmailAdr As String

   <System.Xml.Serialization.XmlElementAttribute("Othr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __Othr As String

   ''' <summary>
   ''' Setting the prefix, even to the enum's first member, turns on __NmPrfxSpecified so NmPrfx is
   ''' serialized.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property NmPrfx() As NamePrefix1Code
      Get
         Return __NmPrfx
      End Get
      Set(ByVal Value As NamePrefix1Code)
         __NmPrfx = Value
         __NmPrfxSpecified = True
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Nm() As String
      Get
         Return __Nm
      End Get
      Set(ByVal Value As String)
         __Nm = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property PhneNb() As String
      Get
         Return __PhneNb
      End Get
      Set(ByVal Value As String)
         __PhneNb = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property MobNb() As String
      Get
         Return __MobNb
      End Get
      Set(ByVal Value As String)
         __MobNb = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property FaxNb() As String
      Get
         Return __FaxNb
      End Get
      Set(ByVal Value As String)
         __FaxNb = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property EmailAdr() As String
      Get
         Return __EmailAdr
      End Get
      Set(ByVal Value As String)
         __EmailAdr = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Othr() As String
      Get
         Return __Othr
      End Get
      Set(ByVal Value As String)
         __Othr = Value
      End Set
   End Property

  Public Sub New()
   MyBase.New()
   
   
  End Sub
   Public Sub MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' The report type: one group header, one original-group block and any number of original
''' payment-information entries, serialized in that field order.
''' </summary>
<System.Serializable(), System.Xml.Serialization.XmlTypeAttribute(TypeName:="CreditorPaymentActivationRequestStatusReportV01", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class CreditorPaymentActivationRequestStatusReportV01 
   <System.Xml.Serialization.XmlElementAttribute("GrpHdr", GetType(GroupHeader46), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __GrpHdr As GroupHeader46

   <System.Xml.Serialization.XmlElementAttribute("OrgnlGrpInfAndSts", GetType(OriginalGroupInformation25), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlGrpInfAndSts As OriginalGroupInformation25

   ''' <summary>
   ''' The entries are written as repeated OrgnlPmtInfAndSts elements with no wrapper; a Nothing or
   ''' empty collection writes none.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("OrgnlPmtInfAndSts", GetType(OriginalPaymentInformation5), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)> Public __OrgnlPmtInfAndStsCollection As OriginalPaymentInformation5Collection


   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property GrpHdr() As GroupHeader46
      Get
         If __GrpHdr Is Nothing Then __GrpHdr = New GroupHeader46()
         Return __GrpHdr
      End Get
      Set(ByVal Value As GroupHeader46)
         __GrpHdr = Value
      End Set
   End Property

   ''' <summary>
   ''' Reading this getter creates an empty OriginalGroupInformation25. That object's constructor
   ''' sets no Specified flag, so only its string and collection members, all empty, are present.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlGrpInfAndSts() As OriginalGroupInformation25
      Get
         If __OrgnlGrpInfAndSts Is Nothing Then __OrgnlGrpInfAndSts = New OriginalGroupInformation25()
         Return __OrgnlGrpInfAndSts
      End Get
      Set(ByVal Value As OriginalGroupInformation25)
         __OrgnlGrpInfAndSts = Value
      End Set
   End Property

   <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property OrgnlPmtInfAndStsCollection() As OriginalPaymentInformation5Collection
      Get
         If __OrgnlPmtInfAndStsCollection Is Nothing Then __OrgnlPmtInfAndStsCollection = New OriginalPaymentInformation5Collection()
         Return __OrgnlPmtInfAndStsCollection
      End Get
      Set(ByVal Value As OriginalPaymentInformation5Collection)
         __OrgnlPmtInfAndStsCollection = Value
      End Set
   End Property

  Public Sub New()
   MyBase.New()
   
   
  End Sub
   ''' <summary>
   ''' Calls through the properties, so after this method both GrpHdr and OrgnlGrpInfAndSts are
   ''' non-Nothing and will be written. The payment-information collection is not visited here.
   ''' </summary>
   Public Sub MakeSchemaCompliant()
   ' Creates the header if it is missing, then runs the header's own compliance step before the
   ' group info is handled.
   GrpHdr.MakeSchemaCompliant()
   ' Ensures the group info exists; its MakeSchemaCompliant is empty, so only the creation has an
   ' effect.
   OrgnlGrpInfAndSts.MakeSchemaCompliant()
   End Sub
End Class


End Namespace

' Holds the identifiers, creation time, transaction count, control sum and group status of an
' original group, plus lists of status reasons and per-status transaction counts. XmlSerializer
' maps the type to OriginalGroupInformation1 in the pain.002.001.02 namespace. Data moves through
' the public underscore fields that hold the XML element attributes; the properties are XmlIgnore
' wrappers over them. Three value-typed elements (creation time, control sum and group status) are
' gated by Specified flags that only their setters raise. The two collection properties create an
' empty list on first read.
Imports System.Xml.Serialization

Namespace pain_002_001_02
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="OriginalGroupInformation1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class OriginalGroupInformation1

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlMsgId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __OrgnlMsgId As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="NtwkFileNm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __NtwkFileNm As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlMsgNmId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __OrgnlMsgNmId As String

    ''' <summary>
    ''' Written as xs:dateTime, so, unlike the date-typed fields elsewhere in this namespace, the
    ''' time of day is kept.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlCreDtTm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __OrgnlCreDtTm As Date

    ''' <summary>
    ''' While this flag is false, the creation time is omitted whatever __OrgnlCreDtTm holds.
    ''' XmlSerializer sets it to true when it reads the element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __OrgnlCreDtTmSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="FileOrgtr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __FileOrgtr As String

    ''' <summary>
    ''' The transaction count is kept and written as text. Nothing here checks that it is numeric or
    ''' that it matches the number of entries in either collection.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlNbOfTxs", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __OrgnlNbOfTxs As String

    ''' <summary>
    ''' A zero sum is still written once the setter has run, because only __OrgnlCtrlSumSpecified,
    ''' not the value, decides whether the element appears.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlCtrlSum", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __OrgnlCtrlSum As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __OrgnlCtrlSumSpecified As Boolean

    ''' <summary>
    ''' Until GrpSts is set, this field holds the enum's default value, which is not written because
    ''' __GrpStsSpecified starts false.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="GrpSts", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __GrpSts As TransactionGroupStatus1Code

    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __GrpStsSpecified As Boolean

    ''' <summary>
    ''' XmlElement on a collection makes each item a sibling StsRsnInf element with no wrapper, so a
    ''' Nothing or empty collection writes nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(StatusReasonInformation1), ElementName:="StsRsnInf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __StsRsnInfCollection As StatusReasonInformation1Collection

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(NumberOfTransactionsPerStatus1), ElementName:="NbOfTxsPerSts", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __NbOfTxsPerStsCollection As NumberOfTransactionsPerStatus1Collection

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OrgnlMsgId() As String
        Get
            Return Me.__OrgnlMsgId
        End Get
        Set(ByVal value As String)
            Me.__OrgnlMsgId = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property NtwkFileNm() As String
        Get
            Return Me.__NtwkFileNm
        End Get
        Set(ByVal value As String)
            Me.__NtwkFileNm = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OrgnlMsgNmId() As String
        Get
            Return Me.__OrgnlMsgNmId
        End Get
        Set(ByVal value As String)
            Me.__OrgnlMsgNmId = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OrgnlCreDtTm() As Date
        Get
            Return Me.__OrgnlCreDtTm
        End Get
        Set(ByVal value As Date)
            Me.__OrgnlCreDtTm = Value
            Me.__OrgnlCreDtTmSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Reads the stored local time as UTC and stores a UTC input as local time. At UTC+2, 09:30 set
    ''' here is kept as 11:30, read back as 09:30 here and as 11:30 through OrgnlCreDtTm. An input
    ''' whose Kind is already Local is stored unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OrgnlCreDtTmUtc() As Date
        Get
            Return Me.__OrgnlCreDtTm.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            Me.__OrgnlCreDtTm = Value.ToLocalTime()
            Me.__OrgnlCreDtTmSpecified = true
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property FileOrgtr() As String
        Get
            Return Me.__FileOrgtr
        End Get
        Set(ByVal value As String)
            Me.__FileOrgtr = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OrgnlNbOfTxs() As String
        Get
            Return Me.__OrgnlNbOfTxs
        End Get
        Set(ByVal value As String)
            Me.__OrgnlNbOfTxs = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property OrgnlCtrlSum() As Decimal
        Get
            Return Me.__OrgnlCtrlSum
        End Get
        Set(ByVal value As Decimal)
            Me.__OrgnlCtrlSum = Value
            Me.__OrgnlCtrlSumSpecified = true
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property GrpSts() As TransactionGroupStatus1Code
        Get
            Return Me.__GrpSts
        End Get
        Set(ByVal value As TransactionGroupStatus1Code)
            Me.__GrpSts = Value
            Me.__GrpStsSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Reading never returns Nothing: a missing list is replaced by a new empty one that stays on
    ''' the object, so callers can Add straight away. Assigning Nothing only resets the list, which
    ''' is recreated on the next read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property StsRsnInfCollection() As StatusReasonInformation1Collection
        Get
            If (Me.__StsRsnInfCollection Is Nothing) Then
                Me.__StsRsnInfCollection = New StatusReasonInformation1Collection()
            End If
            Return Me.__StsRsnInfCollection
        End Get
        Set(ByVal value As StatusReasonInformation1Collection)
            Me.__StsRsnInfCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation as StsRsnInfCollection. The list passed to the setter is stored
    ''' by reference, so later changes the caller makes to it show up here.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property NbOfTxsPerStsCollection() As NumberOfTransactionsPerStatus1Collection
        Get
            If (Me.__NbOfTxsPerStsCollection Is Nothing) Then
                Me.__NbOfTxsPerStsCollection = New NumberOfTransactionsPerStatus1Collection()
            End If
            Return Me.__NbOfTxsPerStsCollection
        End Get
        Set(ByVal value As NumberOfTransactionsPerStatus1Collection)
            Me.__NbOfTxsPerStsCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' Seeds the creation time with the current local time but leaves __OrgnlCreDtTmSpecified
    ''' false. The element stays out of the output until OrgnlCreDtTm or OrgnlCreDtTmUtc is set, or
    ''' until deserialization sets the flag.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.__OrgnlCreDtTm = System.DateTime.Now
    End Sub

    ''' <summary>
    ''' The body is empty; a call leaves every field and flag unchanged.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class
End Namespace

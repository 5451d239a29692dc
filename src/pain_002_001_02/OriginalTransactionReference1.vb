' Holds the details of one original transaction: amounts, settlement and requested dates, payment
' type and method, mandate and remittance data, and the parties, agents and accounts on the debit
' and credit sides. XmlSerializer maps the type to OriginalTransactionReference1 in the
' pain.002.001.02 namespace. Serialization reads and writes the public underscore fields, whose
' declaration order sets element order; the properties carry XmlIgnore and wrap those fields. The
' dates and the payment method are value types gated by Specified flags that their setters raise.
' Every class-typed property creates and keeps an empty instance on first read, so reading one is
' enough to make its element appear in the output.
Imports System.Xml.Serialization

Namespace pain_002_001_02
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="OriginalTransactionReference1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class OriginalTransactionReference1

    ''' <summary>
    ''' Each class-typed field is written as an element whenever it is not Nothing, even if the
    ''' object inside is empty, and is left out when it is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CurrencyAndAmount), ElementName:="IntrBkSttlmAmt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __IntrBkSttlmAmt As CurrencyAndAmount

    ''' <summary>
    ''' Amt and IntrBkSttlmAmt are separate fields. This class lets both be set at once and writes
    ''' whichever of them are not Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(AmountType2Choice), ElementName:="Amt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __Amt As AmountType2Choice

    ''' <summary>
    ''' Typed xs:date, like the two requested dates below, so only the day is written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="IntrBkSttlmDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __IntrBkSttlmDt As Date

    ''' <summary>
    ''' Works like the other date flags: the flag, not the value seeded by the constructor, decides
    ''' whether IntrBkSttlmDt appears.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __IntrBkSttlmDtSpecified As Boolean

    ''' <summary>
    ''' Date fields start at the constructor's current time. A caller who writes __ReqdExctnDt
    ''' directly must also set __ReqdExctnDtSpecified for the date to be written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="ReqdExctnDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __ReqdExctnDt As Date

    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __ReqdExctnDtSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="ReqdColltnDt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __ReqdColltnDt As Date

    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __ReqdColltnDtSpecified As Boolean

    ''' <summary>
    ''' CdtrSchmeId, UltmtDbtr, Dbtr, Cdtr and UltmtCdtr all use PartyIdentification8, so one
    ''' instance can be assigned to several of them. The setters store the reference, so edits
    ''' through one property show in all of them, and the same content is written under each element
    ''' name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PartyIdentification8), ElementName:="CdtrSchmeId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __CdtrSchmeId As PartyIdentification8

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(SettlementInformation3), ElementName:="SttlmInf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __SttlmInf As SettlementInformation3

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PaymentTypeInformation6), ElementName:="PmtTpInf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PmtTpInf As PaymentTypeInformation6

    ''' <summary>
    ''' This enum field is gated by __PmtMtdSpecified. Until PmtMtd is set, it holds the enum
    ''' default and is not written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PmtMtd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PmtMtd As PaymentMethod4Code

    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __PmtMtdSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(MandateRelatedInformation1), ElementName:="MndtRltdInf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __MndtRltdInf As MandateRelatedInformation1

    ''' <summary>
    ''' Element names are qualified in the pain.002.001.02 namespace, so a reader must match that
    ''' namespace and not just the local name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(RemittanceInformation1), ElementName:="RmtInf", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __RmtInf As RemittanceInformation1

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PartyIdentification8), ElementName:="UltmtDbtr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __UltmtDbtr As PartyIdentification8

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PartyIdentification8), ElementName:="Dbtr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __Dbtr As PartyIdentification8

    ''' <summary>
    ''' The four CashAccount7 fields and two BranchAndFinancialInstitutionIdentification3 fields are
    ''' independent. Each can be left Nothing to omit its element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CashAccount7), ElementName:="DbtrAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __DbtrAcct As CashAccount7

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(BranchAndFinancialInstitutionIdentification3), ElementName:="DbtrAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __DbtrAgt As BranchAndFinancialInstitutionIdentification3

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CashAccount7), ElementName:="DbtrAgtAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __DbtrAgtAcct As CashAccount7

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(BranchAndFinancialInstitutionIdentification3), ElementName:="CdtrAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __CdtrAgt As BranchAndFinancialInstitutionIdentification3

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CashAccount7), ElementName:="CdtrAgtAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __CdtrAgtAcct As CashAccount7

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PartyIdentification8), ElementName:="Cdtr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __Cdtr As PartyIdentification8

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(CashAccount7), ElementName:="CdtrAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __CdtrAcct As CashAccount7

    <System.Xml.Serialization.XmlElementAttribute(Type:=GetType(PartyIdentification8), ElementName:="UltmtCdtr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public __UltmtCdtr As PartyIdentification8

    ''' <summary>
    ''' Reading creates the amount object if it is missing and keeps it. Even a check such as
    ''' IntrBkSttlmAmt Is Nothing never sees Nothing, and it leaves an IntrBkSttlmAmt element
    ''' behind. Test __IntrBkSttlmAmt to learn whether one was set.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property IntrBkSttlmAmt() As CurrencyAndAmount
        Get
            If (Me.__IntrBkSttlmAmt Is Nothing) Then
                Me.__IntrBkSttlmAmt = New CurrencyAndAmount()
            End If
            Return Me.__IntrBkSttlmAmt
        End Get
        Set(ByVal value As CurrencyAndAmount)
            Me.__IntrBkSttlmAmt = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation, so touching Amt after filling IntrBkSttlmAmt adds an empty Amt
    ''' element next to it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Amt() As AmountType2Choice
        Get
            If (Me.__Amt Is Nothing) Then
                Me.__Amt = New AmountType2Choice()
            End If
            Return Me.__Amt
        End Get
        Set(ByVal value As AmountType2Choice)
            Me.__Amt = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting any value, including the one the constructor seeded, marks the date as present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property IntrBkSttlmDt() As Date
        Get
            Return Me.__IntrBkSttlmDt
        End Get
        Set(ByVal value As Date)
            Me.__IntrBkSttlmDt = Value
            Me.__IntrBkSttlmDtSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Converts in both directions through local time. At UTC-5, setting 03:00 UTC stores 22:00 on
    ''' the previous day, and because only the date part is serialized, the element carries that
    ''' earlier day. An input whose Kind is Local is stored unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property IntrBkSttlmDtUtc() As Date
        Get
            Return Me.__IntrBkSttlmDt.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            Me.__IntrBkSttlmDt = Value.ToLocalTime()
            Me.__IntrBkSttlmDtSpecified = true
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ReqdExctnDt() As Date
        Get
            Return Me.__ReqdExctnDt
        End Get
        Set(ByVal value As Date)
            Me.__ReqdExctnDt = Value
            Me.__ReqdExctnDtSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Uses the same conversion as IntrBkSttlmDtUtc. Reading treats the stored value as local, so a
    ''' stored local midnight at UTC+1 reads back as 23:00 of the day before.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ReqdExctnDtUtc() As Date
        Get
            Return Me.__ReqdExctnDt.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            Me.__ReqdExctnDt = Value.ToLocalTime()
            Me.__ReqdExctnDtSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from ReqdExctnDt with its own flag, so either date, both or neither can be
    ''' written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ReqdColltnDt() As Date
        Get
            Return Me.__ReqdColltnDt
        End Get
        Set(ByVal value As Date)
            Me.__ReqdColltnDt = Value
            Me.__ReqdColltnDtSpecified = true
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ReqdColltnDtUtc() As Date
        Get
            Return Me.__ReqdColltnDt.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            Me.__ReqdColltnDt = Value.ToLocalTime()
            Me.__ReqdColltnDtSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' Uses lazy creation like the other party properties. Assigning Nothing removes the element
    ''' until the next read recreates it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CdtrSchmeId() As PartyIdentification8
        Get
            If (Me.__CdtrSchmeId Is Nothing) Then
                Me.__CdtrSchmeId = New PartyIdentification8()
            End If
            Return Me.__CdtrSchmeId
        End Get
        Set(ByVal value As PartyIdentification8)
            Me.__CdtrSchmeId = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading SttlmInf creates and keeps an empty SettlementInformation3, which then serializes as
    ''' an SttlmInf element even if nothing in it is filled.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SttlmInf() As SettlementInformation3
        Get
            If (Me.__SttlmInf Is Nothing) Then
                Me.__SttlmInf = New SettlementInformation3()
            End If
            Return Me.__SttlmInf
        End Get
        Set(ByVal value As SettlementInformation3)
            Me.__SttlmInf = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PmtTpInf() As PaymentTypeInformation6
        Get
            If (Me.__PmtTpInf Is Nothing) Then
                Me.__PmtTpInf = New PaymentTypeInformation6()
            End If
            Return Me.__PmtTpInf
        End Get
        Set(ByVal value As PaymentTypeInformation6)
            Me.__PmtTpInf = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the object properties, reading PmtMtd creates nothing and leaves __PmtMtdSpecified as
    ''' it was.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property PmtMtd() As PaymentMethod4Code
        Get
            Return Me.__PmtMtd
        End Get
        Set(ByVal value As PaymentMethod4Code)
            Me.__PmtMtd = Value
            Me.__PmtMtdSpecified = true
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored instance, so setting its members through the returned
    ''' reference changes this object's mandate data in place.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MndtRltdInf() As MandateRelatedInformation1
        Get
            If (Me.__MndtRltdInf Is Nothing) Then
                Me.__MndtRltdInf = New MandateRelatedInformation1()
            End If
            Return Me.__MndtRltdInf
        End Get
        Set(ByVal value As MandateRelatedInformation1)
            Me.__MndtRltdInf = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as the other object properties: a read alone adds the RmtInf
    ''' element, so read it only when remittance data is to be sent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RmtInf() As RemittanceInformation1
        Get
            If (Me.__RmtInf Is Nothing) Then
                Me.__RmtInf = New RemittanceInformation1()
            End If
            Return Me.__RmtInf
        End Get
        Set(ByVal value As RemittanceInformation1)
            Me.__RmtInf = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property UltmtDbtr() As PartyIdentification8
        Get
            If (Me.__UltmtDbtr Is Nothing) Then
                Me.__UltmtDbtr = New PartyIdentification8()
            End If
            Return Me.__UltmtDbtr
        End Get
        Set(ByVal value As PartyIdentification8)
            Me.__UltmtDbtr = Value
        End Set
    End Property

    ''' <summary>
    ''' Dbtr and UltmtDbtr are separate fields; filling one neither fills nor creates the other.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Dbtr() As PartyIdentification8
        Get
            If (Me.__Dbtr Is Nothing) Then
                Me.__Dbtr = New PartyIdentification8()
            End If
            Return Me.__Dbtr
        End Get
        Set(ByVal value As PartyIdentification8)
            Me.__Dbtr = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DbtrAcct() As CashAccount7
        Get
            If (Me.__DbtrAcct Is Nothing) Then
                Me.__DbtrAcct = New CashAccount7()
            End If
            Return Me.__DbtrAcct
        End Get
        Set(ByVal value As CashAccount7)
            Me.__DbtrAcct = Value
        End Set
    End Property

    ''' <summary>
    ''' DbtrAgt and CdtrAgt each get their own instance on first read, so the two share an object
    ''' only if a caller assigns the same one to both.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DbtrAgt() As BranchAndFinancialInstitutionIdentification3
        Get
            If (Me.__DbtrAgt Is Nothing) Then
                Me.__DbtrAgt = New BranchAndFinancialInstitutionIdentification3()
            End If
            Return Me.__DbtrAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
            Me.__DbtrAgt = Value
        End Set
    End Property

    ''' <summary>
    ''' Each CashAccount7 getter creates its own object, so DbtrAcct and DbtrAgtAcct stay distinct
    ''' unless one instance is assigned to both.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DbtrAgtAcct() As CashAccount7
        Get
            If (Me.__DbtrAgtAcct Is Nothing) Then
                Me.__DbtrAgtAcct = New CashAccount7()
            End If
            Return Me.__DbtrAgtAcct
        End Get
        Set(ByVal value As CashAccount7)
            Me.__DbtrAgtAcct = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CdtrAgt() As BranchAndFinancialInstitutionIdentification3
        Get
            If (Me.__CdtrAgt Is Nothing) Then
                Me.__CdtrAgt = New BranchAndFinancialInstitutionIdentification3()
            End If
            Return Me.__CdtrAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
            Me.__CdtrAgt = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CdtrAgtAcct() As CashAccount7
        Get
            If (Me.__CdtrAgtAcct Is Nothing) Then
                Me.__CdtrAgtAcct = New CashAccount7()
            End If
            Return Me.__CdtrAgtAcct
        End Get
        Set(ByVal value As CashAccount7)
            Me.__CdtrAgtAcct = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Cdtr() As PartyIdentification8
        Get
            If (Me.__Cdtr Is Nothing) Then
                Me.__Cdtr = New PartyIdentification8()
            End If
            Return Me.__Cdtr
        End Get
        Set(ByVal value As PartyIdentification8)
            Me.__Cdtr = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CdtrAcct() As CashAccount7
        Get
            If (Me.__CdtrAcct Is Nothing) Then
                Me.__CdtrAcct = New CashAccount7()
            End If
            Return Me.__CdtrAcct
        End Get
        Set(ByVal value As CashAccount7)
            Me.__CdtrAcct = Value
        End Set
    End Property

    ''' <summary>
    ''' None of the object getters or setters touches a Specified flag, because class-typed elements
    ''' are gated only by being non-Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property UltmtCdtr() As PartyIdentification8
        Get
            If (Me.__UltmtCdtr Is Nothing) Then
                Me.__UltmtCdtr = New PartyIdentification8()
            End If
            Return Me.__UltmtCdtr
        End Get
        Set(ByVal value As PartyIdentification8)
            Me.__UltmtCdtr = Value
        End Set
    End Property

    ''' <summary>
    ''' Seeds all three dates with the current local time, read separately, so they may differ by a
    ''' few ticks. Every Specified flag stays False, so no date is written until its setter runs or
    ''' deserialization sets the flag.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.__IntrBkSttlmDt = System.DateTime.Now
        Me.__ReqdExctnDt = System.DateTime.Now
        Me.__ReqdColltnDt = System.DateTime.Now
    End Sub

    ''' <summary>
    ''' The body is empty; calling it leaves the object unchanged.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class
End Namespace

' Defines XML-serializable data classes for the pain.014.001.01 namespace. The main class records
' an original transaction's amounts, dates, parties, accounts and agents, and the smaller types
' hold account schemes, financial and person identifications, an amount choice and a postal
' address. Each class keeps its data in public double-underscore fields that carry the
' XmlSerializer mapping, while the matching properties are marked XmlIgnore and serve as the
' programming surface, so serialization never runs property code. Getters for class-typed members
' create an empty instance on first read, so just reading a member makes it appear in the output.
' Optional dates and codes pair with a Specified flag that their setters raise, and
' MakeSchemaCompliant creates selected children through their getters before handing each one its
' own MakeSchemaCompliant call.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Schema
Imports System.ComponentModel
Imports System.Xml.Serialization


Namespace pain014

    ''' <summary>
    ''' Holds the details of an original transaction. The XmlType name and namespace set how the
    ''' serializer names this type, and Serializable lets runtime formatters copy its fields as they
    ''' are.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="OriginalTransactionReference15", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class OriginalTransactionReference15

        ''' <summary>
        ''' The serializer maps fields, not properties, and each public field here names its own
        ''' element. IsNullable False means a Nothing reference is left out of the output rather
        ''' than written as a nil element. EditorBrowsable Advanced hides these fields from default
        ''' IntelliSense lists, which leaves the properties as the visible members.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="IntrBkSttlmAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __IntrBkSttlmAmt As ActiveOrHistoricCurrencyAndAmount

        ''' <summary>
        ''' The amount is held as a choice type. This field stays Nothing, and so the Amt element
        ''' stays out of the output, until something reads or assigns the Amt property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(AmountType3Choice), ElementName:="Amt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Amt As AmountType3Choice

        ''' <summary>
        ''' DataType date makes the serializer write only the calendar part of this Date and drop
        ''' the time of day. The value is written only while __IntrBkSttlmDtSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="IntrBkSttlmDt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __IntrBkSttlmDt As Date

        ''' <summary>
        ''' XmlSerializer treats a member named like the date field plus Specified as that field's
        ''' presence flag. When it is False the date element is omitted on write, and on read it is
        ''' set True when the element appears. XmlIgnore keeps the flag itself out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __IntrBkSttlmDtSpecified As Boolean

        ''' <summary>
        ''' Uses the same date-only, flag-gated pattern as the settlement date. The constructor
        ''' fills it with the current time, but it stays omitted until a setter raises the flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ReqdColltnDt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ReqdColltnDt As Date

        ''' <summary>
        ''' Only the ReqdColltnDt and ReqdColltnDtUtc setters set this to True, and nothing in this
        ''' class sets it back to False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ReqdColltnDtSpecified As Boolean

        ''' <summary>
        ''' Date-only element gated by __ReqdExctnDtSpecified, with the same constructor default as
        ''' the other two dates.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="ReqdExctnDt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ReqdExctnDt As Date

        ''' <summary>
        ''' Assigning a value through either execution-date property can only raise this flag. To
        ''' drop an execution date that is already set from the output, set this field back to False
        ''' directly.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ReqdExctnDtSpecified As Boolean

        ''' <summary>
        ''' Class-typed optional element, omitted while Nothing. CdtrSchmeId, UltmtDbtr, Dbtr, Cdtr
        ''' and UltmtCdtr share the PartyIdentification43 type but are separate fields, so each one
        ''' is written under its own element name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="CdtrSchmeId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtrSchmeId As PartyIdentification43

        ''' <summary>
        ''' Like the other class-typed fields, this one appears in the output as soon as its
        ''' property getter is read, even if nothing is then set on it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(SettlementInformation16), ElementName:="SttlmInf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __SttlmInf As SettlementInformation16

        <System.Xml.Serialization.XmlElementAttribute(GetType(PaymentTypeInformation22), ElementName:="PmtTpInf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtTpInf As PaymentTypeInformation22

        ''' <summary>
        ''' An enum value cannot be Nothing, so __PmtMtdSpecified tracks whether it is present.
        ''' Until the setter runs, the field holds the enum's default value and is not written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PmtMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtMtd As PaymentMethod4Code

        ''' <summary>
        ''' Presence flag for the payment method. Only the PmtMtd setter raises it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtMtdSpecified As Boolean

        ''' <summary>
        ''' Omitted while Nothing; the MndtRltdInf getter creates it empty on first read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(MandateRelatedInformation7), ElementName:="MndtRltdInf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MndtRltdInf As MandateRelatedInformation7

        <System.Xml.Serialization.XmlElementAttribute(GetType(RemittanceInformation6), ElementName:="RmtInf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RmtInf As RemittanceInformation6

        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="UltmtDbtr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __UltmtDbtr As PartyIdentification43

        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="Dbtr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Dbtr As PartyIdentification43

        ''' <summary>
        ''' The creditor account further down reuses CashAccount16 under a different element name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccount16), ElementName:="DbtrAcct", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DbtrAcct As CashAccount16

        ''' <summary>
        ''' MakeSchemaCompliant leaves the debtor agent alone, unlike the creditor agent, so this
        ''' stays Nothing unless it is read or assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="DbtrAgt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DbtrAgt As BranchAndFinancialInstitutionIdentification5

        ''' <summary>
        ''' MakeSchemaCompliant reads the creditor agent through its getter, so after that call this
        ''' element is always present in the output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="CdtrAgt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtrAgt As BranchAndFinancialInstitutionIdentification5

        ''' <summary>
        ''' Like CdtrAgt, the creditor party is created by MakeSchemaCompliant if absent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="Cdtr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cdtr As PartyIdentification43

        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccount16), ElementName:="CdtrAcct", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtrAcct As CashAccount16

        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="UltmtCdtr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __UltmtCdtr As PartyIdentification43

#Region "Properties"


        ''' <summary>
        ''' Each property is XmlIgnore, so the serializer sees only the matching field. The
        ''' properties add what the fields lack: lazy creation for class types and flag raising for
        ''' dates and codes.
        ''' </summary>
        <XmlIgnore()> _
         Public Property IntrBkSttlmAmt() As ActiveOrHistoricCurrencyAndAmount
            Get
                ' On the first read the getter stores a new empty amount, so callers can set
                ' members on the returned object without checking for Nothing. A read made only to
                ' inspect the value still leaves an empty element behind for serialization.
                If (__IntrBkSttlmAmt Is Nothing) Then __IntrBkSttlmAmt = New ActiveOrHistoricCurrencyAndAmount
                Return __IntrBkSttlmAmt
            End Get
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmount)
                ' Assigning Nothing removes the element from the output, but the next read of the
                ' getter recreates an empty one.
                __IntrBkSttlmAmt = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property Amt() As AmountType3Choice
            Get
                ' Reading Amt to test whether it exists creates the choice object. To check for
                ' presence without side effects, test __Amt directly, as
                ' AmountType3Choice.MakeSchemaCompliant does with its own field.
                If (__Amt Is Nothing) Then __Amt = New AmountType3Choice
                Return __Amt
            End Get
            Set(ByVal value As AmountType3Choice)
                __Amt = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property IntrBkSttlmDt() As Date
            Get
                ' Before any assignment this returns the construction time set in New, even though
                ' that value is not serialized.
                Return __IntrBkSttlmDt
            End Get
            Set(ByVal value As Date)
                __IntrBkSttlmDt = value
                ' Raising the flag is what puts the date into the XML. Writing __IntrBkSttlmDt
                ' directly changes the value but leaves it omitted while the flag is still False.
                __IntrBkSttlmDtSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property IntrBkSttlmDtUtc() As Date
            'Summary:
            '     Converts the time stored in IntrBkSttlmDt to UTC, and stores it in the element.
            Get
                ' ToUniversalTime shifts a stored value of Local or Unspecified kind by the
                ' machine's offset. For example, in a +02:00 zone a stored 10:00 reads back as
                ' 08:00 UTC.
                Return __IntrBkSttlmDt.ToUniversalTime
            End Get
            Set(ByVal value As Date)
                ' ToLocalTime treats an Unspecified value as UTC. Because the element keeps only
                ' the date, the shift can change the written day: in a +02:00 zone, 23:30 UTC on
                ' the 5th is stored as 01:30 on the 6th and serialized as the 6th.
                __IntrBkSttlmDt = value.ToLocalTime()
                __IntrBkSttlmDtSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property ReqdColltnDt() As Date
            Get
                ' Returns the raw field. Whether it is written depends on __ReqdColltnDtSpecified,
                ' not on this value.
                Return __ReqdColltnDt
            End Get
            Set(ByVal value As Date)
                __ReqdColltnDt = value
                ' Without this the collection date would keep being left out of the serialized
                ' output.
                __ReqdColltnDtSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property ReqdColltnDtUtc() As Date
            'Summary:
            '     Converts the time stored in ReqdColltnDt to UTC, and stores it in the element.
            Get
                ' Uses the same conversion as IntrBkSttlmDtUtc: in a -05:00 zone, a stored 20:00
                ' on the 9th reads as 01:00 UTC on the 10th.
                Return __ReqdColltnDt.ToUniversalTime
            End Get
            Set(ByVal value As Date)
                ' In reverse, 01:00 UTC on the 10th in a -05:00 zone is stored as 20:00 on the
                ' 9th, so the XML shows the 9th.
                __ReqdColltnDt = value.ToLocalTime()
                __ReqdColltnDtSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property ReqdExctnDt() As Date
            Get
                Return __ReqdExctnDt
            End Get
            Set(ByVal value As Date)
                ' Setting the value also raises the flag, so an execution date that has been
                ' assigned is always serialized.
                __ReqdExctnDt = value
                __ReqdExctnDtSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property ReqdExctnDtUtc() As Date
            'Summary:
            '     Converts the time stored in ReqdExctnDt to UTC, and stores it in the element.
            Get
                Return __ReqdExctnDt.ToUniversalTime
            End Get
            Set(ByVal value As Date)
                ' The same day-shift rule as the other Utc setters applies: the stored local date,
                ' not the UTC date passed in, is what gets written.
                __ReqdExctnDt = value.ToLocalTime()
                __ReqdExctnDtSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property CdtrSchmeId() As PartyIdentification43
            Get
                ' The party is created empty on first read. The same getter pattern repeats for
                ' every class-typed property below.
                If (__CdtrSchmeId Is Nothing) Then __CdtrSchmeId = New PartyIdentification43
                Return __CdtrSchmeId
            End Get
            Set(ByVal value As PartyIdentification43)
                __CdtrSchmeId = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property SttlmInf() As SettlementInformation16
            Get
                ' Reading settlement information, even only to check it, leaves an empty SttlmInf
                ' element for the serializer.
                If (__SttlmInf Is Nothing) Then __SttlmInf = New SettlementInformation16
                Return __SttlmInf
            End Get
            Set(ByVal value As SettlementInformation16)
                __SttlmInf = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property PmtTpInf() As PaymentTypeInformation22
            Get
                If (__PmtTpInf Is Nothing) Then __PmtTpInf = New PaymentTypeInformation22
                Return __PmtTpInf
            End Get
            Set(ByVal value As PaymentTypeInformation22)
                __PmtTpInf = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property PmtMtd() As PaymentMethod4Code
            Get
                ' Returns the enum's default until the setter runs, and that default is not
                ' written because __PmtMtdSpecified is still False.
                Return __PmtMtd
            End Get
            Set(ByVal value As PaymentMethod4Code)
                __PmtMtd = value
                ' This flag is the only thing that decides whether PmtMtd is emitted. A default
                ' enum value that is assigned explicitly is still written.
                __PmtMtdSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property MndtRltdInf() As MandateRelatedInformation7
            Get
                If (__MndtRltdInf Is Nothing) Then __MndtRltdInf = New MandateRelatedInformation7
                Return __MndtRltdInf
            End Get
            Set(ByVal value As MandateRelatedInformation7)
                __MndtRltdInf = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property RmtInf() As RemittanceInformation6
            Get
                If (__RmtInf Is Nothing) Then __RmtInf = New RemittanceInformation6
                Return __RmtInf
            End Get
            Set(ByVal value As RemittanceInformation6)
                __RmtInf = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property UltmtDbtr() As PartyIdentification43
            Get
                If (__UltmtDbtr Is Nothing) Then __UltmtDbtr = New PartyIdentification43
                Return __UltmtDbtr
            End Get
            Set(ByVal value As PartyIdentification43)
                __UltmtDbtr = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property Dbtr() As PartyIdentification43
            Get
                ' Dbtr, UltmtDbtr, Cdtr, UltmtCdtr and CdtrSchmeId each create a separate
                ' PartyIdentification43, so filling one never fills another.
                If (__Dbtr Is Nothing) Then __Dbtr = New PartyIdentification43
                Return __Dbtr
            End Get
            Set(ByVal value As PartyIdentification43)
                __Dbtr = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property DbtrAcct() As CashAccount16
            Get
                If (__DbtrAcct Is Nothing) Then __DbtrAcct = New CashAccount16
                Return __DbtrAcct
            End Get
            Set(ByVal value As CashAccount16)
                __DbtrAcct = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property DbtrAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                If (__DbtrAgt Is Nothing) Then __DbtrAgt = New BranchAndFinancialInstitutionIdentification5
                Return __DbtrAgt
            End Get
            Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
                __DbtrAgt = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property CdtrAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                ' MakeSchemaCompliant relies on this getter to guarantee that a creditor agent
                ' exists.
                If (__CdtrAgt Is Nothing) Then __CdtrAgt = New BranchAndFinancialInstitutionIdentification5
                Return __CdtrAgt
            End Get
            Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
                __CdtrAgt = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property Cdtr() As PartyIdentification43
            Get
                ' MakeSchemaCompliant likewise relies on this getter to create the creditor party
                ' when it is absent.
                If (__Cdtr Is Nothing) Then __Cdtr = New PartyIdentification43
                Return __Cdtr
            End Get
            Set(ByVal value As PartyIdentification43)
                __Cdtr = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property CdtrAcct() As CashAccount16
            Get
                If (__CdtrAcct Is Nothing) Then __CdtrAcct = New CashAccount16
                Return __CdtrAcct
            End Get
            Set(ByVal value As CashAccount16)
                __CdtrAcct = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property UltmtCdtr() As PartyIdentification43
            Get
                If (__UltmtCdtr Is Nothing) Then __UltmtCdtr = New PartyIdentification43
                Return __UltmtCdtr
            End Get
            Set(ByVal value As PartyIdentification43)
                __UltmtCdtr = value
            End Set
        End Property


#End Region

        Public Sub New()
            MyBase.New()
            ' The dates start at the current local time rather than Date.MinValue, but their
            ' Specified flags stay False, so a new object serializes with none of the three dates.
            __IntrBkSttlmDt = Date.Now
            __ReqdColltnDt = Date.Now
            __ReqdExctnDt = Date.Now
        End Sub

        ''' <summary>
        ''' Reads CdtrAgt and Cdtr through their getters, which creates each one if absent, so after
        ''' this call both elements are always emitted. Every other member is left as it is.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            ' The creditor agent's own MakeSchemaCompliant then applies whatever rules that type
            ' enforces on the object, which may have just been created.
            CdtrAgt.MakeSchemaCompliant()
            Cdtr.MakeSchemaCompliant()
        End Sub

    End Class

    ''' <summary>
    ''' Names an account scheme with either a code or a proprietary value. Both are plain strings,
    ''' written as Cd and Prtry when they are not Nothing.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="AccountSchemeName1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AccountSchemeName1Choice

        ''' <summary>
        ''' A Nothing string is omitted, but an empty string is still written, as an empty Cd
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cd As String

        ''' <summary>
        ''' Neither property checks the other, so setting both Cd and Prtry writes both elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Prtry As String

#Region "Properties"


        ''' <summary>
        ''' Plain pass-through properties with no lazy creation, because strings default to Nothing
        ''' and a Nothing string is simply omitted.
        ''' </summary>
        <XmlIgnore()> _
         Public Property Cd() As String
            Get
                Return __Cd
            End Get
            Set(ByVal value As String)
                __Cd = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal value As String)
                __Prtry = value
            End Set
        End Property


#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Has an empty body, so calling it changes nothing, including which of Cd and Prtry is
        ''' present.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub

    End Class

    ''' <summary>
    ''' Identifies something by an Id string, an optional scheme name and an optional issuer string.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericFinancialIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class GenericFinancialIdentification1

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As String

        ''' <summary>
        ''' The only class-typed member in this class, and so the only one that appears in the
        ''' output just by being read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(FinancialIdentificationSchemeName1Choice), ElementName:="SchmeNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __SchmeNm As FinancialIdentificationSchemeName1Choice

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Issr As String

#Region "Properties"


        <XmlIgnore()> _
         Public Property Id() As String
            Get
                Return __Id
            End Get
            Set(ByVal value As String)
                __Id = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property SchmeNm() As FinancialIdentificationSchemeName1Choice
            Get
                ' The scheme name is created empty on first read, so checking SchmeNm through the
                ' getter always finds an object.
                If (__SchmeNm Is Nothing) Then __SchmeNm = New FinancialIdentificationSchemeName1Choice
                Return __SchmeNm
            End Get
            Set(ByVal value As FinancialIdentificationSchemeName1Choice)
                __SchmeNm = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property Issr() As String
            Get
                Return __Issr
            End Get
            Set(ByVal value As String)
                __Issr = value
            End Set
        End Property


#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Has an empty body: Id and SchmeNm are neither created nor checked, so an object whose Id
        ''' is still Nothing serializes without an Id element.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub

    End Class

    ''' <summary>
    ''' Identifies a person by date and place of birth and by any number of other identifications.
    ''' </summary>
    <System.Serializable(), _
         System.Xml.Serialization.XmlTypeAttribute(TypeName:="PersonIdentification5", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
         Public Class PersonIdentification5

        <System.Xml.Serialization.XmlElementAttribute(GetType(DateAndPlaceOfBirth), ElementName:="DtAndPlcOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DtAndPlcOfBirth As DateAndPlaceOfBirth

        ''' <summary>
        ''' XmlElement on a collection field flattens it: each item is written as its own Othr
        ''' element directly inside this type, with no wrapper, and an empty collection writes
        ''' nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(GenericPersonIdentification1), ElementName:="Othr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __OthrCollection As GenericPersonIdentification1Collection

#Region "Properties"

        <XmlIgnore()> _
         Public Property DtAndPlcOfBirth() As DateAndPlaceOfBirth
            Get
                ' Unlike the collection, creating DtAndPlcOfBirth on read does make an element
                ' appear in the output.
                If (__DtAndPlcOfBirth Is Nothing) Then __DtAndPlcOfBirth = New DateAndPlaceOfBirth
                Return __DtAndPlcOfBirth
            End Get
            Set(ByVal value As DateAndPlaceOfBirth)
                __DtAndPlcOfBirth = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property OthrCollection() As GenericPersonIdentification1Collection
            Get
                ' Lazy creation does not change the output here, because an empty collection
                ' produces no Othr elements. Callers can add items without checking for Nothing
                ' first.
                If (__OthrCollection Is Nothing) Then __OthrCollection = New GenericPersonIdentification1Collection
                Return __OthrCollection
            End Get
            Set(ByVal value As GenericPersonIdentification1Collection)
                __OthrCollection = value
            End Set
        End Property


#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Has an empty body, so neither the birth details nor the Othr items are created or
        ''' checked here.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub

    End Class

    ''' <summary>
    ''' Holds an amount as a choice between an instructed amount and an equivalent amount.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="AmountType3Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AmountType3Choice

        ''' <summary>
        ''' Omitted while Nothing. MakeSchemaCompliant creates it when __EqvtAmt is Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="InstdAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __InstdAmt As ActiveOrHistoricCurrencyAndAmount

        ''' <summary>
        ''' Its presence alone decides which branch MakeSchemaCompliant takes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(EquivalentAmount2), ElementName:="EqvtAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __EqvtAmt As EquivalentAmount2

#Region "Properties"


        <XmlIgnore()> _
         Public Property InstdAmt() As ActiveOrHistoricCurrencyAndAmount
            Get
                ' Reading InstdAmt creates it. If EqvtAmt is also set, both elements are then
                ' written.
                If (__InstdAmt Is Nothing) Then __InstdAmt = New ActiveOrHistoricCurrencyAndAmount
                Return __InstdAmt
            End Get
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmount)
                __InstdAmt = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property EqvtAmt() As EquivalentAmount2
            Get
                ' Reading EqvtAmt creates it, and from then on MakeSchemaCompliant takes the
                ' equivalent-amount branch.
                If (__EqvtAmt Is Nothing) Then __EqvtAmt = New EquivalentAmount2
                Return __EqvtAmt
            End Get
            Set(ByVal value As EquivalentAmount2)
                __EqvtAmt = value
            End Set
        End Property


#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Only one child is read through its getter: EqvtAmt when it is set, else InstdAmt, which
        ''' then exists after this call and is written out.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            ' Tests the field rather than the EqvtAmt property, because the getter would create an
            ' empty EqvtAmt, so this test would always be False and the method would always take
            ' the second branch.
            If (Me.__EqvtAmt Is Nothing) Then
                ' When there is no equivalent amount, InstdAmt is created if absent, so a choice
                ' with neither child ends up with an empty instructed amount.
                InstdAmt.MakeSchemaCompliant()
            Else
                ' Only the equivalent amount is processed on this path. __InstdAmt is neither read
                ' nor created here.
                EqvtAmt.MakeSchemaCompliant()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Holds a postal address made of typed parts and free-form address lines.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PostalAddress6", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class PostalAddress6

        ''' <summary>
        ''' The address type is an enum gated by __AdrTpSpecified, which only the AdrTp setter
        ''' raises.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="AdrTp", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __AdrTp As AddressType2Code

        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __AdrTpSpecified As Boolean

        ''' <summary>
        ''' The text parts from Dept through Ctry are plain strings, each written when it is not
        ''' Nothing, with no length or format check in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Dept", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Dept As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="SubDept", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __SubDept As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="StrtNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __StrtNm As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="BldgNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __BldgNb As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="PstCd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PstCd As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="TwnNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __TwnNm As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="CtrySubDvsn", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CtrySubDvsn As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Ctry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Ctry As String

        ''' <summary>
        ''' Address lines flatten the same way as Othr: each string in the collection becomes its
        ''' own AdrLine element, with no wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(String), ElementName:="AdrLine", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __AdrLineCollection As AdrLineCollection

#Region "Properties"


        <XmlIgnore()> _
         Public Property AdrTp() As AddressType2Code
            Get
                ' Returns the enum default until the setter runs, and that default is not
                ' serialized while __AdrTpSpecified is False.
                Return __AdrTp
            End Get
            Set(ByVal value As AddressType2Code)
                __AdrTp = value
                ' Without this the address type would be dropped from the XML even after a value
                ' is assigned.
                __AdrTpSpecified = True
            End Set
        End Property

        <XmlIgnore()> _
         Public Property Dept() As String
            Get
                Return __Dept
            End Get
            Set(ByVal value As String)
                __Dept = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property SubDept() As String
            Get
                Return __SubDept
            End Get
            Set(ByVal value As String)
                __SubDept = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property StrtNm() As String
            Get
                Return __StrtNm
            End Get
            Set(ByVal value As String)
                __StrtNm = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property BldgNb() As String
            Get
                Return __BldgNb
            End Get
            Set(ByVal value As String)
                __BldgNb = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property PstCd() As String
            Get
                Return __PstCd
            End Get
            Set(ByVal value As String)
                __PstCd = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property TwnNm() As String
            Get
                Return __TwnNm
            End Get
            Set(ByVal value As String)
                __TwnNm = value
            End Set
        End Property


        <XmlIgnore()> _
         Public Property CtrySubDvsn() As String
            Get
                Return __CtrySubDvsn
            End Get
            Set(ByVal value As String)
                __CtrySubDvsn = value
            End Set
        End Property


        <XmlIgnore()> _
         Public Property Ctry() As String
            Get
                Return __Ctry
            End Get
            Set(ByVal value As String)
                __Ctry = value
            End Set
        End Property

        <XmlIgnore()> _
         Public Property AdrLineCollection() As AdrLineCollection
            Get
                ' Creating the collection on read adds no elements to the output, because an empty
                ' collection produces no AdrLine entries.
                If (__AdrLineCollection Is Nothing) Then __AdrLineCollection = New AdrLineCollection
                Return __AdrLineCollection
            End Get
            Set(ByVal value As AdrLineCollection)
                __AdrLineCollection = value
            End Set
        End Property


#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Has an empty body: no address part is created, checked or trimmed here.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub

    End Class

End Namespace

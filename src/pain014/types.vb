' Maps one slice of the pain.014.001.01 XML schema onto classes that XmlSerializer can read and
' write. Each class stores its data in public double-underscore fields, which carry the element or
' attribute mapping, and exposes XmlIgnore properties over those fields so nothing is written
' twice. Value-type members pair with a Specified flag that their setter raises, so an element is
' only written once a value has been set. Getters of reference members create an empty child on
' first read, so callers can assign nested values without null checks. DocumentAdjustment1 passes
' its MakeSchemaCompliant call down to its amount.
Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace pain014

<Serializable(), XmlType(TypeName:="OrganisationIdentification8", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class OrganisationIdentification8

    ''' <summary>
    ''' Written as a qualified AnyBIC element only while non-null, because IsNullable false makes
    ''' XmlSerializer omit a null string rather than emit xsi:nil.
    ''' </summary>
    <XmlElement(ElementName:="AnyBIC", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __AnyBIC As String

    ''' <summary>
    ''' An XmlElement on a collection, with no XmlArray wrapper, makes each item a repeated Othr
    ''' sibling inside this element. An empty or null collection writes no Othr elements at all.
    ''' </summary>
    <XmlElement(Type:=GetType(GenericOrganisationIdentification1), ElementName:="Othr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __OthrCollection As GenericOrganisationIdentification1Collection


    '''<summary>
    '''AnyBIC
    '''</summary>
    <XmlIgnore()>  _
    Public Property AnyBIC() As String
        Set(ByVal Value As String)
            Me.__AnyBIC = Value
        End Set
        Get
            Return Me.__AnyBIC
        End Get
    End Property

    '''<summary>
    '''Othr
    '''</summary>
    <XmlIgnore()>  _
    Public Property OthrCollection() As GenericOrganisationIdentification1Collection
        Get
            ' Lazy creation lets callers write OthrCollection.Add(...) without a null check. A
            ' plain read also attaches an empty collection, which writes nothing because it has no
            ' items.
            If (Me.__OthrCollection Is Nothing) Then
                Me.__OthrCollection = New GenericOrganisationIdentification1Collection
            End If
            Return Me.__OthrCollection
        End Get
        Set(ByVal Value As GenericOrganisationIdentification1Collection)
            Me.__OthrCollection = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Has no steps for this type. It exists so parents can call it the same way on every child, as
    ''' DocumentAdjustment1 does on its amount.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub

End Class

<Serializable(), XmlType(TypeName:="ActiveOrHistoricCurrencyAndAmount", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class ActiveOrHistoricCurrencyAndAmount

    ''' <summary>
    ''' Serialized as an attribute on the element that holds this amount, so Ccy "EUR" with Value
    ''' 12.50 yields &lt;Amt Ccy="EUR"&gt;12.50&lt;/Amt&gt;. A null Ccy leaves the attribute out.
    ''' </summary>
    <XmlAttribute(AttributeName:="Ccy", DataType:="string"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Ccy As String

    ''' <summary>
    ''' XmlText makes the decimal the element's inner text rather than a child element. It is
    ''' written in XML decimal form with a period separator, whatever the thread culture.
    ''' </summary>
    <XmlText(DataType:="decimal"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Value As Decimal

    ''' <summary>
    ''' Excluded from the XML itself. It only records whether Value was assigned through the
    ''' property setter.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __ValueSpecified As Boolean


    '''<summary>
    '''Ccy
    '''</summary>
    <XmlIgnore()>  _
    Public Property Ccy() As String
        Set(ByVal Value As String)
            Me.__Ccy = Value
        End Set
        Get
            Return Me.__Ccy
        End Get
    End Property

    '''<summary>
    '''Value
    '''</summary>
    <XmlIgnore()>  _
    Public Property Value() As Decimal
        Set(ByVal Value As Decimal)
            Me.__Value = Value
            ' Raising the flag in the setter means assigning zero still counts as set. That tells
            ' a deliberate 0 apart from the field's default.
            Me.__ValueSpecified = true
        End Set
        Get
            Return Me.__Value
        End Get
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub

End Class

<Serializable(), XmlType(TypeName:="NumberOfTransactionsPerStatus3", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class NumberOfTransactionsPerStatus3

    ''' <summary>
    ''' The detailed transaction count is stored as text, so whatever string the caller gives is
    ''' written unchanged. No numeric check happens here.
    ''' </summary>
    <XmlElement(ElementName:="DtldNbOfTxs", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __DtldNbOfTxs As String

    ''' <summary>
    ''' Written with the enum member's XML name. Because an enum always has a value, output depends
    ''' on the paired __DtldStsSpecified flag, which XmlSerializer matches by the field name plus
    ''' "Specified".
    ''' </summary>
    <XmlElement(ElementName:="DtldSts", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __DtldSts As TransactionIndividualStatus3Code

    ''' <summary>
    ''' False until the DtldSts setter runs, so a new instance writes no DtldSts element even though
    ''' the enum field holds its default member. On reading, XmlSerializer sets it true when the
    ''' element is present.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __DtldStsSpecified As Boolean

    ''' <summary>
    ''' Written only when __DtldCtrlSumSpecified is true, so an unset sum does not appear as 0. A
    ''' sum of 1500.00 is written as 1500.00, because decimal keeps its scale.
    ''' </summary>
    <XmlElement(ElementName:="DtldCtrlSum", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __DtldCtrlSum As Decimal

    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __DtldCtrlSumSpecified As Boolean


    '''<summary>
    '''DtldNbOfTxs
    '''</summary>
    <XmlIgnore()>  _
    Public Property DtldNbOfTxs() As String
        Set(ByVal Value As String)
            Me.__DtldNbOfTxs = Value
        End Set
        Get
            Return Me.__DtldNbOfTxs
        End Get
    End Property

    '''<summary>
    '''DtldSts
    '''</summary>
    <XmlIgnore()>  _
    Public Property DtldSts() As TransactionIndividualStatus3Code
        Set(ByVal Value As TransactionIndividualStatus3Code)
            Me.__DtldSts = Value
            ' Assigning the status through the property is what makes it appear in the output.
            ' Writing __DtldSts directly leaves the flag false and the element missing.
            Me.__DtldStsSpecified = true
        End Set
        Get
            Return Me.__DtldSts
        End Get
    End Property

    '''<summary>
    '''DtldCtrlSum
    '''</summary>
    <XmlIgnore()>  _
    Public Property DtldCtrlSum() As Decimal
        Set(ByVal Value As Decimal)
            Me.__DtldCtrlSum = Value
            ' Same rule as DtldSts: set through the property, or also set __DtldCtrlSumSpecified,
            ' for the sum to be written.
            Me.__DtldCtrlSumSpecified = true
        End Set
        Get
            Return Me.__DtldCtrlSum
        End Get
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub

End Class

<Serializable(), XmlType(TypeName:="FinancialInstitutionIdentification8", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class FinancialInstitutionIdentification8

    ''' <summary>
    ''' Each identification member below is independent and written only when non-null. The class
    ''' does not check which combination is present.
    ''' </summary>
    <XmlElement(ElementName:="BICFI", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __BICFI As String

    ''' <summary>
    ''' A nested object element. Serialized with its own mapping only when the field holds an
    ''' instance, which may be one created by the lazy getter.
    ''' </summary>
    <XmlElement(Type:=GetType(ClearingSystemMemberIdentification2), ElementName:="ClrSysMmbId", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __ClrSysMmbId As ClearingSystemMemberIdentification2

    <XmlElement(ElementName:="Nm", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Nm As String

    ''' <summary>
    ''' Holds the institution's postal address as a nested PstlAdr element. Like the other reference
    ''' fields, it is omitted while null.
    ''' </summary>
    <XmlElement(Type:=GetType(PostalAddress6), ElementName:="PstlAdr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __PstlAdr As PostalAddress6

    <XmlElement(Type:=GetType(GenericFinancialIdentification1), ElementName:="Othr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Othr As GenericFinancialIdentification1


    '''<summary>
    '''BICFI
    '''</summary>
    <XmlIgnore()>  _
    Public Property BICFI() As String
        Set(ByVal Value As String)
            Me.__BICFI = Value
        End Set
        Get
            Return Me.__BICFI
        End Get
    End Property

    '''<summary>
    '''ClrSysMmbId
    '''</summary>
    <XmlIgnore()>  _
    Public Property ClrSysMmbId() As ClearingSystemMemberIdentification2
        Set(ByVal Value As ClearingSystemMemberIdentification2)
            Me.__ClrSysMmbId = Value
        End Set
        Get
            ' Reading ClrSysMmbId when no member was set attaches a fresh empty object. The next
            ' serialization then writes an empty ClrSysMmbId element, so read it only when the
            ' element is wanted.
            If (Me.__ClrSysMmbId Is Nothing) Then
                Me.__ClrSysMmbId = New ClearingSystemMemberIdentification2
            End If
            Return Me.__ClrSysMmbId
        End Get
    End Property

    '''<summary>
    '''Nm
    '''</summary>
    <XmlIgnore()>  _
    Public Property Nm() As String
        Set(ByVal Value As String)
            Me.__Nm = Value
        End Set
        Get
            Return Me.__Nm
        End Get
    End Property

    '''<summary>
    '''PstlAdr
    '''</summary>
    <XmlIgnore()>  _
    Public Property PstlAdr() As PostalAddress6
        Set(ByVal Value As PostalAddress6)
            Me.__PstlAdr = Value
        End Set
        Get
            ' Same lazy pattern as ClrSysMmbId: reading the property on an instance without an
            ' address creates one. That empty object is then included in the output.
            If (Me.__PstlAdr Is Nothing) Then
                Me.__PstlAdr = New PostalAddress6
            End If
            Return Me.__PstlAdr
        End Get
    End Property

    '''<summary>
    '''Othr
    '''</summary>
    <XmlIgnore()>  _
    Public Property Othr() As GenericFinancialIdentification1
        Set(ByVal Value As GenericFinancialIdentification1)
            Me.__Othr = Value
        End Set
        Get
            ' Creating on first read lets callers set, for example, Othr's inner values in one
            ' chained statement. It also means a read alone is enough to add an Othr element.
            If (Me.__Othr Is Nothing) Then
                Me.__Othr = New GenericFinancialIdentification1
            End If
            Return Me.__Othr
        End Get
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub

End Class

<Serializable(), XmlType(TypeName:="ServiceLevel8Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class ServiceLevel8Choice

    ''' <summary>
    ''' Cd and Prtry are kept as two separate nullable strings. Every non-null one is written, and
    ''' this class keeps no rule that only one is set.
    ''' </summary>
    <XmlElement(ElementName:="Cd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Cd As String

    ''' <summary>
    ''' Written as its own Prtry element after Cd when non-null, following field declaration order.
    ''' </summary>
    <XmlElement(ElementName:="Prtry", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Prtry As String


    '''<summary>
    '''Cd
    '''</summary>
    <XmlIgnore()>  _
    Public Property Cd() As String
        Set(ByVal Value As String)
            Me.__Cd = Value
        End Set
        Get
            Return Me.__Cd
        End Get
    End Property

    '''<summary>
    '''Prtry
    '''</summary>
    <XmlIgnore()>  _
    Public Property Prtry() As String
        Set(ByVal Value As String)
            Me.__Prtry = Value
        End Set
        Get
            Return Me.__Prtry
        End Get
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Has no steps for this choice type, so both Cd and Prtry are left exactly as assigned.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub

End Class

<Serializable(), XmlType(TypeName:="DocumentAdjustment1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class DocumentAdjustment1

    ''' <summary>
    ''' The adjustment amount, written as an Amt element with a Ccy attribute and decimal text
    ''' through ActiveOrHistoricCurrencyAndAmount.
    ''' </summary>
    <XmlElement(Type:=GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="Amt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Amt As ActiveOrHistoricCurrencyAndAmount

    ''' <summary>
    ''' A CreditDebitCode enum. It is written only when __CdtDbtIndSpecified is true, since the enum
    ''' field always holds some member.
    ''' </summary>
    <XmlElement(ElementName:="CdtDbtInd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __CdtDbtInd As CreditDebitCode

    ''' <summary>
    ''' Raised by the CdtDbtInd setter and by XmlSerializer when reading a CdtDbtInd element. It
    ''' stays false on a new instance.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __CdtDbtIndSpecified As Boolean

    ''' <summary>
    ''' Free-text reason, emitted only while non-null. No length or content check is applied here.
    ''' </summary>
    <XmlElement(ElementName:="Rsn", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Rsn As String

    <XmlElement(ElementName:="AddtlInf", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __AddtlInf As String


    '''<summary>
    '''Amt
    '''</summary>
    <XmlIgnore()>  _
    Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Me.__Amt = Value
        End Set
        Get
            ' Lazy creation is what lets MakeSchemaCompliant below call into Amt without a null
            ' check. It also means calling that method always leaves an Amt instance attached.
            If (Me.__Amt Is Nothing) Then
                Me.__Amt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Me.__Amt
        End Get
    End Property

    '''<summary>
    '''CdtDbtInd
    '''</summary>
    <XmlIgnore()>  _
    Public Property CdtDbtInd() As CreditDebitCode
        Set(ByVal Value As CreditDebitCode)
            Me.__CdtDbtInd = Value
            ' Without this, an indicator set through the property would silently be dropped from
            ' the output.
            Me.__CdtDbtIndSpecified = true
        End Set
        Get
            Return Me.__CdtDbtInd
        End Get
    End Property

    '''<summary>
    '''Rsn
    '''</summary>
    <XmlIgnore()>  _
    Public Property Rsn() As String
        Set(ByVal Value As String)
            Me.__Rsn = Value
        End Set
        Get
            Return Me.__Rsn
        End Get
    End Property

    '''<summary>
    '''AddtlInf
    '''</summary>
    <XmlIgnore()>  _
    Public Property AddtlInf() As String
        Set(ByVal Value As String)
            Me.__AddtlInf = Value
        End Set
        Get
            Return Me.__AddtlInf
        End Get
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub MakeSchemaCompliant()
        ' Goes through the Amt property rather than the field, so a missing amount is first
        ' created empty and then made compliant. With __Amt Nothing on entry, the adjustment
        ' leaves with a new empty amount attached.
        Me.Amt.MakeSchemaCompliant
    End Sub

End Class

<Serializable(), XmlType(TypeName:="RemittanceAmount1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class RemittanceAmount1

    ''' <summary>
    ''' Each amount below is an optional ActiveOrHistoricCurrencyAndAmount element, written only
    ''' when its field is non-null. They are written in the order they are declared here.
    ''' </summary>
    <XmlElement(Type:=GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="DuePyblAmt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __DuePyblAmt As ActiveOrHistoricCurrencyAndAmount

    <XmlElement(Type:=GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="DscntApldAmt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __DscntApldAmt As ActiveOrHistoricCurrencyAndAmount

    <XmlElement(Type:=GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="CdtNoteAmt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __CdtNoteAmt As ActiveOrHistoricCurrencyAndAmount

    <XmlElement(Type:=GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="TaxAmt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __TaxAmt As ActiveOrHistoricCurrencyAndAmount

    ''' <summary>
    ''' Each DocumentAdjustment1 in this collection becomes its own repeated AdjstmntAmtAndRsn
    ''' element, between TaxAmt and RmtdAmt in the output.
    ''' </summary>
    <XmlElement(Type:=GetType(DocumentAdjustment1), ElementName:="AdjstmntAmtAndRsn", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __AdjstmntAmtAndRsnCollection As DocumentAdjustment1Collection

    <XmlElement(Type:=GetType(ActiveOrHistoricCurrencyAndAmount), ElementName:="RmtdAmt", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __RmtdAmt As ActiveOrHistoricCurrencyAndAmount


    '''<summary>
    '''DuePyblAmt
    '''</summary>
    <XmlIgnore()>  _
    Public Property DuePyblAmt() As ActiveOrHistoricCurrencyAndAmount
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Me.__DuePyblAmt = Value
        End Set
        Get
            ' A read such as DuePyblAmt.Value = 100D creates the amount, sets its value and raises
            ' its flag in one step. The same lazy creation applies to the other amount getters in
            ' this class.
            If (Me.__DuePyblAmt Is Nothing) Then
                Me.__DuePyblAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Me.__DuePyblAmt
        End Get
    End Property

    '''<summary>
    '''DscntApldAmt
    '''</summary>
    <XmlIgnore()>  _
    Public Property DscntApldAmt() As ActiveOrHistoricCurrencyAndAmount
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Me.__DscntApldAmt = Value
        End Set
        Get
            If (Me.__DscntApldAmt Is Nothing) Then
                Me.__DscntApldAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Me.__DscntApldAmt
        End Get
    End Property

    '''<summary>
    '''CdtNoteAmt
    '''</summary>
    <XmlIgnore()>  _
    Public Property CdtNoteAmt() As ActiveOrHistoricCurrencyAndAmount
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Me.__CdtNoteAmt = Value
        End Set
        Get
            If (Me.__CdtNoteAmt Is Nothing) Then
                Me.__CdtNoteAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Me.__CdtNoteAmt
        End Get
    End Property

    '''<summary>
    '''TaxAmt
    '''</summary>
    <XmlIgnore()>  _
    Public Property TaxAmt() As ActiveOrHistoricCurrencyAndAmount
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Me.__TaxAmt = Value
        End Set
        Get
            If (Me.__TaxAmt Is Nothing) Then
                Me.__TaxAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Me.__TaxAmt
        End Get
    End Property

    '''<summary>
    '''AdjstmntAmtAndRsn
    '''</summary>
    <XmlIgnore()>  _
    Public Property AdjstmntAmtAndRsnCollection() As DocumentAdjustment1Collection
        Get
            ' Lazily created so adjustments can be added straight away. An empty collection adds
            ' no AdjstmntAmtAndRsn elements.
            If (Me.__AdjstmntAmtAndRsnCollection Is Nothing) Then
                Me.__AdjstmntAmtAndRsnCollection = New DocumentAdjustment1Collection
            End If
            Return Me.__AdjstmntAmtAndRsnCollection
        End Get
        Set(ByVal Value As DocumentAdjustment1Collection)
            Me.__AdjstmntAmtAndRsnCollection = Value
        End Set
    End Property

    '''<summary>
    '''RmtdAmt
    '''</summary>
    <XmlIgnore()>  _
    Public Property RmtdAmt() As ActiveOrHistoricCurrencyAndAmount
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Me.__RmtdAmt = Value
        End Set
        Get
            If (Me.__RmtdAmt Is Nothing) Then
                Me.__RmtdAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Me.__RmtdAmt
        End Get
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Has no steps here, so the nested amounts and adjustments are not visited by this call.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub

End Class

<Serializable(), XmlType(TypeName:="OriginalPaymentInformation5", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class OriginalPaymentInformation5

    ''' <summary>
    ''' Identifies the original payment information block that this status refers to. It is written
    ''' as text, and only when non-null.
    ''' </summary>
    <XmlElement(ElementName:="OrgnlPmtInfId", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __OrgnlPmtInfId As String

    ''' <summary>
    ''' The original transaction count, kept as a string like DtldNbOfTxs, so no numeric parsing or
    ''' range check is done.
    ''' </summary>
    <XmlElement(ElementName:="OrgnlNbOfTxs", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __OrgnlNbOfTxs As String

    ''' <summary>
    ''' The original control sum, governed by __OrgnlCtrlSumSpecified. An unset sum is left out
    ''' rather than written as 0.
    ''' </summary>
    <XmlElement(ElementName:="OrgnlCtrlSum", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __OrgnlCtrlSum As Decimal

    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __OrgnlCtrlSumSpecified As Boolean

    ''' <summary>
    ''' The group status enum, written only after PmtInfSts has been assigned through its property,
    ''' or after __PmtInfStsSpecified has been set by hand.
    ''' </summary>
    <XmlElement(ElementName:="PmtInfSts", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __PmtInfSts As TransactionGroupStatus3Code

    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __PmtInfStsSpecified As Boolean

    ''' <summary>
    ''' The three collections below each write their items as repeated sibling elements: StsRsnInf,
    ''' then NbOfTxsPerSts, then TxInfAndSts, following field order.
    ''' </summary>
    <XmlElement(Type:=GetType(StatusReasonInformation9), ElementName:="StsRsnInf", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __StsRsnInfCollection As StatusReasonInformation9Collection

    <XmlElement(Type:=GetType(NumberOfTransactionsPerStatus3), ElementName:="NbOfTxsPerSts", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __NbOfTxsPerStsCollection As NumberOfTransactionsPerStatus3Collection

    <XmlElement(Type:=GetType(PaymentTransactionInformation34), ElementName:="TxInfAndSts", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __TxInfAndStsCollection As PaymentTransactionInformation34Collection


    '''<summary>
    '''OrgnlPmtInfId
    '''</summary>
    <XmlIgnore()>  _
    Public Property OrgnlPmtInfId() As String
        Set(ByVal Value As String)
            Me.__OrgnlPmtInfId = Value
        End Set
        Get
            Return Me.__OrgnlPmtInfId
        End Get
    End Property

    '''<summary>
    '''OrgnlNbOfTxs
    '''</summary>
    <XmlIgnore()>  _
    Public Property OrgnlNbOfTxs() As String
        Set(ByVal Value As String)
            Me.__OrgnlNbOfTxs = Value
        End Set
        Get
            Return Me.__OrgnlNbOfTxs
        End Get
    End Property

    '''<summary>
    '''OrgnlCtrlSum
    '''</summary>
    <XmlIgnore()>  _
    Public Property OrgnlCtrlSum() As Decimal
        Set(ByVal Value As Decimal)
            Me.__OrgnlCtrlSum = Value
            ' Marks the sum as present, so an explicit 0 control sum is still written.
            Me.__OrgnlCtrlSumSpecified = true
        End Set
        Get
            Return Me.__OrgnlCtrlSum
        End Get
    End Property

    '''<summary>
    '''PmtInfSts
    '''</summary>
    <XmlIgnore()>  _
    Public Property PmtInfSts() As TransactionGroupStatus3Code
        Set(ByVal Value As TransactionGroupStatus3Code)
            Me.__PmtInfSts = Value
            ' Marks the group status as present. Deserialization sets the same flag when a
            ' PmtInfSts element is found.
            Me.__PmtInfStsSpecified = true
        End Set
        Get
            Return Me.__PmtInfSts
        End Get
    End Property

    '''<summary>
    '''StsRsnInf
    '''</summary>
    <XmlIgnore()>  _
    Public Property StsRsnInfCollection() As StatusReasonInformation9Collection
        Get
            ' Creating the reason list on first read lets callers append entries without setup. An
            ' empty list serializes to nothing.
            If (Me.__StsRsnInfCollection Is Nothing) Then
                Me.__StsRsnInfCollection = New StatusReasonInformation9Collection
            End If
            Return Me.__StsRsnInfCollection
        End Get
        Set(ByVal Value As StatusReasonInformation9Collection)
            Me.__StsRsnInfCollection = Value
        End Set
    End Property

    '''<summary>
    '''NbOfTxsPerSts
    '''</summary>
    <XmlIgnore()>  _
    Public Property NbOfTxsPerStsCollection() As NumberOfTransactionsPerStatus3Collection
        Get
            ' Same lazy creation for the per-status counts, each added item becoming one
            ' NbOfTxsPerSts element.
            If (Me.__NbOfTxsPerStsCollection Is Nothing) Then
                Me.__NbOfTxsPerStsCollection = New NumberOfTransactionsPerStatus3Collection
            End If
            Return Me.__NbOfTxsPerStsCollection
        End Get
        Set(ByVal Value As NumberOfTransactionsPerStatus3Collection)
            Me.__NbOfTxsPerStsCollection = Value
        End Set
    End Property

    '''<summary>
    '''TxInfAndSts
    '''</summary>
    <XmlIgnore()>  _
    Public Property TxInfAndStsCollection() As PaymentTransactionInformation34Collection
        Get
            ' Same pattern for per-transaction status entries. Replacing the whole collection
            ' through the setter is also allowed, including with Nothing.
            If (Me.__TxInfAndStsCollection Is Nothing) Then
                Me.__TxInfAndStsCollection = New PaymentTransactionInformation34Collection
            End If
            Return Me.__TxInfAndStsCollection
        End Get
        Set(ByVal Value As PaymentTransactionInformation34Collection)
            Me.__TxInfAndStsCollection = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub

End Class

<Serializable(), XmlType(TypeName:="ClearingSystemIdentification3Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
Partial Public Class ClearingSystemIdentification3Choice

    ''' <summary>
    ''' As in ServiceLevel8Choice, Cd and Prtry are separate optional strings. Both are written if
    ''' both are set.
    ''' </summary>
    <XmlElement(ElementName:="Cd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Cd As String

    <XmlElement(ElementName:="Prtry", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), EditorBrowsable(EditorBrowsableState.Advanced)>  _
    Public __Prtry As String


    '''<summary>
    '''Cd
    '''</summary>
    <XmlIgnore()>  _
    Public Property Cd() As String
        Set(ByVal Value As String)
            Me.__Cd = Value
        End Set
        Get
            Return Me.__Cd
        End Get
    End Property

    '''<summary>
    '''Prtry
    '''</summary>
    <XmlIgnore()>  _
    Public Property Prtry() As String
        Set(ByVal Value As String)
            Me.__Prtry = Value
        End Set
        Get
            Return Me.__Prtry
        End Get
    End Property

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Has no steps, so values are serialized exactly as assigned.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub

End Class

End Namespace

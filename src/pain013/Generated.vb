' Maps a set of pain.013.001.01 schema types onto classes that
' System.Xml.Serialization.XmlSerializer can read and write. Each public double-underscore field
' carries an XmlElement attribute and is what actually appears in the XML, while the matching
' XmlIgnore property is the accessor code is meant to use. Getters for child objects and
' collections create an empty instance on first read, so merely reading one makes that element
' appear on output. Optional value-type fields are paired with a Specified flag that the
' serializer checks: the property setters raise it, and the deserializer sets it when the element
' is present. MakeSchemaCompliant is called on a parent and passes down to chosen children,
' forcing some of them into existence before the object is written.
Option Explicit On
Option Strict On

Imports System
Imports System.Xml.Serialization

Namespace pain013
    ''' <summary>
    ''' An account record with two object children, Id and Tp, and two plain strings, Ccy and Nm.
    ''' The XmlType attribute fixes the schema type name and namespace, so renaming the class does
    ''' not change the XML it reads or writes.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="CashAccount16", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CashAccount16

        ''' <summary>
        ''' IsNullable False means a field holding Nothing is left out of the output entirely rather
        ''' than written as a nil element. The same rule holds for every field in this file.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(Type:=GetType(AccountIdentification4Choice2), ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As AccountIdentification4Choice2

        ''' <summary>
        ''' Stays Nothing, and so absent from the XML, until the Tp getter is read or a value is
        ''' assigned. MakeSchemaCompliant never touches it.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(Type:=GetType(CashAccountType22), ElementName:="Tp", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Tp As CashAccountType22

        ''' <summary>
        ''' No length or pattern check is made here. Whatever text is assigned is written as given,
        ''' an empty string produces an empty element, and Nothing omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(ElementName:="Ccy", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Ccy As String

        <System.Xml.Serialization.XmlElement(ElementName:="Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Nm As String


        ''' <exclude></exclude>
        <XmlIgnoreAttribute()> _
        Public Property Id() As AccountIdentification4Choice2
            Get
                ' Reading Id never returns Nothing. The first read stores a fresh
                ' AccountIdentification4Choice2 in the field, and from then on it is serialized
                ' even if none of its contents were filled in.
                If __Id Is Nothing Then __Id = New AccountIdentification4Choice2()
                Return __Id
            End Get
            Set(ByVal Value As AccountIdentification4Choice2)
                ' Assigning Nothing removes the element from the output again, but the next read
                ' of Id recreates an empty one.
                __Id = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnoreAttribute()> _
        Public Property Tp() As CashAccountType22
            Get
                If __Tp Is Nothing Then __Tp = New CashAccountType22()
                Return __Tp
            End Get
            Set(ByVal Value As CashAccountType22)
                __Tp = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnoreAttribute()> _
        Public Property Ccy() As String
            Get
                ' String properties get no lazy default, so a Nothing here stays Nothing and the
                ' element is omitted.
                Return __Ccy
            End Get
            Set(ByVal Value As String)
                __Ccy = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnoreAttribute()> _
        Public Property Nm() As String
            Get
                Return __Nm
            End Get
            Set(ByVal Value As String)
                __Nm = Value
            End Set
        End Property

        ''' <summary>
        ''' Leaves every field Nothing, so a new instance serializes with no child elements until
        ''' properties are read or set.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Goes through the Id getter, which creates the identification if it is missing, then
        ''' delegates to that child's own MakeSchemaCompliant. Tp, Ccy and Nm are left exactly as
        ''' the caller set them.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

            Me.Id.MakeSchemaCompliant()

        End Sub

    End Class

    ''' <summary>
    ''' One payment block holding identification, method, execution date, the debtor side, the
    ''' charge bearer and a list of credit transfer transactions. Reference children are created
    ''' lazily by their getters, while the value-type fields depend on a Specified flag to appear in
    ''' the XML.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="PaymentInstruction5", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class PaymentInstruction5

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="PmtInfId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtInfId As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="PmtMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtMtd As PaymentMethod7Code

        ''' <summary>
        ''' XmlSerializer pairs a Boolean member named after a field plus Specified with that field.
        ''' While this flag is False, __PmtMtd is not written, whatever its value. Writing __PmtMtd
        ''' directly instead of through the PmtMtd property leaves the flag unchanged.
        ''' </summary>
        <XmlIgnore, System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public __PmtMtdSpecified As Boolean

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(PaymentTypeInformation19), ElementName:="PmtTpInf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtTpInf As PaymentTypeInformation19

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="ReqdExctnDt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ReqdExctnDt As System.DateTime

        ''' <summary>
        ''' The constructor preloads __ReqdExctnDt with DateTime.Now, so this flag, not the date
        ''' itself, decides whether the element is emitted. A fresh instance writes no execution
        ''' date until ReqdExctnDt or ReqdExctnDtUtc is assigned.
        ''' </summary>
        <XmlIgnore, System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public __ReqdExctnDtSpecified As Boolean

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(PartyIdentification43), ElementName:="Dbtr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Dbtr As PartyIdentification43

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(CashAccount7), ElementName:="DbtrAcct", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DbtrAcct As CashAccount7

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="DbtrAgt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DbtrAgt As BranchAndFinancialInstitutionIdentification5

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(PartyIdentification43), ElementName:="UltmtDbtr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __UltmtDbtr As PartyIdentification43

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="ChrgBr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ChrgBr As ChargeBearerType1Code

        ''' <summary>
        ''' An enum field always holds some value, zero by default. Only this flag tells an unset
        ''' charge bearer apart from a deliberate choice.
        ''' </summary>
        <XmlIgnore, System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public __ChrgBrSpecified As Boolean

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(CreditTransferTransactionInformation14), ElementName:="CdtTrfTx", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtTrfTxCollection As CreditTransferTransactionInformation14Collection


        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property PmtInfId() As String
            Get
                Return Me.__PmtInfId
            End Get
            Set(ByVal Value As String)
                Me.__PmtInfId = value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property PmtMtd() As PaymentMethod7Code
            Get
                Return Me.__PmtMtd
            End Get
            Set(ByVal Value As PaymentMethod7Code)
                Me.__PmtMtd = Value
                ' Setting the method also marks it as present. No property path sets the flag back
                ' to False, so omitting the element again means clearing __PmtMtdSpecified
                ' directly.
                Me.__PmtMtdSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property PmtTpInf() As PaymentTypeInformation19
            Get
                ' The first read creates an empty PaymentTypeInformation19, which is then written
                ' out. To test whether one exists without creating it, check __PmtTpInf Is
                ' Nothing.
                If __PmtTpInf Is Nothing Then __PmtTpInf = New PaymentTypeInformation19()
                Return __PmtTpInf
            End Get
            Set(ByVal Value As PaymentTypeInformation19)
                __PmtTpInf = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property ReqdExctnDt() As System.DateTime
            Get
                Return Me.__ReqdExctnDt
            End Get
            Set(ByVal Value As System.DateTime)
                Me.__ReqdExctnDt = Value
                ' Any assignment, even of the value already held, marks the date as present and so
                ' makes it appear in the output.
                Me.__ReqdExctnDtSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property ReqdExctnDtUtc() As System.DateTime
            Get
                ' Converts on every read instead of storing a second value. For a stored value of
                ' Kind Local, as the constructor's DateTime.Now is, the result shifts by the
                ' machine's offset. For example, 14:00 local on a UTC+2 machine reads back as
                ' 12:00 UTC.
                Return Me.__ReqdExctnDt.ToUniversalTime
            End Get
            Set(ByVal Value As System.DateTime)
                ' Stores the local equivalent, so ReqdExctnDt and ReqdExctnDtUtc are two views of
                ' one field. For example, 12:00 with Kind Utc on a UTC+2 machine is stored as
                ' 14:00 local. ToLocalTime treats a value of Kind Unspecified as UTC. Because the
                ' element's DataType is date, only the calendar date of the stored local value
                ' reaches the XML, so a conversion near midnight can move the written date by a
                ' day.
                Me.__ReqdExctnDt = value.ToLocalTime
                Me.__ReqdExctnDtSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property Dbtr() As PartyIdentification43
            Get
                ' Creates an empty party on first read. MakeSchemaCompliant relies on this getter
                ' to guarantee a debtor exists before it passes the call on.
                If __Dbtr Is Nothing Then __Dbtr = New PartyIdentification43()
                Return __Dbtr
            End Get
            Set(ByVal Value As PartyIdentification43)
                __Dbtr = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property DbtrAcct() As CashAccount7
            Get
                ' MakeSchemaCompliant does not reach this account. It stays absent unless the
                ' caller reads or assigns it.
                If __DbtrAcct Is Nothing Then __DbtrAcct = New CashAccount7()
                Return __DbtrAcct
            End Get
            Set(ByVal Value As CashAccount7)
                __DbtrAcct = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property DbtrAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                ' Lazily created like Dbtr, and MakeSchemaCompliant reads it through this getter
                ' for the same reason.
                If __DbtrAgt Is Nothing Then __DbtrAgt = New BranchAndFinancialInstitutionIdentification5()
                Return __DbtrAgt
            End Get
            Set(ByVal Value As BranchAndFinancialInstitutionIdentification5)
                __DbtrAgt = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property UltmtDbtr() As PartyIdentification43
            Get
                ' Even a read made only to inspect a value creates an empty ultimate debtor that
                ' will then be written. Check __UltmtDbtr Is Nothing to look without creating it.
                If __UltmtDbtr Is Nothing Then __UltmtDbtr = New PartyIdentification43()
                Return __UltmtDbtr
            End Get
            Set(ByVal Value As PartyIdentification43)
                __UltmtDbtr = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property ChrgBr() As ChargeBearerType1Code
            Get
                Return Me.__ChrgBr
            End Get
            Set(ByVal Value As ChargeBearerType1Code)
                Me.__ChrgBr = Value
                ' As with PmtMtd, only this setter raises the flag. Assigning __ChrgBr directly
                ' leaves the element unwritten.
                Me.__ChrgBrSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property CdtTrfTxCollection() As CreditTransferTransactionInformation14Collection
            Get
                ' The field carries XmlElement rather than an array wrapper, so the serializer
                ' writes each item as its own CdtTrfTx element directly inside this block. An
                ' empty collection writes none.
                If __CdtTrfTxCollection Is Nothing Then __CdtTrfTxCollection = New CreditTransferTransactionInformation14Collection()
                Return __CdtTrfTxCollection
            End Get
            Set(ByVal Value As CreditTransferTransactionInformation14Collection)
                __CdtTrfTxCollection = Value
            End Set
        End Property


        ''' <summary>
        ''' Only the execution date gets an initial value. All Specified flags start False, so that
        ''' preset date is not serialized on its own.
        ''' </summary>
        Public Sub New()

            ' DateTime.Now has Kind Local, which is the case the Utc property's conversions handle
            ' as a local time.
            Me.__ReqdExctnDt = System.DateTime.Now

        End Sub

        ''' <summary>
        ''' Completes the debtor side and guarantees at least one transaction before the object is
        ''' written. Dbtr and DbtrAgt are read through their getters, so missing ones are created
        ''' empty before their own MakeSchemaCompliant runs. DbtrAcct, UltmtDbtr and PmtTpInf are
        ''' not touched.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.Dbtr.MakeSchemaCompliant()
            Me.DbtrAgt.MakeSchemaCompliant()
            ' Reading CdtTrfTxCollection also creates the collection if it was Nothing, so this
            ' check never fails on a missing list.
            If Me.CdtTrfTxCollection.Count = 0 Then
                ' Empty-list case: Add() is used for its return value, a new transaction already
                ' placed in the collection. That transaction then gets the same treatment as
                ' existing items, so the list ends with exactly one entry.
                Dim NewCdtTrfTx As CreditTransferTransactionInformation14 = Me.CdtTrfTxCollection.Add()
                NewCdtTrfTx.MakeSchemaCompliant()
            Else
                Dim CdtTrfTx As CreditTransferTransactionInformation14
                ' Non-empty case: every existing transaction is made compliant in place and none
                ' is added, so a list of three stays at three.
                For Each CdtTrfTx In Me.CdtTrfTxCollection
                    CdtTrfTx.MakeSchemaCompliant()
                Next
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Birth details. The date follows the same value-plus-Specified pattern as the other dates in
    ''' this file, and the three place fields are plain strings with no lazy defaults.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="DateAndPlaceOfBirth", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class DateAndPlaceOfBirth

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="BirthDt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __BirthDt As System.DateTime

        ''' <summary>
        ''' The constructor sets __BirthDt to DateTime.Now, but while this flag is False no date is
        ''' written. A birth date appears only after BirthDt or BirthDtUtc is assigned, or after
        ''' reading XML that contains one.
        ''' </summary>
        <XmlIgnore, System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public __BirthDtSpecified As Boolean

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="PrvcOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PrvcOfBirth As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="CityOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CityOfBirth As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="CtryOfBirth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CtryOfBirth As String


        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property BirthDt() As System.DateTime
            Get
                Return Me.__BirthDt
            End Get
            Set(ByVal Value As System.DateTime)
                Me.__BirthDt = Value
                Me.__BirthDtSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property BirthDtUtc() As System.DateTime
            Get
                ' Uses the same conversion scheme as ReqdExctnDtUtc: a value of Kind Local is
                ' shifted by the machine's offset on each read.
                Return Me.__BirthDt.ToUniversalTime
            End Get
            Set(ByVal Value As System.DateTime)
                ' Stored as local time under a date-only DataType, so only the local calendar date
                ' is written. For example, 23:00 UTC on the 1st, set on a UTC+2 machine, is stored
                ' and written as the 2nd.
                Me.__BirthDt = value.ToLocalTime
                Me.__BirthDtSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property PrvcOfBirth() As String
            Get
                Return Me.__PrvcOfBirth
            End Get
            Set(ByVal Value As String)
                Me.__PrvcOfBirth = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property CityOfBirth() As String
            Get
                Return Me.__CityOfBirth
            End Get
            Set(ByVal Value As String)
                Me.__CityOfBirth = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property CtryOfBirth() As String
            Get
                Return Me.__CtryOfBirth
            End Get
            Set(ByVal Value As String)
                Me.__CtryOfBirth = Value
            End Set
        End Property


        Public Sub New()

            ' This gives the field a Kind Local value. It stays invisible in the XML until the
            ' flag is raised.
            Me.__BirthDt = System.DateTime.Now

        End Sub

        ''' <summary>
        ''' Does nothing, because there are no child objects to create. The strings and the date
        ''' stay as the caller left them.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

    ''' <summary>
    ''' Branch identification made of two strings and a postal address that is created lazily.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="BranchData2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class BranchData2

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Nm As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(PostalAddress62), ElementName:="PstlAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PstlAdr As PostalAddress62


        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set(ByVal Value As String)
                Me.__Id = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property Nm() As String
            Get
                Return Me.__Nm
            End Get
            Set(ByVal Value As String)
                Me.__Nm = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property PstlAdr() As PostalAddress62
            Get
                ' The first read creates an empty PostalAddress62, which is then written even if
                ' no address lines are filled in.
                If __PstlAdr Is Nothing Then __PstlAdr = New PostalAddress62()
                Return __PstlAdr
            End Get
            Set(ByVal Value As PostalAddress62)
                __PstlAdr = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Does nothing. PstlAdr is not created here, so a branch without an address keeps none.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

    ''' <summary>
    ''' Wraps a single Id string. Nothing omits the element, and MakeSchemaCompliant does not fill
    ''' it in.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="SimpleIdentificationInformation2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class SimpleIdentificationInformation2

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As String


        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set(ByVal Value As String)
                Me.__Id = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

    ''' <summary>
    ''' Regulatory reporting entry: an optional indicator enum, an authority created lazily, and a
    ''' list of detail records.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="RegulatoryReporting3", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class RegulatoryReporting3

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="DbtCdtRptgInd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DbtCdtRptgInd As RegulatoryReportingType1Code

        ''' <summary>
        ''' Lets an unset indicator stay out of the XML even though the enum field holds zero. Only
        ''' the DbtCdtRptgInd setter raises the flag.
        ''' </summary>
        <XmlIgnore, System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public __DbtCdtRptgIndSpecified As Boolean

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(RegulatoryAuthority2), ElementName:="Authrty", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Authrty As RegulatoryAuthority2

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(StructuredRegulatoryReporting3), ElementName:="Dtls", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DtlsCollection As StructuredRegulatoryReporting3Collection


        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property DbtCdtRptgInd() As RegulatoryReportingType1Code
            Get
                Return Me.__DbtCdtRptgInd
            End Get
            Set(ByVal Value As RegulatoryReportingType1Code)
                Me.__DbtCdtRptgInd = Value
                Me.__DbtCdtRptgIndSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property Authrty() As RegulatoryAuthority2
            Get
                ' Creates an empty RegulatoryAuthority2 on first read, and that empty authority is
                ' then serialized.
                If __Authrty Is Nothing Then __Authrty = New RegulatoryAuthority2()
                Return __Authrty
            End Get
            Set(ByVal Value As RegulatoryAuthority2)
                __Authrty = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property DtlsCollection() As StructuredRegulatoryReporting3Collection
            Get
                ' As with CdtTrfTx, the items are written as repeated Dtls elements with no
                ' wrapper. An empty collection created by this getter adds nothing to the output.
                If __DtlsCollection Is Nothing Then __DtlsCollection = New StructuredRegulatoryReporting3Collection()
                Return __DtlsCollection
            End Get
            Set(ByVal Value As StructuredRegulatoryReporting3Collection)
                __DtlsCollection = Value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Does nothing. Authrty and the Dtls list stay as found, and unlike PaymentInstruction5 no
        ''' detail entry is forced into an empty list.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

    ''' <summary>
    ''' Message-level header: identifier, creation time, transaction count, control sum and
    ''' initiating party.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="GroupHeader45", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class GroupHeader45

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="MsgId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __MsgId As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="CreDtTm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CreDtTm As System.DateTime

        ''' <summary>
        ''' The constructor fills __CreDtTm with DateTime.Now, but the creation time is written only
        ''' once this flag is True. Because the DataType is dateTime, the time of day is kept,
        ''' unlike the date-only fields elsewhere in this file.
        ''' </summary>
        <XmlIgnore, System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public __CreDtTmSpecified As Boolean

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="NbOfTxs", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __NbOfTxs As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="CtrlSum", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CtrlSum As Decimal

        ''' <summary>
        ''' A decimal field defaults to 0, so this flag is the only way to tell an absent control
        ''' sum from a real 0. Assigning CtrlSum = 0 through the property does emit 0.
        ''' </summary>
        <XmlIgnore, System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
            Public __CtrlSumSpecified As Boolean

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(PartyIdentification43), ElementName:="InitgPty", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __InitgPty As PartyIdentification43


        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property MsgId() As String
            Get
                Return Me.__MsgId
            End Get
            Set(ByVal Value As String)
                Me.__MsgId = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property CreDtTm() As System.DateTime
            Get
                Return Me.__CreDtTm
            End Get
            Set(ByVal Value As System.DateTime)
                Me.__CreDtTm = Value
                Me.__CreDtTmSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property CreDtTmUtc() As System.DateTime
            Get
                ' Converts the stored value to UTC on each read. For example, 09:30 local on a
                ' UTC+1 machine reads as 08:30 UTC.
                Return Me.__CreDtTm.ToUniversalTime
            End Get
            Set(ByVal Value As System.DateTime)
                ' Stores the local equivalent and marks the value present, so a caller may supply
                ' UTC here and still see local time through CreDtTm.
                Me.__CreDtTm = value.ToLocalTime
                Me.__CreDtTmSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property NbOfTxs() As String
            Get
                ' The count is held as text, and nothing in this class computes it from any
                ' transaction list. Whatever string is set is written as is.
                Return Me.__NbOfTxs
            End Get
            Set(ByVal Value As String)
                Me.__NbOfTxs = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property CtrlSum() As Decimal
            Get
                Return Me.__CtrlSum
            End Get
            Set(ByVal Value As Decimal)
                ' Stores the exact decimal given and marks it present. Nothing here checks it
                ' against any amounts.
                Me.__CtrlSum = Value
                Me.__CtrlSumSpecified = True
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property InitgPty() As PartyIdentification43
            Get
                ' Creates an empty initiating party on first read. MakeSchemaCompliant uses this
                ' getter so that a header always carries one.
                If __InitgPty Is Nothing Then __InitgPty = New PartyIdentification43()
                Return __InitgPty
            End Get
            Set(ByVal Value As PartyIdentification43)
                __InitgPty = Value
            End Set
        End Property


        Public Sub New()

            ' Sets a Kind Local creation time at construction. It is not emitted until CreDtTm or
            ' CreDtTmUtc is assigned.
            Me.__CreDtTm = System.DateTime.Now

        End Sub

        Public Sub MakeSchemaCompliant()
            ' Going through the getter creates the party if it was missing. MsgId, NbOfTxs,
            ' CtrlSum and the creation time are not filled in here.
            Me.InitgPty.MakeSchemaCompliant()
        End Sub

    End Class

    ''' <summary>
    ''' A generic account identifier: an Id string, an optional scheme name choice created lazily,
    ''' and an issuer string.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="GenericAccountIdentification12", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class GenericAccountIdentification12

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Id As String

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(Type:=GetType(AccountSchemeName1Choice), ElementName:="SchmeNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __SchmeNm As AccountSchemeName1Choice

        ''' <exclude></exclude>
        <System.Xml.Serialization.XmlElement(ElementName:="Issr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Issr As String


        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set(ByVal Value As String)
                Me.__Id = Value
            End Set
        End Property

        ''' <exclude></exclude>
        <XmlIgnore()> _
        Public Property SchmeNm() As AccountSchemeName1Choice
            Get
                ' Reading this getter creates an empty AccountSchemeName1Choice, which is then
                ' written. Check __SchmeNm directly to avoid adding it.
                If __SchmeNm Is Nothing Then __SchmeNm = New AccountSchemeName1Choice()
                Return __SchmeNm
            End Get
            Set(ByVal Value As AccountSchemeName1Choice)
                __SchmeNm = Value
            End Set
        End Property

        ''' <exclude></exclude>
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
        End Sub

        ''' <summary>
        ''' Does nothing. SchmeNm is not created here, so an identifier read or built without a
        ''' scheme name keeps none.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

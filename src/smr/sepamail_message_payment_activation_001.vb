' Defines the object model that XmlSerializer maps to and from payment activation messages in one
' XML namespace. It covers an enroll body wrapped by PaymentActivationEnroll, request and report
' messages that each pair a Header with a complement, and acknowledgement, routing warning,
' attachment and communication condition parts. Every element uses the same pair: a public field
' carrying the XmlElement mapping, which is what the serializer reads and writes, and a same-named
' property marked XmlIgnore for code. Getters of object-typed properties create an empty child on
' first read, and setters of members paired with a Specified field raise that flag.
' MakeSchemaCompliant cascades from the enroll wrapper to the DbtrAcct and DbtrAgt parts; every
' other type leaves it empty.
Namespace smr

#Region "Main message"
''' <summary>
''' Root wrapper whose only mapped content is the enroll body, written as a single
''' sepamail_message_payment_activation_enroll_001 child element.
''' </summary>
<System.Serializable> _
<System.Xml.Serialization.XmlType(TypeName:="PaymentActivationEnroll", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class PaymentActivationEnroll
    ''' <summary>
    ''' The first read on a fresh wrapper creates and stores an empty body, so a later serialization
    ''' writes that body even if nothing was filled in. Assigning Nothing drops it again.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property sepamail_message_payment_activation_enroll_001() As sepamail_message_payment_activation_enroll_001
        Get
            If __sepamail_message_payment_activation_enroll_001 Is Nothing Then __sepamail_message_payment_activation_enroll_001 = New sepamail_message_payment_activation_enroll_001()
            Return __sepamail_message_payment_activation_enroll_001
        End Get
        Set(ByVal value As sepamail_message_payment_activation_enroll_001)
            __sepamail_message_payment_activation_enroll_001 = value
        End Set
    End Property
    ''' <summary>
    ''' The serializer maps this field, not the property, because the property is marked XmlIgnore.
    ''' With IsNullable False, a Nothing value produces no element rather than an xsi:nil element.
    ''' EditorBrowsable Advanced hides the field from default code completion.
    ''' </summary>
    <System.Xml.Serialization.XmlElement([Type]:=GetType(sepamail_message_payment_activation_enroll_001), ElementName:="sepamail_message_payment_activation_enroll_001", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __sepamail_message_payment_activation_enroll_001 As sepamail_message_payment_activation_enroll_001

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Goes through the property, so a wrapper without a body gets an empty one created before the
    ''' call. Nothing here checks or changes the wrapper itself.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        sepamail_message_payment_activation_enroll_001.MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Report message pairing the shared Header type with a RepCompl complement.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="sepamail_message_payment_activation_report_001", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class sepamail_message_payment_activation_report_001

    ''' <summary>
    ''' Same lazy pattern as the wrapper: the first read stores a new Header, which then serializes
    ''' as an element even when nothing in it was set.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Header() As Header
        Get
            If __Header Is Nothing Then __Header = New Header()
            Return __Header
        End Get
        Set(ByVal value As Header)
            __Header = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(Header), ElementName:="Header", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Header As Header
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property RepCompl() As RepCompl
        Get
            If __RepCompl Is Nothing Then __RepCompl = New RepCompl()
            Return __RepCompl
        End Get
        Set(ByVal value As RepCompl)
            __RepCompl = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(RepCompl), ElementName:="RepCompl", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __RepCompl As RepCompl

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Empty. Unlike the enroll wrapper, calling this on a report reaches neither Header nor
    ''' RepCompl, so any compliance work on those children has to be started by the caller.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Request message with the same shape as the report, except that its complement is a ReqCompl
''' holding the pain013 activation request.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="sepamail_message_payment_activation_request_001", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class sepamail_message_payment_activation_request_001

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Header() As Header
        Get
            If __Header Is Nothing Then __Header = New Header()
            Return __Header
        End Get
        Set(ByVal value As Header)
            __Header = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(Header), ElementName:="Header", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Header As Header
    ''' <summary>
    ''' Reading ReqCompl creates both the complement and, on first access through it, its own lazily
    ''' created children, so a request inspected this way gains empty elements in its output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property ReqCompl() As ReqCompl
        Get
            If __ReqCompl Is Nothing Then __ReqCompl = New ReqCompl()
            Return __ReqCompl
        End Get
        Set(ByVal value As ReqCompl)
            __ReqCompl = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(ReqCompl), ElementName:="ReqCompl", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ReqCompl As ReqCompl

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Empty, so the request and its pain013 content are not touched by this call.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Enroll body: the CreDtTm timestamp, the CdtrICQX, DbtrName and DbtrDsplName strings, the
''' DbtrAcct and DbtrAgt parts from pain009, repeated CustRef entries, MyPmtMtd and CommCond. The
''' constructor stamps a local time, and MakeSchemaCompliant forwards to the two pain009 parts.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
<System.Xml.Serialization.XmlType(TypeName:="sepamail_message_payment_activation_enroll_001", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class sepamail_message_payment_activation_enroll_001
    ''' <summary>
    ''' Setting the time also sets __CreDtTmSpecified, and that flag is what makes the element
    ''' appear in the XML. The value stored by the constructor is not flagged, so a body built
    ''' without this setter or CreDtTmUtc carries no CreDtTm element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CreDtTm() As System.DateTime
        Get
            Return __CreDtTm
        End Get
        Set(ByVal value As System.DateTime)
            __CreDtTm = value
            __CreDtTmSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' UTC view over the same local-time field. For example, on a machine at UTC+2, assigning 08:00
    ''' UTC stores 10:00 local, and reading back converts it to 08:00 UTC again.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CreDtTmUtc() As System.DateTime
        Get
            Return __CreDtTm.ToUniversalTime()
        End Get
        Set(ByVal value As System.DateTime)
            ' ToLocalTime treats a value of Kind Unspecified as UTC and returns a Local value
            ' unchanged, so the Kind of the argument decides whether any shift happens.
            __CreDtTm = value.ToLocalTime()
            __CreDtTmSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' Written in xsd dateTime form, and only when __CreDtTmSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="CreDtTm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CreDtTm As System.DateTime
    ''' <summary>
    ''' Follows the XmlSerializer convention of a boolean member named after the mapped field plus
    ''' Specified. False suppresses the element on write, and the serializer sets it to True when it
    ''' reads the element. The same rule governs every Specified field below.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CreDtTmSpecified As Boolean
    ''' <summary>
    ''' Plain string members have no Specified flag. A Nothing value leaves the element out, while
    ''' an empty string still writes an empty element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CdtrICQX() As String
        Get
            Return __CdtrICQX
        End Get
        Set(ByVal value As String)
            __CdtrICQX = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="CdtrICQX", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdtrICQX As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property DbtrName() As String
        Get
            Return __DbtrName
        End Get
        Set(ByVal value As String)
            __DbtrName = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="DbtrName", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DbtrName As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property DbtrDsplName() As String
        Get
            Return __DbtrDsplName
        End Get
        Set(ByVal value As String)
            __DbtrDsplName = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="DbtrDsplName", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DbtrDsplName As String
    ''' <summary>
    ''' Created empty on first read like the other object members. MakeSchemaCompliant relies on
    ''' this getter and on the DbtrAgt getter, so after that call both parts exist.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property DbtrAcct() As pain009.CashAccount16
        Get
            If __DbtrAcct Is Nothing Then __DbtrAcct = New pain009.CashAccount16()
            Return __DbtrAcct
        End Get
        Set(ByVal value As pain009.CashAccount16)
            __DbtrAcct = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(pain009.CashAccount16), ElementName:="DbtrAcct", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DbtrAcct As pain009.CashAccount16
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property DbtrAgt() As pain009.BranchAndFinancialInstitutionIdentification4
        Get
            If __DbtrAgt Is Nothing Then __DbtrAgt = New pain009.BranchAndFinancialInstitutionIdentification4()
            Return __DbtrAgt
        End Get
        Set(ByVal value As pain009.BranchAndFinancialInstitutionIdentification4)
            __DbtrAgt = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(pain009.BranchAndFinancialInstitutionIdentification4), ElementName:="DbtrAgt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __DbtrAgt As pain009.BranchAndFinancialInstitutionIdentification4
    ''' <summary>
    ''' The getter creates an empty list on first read. An empty list writes no CustRef elements, so
    ''' this lazy creation adds nothing to the output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CustRefCollection() As CustRefCollection
        Get
            If __CustRefCollection Is Nothing Then __CustRefCollection = New CustRefCollection()
            Return __CustRefCollection
        End Get
        Set(ByVal value As CustRefCollection)
            __CustRefCollection = value
        End Set
    End Property
    ''' <summary>
    ''' There is no XmlArray wrapper, so each item becomes its own CustRef element directly inside
    ''' the enroll body. IsNullable True means a Nothing entry is written as a CustRef element
    ''' marked xsi:nil instead of being skipped.
    ''' </summary>
    <System.Xml.Serialization.XmlElement([Type]:=GetType(CustRef), ElementName:="CustRef", IsNullable:=True, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CustRefCollection As CustRefCollection
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property MyPmtMtd() As PaymentMethodAndId
        Get
            If __MyPmtMtd Is Nothing Then __MyPmtMtd = New PaymentMethodAndId()
            Return __MyPmtMtd
        End Get
        Set(ByVal value As PaymentMethodAndId)
            __MyPmtMtd = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(PaymentMethodAndId), ElementName:="MyPmtMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MyPmtMtd As PaymentMethodAndId
    ''' <summary>
    ''' Reading creates an empty CommunicationConditions. Its two flags start unset, so that object
    ''' serializes as a bare CommCond element with no children.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CommCond() As CommunicationConditions
        Get
            If __CommCond Is Nothing Then __CommCond = New CommunicationConditions()
            Return __CommCond
        End Get
        Set(ByVal value As CommunicationConditions)
            __CommCond = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(CommunicationConditions), ElementName:="CommCond", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CommCond As CommunicationConditions

    ''' <summary>
    ''' Stamps the local time without raising the Specified flag. Deserialization overwrites the
    ''' field when the XML carries a CreDtTm.
    ''' </summary>
    Public Sub New()
        __CreDtTm = Date.Now
    End Sub
    ''' <summary>
    ''' Only the two pain009 parts are visited; the strings, CustRef entries, MyPmtMtd and CommCond
    ''' are left as they are. Because the calls go through the getters, a missing account or agent
    ''' is created empty before its own MakeSchemaCompliant runs.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        DbtrAcct.MakeSchemaCompliant()
        DbtrAgt.MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Acknowledgement record: an AcqSta status with its Specified flag, the AcqCla, AcqSub and AcqDet
''' values held as strings, the AcqChk and AcqDes text, and any number of RtgWarn entries.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="MissiveAcquittement", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class MissiveAcquittement
    ''' <summary>
    ''' Assigning any status, even the type's default value, marks the element to be written. A
    ''' record whose status was never assigned omits AcqSta entirely.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AcqSta() As AcquittementStatus
        Get
            Return __AcqSta
        End Get
        Set(ByVal value As AcquittementStatus)
            __AcqSta = value
            __AcqStaSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="AcqSta", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AcqSta As AcquittementStatus
    <System.Xml.Serialization.XmlIgnore()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AcqStaSpecified As Boolean
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AcqCla() As String
        Get
            Return __AcqCla
        End Get
        Set(ByVal value As String)
            __AcqCla = value
        End Set
    End Property
    ''' <summary>
    ''' The schema type is integer but the member is a String, so no numeric parsing or range check
    ''' happens in this class. The assigned text is what the element carries. AcqSub and AcqDet
    ''' follow the same rule.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="AcqCla", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="integer", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AcqCla As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AcqSub() As String
        Get
            Return __AcqSub
        End Get
        Set(ByVal value As String)
            __AcqSub = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="AcqSub", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="integer", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AcqSub As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AcqDet() As String
        Get
            Return __AcqDet
        End Get
        Set(ByVal value As String)
            __AcqDet = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="AcqDet", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="integer", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AcqDet As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AcqChk() As String
        Get
            Return __AcqChk
        End Get
        Set(ByVal value As String)
            __AcqChk = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="AcqChk", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AcqChk As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AcqDes() As String
        Get
            Return __AcqDes
        End Get
        Set(ByVal value As String)
            __AcqDes = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="AcqDes", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AcqDes As String
    ''' <summary>
    ''' Created empty on first read. A record with no warnings writes no RtgWarn elements.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property RtgWarnCollection() As RoutingWarningCollection
        Get
            If __RtgWarnCollection Is Nothing Then __RtgWarnCollection = New RoutingWarningCollection()
            Return __RtgWarnCollection
        End Get
        Set(ByVal value As RoutingWarningCollection)
            __RtgWarnCollection = value
        End Set
    End Property
    ''' <summary>
    ''' Each RoutingWarning in the list is written as its own RtgWarn element, repeated inline with
    ''' no wrapping element.
    ''' </summary>
    <System.Xml.Serialization.XmlElement([Type]:=GetType(RoutingWarning), ElementName:="RtgWarn", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __RtgWarnCollection As RoutingWarningCollection

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' ArrayList subclass that adds RoutingWarning-typed overloads. Overloads hides only members with
''' the same signature, so the base Add(Object) and Insert(Integer, Object) stay callable and can
''' store objects of other types.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class RoutingWarningCollection
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' Returns its argument, so a caller can add an item and keep a reference in one expression.
    ''' Duplicates and Nothing are stored as given, since ArrayList accepts both.
    ''' </summary>
    Public Overloads Function Add(ByVal obj As RoutingWarning) As RoutingWarning
        MyBase.Add(obj)
        Return obj
    End Function
    ''' <summary>
    ''' Creates, appends and returns a blank warning, so the caller fills in Code and Descr on the
    ''' returned object in place.
    ''' </summary>
    Public Overloads Function Add() As RoutingWarning
        Return Add(New RoutingWarning())
    End Function
    ''' <summary>
    ''' Valid indexes run from 0 to Count inclusive; Count appends at the end. Any other index makes
    ''' ArrayList throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As RoutingWarning)
        MyBase.Insert(index, obj)
    End Sub
    ''' <summary>
    ''' Removes only the first entry for which Equals is true. RoutingWarning does not override
    ''' Equals, so this is reference identity. An entry that is not present is ignored without an
    ''' error.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As RoutingWarning)
        MyBase.Remove(obj)
    End Sub
    ''' <summary>
    ''' The index must be below Count, or ArrayList throws ArgumentOutOfRangeException. The CType
    ''' throws InvalidCastException for an element of another type added through the untyped base
    ''' Add.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As RoutingWarning
        Get
            Return CType(MyBase.Item(index), RoutingWarning)
        End Get
        Set(ByVal Value As RoutingWarning)
            MyBase.Item(index) = Value
        End Set
    End Property

End Class


''' <summary>
''' A single routing warning: a RoutingCode value guarded by __CodeSpecified, plus free Descr text.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="RoutingWarning", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class RoutingWarning
    ''' <summary>
    ''' Assigning Code raises the flag. A warning created with Add() and given only Descr therefore
    ''' writes no Code element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Code() As RoutingCode
        Get
            Return __Code
        End Get
        Set(ByVal value As RoutingCode)
            __Code = value
            __CodeSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="Code", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Code As RoutingCode
    <System.Xml.Serialization.XmlIgnore()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CodeSpecified As Boolean
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Descr() As String
        Get
            Return __Descr
        End Get
        Set(ByVal value As String)
            __Descr = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="Descr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Descr As String

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' File-like payload with a mime-type, a name and an untyped data value.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="Attachment", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class Attachment
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property mime_type() As String
        Get
            Return __mime_type
        End Get
        Set(ByVal value As String)
            __mime_type = value
        End Set
    End Property
    ''' <summary>
    ''' The element name mime-type contains a hyphen, which is not legal in an identifier, so the
    ''' property and field use an underscore while ElementName keeps the hyphen.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="mime-type", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __mime_type As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property name() As String
        Get
            Return __name
        End Get
        Set(ByVal value As String)
            __name = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="name", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __name As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property data() As Object
        Get
            Return __data
        End Get
        Set(ByVal value As Object)
            __data = value
        End Set
    End Property
    ''' <summary>
    ''' Declared as Object with no list of allowed types, so the serializer chooses how to write the
    ''' value from its runtime type.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="data", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __data As Object

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Two optional Boolean settings whose presence in the XML is controlled separately from their
''' value. For example, a new object writes neither element. After Enrolled = False, it writes an
''' Enrolled element with the text false, and SendFullInvoice is still absent.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="CommunicationConditions", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class CommunicationConditions
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Enrolled() As Boolean
        Get
            Return __Enrolled
        End Get
        Set(ByVal value As Boolean)
            __Enrolled = value
            __EnrolledSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="Enrolled", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Enrolled As Boolean
    <System.Xml.Serialization.XmlIgnore()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __EnrolledSpecified As Boolean
    ''' <summary>
    ''' As with Enrolled, reading this property before any assignment returns False even though no
    ''' element will be written, so a False value alone does not tell whether the setting was given.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property SendFullInvoice() As Boolean
        Get
            Return __SendFullInvoice
        End Get
        Set(ByVal value As Boolean)
            __SendFullInvoice = value
            __SendFullInvoiceSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="SendFullInvoice", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SendFullInvoice As Boolean
    <System.Xml.Serialization.XmlIgnore()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SendFullInvoiceSpecified As Boolean

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Message header shared by the request and report types. Every scalar is a plain string, so
''' CreDtTm here gets none of the date handling of the enroll body, and NbOfReports and NbOfRequests
''' are not derived from any list in this code.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="Header", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class Header
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CreDtTm() As String
        Get
            Return __CreDtTm
        End Get
        Set(ByVal value As String)
            __CreDtTm = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="CreDtTm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CreDtTm As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property NbOfReports() As String
        Get
            Return __NbOfReports
        End Get
        Set(ByVal value As String)
            __NbOfReports = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="NbOfReports", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __NbOfReports As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property NbOfRequests() As String
        Get
            Return __NbOfRequests
        End Get
        Set(ByVal value As String)
            __NbOfRequests = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="NbOfRequests", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __NbOfRequests As String
    ''' <summary>
    ''' A single read of Header.Documents is enough to add a Documents element to the output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Documents() As Documents
        Get
            If __Documents Is Nothing Then __Documents = New Documents()
            Return __Documents
        End Get
        Set(ByVal value As Documents)
            __Documents = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(Documents), ElementName:="Documents", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Documents As Documents

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Empty, and it does not descend into Documents.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

    End Sub
End Class

''' <summary>
''' Describes one document by Type, Title, Reference and Lang, with its body in Contents. Despite
''' the plural name, Header holds a single instance, not a list.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="Documents", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class Documents
    ''' <summary>
    ''' Type has neither a Specified companion nor lazy creation; the getter returns the field
    ''' exactly as it stands.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property [Type]() As DocumentType
        Get
            Return __Type
        End Get
        Set(ByVal value As DocumentType)
            __Type = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(DocumentType), ElementName:="Type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Type As DocumentType
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Title() As String
        Get
            Return __Title
        End Get
        Set(ByVal value As String)
            __Title = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="Title", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Title As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Reference() As String
        Get
            Return __Reference
        End Get
        Set(ByVal value As String)
            __Reference = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="Reference", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Reference As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Lang() As String
        Get
            Return __Lang
        End Get
        Set(ByVal value As String)
            __Lang = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="Lang", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Lang As String
    ''' <summary>
    ''' Created empty on first read, which also puts a Contents element into the output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Contents() As Contents
        Get
            If __Contents Is Nothing Then __Contents = New Contents()
            Return __Contents
        End Get
        Set(ByVal value As Contents)
            __Contents = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(Contents), ElementName:="Contents", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Contents As Contents

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()

    End Sub
End Class

''' <summary>
''' Inline document body. Unlike Attachment.data, data here is a String, so content that is not text
''' has to be turned into text by the caller before it is stored.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="Contents", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class Contents
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property mime_type() As String
        Get
            Return __mime_type
        End Get
        Set(ByVal value As String)
            __mime_type = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="mime-type", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __mime_type As String
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property data() As String
        Get
            Return __data
        End Get
        Set(ByVal value As String)
            __data = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(IsNullable:=False, ElementName:="data", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __data As String

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()

    End Sub
End Class

''' <summary>
''' Request complement: the pain013 activation request followed by a Complements part, each created
''' empty on first read.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlType(TypeName:="ReqCompl", [Namespace]:="http://xsd.sepamail.eu/1606/")> _
Public Class ReqCompl
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Request() As pain013.CreditorPaymentActivationRequestV01
        Get
            If __Request Is Nothing Then __Request = New pain013.CreditorPaymentActivationRequestV01()
            Return __Request
        End Get
        Set(ByVal value As pain013.CreditorPaymentActivationRequestV01)
            __Request = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(pain013.CreditorPaymentActivationRequestV01), ElementName:="Request", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Request As pain013.CreditorPaymentActivationRequestV01
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Complements() As Complements
        Get
            If __Complements Is Nothing Then __Complements = New Complements()
            Return __Complements
        End Get
        Set(ByVal value As Complements)
            __Complements = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement([Type]:=GetType(Complements), ElementName:="Complements", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://xsd.sepamail.eu/1606/")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Complements As Complements

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Empty, so the compliance of the pain013 request and the Complements part is not handled from
    ''' here.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

    End Sub
End Class
#End Region
End Namespace

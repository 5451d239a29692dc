' Maps elements of the ISO 20022 pain.002.001.02 XML schema onto classes that XmlSerializer can
' read and write. Each class keeps its data in public double-underscore fields that carry the
' XmlElement mapping. The matching properties are marked XmlIgnore, so the serializer works on the
' fields while application code normally goes through the properties. Getters for complex children
' create an empty child on first read, which lets callers build a nested tree by walking a path
' without null checks. Optional value-type elements pair with Specified flags that only the
' setters raise. MakeSchemaCompliant passes down from a parent to its children, either through
' field checks or, in CashAccount7, through a getter.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports SoldeLia.pain_002_001_02

Namespace pain_002_001_02
''' <summary>
''' Holds five alternative amount branches of one type, each in its own field. Which elements appear
''' in the output is decided only by which fields are non-null when serialization runs.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="ReferredDocumentAmount1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class ReferredDocumentAmount1Choice


    ''' <summary>
    ''' The serializer reads and writes this field, not the DuePyblAmt property, because the
    ''' property is XmlIgnore. With IsNullable False, a field holding Nothing is left out of the
    ''' output rather than written as an xsi:nil element.
    ''' </summary>
    <XmlElement(ElementName:="DuePyblAmt", IsNullable:=False, Type:=GetType(CurrencyAndAmount), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __DuePyblAmt As CurrencyAndAmount
    <XmlElement(ElementName:="DscntApldAmt", IsNullable:=False, Type:=GetType(CurrencyAndAmount), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __DscntApldAmt As CurrencyAndAmount
    <XmlElement(ElementName:="RmtdAmt", IsNullable:=False, Type:=GetType(CurrencyAndAmount), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __RmtdAmt As CurrencyAndAmount
    <XmlElement(ElementName:="CdtNoteAmt", IsNullable:=False, Type:=GetType(CurrencyAndAmount), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __CdtNoteAmt As CurrencyAndAmount
    <XmlElement(ElementName:="TaxAmt", IsNullable:=False, Type:=GetType(CurrencyAndAmount), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __TaxAmt As CurrencyAndAmount


    ''' <summary>
    ''' The getter creates an empty CurrencyAndAmount on first read, so callers can set members on
    ''' it directly. A read alone therefore makes the field non-null, and the serializer will then
    ''' emit a DuePyblAmt element even if nothing was filled in.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DuePyblAmt() As CurrencyAndAmount
        Get
            If __DuePyblAmt Is Nothing Then
                __DuePyblAmt = New CurrencyAndAmount()
            End If
            Return __DuePyblAmt
        End Get
        Set(ByVal value As CurrencyAndAmount)
            ' Assigning Nothing removes the branch from the output again, but only until the next
            ' read of the getter recreates it.
            __DuePyblAmt = value
        End Set
    End Property

    ''' <summary>
    ''' This uses the same lazy pattern. Reading DscntApldAmt on an instance where another branch is
    ''' already set leaves two branch elements in the output.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DscntApldAmt() As CurrencyAndAmount
        Get
            If __DscntApldAmt Is Nothing Then
                __DscntApldAmt = New CurrencyAndAmount()
            End If
            Return __DscntApldAmt
        End Get
        Set(ByVal value As CurrencyAndAmount)
            __DscntApldAmt = value
        End Set
    End Property

    ''' <summary>
    ''' This uses the same lazy creation as the other amount branches, with the same side effect of
    ''' adding an element on read.
    ''' </summary>
    <XmlIgnore()> _
    Public Property RmtdAmt() As CurrencyAndAmount
        Get
            If __RmtdAmt Is Nothing Then
                __RmtdAmt = New CurrencyAndAmount()
            End If
            Return __RmtdAmt
        End Get
        Set(ByVal value As CurrencyAndAmount)
            __RmtdAmt = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this only to test whether it is present will create it; test __CdtNoteAmt for
    ''' Nothing instead.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CdtNoteAmt() As CurrencyAndAmount
        Get
            If __CdtNoteAmt Is Nothing Then
                __CdtNoteAmt = New CurrencyAndAmount()
            End If
            Return __CdtNoteAmt
        End Get
        Set(ByVal value As CurrencyAndAmount)
            __CdtNoteAmt = value
        End Set
    End Property

    ''' <summary>
    ''' This is the last of the five amount branches, and it follows the identical get-or-create and
    ''' plain-assign pattern.
    ''' </summary>
    <XmlIgnore()> _
    Public Property TaxAmt() As CurrencyAndAmount
        Get
            If __TaxAmt Is Nothing Then
                __TaxAmt = New CurrencyAndAmount()
            End If
            Return __TaxAmt
        End Get
        Set(ByVal value As CurrencyAndAmount)
            __TaxAmt = value
        End Set
    End Property

    ''' <summary>
    ''' Every field starts as Nothing, so a fresh instance serializes as an empty element until a
    ''' branch is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' This reads the fields, not the property getters. Only branches that are already set are
    ''' normalized, so no missing child is created here.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

        ' Each branch is handled independently: if several are set, all of them are normalized,
        ' and none is chosen or cleared here.
        If __DuePyblAmt IsNot Nothing Then __DuePyblAmt.MakeSchemaCompliant()
        If __DscntApldAmt IsNot Nothing Then __DscntApldAmt.MakeSchemaCompliant()
        If __RmtdAmt IsNot Nothing Then __RmtdAmt.MakeSchemaCompliant()
        If __CdtNoteAmt IsNot Nothing Then __CdtNoteAmt.MakeSchemaCompliant()
        If __TaxAmt IsNot Nothing Then __TaxAmt.MakeSchemaCompliant()

    End Sub

End Class

''' <summary>
''' An account with two complex children, Id and Tp, and two plain strings, Ccy and Nm.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="CashAccount7", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class CashAccount7


    <XmlElement(ElementName:="Id", IsNullable:=False, Type:=GetType(AccountIdentification3Choice), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __Id As AccountIdentification3Choice
    <XmlElement(ElementName:="Tp", IsNullable:=False, Type:=GetType(CashAccountType2), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __Tp As CashAccountType2
    ''' <summary>
    ''' A string field needs no Specified flag, because Nothing already means the element is left
    ''' out.
    ''' </summary>
    <XmlElement(ElementName:="Ccy", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __Ccy As String
    <XmlElement(ElementName:="Nm", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __Nm As String


    ''' <summary>
    ''' The Id getter lazily creates the child, which MakeSchemaCompliant below relies on.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Id() As AccountIdentification3Choice
        Get
            If __Id Is Nothing Then
                __Id = New AccountIdentification3Choice()
            End If
            Return __Id
        End Get
        Set(ByVal value As AccountIdentification3Choice)
            __Id = value
        End Set
    End Property

    ''' <summary>
    ''' Reading Tp creates an empty CashAccountType2, and that empty child will then be written as a
    ''' Tp element.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Tp() As CashAccountType2
        Get
            If __Tp Is Nothing Then
                __Tp = New CashAccountType2()
            End If
            Return __Tp
        End Get
        Set(ByVal value As CashAccountType2)
            __Tp = value
        End Set
    End Property

    ''' <summary>
    ''' String properties pass straight through with no lazy creation, so Ccy and Nm stay Nothing
    ''' and are omitted until assigned.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Ccy() As String
        Get
            Return __Ccy
        End Get
        Set(ByVal value As String)
            __Ccy = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Nm() As String
        Get
            Return __Nm
        End Get
        Set(ByVal value As String)
            __Nm = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Only Id is normalized here; Tp, Ccy and Nm are left exactly as they are.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

        ' Because this goes through the Id getter rather than the field, an account with no Id
        ' gets an empty AccountIdentification3Choice created first. After this call __Id is never
        ' Nothing, so an Id element is always serialized.
        Id.MakeSchemaCompliant()

    End Sub

End Class

''' <summary>
''' One plain string branch, BIC, and four complex branches that each follow the get-or-create
''' pattern.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="FinancialInstitutionIdentification5Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class FinancialInstitutionIdentification5Choice


    <XmlElement(ElementName:="BIC", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __BIC As String
    <XmlElement(ElementName:="ClrSysMmbId", IsNullable:=False, Type:=GetType(ClearingSystemMemberIdentification3Choice), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __ClrSysMmbId As ClearingSystemMemberIdentification3Choice
    <XmlElement(ElementName:="NmAndAdr", IsNullable:=False, Type:=GetType(NameAndAddress7), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __NmAndAdr As NameAndAddress7
    <XmlElement(ElementName:="PrtryId", IsNullable:=False, Type:=GetType(GenericIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __PrtryId As GenericIdentification3
    <XmlElement(ElementName:="CmbndId", IsNullable:=False, Type:=GetType(FinancialInstitutionIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __CmbndId As FinancialInstitutionIdentification3


    ''' <summary>
    ''' BIC has no lazy creation: it stays Nothing, and is omitted, until a value is assigned.
    ''' </summary>
    <XmlIgnore()> _
    Public Property BIC() As String
        Get
            Return __BIC
        End Get
        Set(ByVal value As String)
            __BIC = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ClrSysMmbId() As ClearingSystemMemberIdentification3Choice
        Get
            ' Creating the child on read means any getter access adds a ClrSysMmbId element to the
            ' output.
            If __ClrSysMmbId Is Nothing Then
                __ClrSysMmbId = New ClearingSystemMemberIdentification3Choice()
            End If
            Return __ClrSysMmbId
        End Get
        Set(ByVal value As ClearingSystemMemberIdentification3Choice)
            __ClrSysMmbId = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NmAndAdr() As NameAndAddress7
        Get
            If __NmAndAdr Is Nothing Then
                __NmAndAdr = New NameAndAddress7()
            End If
            Return __NmAndAdr
        End Get
        Set(ByVal value As NameAndAddress7)
            __NmAndAdr = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PrtryId() As GenericIdentification3
        Get
            If __PrtryId Is Nothing Then
                __PrtryId = New GenericIdentification3()
            End If
            Return __PrtryId
        End Get
        Set(ByVal value As GenericIdentification3)
            __PrtryId = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CmbndId() As FinancialInstitutionIdentification3
        Get
            If __CmbndId Is Nothing Then
                __CmbndId = New FinancialInstitutionIdentification3()
            End If
            Return __CmbndId
        End Get
        Set(ByVal value As FinancialInstitutionIdentification3)
            __CmbndId = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' This normalizes only those of the four complex branches that are already set.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

        ' The call does not decide between branches. If several are set, each is normalized and
        ' each will still be serialized.
        If __ClrSysMmbId IsNot Nothing Then __ClrSysMmbId.MakeSchemaCompliant()
        If __NmAndAdr IsNot Nothing Then __NmAndAdr.MakeSchemaCompliant()
        If __PrtryId IsNot Nothing Then __PrtryId.MakeSchemaCompliant()
        If __CmbndId IsNot Nothing Then __CmbndId.MakeSchemaCompliant()

    End Sub

End Class

''' <summary>
''' Holds a count kept as text, plus a status and a control sum that are value types. Value types
''' can never be Nothing, so each of those two pairs with a Specified flag.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="NumberOfTransactionsPerStatus1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class NumberOfTransactionsPerStatus1


    ''' <summary>
    ''' The transaction count is stored as a string, so whatever text is assigned is written as
    ''' given, without numeric formatting or checks.
    ''' </summary>
    <XmlElement(ElementName:="DtldNbOfTxs", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __DtldNbOfTxs As String
    ''' <summary>
    ''' An unassigned field still holds its type's default value, so the companion flag below, not
    ''' the value itself, decides whether DtldSts is written.
    ''' </summary>
    <XmlElement(ElementName:="DtldSts", IsNullable:=False, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __DtldSts As TransactionIndividualStatus1Code
    ''' <summary>
    ''' XmlSerializer pairs a Boolean field named after a member plus Specified with that member.
    ''' When the flag is False, the element is omitted on write; on read, the serializer sets it to
    ''' True if the element was present. XmlIgnore keeps the flag itself out of the XML.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __DtldStsSpecified As Boolean
    ''' <summary>
    ''' DataType decimal maps the value to xs:decimal text.
    ''' </summary>
    <XmlElement(ElementName:="DtldCtrlSum", IsNullable:=False, DataType:="decimal", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __DtldCtrlSum As Decimal
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __DtldCtrlSumSpecified As Boolean


    <XmlIgnore()> _
    Public Property DtldNbOfTxs() As String
        Get
            Return __DtldNbOfTxs
        End Get
        Set(ByVal value As String)
            __DtldNbOfTxs = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DtldSts() As TransactionIndividualStatus1Code
        Get
            Return __DtldSts
        End Get
        Set(ByVal value As TransactionIndividualStatus1Code)
            __DtldSts = value
            ' Any assignment raises the flag, including assigning the default value. No property
            ' lowers it again, so omitting the element afterwards means setting __DtldStsSpecified
            ' to False directly.
            __DtldStsSpecified = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DtldCtrlSum() As Decimal
        Get
            Return __DtldCtrlSum
        End Get
        Set(ByVal value As Decimal)
            __DtldCtrlSum = value
            ' On a new instance, setting DtldCtrlSum to 0 raises the flag, so a DtldCtrlSum
            ' element holding 0 is written. Never assigning it also leaves the field at 0, but the
            ' flag stays False and no element appears.
            __DtldCtrlSumSpecified = True
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Leaves values and Specified flags untouched; what is serialized is exactly what was set.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

    End Sub

End Class

''' <summary>
''' Offers a code branch that needs a Specified flag and a free-text Prtry branch held as a string.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="ServiceLevel2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class ServiceLevel2Choice


    <XmlElement(ElementName:="Cd", IsNullable:=False, Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __Cd As ServiceLevel1Code
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __CdSpecified As Boolean
    <XmlElement(ElementName:="Prtry", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __Prtry As String


    <XmlIgnore()> _
    Public Property Cd() As ServiceLevel1Code
        Get
            Return __Cd
        End Get
        Set(ByVal value As ServiceLevel1Code)
            __Cd = value
            ' Assigning Prtry does not lower this flag, so after setting both Cd and Prtry, both
            ' elements are written.
            __CdSpecified = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Prtry() As String
        Get
            Return __Prtry
        End Get
        Set(ByVal value As String)
            ' Prtry needs no flag: Nothing means the element is omitted.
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
''' A sequence of two strings and three complex children, each of which can be present on its own.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="FinancialInstitutionIdentification3", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class FinancialInstitutionIdentification3


    <XmlElement(ElementName:="BIC", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __BIC As String
    <XmlElement(ElementName:="ClrSysMmbId", IsNullable:=False, Type:=GetType(ClearingSystemMemberIdentification3Choice), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __ClrSysMmbId As ClearingSystemMemberIdentification3Choice
    <XmlElement(ElementName:="Nm", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __Nm As String
    <XmlElement(ElementName:="PstlAdr", IsNullable:=False, Type:=GetType(PostalAddress1), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __PstlAdr As PostalAddress1
    <XmlElement(ElementName:="PrtryId", IsNullable:=False, Type:=GetType(GenericIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __PrtryId As GenericIdentification3


    <XmlIgnore()> _
    Public Property BIC() As String
        Get
            Return __BIC
        End Get
        Set(ByVal value As String)
            __BIC = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ClrSysMmbId() As ClearingSystemMemberIdentification3Choice
        Get
            ' Like the other complex children here, reading ClrSysMmbId creates and keeps an empty
            ' instance that will be serialized.
            If __ClrSysMmbId Is Nothing Then
                __ClrSysMmbId = New ClearingSystemMemberIdentification3Choice()
            End If
            Return __ClrSysMmbId
        End Get
        Set(ByVal value As ClearingSystemMemberIdentification3Choice)
            __ClrSysMmbId = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Nm() As String
        Get
            Return __Nm
        End Get
        Set(ByVal value As String)
            __Nm = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PstlAdr() As PostalAddress1
        Get
            ' Walking into PstlAdr creates the address, so setting a single address member is
            ' enough to make a PstlAdr element appear.
            If __PstlAdr Is Nothing Then
                __PstlAdr = New PostalAddress1()
            End If
            Return __PstlAdr
        End Get
        Set(ByVal value As PostalAddress1)
            __PstlAdr = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PrtryId() As GenericIdentification3
        Get
            If __PrtryId Is Nothing Then
                __PrtryId = New GenericIdentification3()
            End If
            Return __PrtryId
        End Get
        Set(ByVal value As GenericIdentification3)
            __PrtryId = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Does not descend into ClrSysMmbId, PstlAdr or PrtryId, so those are serialized as they
    ''' stand.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

    End Sub

End Class

''' <summary>
''' A message header holding an id, a creation time, an initiating party and five agent slots that
''' all share one type. There is no explicit constructor, and the __CreDtTm initializer runs each
''' time an instance is created.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="GroupHeader5", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class GroupHeader5


    <XmlElement(ElementName:="MsgId", IsNullable:=False, DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __MsgId As String
    ''' <summary>
    ''' __CreDtTm starts at Date.Now, a Local-kind value taken when the instance is created, not
    ''' when it is serialized. Because __CreDtTmSpecified starts False, that starting time is not
    ''' written until CreDtTm or CreDtTmUtc is assigned, or until the flag is set directly.
    ''' </summary>
    <XmlElement(ElementName:="CreDtTm", IsNullable:=False, DataType:="dateTime", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __CreDtTm As Date = Date.Now 'Initialize date!.
    ''' <summary>
    ''' Both CreDtTm and CreDtTmUtc raise this flag in their setters, so either one is enough to get
    ''' CreDtTm into the output.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(EditorBrowsableState.Advanced)> Public __CreDtTmSpecified As Boolean
    <XmlElement(ElementName:="InitgPty", IsNullable:=False, Type:=GetType(PartyIdentification8), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __InitgPty As PartyIdentification8
    <XmlElement(ElementName:="FwdgAgt", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __FwdgAgt As BranchAndFinancialInstitutionIdentification3
    <XmlElement(ElementName:="DbtrAgt", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __DbtrAgt As BranchAndFinancialInstitutionIdentification3
    <XmlElement(ElementName:="CdtrAgt", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __CdtrAgt As BranchAndFinancialInstitutionIdentification3
    <XmlElement(ElementName:="InstgAgt", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __InstgAgt As BranchAndFinancialInstitutionIdentification3
    <XmlElement(ElementName:="InstdAgt", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification3), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __InstdAgt As BranchAndFinancialInstitutionIdentification3


    <XmlIgnore()> _
    Public Property MsgId() As String
        Get
            Return __MsgId
        End Get
        Set(ByVal value As String)
            __MsgId = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreDtTm() As Date
        Get
            ' Returns the stored value as it is, which is local time when it came from the
            ' initializer or from the CreDtTmUtc setter.
            Return __CreDtTm
        End Get
        Set(ByVal value As Date)
            __CreDtTm = value
            __CreDtTmSpecified = True
        End Set
    End Property

    ''' <summary>
    ''' This is a second view of the same field, not separate storage: the getter converts to UTC
    ''' and the setter converts to local time before storing. For example, on a machine at UTC+2,
    ''' assigning 10:00 with Kind Utc stores 12:00 local, so CreDtTm then reads 12:00 and CreDtTmUtc
    ''' reads 10:00.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreDtTmUtc() As Date
        Get
            Return __CreDtTm.ToUniversalTime
        End Get
        Set(ByVal value As Date)
            ' ToLocalTime treats a value with Kind Unspecified as UTC, while the getter's
            ' ToUniversalTime treats Unspecified as local. An Unspecified value therefore shifts
            ' differently depending on which property it is passed through.
            __CreDtTm = value.ToLocalTime
            __CreDtTmSpecified = True
        End Set
    End Property

    ''' <summary>
    ''' Reading InitgPty creates an empty PartyIdentification8, which is then serialized as an
    ''' InitgPty element.
    ''' </summary>
    <XmlIgnore()> _
    Public Property InitgPty() As PartyIdentification8
        Get
            If __InitgPty Is Nothing Then
                __InitgPty = New PartyIdentification8()
            End If
            Return __InitgPty
        End Get
        Set(ByVal value As PartyIdentification8)
            __InitgPty = value
        End Set
    End Property

    ''' <summary>
    ''' All five agent properties share this get-or-create pattern. Reading one just to check it
    ''' will add an empty element, so test the field instead.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FwdgAgt() As BranchAndFinancialInstitutionIdentification3
        Get
            If __FwdgAgt Is Nothing Then
                __FwdgAgt = New BranchAndFinancialInstitutionIdentification3()
            End If
            Return __FwdgAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
            ' The setter stores the reference it is given. Assigning the same object to two agent
            ' properties makes both serialize the same content, and a change through either shows
            ' in both.
            __FwdgAgt = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DbtrAgt() As BranchAndFinancialInstitutionIdentification3
        Get
            If __DbtrAgt Is Nothing Then
                __DbtrAgt = New BranchAndFinancialInstitutionIdentification3()
            End If
            Return __DbtrAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
            __DbtrAgt = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CdtrAgt() As BranchAndFinancialInstitutionIdentification3
        Get
            If __CdtrAgt Is Nothing Then
                __CdtrAgt = New BranchAndFinancialInstitutionIdentification3()
            End If
            Return __CdtrAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
            __CdtrAgt = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InstgAgt() As BranchAndFinancialInstitutionIdentification3
        Get
            If __InstgAgt Is Nothing Then
                __InstgAgt = New BranchAndFinancialInstitutionIdentification3()
            End If
            Return __InstgAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
            __InstgAgt = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InstdAgt() As BranchAndFinancialInstitutionIdentification3
        Get
            If __InstdAgt Is Nothing Then
                __InstdAgt = New BranchAndFinancialInstitutionIdentification3()
            End If
            Return __InstdAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
            __InstdAgt = value
        End Set
    End Property


    ''' <summary>
    ''' Does not descend into InitgPty or any agent, and does not touch __CreDtTmSpecified.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

    End Sub

End Class

''' <summary>
''' Holds the originator, a reason choice, and a list of additional reason text lines.
''' </summary>
<Serializable(), _
 XmlType(TypeName:="StatusReasonInformation1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class StatusReasonInformation1


    <XmlElement(ElementName:="StsOrgtr", IsNullable:=False, Type:=GetType(PartyIdentification8), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __StsOrgtr As PartyIdentification8
    <XmlElement(ElementName:="StsRsn", IsNullable:=False, Type:=GetType(StatusReason1Choice), Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __StsRsn As StatusReason1Choice
    ''' <summary>
    ''' Type String with DataType string declares each AddtlStsRsnInf item as xs:string text. Using
    ''' XmlElement rather than XmlArray on this member writes the items as repeated AddtlStsRsnInf
    ''' elements directly inside the parent, with no wrapping element.
    ''' </summary>
    <XmlElement(ElementName:="AddtlStsRsnInf", IsNullable:=False, Type:=GetType(String), DataType:="string", Form:=Global.System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"), _
     EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public __AddtlStsRsnInfCollection As AddtlStsRsnInfCollection


    <XmlIgnore()> _
    Public Property StsOrgtr() As PartyIdentification8
        Get
            ' Reading StsOrgtr creates an empty party, so a StsOrgtr element will then be
            ' serialized.
            If __StsOrgtr Is Nothing Then
                __StsOrgtr = New PartyIdentification8()
            End If
            Return __StsOrgtr
        End Get
        Set(ByVal value As PartyIdentification8)
            __StsOrgtr = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property StsRsn() As StatusReason1Choice
        Get
            ' StsRsn follows the same get-or-create rule; leave it unread if no reason element
            ' should appear.
            If __StsRsn Is Nothing Then
                __StsRsn = New StatusReason1Choice()
            End If
            Return __StsRsn
        End Get
        Set(ByVal value As StatusReason1Choice)
            __StsRsn = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AddtlStsRsnInfCollection() As AddtlStsRsnInfCollection
        Get
            ' Creating the collection on first read lets callers add items straight away. An empty
            ' collection produces no AddtlStsRsnInf elements.
            If __AddtlStsRsnInfCollection Is Nothing Then
                __AddtlStsRsnInfCollection = New AddtlStsRsnInfCollection()
            End If
            Return __AddtlStsRsnInfCollection
        End Get
        Set(ByVal value As AddtlStsRsnInfCollection)
            __AddtlStsRsnInfCollection = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Leaves StsOrgtr, StsRsn and the text lines as they are, with no normalization of the
    ''' children.
    ''' </summary>
    Public Sub MakeSchemaCompliant()

    End Sub

End Class

End Namespace

' Maps the ISO 20022 acmt.022.001.02 XML schema onto classes that XmlSerializer reads and writes,
' with Document as the root element and each other class standing for one complex type nested
' below it. In every class the double-underscore public fields carry the XmlElement attributes and
' are what the serializer handles, while the matching properties are marked XmlIgnore and only
' wrap those fields for code. Getters of object- and collection-typed properties create an empty
' instance on first read, so reading such a property also makes its element appear in later
' output. MakeSchemaCompliant runs from Document down through IdModAdvc, Assgnmt, the Assgnr and
' Assgne parties and the Mod entries, creating the nodes that each level checks for. Calling it on
' Document before serializing is the way the code builds that minimum tree.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports Microsoft.VisualBasic


Namespace acmt_022_001_02

'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemMemberIdentification2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class ClearingSystemMemberIdentification2
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ClrSysId", Type:=GetType(ClearingSystemIdentification2Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ClrSysId As ClearingSystemIdentification2Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("MmbId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MmbId As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ClrSysId() As ClearingSystemIdentification2Choice
        Get
            ' The first read stores a new empty ClearingSystemIdentification2Choice, so callers
            ' can set members through ClrSysId without a null check. Because the field is
            ' IsNullable False, the serializer leaves out only a field that is Nothing, so after
            ' any read the ClrSysId element is written even if nothing inside it was set. To test
            ' presence without creating the element, read __ClrSysId directly.
            If __ClrSysId Is Nothing Then
                __ClrSysId = New ClearingSystemIdentification2Choice
            End If
            Return __ClrSysId
        End Get
        Set(ByVal value As ClearingSystemIdentification2Choice)
            ' Assigning Nothing removes ClrSysId from the output, but only until the getter is
            ' read again, which puts a fresh empty instance back.
            __ClrSysId = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MmbId() As String
        Get
            ' String-typed properties have no create-on-read step: while the value is Nothing the
            ' MmbId element is omitted, and any assigned string is written as it stands.
            Return __MmbId
        End Get
        Set(ByVal value As String)
            __MmbId = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer builds instances through this parameterless constructor when reading XML;
    ''' every field starts as Nothing, so a new object serializes with no child elements.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Empty body, so calling it leaves both members exactly as they were.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="FinancialInstitutionIdentification8", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class FinancialInstitutionIdentification8
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("BICFI", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BICFI As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ClrSysMmbId", Type:=GetType(ClearingSystemMemberIdentification2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ClrSysMmbId As ClearingSystemMemberIdentification2
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Nm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("PstlAdr", Type:=GetType(PostalAddress6), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As PostalAddress6
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Othr", Type:=GetType(GenericFinancialIdentification1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Othr As GenericFinancialIdentification1
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property BICFI() As String
        Get
            ' No format or length check is made on get or set, so whatever string is stored
            ' reaches the BICFI element unchanged.
            Return __BICFI
        End Get
        Set(ByVal value As String)
            __BICFI = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ClrSysMmbId() As ClearingSystemMemberIdentification2
        Get
            ' Same create-on-read rule as ClrSysId above. A fresh
            ' ClearingSystemMemberIdentification2 has both of its fields Nothing, so a read with
            ' no further assignments produces an empty ClrSysMmbId element in the output.
            If __ClrSysMmbId Is Nothing Then
                __ClrSysMmbId = New ClearingSystemMemberIdentification2
            End If
            Return __ClrSysMmbId
        End Get
        Set(ByVal value As ClearingSystemMemberIdentification2)
            __ClrSysMmbId = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Nm() As String
        Get
            ' Nm stays Nothing, and is omitted from the XML, until a value is assigned.
            Return __Nm
        End Get
        Set(ByVal value As String)
            __Nm = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PstlAdr() As PostalAddress6
        Get
            ' A read that creates PstlAdr here adds a PstlAdr element to the output, even if the
            ' caller only meant to inspect it.
            If __PstlAdr Is Nothing Then
                __PstlAdr = New PostalAddress6
            End If
            Return __PstlAdr
        End Get
        Set(ByVal value As PostalAddress6)
            __PstlAdr = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Othr() As GenericFinancialIdentification1
        Get
            ' Creates the GenericFinancialIdentification1 on first read; compare __Othr with
            ' Nothing instead when checking whether Othr was supplied.
            If __Othr Is Nothing Then
                __Othr = New GenericFinancialIdentification1
            End If
            Return __Othr
        End Get
        Set(ByVal value As GenericFinancialIdentification1)
            __Othr = value
        End Set
    End Property
    
    ''' <summary>
    ''' All five members start as Nothing, so a new instance writes no child elements.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Empty body; none of the five members is created or changed by this call.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="OrganisationIdentification8", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class OrganisationIdentification8
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("AnyBIC", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AnyBIC As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Othr", Type:=GetType(GenericOrganisationIdentification1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __OthrCollection As GenericOrganisationIdentification1Collection
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AnyBIC() As String
        Get
            ' AnyBIC is a plain string wrapper with no validation, and Nothing keeps the element
            ' out of the output.
            Return __AnyBIC
        End Get
        Set(ByVal value As String)
            __AnyBIC = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property OthrCollection() As GenericOrganisationIdentification1Collection
        Get
            ' Returns a new empty collection on first read rather than Nothing, so items can be
            ' added directly. Because the field carries XmlElement named Othr with the item type,
            ' the serializer writes each item as its own repeated Othr element with no wrapping
            ' element, and an empty collection writes none.
            If __OthrCollection Is Nothing Then
                __OthrCollection = New GenericOrganisationIdentification1Collection
            End If
            Return __OthrCollection
        End Get
        Set(ByVal value As GenericOrganisationIdentification1Collection)
            ' Replacing the collection discards the old one entirely. Assigning Nothing omits
            ' every Othr element until the getter is read again.
            __OthrCollection = value
        End Set
    End Property
    
    ''' <summary>
    ''' The collection field starts as Nothing and is created only by the OthrCollection getter or
    ''' the setter.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Empty body; the collection is left as it is, whether it is empty or Nothing.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="FinancialIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class FinancialIdentificationSchemeName1Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Cd", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Prtry", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Cd() As String
        Get
            ' Cd and Prtry are stored independently: setting one does not clear the other, so both
            ' elements are written when both are assigned.
            Return __Cd
        End Get
        Set(ByVal value As String)
            __Cd = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Prtry() As String
        Get
            ' Returns Prtry unchanged; Nothing means the element is not written.
            Return __Prtry
        End Get
        Set(ByVal value As String)
            __Prtry = value
        End Set
    End Property
    
    ''' <summary>
    ''' Both strings start as Nothing, so a fresh instance serializes as an empty element.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Empty body; neither Cd nor Prtry is checked or filled.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericAccountIdentification1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class GenericAccountIdentification1
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("SchmeNm", Type:=GetType(AccountSchemeName1Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SchmeNm As AccountSchemeName1Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Issr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Issr As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Id() As String
        Get
            ' Id is returned as stored. Nothing in this class requires it to be set before
            ' serializing.
            Return __Id
        End Get
        Set(ByVal value As String)
            __Id = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property SchmeNm() As AccountSchemeName1Choice
        Get
            ' Creates an empty AccountSchemeName1Choice on first read, which makes a SchmeNm
            ' element appear in the output from then on.
            If __SchmeNm Is Nothing Then
                __SchmeNm = New AccountSchemeName1Choice
            End If
            Return __SchmeNm
        End Get
        Set(ByVal value As AccountSchemeName1Choice)
            __SchmeNm = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Issr() As String
        Get
            ' Issr is returned as stored, and Nothing keeps it out of the output.
            Return __Issr
        End Get
        Set(ByVal value As String)
            __Issr = value
        End Set
    End Property
    
    ''' <summary>
    ''' All three members start as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Empty body, so AccountIdentification4Choice calling this on a newly created Othr only
    ''' creates the node; Id, SchmeNm and Issr remain unset.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="AccountIdentification4Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class AccountIdentification4Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("IBAN", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __IBAN As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Othr", Type:=GetType(GenericAccountIdentification1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Othr As GenericAccountIdentification1
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property IBAN() As String
        Get
            ' IBAN is kept as a raw string; its presence is what MakeSchemaCompliant below tests
            ' for.
            Return __IBAN
        End Get
        Set(ByVal value As String)
            __IBAN = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Othr() As GenericAccountIdentification1
        Get
            ' Creates an empty GenericAccountIdentification1 on first read. MakeSchemaCompliant
            ' relies on this to supply Othr when IBAN is absent.
            If __Othr Is Nothing Then
                __Othr = New GenericAccountIdentification1
            End If
            Return __Othr
        End Get
        Set(ByVal value As GenericAccountIdentification1)
            ' Setting Othr does not clear IBAN. If both are set, both elements are written.
            __Othr = value
        End Set
    End Property
    
    ''' <summary>
    ''' Both members start as Nothing, so a fresh instance has neither IBAN nor Othr.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub MakeSchemaCompliant()
        ' Tests the raw __IBAN field so the check itself creates nothing. When IBAN is Nothing,
        ' reading Me.Othr creates Othr if it is missing and then calls its MakeSchemaCompliant,
        ' which has an empty body. On a fresh object the net result is an empty Othr element, so
        ' afterwards at least one of IBAN or Othr is present. When IBAN is set, Othr is not
        ' touched, whether or not it already exists.
        If __IBAN Is Nothing Then Me.Othr.MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchData2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class BranchData2
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Nm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("PstlAdr", Type:=GetType(PostalAddress6), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As PostalAddress6
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Id() As String
        Get
            ' Id is returned as stored, and Nothing omits the element.
            Return __Id
        End Get
        Set(ByVal value As String)
            __Id = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Nm() As String
        Get
            ' Nm is returned as stored, and Nothing omits the element.
            Return __Nm
        End Get
        Set(ByVal value As String)
            __Nm = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PstlAdr() As PostalAddress6
        Get
            ' The first read creates a PostalAddress6, so a PstlAdr element is written from then
            ' on.
            If __PstlAdr Is Nothing Then
                __PstlAdr = New PostalAddress6
            End If
            Return __PstlAdr
        End Get
        Set(ByVal value As PostalAddress6)
            ' Assigning Nothing removes PstlAdr from the output until the getter is next read.
            __PstlAdr = value
        End Set
    End Property
    
    ''' <summary>
    ''' All three members start as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Empty body; Id, Nm and PstlAdr are left as they are.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlRootAttribute("Document", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", IsNullable:=False), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Document", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02")> _
Public Class Document
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("IdModAdvc", Type:=GetType(IdentificationModificationAdviceV02), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __IdModAdvc As IdentificationModificationAdviceV02
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property IdModAdvc() As IdentificationModificationAdviceV02
        Get
            ' Document's only child. A read creates the IdentificationModificationAdviceV02 if it
            ' is missing, which MakeSchemaCompliant below depends on.
            If __IdModAdvc Is Nothing Then
                __IdModAdvc = New IdentificationModificationAdviceV02
            End If
            Return __IdModAdvc
        End Get
        Set(ByVal value As IdentificationModificationAdviceV02)
            ' Assigning Nothing leaves a bare Document element until IdModAdvc is read again.
            __IdModAdvc = value
        End Set
    End Property
    
    ''' <summary>
    ''' IdModAdvc starts as Nothing, so a new Document serializes without children unless it is
    ''' filled first.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub MakeSchemaCompliant()
        ' Start of the compliance pass. Reading IdModAdvc creates the advice if needed, and its
        ' own MakeSchemaCompliant handles the rest. A freshly constructed Document therefore gains
        ' IdModAdvc, Assgnmt, Assgnr and Assgne, a Pty under each party, and one Mod entry.
        Me.IdModAdvc.MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="IdentificationAssignment2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class IdentificationAssignment2
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("MsgId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MsgId As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CreDtTm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="dateTime"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CreDtTm As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CreDtTmSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Cretr", Type:=GetType(Party12Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cretr As Party12Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("FrstAgt", Type:=GetType(BranchAndFinancialInstitutionIdentification5), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __FrstAgt As BranchAndFinancialInstitutionIdentification5
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Assgnr", Type:=GetType(Party12Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Assgnr As Party12Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Assgne", Type:=GetType(Party12Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Assgne As Party12Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MsgId() As String
        Get
            ' MsgId is not filled by MakeSchemaCompliant, so it stays Nothing and is omitted until
            ' code assigns it.
            Return __MsgId
        End Get
        Set(ByVal value As String)
            __MsgId = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property CreDtTm() As Date
        Get
            ' Returns the stored value even when __CreDtTmSpecified is False. In that case it is
            ' the time captured in New, not anything that will appear in the XML.
            Return __CreDtTm
        End Get
        Set(ByVal value As Date)
            ' The setter also raises __CreDtTmSpecified. XmlSerializer pairs a Boolean member
            ' named like the field plus Specified with that field, and writes CreDtTm only while
            ' the flag is True. A value stored straight into __CreDtTm without the flag is
            ' therefore not written.
            __CreDtTm = value
            __CreDtTmSpecified = True
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property CreDtTmUtc() As Date
        Get
            ' ToUniversalTime treats Local and Unspecified kinds as local time and leaves Utc
            ' values unchanged. For example, on a machine at UTC+2 a stored local 12:00 reads back
            ' as 10:00 UTC.
            Return __CreDtTm.ToUniversalTime
        End Get
        Set(ByVal value As Date)
            ' The value is stored as local time, so __CreDtTm keeps one representation whichever
            ' property set it. ToLocalTime treats an Unspecified value as UTC, so a Date built
            ' without a Kind is still shifted: 10:00 becomes 12:00 at UTC+2. The Specified flag is
            ' raised exactly as in the CreDtTm setter.
            __CreDtTm = value.ToLocalTime
            __CreDtTmSpecified = True
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Cretr() As Party12Choice
        Get
            ' Creates an empty Party12Choice on first read. MakeSchemaCompliant does not read
            ' Cretr, so the element stays absent unless this getter or the setter is used.
            If __Cretr Is Nothing Then
                __Cretr = New Party12Choice
            End If
            Return __Cretr
        End Get
        Set(ByVal value As Party12Choice)
            __Cretr = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property FrstAgt() As BranchAndFinancialInstitutionIdentification5
        Get
            ' FrstAgt is created only here or through the setter; the compliance pass does not
            ' read it.
            If __FrstAgt Is Nothing Then
                __FrstAgt = New BranchAndFinancialInstitutionIdentification5
            End If
            Return __FrstAgt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
            __FrstAgt = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Assgnr() As Party12Choice
        Get
            ' Create-on-read is what lets MakeSchemaCompliant call Me.Assgnr.MakeSchemaCompliant
            ' without a null check.
            If __Assgnr Is Nothing Then
                __Assgnr = New Party12Choice
            End If
            Return __Assgnr
        End Get
        Set(ByVal value As Party12Choice)
            __Assgnr = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Assgne() As Party12Choice
        Get
            ' Same create-on-read rule as Assgnr. After MakeSchemaCompliant, the Assgne element
            ' always exists.
            If __Assgne Is Nothing Then
                __Assgne = New Party12Choice
            End If
            Return __Assgne
        End Get
        Set(ByVal value As Party12Choice)
            __Assgne = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer also builds instances through this constructor while reading, so the defaults
    ''' below apply to parsed documents too.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' CreDtTm defaults to the construction time, but the Specified flag stays False, so the
        ' element is written only after a setter runs or the flag is set. When reading XML that
        ' contains CreDtTm, the serializer overwrites this value and sets the flag; without that
        ' element, the current time remains with the flag False.
        Me.__CreDtTm = System.DateTime.Now
    End Sub
    
    Public Sub MakeSchemaCompliant()
        ' Reading Assgnr and Assgne creates either party if it is missing before making it
        ' compliant, so both exist after this call. MsgId, CreDtTm, Cretr and FrstAgt are not read
        ' or changed here.
        Me.Assgnr.MakeSchemaCompliant()
        Me.Assgne.MakeSchemaCompliant()
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Party12Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class Party12Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Pty", Type:=GetType(PartyIdentification43), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Pty As PartyIdentification43
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Agt", Type:=GetType(BranchAndFinancialInstitutionIdentification5), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Agt As BranchAndFinancialInstitutionIdentification5
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Pty() As PartyIdentification43
        Get
            ' Create-on-read. MakeSchemaCompliant avoids this getter until it has decided, from
            ' the raw fields, that Pty is the branch to use.
            If __Pty Is Nothing Then
                __Pty = New PartyIdentification43
            End If
            Return __Pty
        End Get
        Set(ByVal value As PartyIdentification43)
            __Pty = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Agt() As BranchAndFinancialInstitutionIdentification5
        Get
            ' The first read creates a BranchAndFinancialInstitutionIdentification5 and so puts an
            ' Agt element into the output. Reading Agt just to test it therefore changes which
            ' branch MakeSchemaCompliant picks.
            If __Agt Is Nothing Then
                __Agt = New BranchAndFinancialInstitutionIdentification5
            End If
            Return __Agt
        End Get
        Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
            ' Setting Agt does not clear Pty. If both are set, both are serialized.
            __Agt = value
        End Set
    End Property
    
    ''' <summary>
    ''' Both branches start as Nothing, the case in which MakeSchemaCompliant chooses Pty.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub MakeSchemaCompliant()
        ' Which branch to fill is decided from the raw fields, since reading Pty or Agt would
        ' create them. If neither is set, Pty is created and made compliant. If only Agt is set,
        ' only Agt is processed; if only Pty is set, only Pty; if both are set, both are processed
        ' and both stay in the output. An empty party thus always resolves to Pty.
        If __Agt Is Nothing OrElse __Pty IsNot Nothing Then
            Me.Pty.MakeSchemaCompliant()
        End If
        ' Agt is processed only when it already exists, so this pass never creates one.
        If __Agt IsNot Nothing Then
            Me.Agt.MakeSchemaCompliant()
        End If
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="IdentificationModificationAdviceV02", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class IdentificationModificationAdviceV02
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Assgnmt", Type:=GetType(IdentificationAssignment2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Assgnmt As IdentificationAssignment2
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("OrgnlTxRef", Type:=GetType(OriginalTransactionReference18), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __OrgnlTxRef As OriginalTransactionReference18
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Mod", Type:=GetType(IdentificationModification2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ModCollection As IdentificationModification2Collection
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("SplmtryData", Type:=GetType(SupplementaryData1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SplmtryDataCollection As SupplementaryData1Collection
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Assgnmt() As IdentificationAssignment2
        Get
            ' The first read creates the IdentificationAssignment2, whose constructor records the
            ' current time without raising its Specified flag.
            If __Assgnmt Is Nothing Then
                __Assgnmt = New IdentificationAssignment2
            End If
            Return __Assgnmt
        End Get
        Set(ByVal value As IdentificationAssignment2)
            __Assgnmt = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property OrgnlTxRef() As OriginalTransactionReference18
        Get
            ' Creates an empty OriginalTransactionReference18 on first read. MakeSchemaCompliant
            ' does not touch this member, so it stays absent unless read or set elsewhere.
            If __OrgnlTxRef Is Nothing Then
                __OrgnlTxRef = New OriginalTransactionReference18
            End If
            Return __OrgnlTxRef
        End Get
        Set(ByVal value As OriginalTransactionReference18)
            __OrgnlTxRef = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ModCollection() As IdentificationModification2Collection
        Get
            ' Returns an empty collection rather than Nothing. Its items are written as repeated
            ' Mod elements with no wrapper, so an empty collection writes no Mod at all.
            If __ModCollection Is Nothing Then
                __ModCollection = New IdentificationModification2Collection
            End If
            Return __ModCollection
        End Get
        Set(ByVal value As IdentificationModification2Collection)
            __ModCollection = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property SplmtryDataCollection() As SupplementaryData1Collection
        Get
            ' Same collection pattern as ModCollection, with items written as repeated SplmtryData
            ' elements. The compliance pass leaves this list as it finds it.
            If __SplmtryDataCollection Is Nothing Then
                __SplmtryDataCollection = New SupplementaryData1Collection
            End If
            Return __SplmtryDataCollection
        End Get
        Set(ByVal value As SupplementaryData1Collection)
            __SplmtryDataCollection = value
        End Set
    End Property
    
    ''' <summary>
    ''' All four members start as Nothing; the getters above or MakeSchemaCompliant create them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Sub MakeSchemaCompliant()
        ' The assignment is handled first, and reading Assgnmt creates it if missing, which in
        ' turn guarantees its Assgnr and Assgne.
        Me.Assgnmt.MakeSchemaCompliant()
        ' Reading ModCollection.Count goes through the getter and so creates the collection if it
        ' was Nothing. An empty list gets one new entry; otherwise every existing entry is made
        ' compliant instead. In both cases the list ends with at least one entry.
        If (Me.ModCollection.Count = 0) Then
            Dim tmp As IdentificationModification2
            
            ' Add is called with no argument, and its return value is taken as the new entry. The
            ' collection, not this method, constructs the IdentificationModification2.
            tmp = Me.ModCollection.Add
            tmp.MakeSchemaCompliant()
        Else
            ' Existing entries are visited in enumeration order and are only made compliant; none
            ' is removed, replaced or reordered here.
            For Each tmp As IdentificationModification2 In Me.ModCollection
                tmp.MakeSchemaCompliant()
            Next
        End If
    End Sub
End Class


'''<remarks/>
<System.Serializable(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericPersonIdentification1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class GenericPersonIdentification1
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("SchmeNm", Type:=GetType(PersonIdentificationSchemeName1Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SchmeNm As PersonIdentificationSchemeName1Choice
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Issr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02", DataType:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Issr As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Id() As String
        Get
            ' Id is returned as stored, and Nothing omits the element.
            Return __Id
        End Get
        Set(ByVal value As String)
            __Id = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property SchmeNm() As PersonIdentificationSchemeName1Choice
        Get
            ' Creates an empty PersonIdentificationSchemeName1Choice on first read, which adds a
            ' SchmeNm element to later output.
            If __SchmeNm Is Nothing Then
                __SchmeNm = New PersonIdentificationSchemeName1Choice
            End If
            Return __SchmeNm
        End Get
        Set(ByVal value As PersonIdentificationSchemeName1Choice)
            __SchmeNm = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Issr() As String
        Get
            ' Issr is returned as stored, and Nothing omits the element.
            Return __Issr
        End Get
        Set(ByVal value As String)
            __Issr = value
        End Set
    End Property
    
    ''' <summary>
    ''' All three members start as Nothing, so a new instance serializes as an empty element.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Empty body; Id, SchmeNm and Issr are neither created nor checked by this call.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

End Namespace

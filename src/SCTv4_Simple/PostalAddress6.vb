' Models a postal address for XML serialization in the pain.001.001.03 namespace: an optional
' address type code, department and street-level fields, town, subdivision, country, and a list of
' free-form address lines. XmlSerializer reads and writes only the public Obj_ fields, and the
' XmlIgnore properties are the code-facing accessors. The enum AdrTp is written only when
' Obj_AdrTpSpecified is True, which the AdrTp setter arranges. Each string is omitted when
' Nothing, and the line collection is created on first read through its property.
Imports SoldeLia.SCTv4
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PostalAddress6", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class PostalAddress6
    ''' <summary>
    ''' An enum field always holds a value, so without the Specified flag below the serializer could
    ''' not tell an unset address type from the enum's default member.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="AdrTp", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_AdrTp As SoldeLia.SCTv4_Simple.AddressType2Code

    ''' <summary>
    ''' Matched to Obj_AdrTp by the Specified name suffix. While False, it keeps AdrTp out of the
    ''' output even though the field holds a value, and deserializing sets it True when AdrTp is
    ''' present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_AdrTpSpecified As Boolean

    ''' <summary>
    ''' Each string field from here to Obj_Ctry is written only when it is not Nothing. Its property
    ''' setter stores the value as given, with no length or format check.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Dept", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_Dept As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="SubDept", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_SubDept As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="StrtNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_StrtNm As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="BldgNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_BldgNb As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PstCd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_PstCd As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="TwnNm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_TwnNm As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CtrySubDvsn", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_CtrySubDvsn As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Ctry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
   Public Obj_Ctry As String
    ''' <summary>
    ''' XmlElement on a collection writes each string as its own repeated AdrLine element directly
    ''' inside the address, with no wrapper element. An empty or missing collection writes no
    ''' AdrLine element at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="AdrLine", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", Type:=GetType(String)), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_AdrLineCollection As AdrLineCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AdrTp() As SoldeLia.SCTv4_Simple.AddressType2Code
        Get
            Return Obj_AdrTp
        End Get
        Set(ByVal Value As SoldeLia.SCTv4_Simple.AddressType2Code)
            ' Assigning through the property is what marks the type as present. Writing Obj_AdrTp
            ' directly leaves the flag untouched, and AdrTp stays out of the output until
            ' Obj_AdrTpSpecified is also set.
            Obj_AdrTp = Value
            Obj_AdrTpSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Dept() As String
        Get
            Return Obj_Dept
        End Get
        Set(ByVal Value As String)
            Obj_Dept = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property SubDept() As String
        Get
            Return Obj_SubDept
        End Get
        Set(ByVal Value As String)
            Obj_SubDept = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property StrtNm() As String
        Get
            Return Obj_StrtNm
        End Get
        Set(ByVal Value As String)
            Obj_StrtNm = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property BldgNb() As String
        Get
            Return Obj_BldgNb
        End Get
        Set(ByVal Value As String)
            Obj_BldgNb = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property PstCd() As String
        Get
            Return Obj_PstCd
        End Get
        Set(ByVal Value As String)
            Obj_PstCd = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property TwnNm() As String
        Get
            Return Obj_TwnNm
        End Get
        Set(ByVal Value As String)
            Obj_TwnNm = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property CtrySubDvsn() As String
        Get
            Return Obj_CtrySubDvsn
        End Get
        Set(ByVal Value As String)
            Obj_CtrySubDvsn = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property Ctry() As String
        Get
            Return Obj_Ctry
        End Get
        Set(ByVal Value As String)
            Obj_Ctry = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AdrLineCollection() As AdrLineCollection
        Get
            ' Creating the collection on first read lets callers add lines without a prior null
            ' check. Because an empty flattened collection writes nothing, this does not change
            ' the output until lines are added.
            If (Obj_AdrLineCollection Is Nothing) Then
                Obj_AdrLineCollection = New AdrLineCollection
            End If
            Return (Obj_AdrLineCollection)
        End Get
        Set(ByVal Value As AdrLineCollection)
            Obj_AdrLineCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its default: the strings and the collection are Nothing, and the type
    ''' code holds the enum default with its flag False. A new address therefore serializes with no
    ''' child elements.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub
End Class
End Namespace

' Serializable postal address: an address type code, department and sub-department, street,
' building number, post code, town, country subdivision, country and a list of free address lines.
' The address type is an enumeration imported by alias from another namespace of the program, and
' it uses a Specified flag for presence. The text members are present whenever they are not
' Nothing, and the address lines come from a collection created on first read. Nothing in the
' class checks lengths or formats, and MakeSchemaCompliant leaves every member as it is.
Imports System.Xml
Imports System.Xml.Serialization

Imports AddressType2Code = SoldeLia.pain014.AddressType2Code
Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
      System.SerializableAttribute(), _
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="PostalAddress6")> _
    Public Class PostalAddress6

        ''' <summary>
        ''' With no DataType given, the serializer writes the enumeration member's name, or its
        ''' XmlEnum name if the enumeration defines one. As a value type it is never Nothing; a new
        ''' instance holds the enumeration's zero value.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
  System.Xml.Serialization.XmlElementAttribute(ElementName:="AdrTp", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")> _
        Public __AdrTp As AddressType2Code

        ''' <summary>
        ''' Pairs with __AdrTp through the serializer's Specified naming rule: the AdrTp element is
        ''' written only while this is True, and reading XML that contains AdrTp sets it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlIgnoreAttribute()> _
              Public __AdrTpSpecified As Boolean

        ''' <summary>
        ''' Dept and the string fields after it are omitted when Nothing and written as an empty
        ''' element when set to an empty string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="Dept", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
                Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __Dept As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="SubDept", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
                Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __SubDept As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="StrtNm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
                Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __StrtNm As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="BldgNb", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
                Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __BldgNb As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="PstCd", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
               Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __PstCd As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="TwnNm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
                Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __TwnNm As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="CtrySubDvsn", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
                Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __CtrySubDvsn As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="Ctry", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
               Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __Ctry As String

        ''' <summary>
        ''' Each string in the collection is written as a separate AdrLine element, in collection
        ''' order, with no wrapping element. Type String tells the serializer to read each AdrLine
        ''' back as a plain string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="AdrLine", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
               Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(String), DataType:="string")> _
        Public __AdrLineCollection As AdrLineCollection

        ''' <summary>
        ''' Setting any value, including the enumeration's zero value, raises the Specified flag. No
        ''' property path lowers it again, so clearing the address type means setting
        ''' __AdrTpSpecified to False directly.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AdrTp() As AddressType2Code
            Get
                Return Me.__AdrTp
            End Get
            Set(ByVal Value As AddressType2Code)
                Me.__AdrTp = Value
                Me.__AdrTpSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' This and the string properties that follow pass values straight through, with no
        ''' trimming, defaulting or validation.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Dept() As String
            Get
                Return Me.__Dept
            End Get
            Set(ByVal Value As String)
                Me.__Dept = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SubDept() As String
            Get
                Return Me.__SubDept
            End Get
            Set(ByVal Value As String)
                Me.__SubDept = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property StrtNm() As String
            Get
                Return Me.__StrtNm
            End Get
            Set(ByVal Value As String)
                Me.__StrtNm = Value
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property BldgNb() As String
            Get
                Return Me.__BldgNb
            End Get
            Set(ByVal Value As String)
                Me.__BldgNb = Value
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PstCd() As String
            Get
                Return Me.__PstCd
            End Get
            Set(ByVal Value As String)
                Me.__PstCd = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TwnNm() As String
            Get
                Return Me.__TwnNm
            End Get
            Set(ByVal Value As String)
                Me.__TwnNm = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CtrySubDvsn() As String
            Get
                Return Me.__CtrySubDvsn
            End Get
            Set(ByVal Value As String)
                Me.__CtrySubDvsn = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored exactly as given; no country code check happens in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Ctry() As String
            Get
                Return Me.__Ctry
            End Get
            Set(ByVal Value As String)
                Me.__Ctry = Value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the string members, this getter creates an empty collection when missing, so
        ''' reading it never returns Nothing. An empty collection writes no AdrLine elements.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AdrLineCollection() As AdrLineCollection
            Get
                If Me.__AdrLineCollection Is Nothing Then
                    Me.__AdrLineCollection = New AdrLineCollection()
                End If
                Return Me.__AdrLineCollection
            End Get
            Set(ByVal Value As AdrLineCollection)
                Me.__AdrLineCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' Empty: the address type flag, strings and lines are not defaulted, so a fresh address
        ''' serializes as an empty element when its parent writes it.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

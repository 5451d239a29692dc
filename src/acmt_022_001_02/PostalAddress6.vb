' Maps a structured postal address to the PostalAddress6 XML type: type, department, street,
' building, postcode, town, subdivision, country and free address lines. XmlSerializer reads only
' the public fields, in declaration order, so that order becomes the element order in the output,
' and the properties are XmlIgnore wrappers. The address type is an enum taken by alias from
' another message namespace and carries a Specified flag. The address lines are a collection
' written as repeated elements. MakeSchemaCompliant is empty, so nothing here fills in or trims
' any part.
Imports System.Xml.Serialization
Imports System.ComponentModel

Imports AddressType2Code = SoldeLia.pain014.AddressType2Code
Namespace acmt_022_001_02
    
    <XmlType(TypeName := "PostalAddress6", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class PostalAddress6
        
        ''' <summary>
        ''' An enum always holds a value, its default being the first member, so without the
        ''' companion flag every address would carry an AdrTp element.
        ''' </summary>
        <XmlElement(ElementName:="AdrTp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __AdrTp As AddressType2Code
        
        ''' <summary>
        ''' XmlSerializer pairs this with __AdrTp by name and writes AdrTp only while it is True; it
        ''' starts False.
        ''' </summary>
        <XmlIgnore(), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __AdrTpSpecified As Boolean
        
        ''' <summary>
        ''' Each string element is omitted while Nothing, so an address may give only a few parts,
        ''' for example just TwnNm and Ctry.
        ''' </summary>
        <XmlElement(ElementName:="Dept", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Dept As String
        
        <XmlElement(ElementName:="SubDept", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __SubDept As String
        
        <XmlElement(ElementName:="StrtNm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __StrtNm As String
        
        <XmlElement(ElementName:="BldgNb", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __BldgNb As String
        
        <XmlElement(ElementName:="PstCd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __PstCd As String
        
        <XmlElement(ElementName:="TwnNm", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __TwnNm As String
        
        <XmlElement(ElementName:="CtrySubDvsn", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __CtrySubDvsn As String
        
        <XmlElement(ElementName:="Ctry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Ctry As String
        
        ''' <summary>
        ''' Type String on a collection field makes each entry its own AdrLine element with string
        ''' content and no wrapper. Adding three lines gives three consecutive AdrLine elements
        ''' after Ctry.
        ''' </summary>
        <XmlElement(Type := GetType(String), ElementName:="AdrLine", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __AdrLineCollection As AdrLineCollection
        
        <XmlIgnore()>  _
        Public Property AdrTp As AddressType2Code
            Get
                ' Returns the enum value even when it is not specified, so a reader cannot tell
                ' the default member from an absent type without checking __AdrTpSpecified.
                Return __AdrTp
            End Get
            Set
                __AdrTp = Value
                ' Any assignment, including the enum's default member, marks the type as present;
                ' only clearing the flag field removes it from the output again.
                __AdrTpSpecified = true
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property Dept As String
            Get
                Return __Dept
            End Get
            Set
                __Dept = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property SubDept As String
            Get
                Return __SubDept
            End Get
            Set
                __SubDept = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property StrtNm As String
            Get
                Return __StrtNm
            End Get
            Set
                __StrtNm = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property BldgNb As String
            Get
                Return __BldgNb
            End Get
            Set
                __BldgNb = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property PstCd As String
            Get
                Return __PstCd
            End Get
            Set
                __PstCd = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property TwnNm As String
            Get
                Return __TwnNm
            End Get
            Set
                __TwnNm = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property CtrySubDvsn As String
            Get
                Return __CtrySubDvsn
            End Get
            Set
                __CtrySubDvsn = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property Ctry As String
            Get
                Return __Ctry
            End Get
            Set
                __Ctry = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property AdrLineCollection As AdrLineCollection
            Get
                ' Created on first read so lines can be added directly; while it stays empty, no
                ' AdrLine element is written.
                If __AdrLineCollection Is Nothing Then __AdrLineCollection=new AdrLineCollection
                Return __AdrLineCollection
            End Get
            Set
                __AdrLineCollection = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        ''' <summary>
        ''' Empty: address parts are neither filled in nor shortened here.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

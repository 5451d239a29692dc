' Holds a branch's identifier, name and postal address, which XmlSerializer reads and writes as
' qualified Id, Nm and PstlAdr elements in the pain.002.001.02 namespace. The serializer works on
' the public double-underscore fields. The properties of the same names carry XmlIgnore, so the
' serializer does not see them; they only give code access to those fields.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchData", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class BranchData

        ''' <summary>
        ''' With IsNullable False, a field left as Nothing is omitted rather than written with
        ''' xsi:nil, so an unset Id produces no element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Id As String

        <System.Xml.Serialization.XmlElementAttribute("Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Nm As String

        <System.Xml.Serialization.XmlElementAttribute("PstlAdr", Type:=GetType(PostalAddress1), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PstlAdr As PostalAddress1

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As String
            Get
                Return __Id
            End Get
            Set(ByVal value As String)
                __Id = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Nm() As String
            Get
                Return __Nm
            End Get
            Set(ByVal value As String)
                __Nm = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PstlAdr() As PostalAddress1
            Get
                ' The first read of PstlAdr on a branch with no address stores an empty
                ' PostalAddress1, after which the serializer writes a PstlAdr element; test
                ' __PstlAdr Is Nothing to check for an address without that side effect.
                If __PstlAdr Is Nothing Then __PstlAdr = New PostalAddress1()
                Return __PstlAdr
            End Get
            Set(ByVal value As PostalAddress1)
                __PstlAdr = value
            End Set
        End Property

        ''' <summary>
        ''' The body is empty, so calling it leaves every field as it is.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

' Root of a pain.002.001.02 message: XmlRoot makes instances serialize as the Document element in
' the ISO 20022 namespace, with one child element holding the pain_002_001_02 content.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="Document", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02", IsNullable:=False),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Document", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")>  _
    Public Class Document

        <System.Xml.Serialization.XmlElementAttribute("pain.002.001.02", Type:=GetType(pain_002_001_02), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __pain_002_001_02 As pain_002_001_02

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pain_002_001_02() As pain_002_001_02
            Get
                ' Because of this lazy getter, MakeSchemaCompliant and any reader always get an
                ' object, at the cost of creating an empty message body on first access.
                If __pain_002_001_02 Is Nothing Then __pain_002_001_02 = New pain_002_001_02()
                Return __pain_002_001_02
            End Get
            Set(ByVal value As pain_002_001_02)
                __pain_002_001_02 = value
            End Set
        End Property

        Public Sub MakeSchemaCompliant()
            pain_002_001_02.MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

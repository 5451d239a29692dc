' Refers to another document by its type, a ReferredDocumentType1 object in RfrdDocTp, and by its
' number, a string in RfrdDocNb, both serialized as qualified elements in the pain.002.001.02
' namespace.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentInformation1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ReferredDocumentInformation1

        ''' <summary>
        ''' While this field is Nothing the element is simply omitted, since IsNullable False writes
        ''' no xsi:nil placeholder.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("RfrdDocTp", Type:=GetType(ReferredDocumentType1), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocTp As ReferredDocumentType1

        <System.Xml.Serialization.XmlElementAttribute("RfrdDocNb", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocNb As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocTp() As ReferredDocumentType1
            Get
                ' The getter never yields Nothing: the first read creates and stores a
                ' ReferredDocumentType1, so from then on RfrdDocTp appears in serialized output
                ' even if it holds no data.
                If __RfrdDocTp Is Nothing Then __RfrdDocTp = New ReferredDocumentType1()
                Return __RfrdDocTp
            End Get
            Set(ByVal value As ReferredDocumentType1)
                __RfrdDocTp = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocNb() As String
            Get
                Return __RfrdDocNb
            End Get
            Set(ByVal value As String)
                __RfrdDocNb = value
            End Set
        End Property

        ''' <summary>
        ''' The body is empty, so it neither creates RfrdDocTp nor checks RfrdDocNb.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

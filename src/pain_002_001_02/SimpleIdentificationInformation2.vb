' Wraps a single identifier string, serialized as a qualified Id element; the property reads and
' writes the public __Id field that XmlSerializer uses.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="SimpleIdentificationInformation2", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SimpleIdentificationInformation2

        ''' <summary>
        ''' A string gets no lazy creation, so Id stays Nothing, and the element is left out, until
        ''' a value is assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Id", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Id As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As String
            Get
                Return __Id
            End Get
            Set(ByVal value As String)
                __Id = value
            End Set
        End Property

        ''' <summary>
        ''' The body is empty, so it places no constraint on Id.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

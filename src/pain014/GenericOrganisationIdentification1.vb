' Describes an organisation identifier: the identifier text, the scheme it belongs to and its
' issuer, each serialized from a public field. Id and Issr pass straight through to their fields,
' while SchmeNm creates an empty OrganisationIdentificationSchemeName1Choice the first time it is
' read. MakeSchemaCompliant does nothing, so it neither fills nor prunes these fields.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("GenericOrganisationIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class GenericOrganisationIdentification1
    ''' <summary>
    ''' Id is a plain string with no length or format check here; whatever is assigned is written as
    ''' it is.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String

    ''' <summary>
    ''' While this field is Nothing, SchmeNm is left out of the XML because IsNullable is False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SchmeNm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(OrganisationIdentificationSchemeName1Choice), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SchmeNm As OrganisationIdentificationSchemeName1Choice

    <System.Xml.Serialization.XmlElementAttribute("Issr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Issr As String

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Id() As String
        Set(ByVal Value As String)
            __Id = Value
        End Set
        Get
            Return __Id
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property SchmeNm() As OrganisationIdentificationSchemeName1Choice
        Set(ByVal Value As OrganisationIdentificationSchemeName1Choice)
            __SchmeNm = Value
        End Set
        Get
            ' Any read of SchmeNm, even one that only checks a value, stores a new empty scheme
            ' object that is then written as an empty SchmeNm element. Test __SchmeNm for Nothing
            ' to avoid that.
            If __SchmeNm Is Nothing Then
                __SchmeNm = New OrganisationIdentificationSchemeName1Choice()
            End If
            Return __SchmeNm
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Issr() As String
        Set(ByVal Value As String)
            __Issr = Value
        End Set
        Get
            Return __Issr
        End Get
    End Property

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

' Names a referred document type as either an enumeration code (Cd) or a proprietary string
' (Prtry). Cd is written only while __CdSpecified is True, and the Cd setter sets that flag. Prtry
' is written whenever it is not Nothing. MakeSchemaCompliant does nothing.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("ReferredDocumentType1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class ReferredDocumentType1Choice
    <System.Xml.Serialization.XmlElementAttribute("Cd", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As DocumentType5Code

    ''' <summary>
    ''' Paired with __Cd through the Specified suffix. After deserialization it is True only if a Cd
    ''' element was present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("Prtry", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Cd() As DocumentType5Code
        Set(ByVal Value As DocumentType5Code)
            __Cd = Value
            ' Setting Cd raises the flag, but setting Prtry does not lower it, so assigning both
            ' leaves both elements in the output.
            __CdSpecified = True
        End Set
        Get
            Return __Cd
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Prtry() As String
        Set(ByVal Value As String)
            __Prtry = Value
        End Set
        Get
            Return __Prtry
        End Get
    End Property

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

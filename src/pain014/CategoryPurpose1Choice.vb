' Carries a category purpose as either a code (Cd) or a proprietary value (Prtry), each serialized
' from its public field as a qualified element. Both properties pass straight through to their
' fields, and MakeSchemaCompliant does nothing.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("CategoryPurpose1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class CategoryPurpose1Choice
    ''' <summary>
    ''' Nothing here keeps Cd and Prtry exclusive. Whichever fields are not Nothing are written, so
    ''' setting both produces both elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cd", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As String

    <System.Xml.Serialization.XmlElementAttribute("Prtry", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Cd() As String
        Set(ByVal Value As String)
            __Cd = Value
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
    ''' <summary>
    ''' Has no body, so calling it leaves both Cd and Prtry exactly as they were.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

' Holds a branch's identifier, name and postal address for XML serialization in the
' pain.014.001.01 namespace. The serializer reads and writes the public double-underscore fields.
' The XmlIgnore properties give code access to those same fields. The string properties pass
' values straight through, while the PstlAdr getter creates an empty PostalAddress6 the first time
' it is read. MakeSchemaCompliant does nothing here.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("BranchData2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class BranchData2
    ''' <summary>
    ''' Id and Nm are left out of the output while they are Nothing, because IsNullable is False. An
    ''' empty string is still written as an empty element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String

    <System.Xml.Serialization.XmlElementAttribute("Nm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String

    <System.Xml.Serialization.XmlElementAttribute("PstlAdr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(PostalAddress6), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As PostalAddress6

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
    Public Property Nm() As String
        Set(ByVal Value As String)
            __Nm = Value
        End Set
        Get
            Return __Nm
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property PstlAdr() As PostalAddress6
        Set(ByVal Value As PostalAddress6)
            __PstlAdr = Value
        End Set
        Get
            ' Reading PstlAdr has a side effect: a missing address becomes an empty
            ' PostalAddress6, which is then serialized as a PstlAdr element. To test whether an
            ' address is present without creating one, check __PstlAdr directly.
            If __PstlAdr Is Nothing Then
                __PstlAdr = New PostalAddress6()
            End If
            Return __PstlAdr
        End Get
    End Property

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

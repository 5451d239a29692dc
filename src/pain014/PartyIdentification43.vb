' Identifies a party by name, postal address, a Party11Choice identifier, country of residence and
' contact details, for XML serialization. The string members pass straight through their
' properties, while the three object-typed properties each create an empty instance the first time
' they are read. MakeSchemaCompliant is empty here, so it does not pass the call into Id, and any
' Party11Choice under it is not visited.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("PartyIdentification43", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class PartyIdentification43
    ''' <summary>
    ''' Nm is written only when it is not Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Nm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String

    <System.Xml.Serialization.XmlElementAttribute("PstlAdr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(PostalAddress6), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As PostalAddress6

    ''' <summary>
    ''' Id is a Party11Choice, so the choice between organisation and person lives one level down.
    ''' It is written only when this field is not Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(Party11Choice), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As Party11Choice

    ''' <summary>
    ''' CtryOfRes is stored as given; no check on its content is made here.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CtryOfRes", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtryOfRes As String

    <System.Xml.Serialization.XmlElementAttribute("CtctDtls", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ContactDetails2), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtctDtls As ContactDetails2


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
            ' PstlAdr, Id and CtctDtls all follow the same lazy pattern: reading any of them turns
            ' Nothing into an empty object, which then appears in the XML as an empty element.
            ' Inspect the fields to test whether a value is present.
            If __PstlAdr Is Nothing Then
                __PstlAdr = New PostalAddress6()
            End If
            Return __PstlAdr
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Id() As Party11Choice
        Set(ByVal Value As Party11Choice)
            __Id = Value
        End Set
        Get
            If __Id Is Nothing Then
                __Id = New Party11Choice()
            End If
            Return __Id
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CtryOfRes() As String
        Set(ByVal Value As String)
            __CtryOfRes = Value
        End Set
        Get
            Return __CtryOfRes
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CtctDtls() As ContactDetails2
        Set(ByVal Value As ContactDetails2)
            __CtctDtls = Value
        End Set
        Get
            If __CtctDtls Is Nothing Then
                __CtctDtls = New ContactDetails2()
            End If
            Return __CtctDtls
        End Get
    End Property

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Has no body. A caller that needs the nested Party11Choice processed must call
    ''' Id.MakeSchemaCompliant itself, which will also create Id if it was missing.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

' Describes a party by name, postal address, a Party2Choice identifier and a country-of-residence
' string, each written as a qualified element. The two object-valued members, PstlAdr and Id, come
' into existence the first time their properties are read. The two string members stay Nothing
' until assigned, and members left Nothing are omitted from the output.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PartyIdentification8", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PartyIdentification8

        <System.Xml.Serialization.XmlElementAttribute("Nm", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Nm As String

        <System.Xml.Serialization.XmlElementAttribute("PstlAdr", Type:=GetType(PostalAddress1), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __PstlAdr As PostalAddress1

        ''' <summary>
        ''' Here Id holds a Party2Choice object, not a string as in BranchData, so code moving
        ''' identifiers between the two types cannot assign one to the other directly.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Id", Type:=GetType(Party2Choice), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Id As Party2Choice

        <System.Xml.Serialization.XmlElementAttribute("CtryOfRes", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CtryOfRes As String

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
                ' Reading PstlAdr on a party without an address leaves an empty PostalAddress1
                ' behind, so a later serialization writes a PstlAdr element.
                If __PstlAdr Is Nothing Then __PstlAdr = New PostalAddress1()
                Return __PstlAdr
            End Get
            Set(ByVal value As PostalAddress1)
                __PstlAdr = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As Party2Choice
            Get
                ' The same holds for Id: reading it to inspect the choice creates and keeps an
                ' empty Party2Choice, so check __Id Is Nothing to test for absence.
                If __Id Is Nothing Then __Id = New Party2Choice()
                Return __Id
            End Get
            Set(ByVal value As Party2Choice)
                __Id = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CtryOfRes() As String
            Get
                Return __CtryOfRes
            End Get
            Set(ByVal value As String)
                __CtryOfRes = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike ChargesInformation1, this reads neither PstlAdr nor Id, so it creates no child
        ''' objects and never reaches their own MakeSchemaCompliant methods.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

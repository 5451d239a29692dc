' Identifies a party as either an organisation (OrgId) or a private person (PrvtId). The
' serializer writes whichever of the two public fields are not Nothing, and each property getter
' creates its own branch the first time it is read. MakeSchemaCompliant passes the compliance call
' down into the branches.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("Party11Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class Party11Choice
    <System.Xml.Serialization.XmlElementAttribute("OrgId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(OrganisationIdentification8), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __OrgId As OrganisationIdentification8

    <System.Xml.Serialization.XmlElementAttribute("PrvtId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(PersonIdentification5), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PrvtId As PersonIdentification5

    ''' <summary>
    ''' No rule here keeps the two branches exclusive. Reading both OrgId and PrvtId creates both
    ''' objects, and both are then serialized.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property OrgId() As OrganisationIdentification8
        Set(ByVal Value As OrganisationIdentification8)
            __OrgId = Value
        End Set
        Get
            If __OrgId Is Nothing Then
                __OrgId = New OrganisationIdentification8()
            End If
            Return __OrgId
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property PrvtId() As PersonIdentification5
        Set(ByVal Value As PersonIdentification5)
            __PrvtId = Value
        End Set
        Get
            If __PrvtId Is Nothing Then
                __PrvtId = New PersonIdentification5()
            End If
            Return __PrvtId
        End Get
    End Property

    Public Sub New()
    End Sub
    ''' <summary>
    ''' It is safe to call on a party with neither branch set; in that case it does nothing.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        ' These calls use the fields directly, so a missing OrgId or PrvtId is not created.
        ' After this method only the fields that were already set are written.
        If __OrgId IsNot Nothing Then __OrgId.MakeSchemaCompliant()
        If __PrvtId IsNot Nothing Then __PrvtId.MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

' Explains a status: who originated it, the reason, and any number of additional text lines. Orgtr
' and Rsn are single child objects, while the additional information is held in an
' AddtlInfCollection whose items the serializer writes as repeated AddtlInf elements. Each getter
' creates its object or collection when the field is Nothing, and MakeSchemaCompliant does
' nothing.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("StatusReasonInformation9", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class StatusReasonInformation9
    <System.Xml.Serialization.XmlElementAttribute("Orgtr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(PartyIdentification43), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Orgtr As PartyIdentification43

    <System.Xml.Serialization.XmlElementAttribute("Rsn", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(StatusReason6Choice), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Rsn As StatusReason6Choice

    ''' <summary>
    ''' Putting XmlElementAttribute on a collection member makes the serializer write each string
    ''' item as its own AddtlInf element, with no wrapping element. An empty collection produces no
    ''' AddtlInf elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("AddtlInf", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(String), DataType:="string", IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __AddtlInfCollection As AddtlInfCollection

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Orgtr() As PartyIdentification43
        Set(ByVal Value As PartyIdentification43)
            __Orgtr = Value
        End Set
        Get
            ' Reading Orgtr when it is Nothing stores an empty PartyIdentification43, which is
            ' then written as an Orgtr element.
            If __Orgtr Is Nothing Then
                __Orgtr = New PartyIdentification43()
            End If
            Return __Orgtr
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Rsn() As StatusReason6Choice
        Set(ByVal Value As StatusReason6Choice)
            __Rsn = Value
        End Set
        Get
            If __Rsn Is Nothing Then
                __Rsn = New StatusReason6Choice()
            End If
            Return __Rsn
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AddtlInfCollection() As AddtlInfCollection
        Set(ByVal Value As AddtlInfCollection)
            __AddtlInfCollection = Value
        End Set
        Get
            ' Creating the collection on read lets callers add items through AddtlInfCollection
            ' without checking for Nothing. Since an empty collection writes nothing, this read
            ' leaves the output unchanged, unlike the Orgtr and Rsn getters.
            If __AddtlInfCollection Is Nothing Then
                __AddtlInfCollection = New AddtlInfCollection()
            End If
            Return __AddtlInfCollection
        End Get
    End Property

    Public Sub New()
    End Sub
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

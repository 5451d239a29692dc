' Identifies a clearing system either by a CashClearingSystem3Code value in ClrSysId or by a
' proprietary string in Prtry. The enum field needs the companion __ClrSysIdSpecified flag because
' a value type can never be Nothing. XmlSerializer pairs a member named X with a Boolean member
' named XSpecified and writes X only while that flag is True.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ClearingSystemIdentification1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ClearingSystemIdentification1Choice

        <System.Xml.Serialization.XmlElementAttribute("ClrSysId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ClrSysId As CashClearingSystem3Code

        ''' <summary>
        ''' Set to True by the ClrSysId setter and by the serializer when it reads a ClrSysId
        ''' element; assigning __ClrSysId directly leaves it False, so that value would not be
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ClrSysIdSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ClrSysId() As CashClearingSystem3Code
            Get
                Return __ClrSysId
            End Get
            Set(ByVal value As CashClearingSystem3Code)
                __ClrSysId = value
                __ClrSysIdSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return __Prtry
            End Get
            Set(ByVal value As String)
                ' Setting Prtry does not clear ClrSysId or its flag, so both elements are written
                ' if both have been set.
                __Prtry = value
            End Set
        End Property

        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

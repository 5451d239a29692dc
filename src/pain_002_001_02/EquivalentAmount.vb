' Carries an amount together with a separate currency code string, CcyOfTrf, both serialized as
' qualified elements. Amt is created on first read. CcyOfTrf stays Nothing, and so absent from the
' output, until it is assigned.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="EquivalentAmount", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class EquivalentAmount

        <System.Xml.Serialization.XmlElementAttribute("Amt", Type:=GetType(CurrencyAndAmount), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Amt As CurrencyAndAmount

        <System.Xml.Serialization.XmlElementAttribute("CcyOfTrf", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CcyOfTrf As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Amt() As CurrencyAndAmount
            Get
                ' The first read stores a new CurrencyAndAmount, so later reads return that same
                ' instance and changes made through it are kept.
                If __Amt Is Nothing Then __Amt = New CurrencyAndAmount()
                Return __Amt
            End Get
            Set(ByVal value As CurrencyAndAmount)
                __Amt = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CcyOfTrf() As String
            Get
                Return __CcyOfTrf
            End Get
            Set(ByVal value As String)
                __CcyOfTrf = value
            End Set
        End Property

        ''' <summary>
        ''' Its only effect is that reading Amt creates the amount when missing;
        ''' CurrencyAndAmount.MakeSchemaCompliant itself is empty, and CcyOfTrf is not touched.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Amt.MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

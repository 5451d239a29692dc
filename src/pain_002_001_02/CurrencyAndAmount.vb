' Represents an amount with its currency. The currency code is written as the Ccy attribute, and
' the decimal amount is written as the element's own text content.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CurrencyAndAmount", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CurrencyAndAmount

        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="Ccy", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Ccy As String

        <System.Xml.Serialization.XmlTextAttribute(DataType:="decimal"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Value As Decimal

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ValueSpecified As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Ccy() As String
            Get
                Return __Ccy
            End Get
            Set(ByVal value As String)
                __Ccy = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Value() As Decimal
            Get
                Return __Value
            End Get
            Set(ByVal value As Decimal)
                ' Assigning through the property also sets __ValueSpecified, which tells an
                ' explicit 0 apart from the default 0 of a new instance; writing __Value directly
                ' leaves the flag unchanged.
                __Value = value
                __ValueSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' The body is empty; ChargesInformation1 and EquivalentAmount call it through their lazy
        ''' getters, so the call itself changes nothing here.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

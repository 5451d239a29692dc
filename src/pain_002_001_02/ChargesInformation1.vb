' Pairs a charge amount with the party identified for that charge, serialized as ChrgsAmt and
' ChrgsPty elements. Both properties create their object on first read, and MakeSchemaCompliant
' relies on that: it reads each property, so after the call both elements exist and each child's
' own MakeSchemaCompliant has run.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="ChargesInformation1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ChargesInformation1

        <System.Xml.Serialization.XmlElementAttribute("ChrgsAmt", Type:=GetType(CurrencyAndAmount), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ChrgsAmt As CurrencyAndAmount

        <System.Xml.Serialization.XmlElementAttribute("ChrgsPty", Type:=GetType(BranchAndFinancialInstitutionIdentification3), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ChrgsPty As BranchAndFinancialInstitutionIdentification3

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ChrgsAmt() As CurrencyAndAmount
            Get
                ' The getter never returns Nothing; on first read it stores a fresh
                ' CurrencyAndAmount whose Ccy is Nothing and whose Value is 0 with
                ' __ValueSpecified False.
                If __ChrgsAmt Is Nothing Then __ChrgsAmt = New CurrencyAndAmount()
                Return __ChrgsAmt
            End Get
            Set(ByVal value As CurrencyAndAmount)
                __ChrgsAmt = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ChrgsPty() As BranchAndFinancialInstitutionIdentification3
            Get
                If __ChrgsPty Is Nothing Then __ChrgsPty = New BranchAndFinancialInstitutionIdentification3()
                Return __ChrgsPty
            End Get
            Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
                __ChrgsPty = value
            End Set
        End Property

        ''' <summary>
        ''' Runs amount first, then party; called on an instance with neither set, it creates both
        ''' children, so the serialized output gains two elements it did not have before.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            ChrgsAmt.MakeSchemaCompliant()
            ChrgsPty.MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

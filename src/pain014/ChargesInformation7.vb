' Models a charge as an amount plus the financial institution it applies to, serialized as the Amt
' and Pty elements. Both getters create an empty child object when the field is Nothing.
' MakeSchemaCompliant relies on that: it reaches each child through its property and passes the
' call down, so after it runs both children exist and will be written.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("ChargesInformation7", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class ChargesInformation7
    ''' <summary>
    ''' Amt is written only while this field is not Nothing, and reading the Amt property is enough
    ''' to make it non-Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Amt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Amt As ActiveOrHistoricCurrencyAndAmount

    <System.Xml.Serialization.XmlElementAttribute("Pty", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(BranchAndFinancialInstitutionIdentification5), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Pty As BranchAndFinancialInstitutionIdentification5

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            __Amt = Value
        End Set
        Get
            If __Amt Is Nothing Then
                __Amt = New ActiveOrHistoricCurrencyAndAmount()
            End If
            Return __Amt
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Pty() As BranchAndFinancialInstitutionIdentification5
        Set(ByVal Value As BranchAndFinancialInstitutionIdentification5)
            __Pty = Value
        End Set
        Get
            If __Pty Is Nothing Then
                __Pty = New BranchAndFinancialInstitutionIdentification5()
            End If
            Return __Pty
        End Get
    End Property

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Going through Amt and Pty rather than the fields means a missing child is first created
    ''' empty. The call therefore never fails on Nothing, but it also adds both elements to the
    ''' output.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        Amt.MakeSchemaCompliant()
        Pty.MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

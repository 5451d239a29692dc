Imports System.Xml.Serialization

Namespace acmt_02z_001_01
#Region " Types du compte rendu acmt.02z.001.01 (mobilité bancaire, flux 5) que le dossier ne déclarait pas "
    ' L'intégration des corrections ne lit que TxRprt(0).TxDtls(0).RltdPties ; les autres types
    ' n'ont que leurs éléments d'identification.

    Friend Module Declarations_acmt_02z_001_01
        ''' <summary>
        ''' Each XmlType below puts its child elements in this namespace, so a report whose elements
        ''' use another namespace leaves these fields unset when read.
        ''' </summary>
        Public Const NS As String = "urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report"
    End Module

    <XmlType([Namespace]:=NS)> Public Class TransactionReport
        ''' <summary>
        ''' XmlElement on the array makes each TxDtls a repeated child element with no wrapping
        ''' element, and the array is filled in document order.
        ''' </summary>
        <XmlElement("TxDtls")> Public TxDtls As TransactionDetails()
    End Class

    <XmlType([Namespace]:=NS)> Public Class AccountSchemeName1Choice
        Public Cd As String
        Public Prtry As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class ActiveOrHistoricCurrencyAndAmount
        <XmlAttribute()> Public Ccy As String
        ''' <summary>
        ''' Ccy comes from the attribute and the amount from the element text, so &lt;Amt
        ''' Ccy="EUR"&gt;12.50&lt;/Amt&gt; gives Ccy "EUR" and Value 12.50.
        ''' </summary>
        <XmlText()> Public Value As Decimal
    End Class

    <XmlType([Namespace]:=NS)> Public Class CashAccount16
        Public Id As AccountIdentification4Choice
        Public Tp As CashAccountType2
        Public Ccy As String
        Public Nm As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class OrganisationIdentification4
        Public BICOrBEI As String
        <XmlElement("Othr")> Public Othr As GenericOrganisationIdentification1()
    End Class

    <XmlType([Namespace]:=NS)> Public Class ReferredDocumentType2
        Public CdOrPrtry As ReferredDocumentType1Choice
        Public Issr As String
    End Class

    <XmlType([Namespace]:=NS)> Public Class StructuredRemittanceInformation7
        <XmlElement("RfrdDocInf")> Public RfrdDocInf As ReferredDocumentInformation3()
    End Class

    ''' <summary>
    ''' These four classes have no members, so anything inside their elements is skipped on reading
    ''' and nothing is written inside them.
    ''' </summary>
    <XmlType([Namespace]:=NS)> Public Class BankTransactionCodeStructure4 : End Class
    <XmlType([Namespace]:=NS)> Public Class TransactionDetailsReferences : End Class
    <XmlType([Namespace]:=NS)> Public Class TransactionAgents2 : End Class
    <XmlType([Namespace]:=NS)> Public Class CashBalanceAvailability2 : End Class
#End Region
End Namespace

' Mandate identifier and signing date of the original operation, read by XmlSerializer.
Imports System.Xml.Serialization

Namespace pain_002_001_02
    ''' <summary>Références du mandat de l'opération d'origine (pain.002.001.02).</summary>
    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02")> Public Class MandateRelatedInformation1
        Public MndtId As String
        <XmlElement(DataType:="date")> Public DtOfSgntr As Date
        ''' <summary>
        ''' True only when DtOfSgntr was present; otherwise that field keeps Date.MinValue.
        ''' </summary>
        <XmlIgnore()> Public DtOfSgntrSpecified As Boolean
    End Class
End Namespace

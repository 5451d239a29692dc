' Envelope that carries one XML element of any name and namespace in its Any field through
' serialization.
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="SupplementaryDataEnvelope1")> _
    Public Class SupplementaryDataEnvelope1

        <System.Xml.Serialization.XmlAnyElementAttribute()> _
        Public Any As System.Xml.XmlElement

        ''' <summary>
        ''' Does nothing; the Any element is neither created nor checked.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

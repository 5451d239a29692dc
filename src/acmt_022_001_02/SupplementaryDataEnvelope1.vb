' Holds one arbitrary XML element inside the supplementary-data envelope, so content from any
' schema can pass through serialization.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "SupplementaryDataEnvelope1", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class SupplementaryDataEnvelope1
        
        ''' <summary>
        ''' XmlAnyElement sends an element that matches no named member into this field.
        ''' </summary>
        <XmlAnyElement()>  _
        Public Any As XmlElement
        
        Public Sub New()
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

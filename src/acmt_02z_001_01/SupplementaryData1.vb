' Supplementary data block holding a place-and-name string and an envelope that carries arbitrary
' XML. The envelope is created lazily through its property, and MakeSchemaCompliant uses that to
' make sure an Envlp element is written.
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="SupplementaryData1")> _
    Public Class SupplementaryData1

        ''' <summary>
        ''' Optional text; Nothing omits the PlcAndNm element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="PlcAndNm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
          IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
         Public __PlcAndNm As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="Envlp", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(SupplementaryDataEnvelope1))> _
        Public __Envlp As SupplementaryDataEnvelope1

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
         Public Property PlcAndNm() As String
            Get
                Return Me.__PlcAndNm
            End Get
            Set(ByVal Value As String)
                Me.__PlcAndNm = Value
            End Set
        End Property

        ''' <summary>
        ''' Lazy getter: returns the existing envelope, or stores and returns a new empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
         Public Property Envlp() As SupplementaryDataEnvelope1
            Get
                If Me.__Envlp Is Nothing Then
                    Me.__Envlp = New SupplementaryDataEnvelope1()
                End If
                Return Me.__Envlp
            End Get
            Set(ByVal Value As SupplementaryDataEnvelope1)
                Me.__Envlp = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading Envlp creates the envelope if absent, so after this call an Envlp element is
        ''' written, possibly empty; PlcAndNm is left as is.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.Envlp.MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

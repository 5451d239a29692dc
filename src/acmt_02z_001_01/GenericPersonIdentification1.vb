' Serializable generic person identifier with an id string, an optional person scheme-name choice
' and an issuer, all in the acmt.02z.001.01 Report namespace. Strings go straight to their fields,
' while the scheme name is built on first read through its property.
Imports System.Xml
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
      System.SerializableAttribute(), _
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="GenericPersonIdentification1")> _
    Public Class GenericPersonIdentification1

        ''' <summary>
        ''' Id is the element name given positionally. Nothing omits the element, and an empty
        ''' string produces an empty one; nothing here validates the value.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __Id As String

        ''' <summary>
        ''' Remains Nothing, and is left out of the XML, until set or until the SchmeNm getter runs.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="SchmeNm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(PersonIdentificationSchemeName1Choice))> _
        Public __SchmeNm As PersonIdentificationSchemeName1Choice

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute("Issr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __Issr As String

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set(ByVal Value As String)
                Me.__Id = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading this property stores a new empty PersonIdentificationSchemeName1Choice when none
        ''' exists, so even a read-only check adds a SchmeNm element to the output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SchmeNm() As PersonIdentificationSchemeName1Choice
            Get
                If Me.__SchmeNm Is Nothing Then
                    Me.__SchmeNm = New PersonIdentificationSchemeName1Choice()
                End If
                Return Me.__SchmeNm
            End Get
            Set(ByVal Value As PersonIdentificationSchemeName1Choice)
                Me.__SchmeNm = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Issr() As String
            Get
                Return Me.__Issr
            End Get
            Set(ByVal Value As String)
                Me.__Issr = Value
            End Set
        End Property

        ''' <summary>
        ''' Empty: neither Id nor Issr is defaulted, and the scheme name is not created.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

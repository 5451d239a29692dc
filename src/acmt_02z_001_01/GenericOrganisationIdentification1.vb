' Serializable generic organisation identifier: a free-text id, an optional scheme-name choice and
' an issuer, each written as an element in the acmt.02z.001.01 Report namespace. The string
' properties pass values straight to their fields, and only the scheme name is created lazily on
' first read.
Imports System.Xml
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
  System.SerializableAttribute(), _
  System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", _
  TypeName:="GenericOrganisationIdentification1")> _
Public Class GenericOrganisationIdentification1

        ''' <summary>
        ''' The positional argument is the element name. A Nothing Id is omitted and an empty string
        ''' is written as an empty element; no length or format is checked anywhere in this class.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __Id As String

        ''' <summary>
        ''' Stays Nothing until a caller sets it or reads SchmeNm; after that an empty scheme-name
        ''' element is written.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
         System.Xml.Serialization.XmlElementAttribute(ElementName:="SchmeNm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
         Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(OrganisationIdentificationSchemeName1Choice))> _
       Public __SchmeNm As OrganisationIdentificationSchemeName1Choice

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute("Issr", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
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
        ''' Lazy getter: reading this property is enough to make SchmeNm appear in the output, so
        ''' test the field, not the property, when checking whether a scheme name was supplied.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SchmeNm() As OrganisationIdentificationSchemeName1Choice
            Get
                If Me.__SchmeNm Is Nothing Then
                    Me.__SchmeNm = New OrganisationIdentificationSchemeName1Choice()
                End If
                Return Me.__SchmeNm
            End Get
            Set(ByVal Value As OrganisationIdentificationSchemeName1Choice)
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
        ''' Does nothing: an unset Id is not filled in, so a fresh instance serializes with no Id
        ''' element.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

' Serializable identification of a financial institution with an optional branch, bound to the
' acmt.02z.001.01 Report namespace. The public fields carry the XML, and the XmlIgnore properties
' build empty children the first time they are read. MakeSchemaCompliant reaches only into the
' institution part.
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
      System.SerializableAttribute(), _
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="BranchAndFinancialInstitutionIdentification5")> _
    Public Class BranchAndFinancialInstitutionIdentification5

        ''' <summary>
        ''' Written as the FinInstnId element; a Nothing field is omitted from the XML.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="FinInstnId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
          IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(FinancialInstitutionIdentification8))> _
         Public __FinInstnId As FinancialInstitutionIdentification8

        ''' <summary>
        ''' The branch stays absent unless a caller sets it or reads BrnchId, which stores an empty
        ''' BranchData2 that is then serialized.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="BrnchId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
          IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(BranchData2))> _
        Public __BrnchId As BranchData2

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
         Public Property FinInstnId() As FinancialInstitutionIdentification8
            Get
                If Me.__FinInstnId Is Nothing Then
                    Me.__FinInstnId = New FinancialInstitutionIdentification8()
                End If
                Return Me.__FinInstnId
            End Get
            Set(ByVal Value As FinancialInstitutionIdentification8)
                Me.__FinInstnId = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
         Public Property BrnchId() As BranchData2
            Get
                If Me.__BrnchId Is Nothing Then
                    Me.__BrnchId = New BranchData2()
                End If
                Return Me.__BrnchId
            End Get
            Set(ByVal Value As BranchData2)
                Me.__BrnchId = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading FinInstnId creates the institution object if it is missing, so after this call a
        ''' FinInstnId element is written. The branch is left untouched.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Me.FinInstnId.MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    ''' <summary>
    ''' Payment identifiers plus the first agent. Every string here is optional to this class:
    ''' Nothing omits the element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
      System.SerializableAttribute(), _
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="PaymentIdentification4")> _
    Public Class PaymentIdentification4

        ''' <summary>
        ''' The serializer works through these public fields, not the properties. Each field maps to
        ''' one qualified child element in the Report namespace. Because IsNullable is False, a
        ''' Nothing value writes no element at all instead of an xsi:nil one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
  System.Xml.Serialization.XmlElementAttribute(ElementName:="InstrId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
  Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __InstrId As String

        ''' <summary>
        ''' No code ties EndToEndId to InstrId or the other identifiers, so any one of them may be
        ''' set alone.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="EndToEndId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
          IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __EndToEndId As String

        ''' <summary>
        ''' DataType "string" only tells the serializer to write the text as given. Nothing in this
        ''' class checks the length or content of the identifier.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="TxId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __TxId As String

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="ClrSysRef", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __ClrSysRef As String

        ''' <summary>
        ''' Written only when not Nothing. The getter below fills it on first read.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="FrstAgt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(BranchAndFinancialInstitutionIdentification5))> _
        Public __FrstAgt As BranchAndFinancialInstitutionIdentification5

        ''' <summary>
        ''' The property is marked XmlIgnore so that InstrId is emitted once, through its field.
        ''' Without it, the property and the field would both map to an InstrId element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property InstrId() As String
            Get
                Return Me.__InstrId
            End Get
            Set(ByVal Value As String)
                ' The value is stored as is. An empty string is not Nothing, so it still produces
                ' an empty InstrId element rather than omitting it.
                Me.__InstrId = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EndToEndId() As String
            Get
                Return Me.__EndToEndId
            End Get
            Set(ByVal Value As String)
                ' The setter keeps the value as given, and EndToEndId's element appears whenever
                ' the value is not Nothing.
                Me.__EndToEndId = Value
            End Set
        End Property


        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TxId() As String
            Get
                Return Me.__TxId
            End Get
            Set(ByVal Value As String)
                ' The setter does no trimming or checks, and Nothing removes the TxId element from
                ' the output.
                Me.__TxId = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ClrSysRef() As String
            Get
                Return Me.__ClrSysRef
            End Get
            Set(ByVal Value As String)
                ' Storing Nothing here drops ClrSysRef from the output, and any other value is
                ' written verbatim.
                Me.__ClrSysRef = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading FrstAgt, even just to inspect it, creates an empty agent that is then serialized
        ''' as an empty FrstAgt element. Check __FrstAgt directly to test for presence without
        ''' creating one.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property FrstAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                ' On a new instance __FrstAgt is Nothing, so the first read stores a new agent. A
                ' second read then returns that same instance, which means changes made through
                ' either read end up in one object.
                If Me.__FrstAgt Is Nothing Then
                    Me.__FrstAgt = New BranchAndFinancialInstitutionIdentification5()
                End If
                Return Me.__FrstAgt
            End Get
            Set(ByVal Value As BranchAndFinancialInstitutionIdentification5)
                ' Assigning Nothing clears the agent so no FrstAgt element is written. The next
                ' read of FrstAgt recreates an empty one, though.
                Me.__FrstAgt = Value
            End Set
        End Property

        ''' <summary>
        ''' Creates and fills nothing, neither FrstAgt nor any identifier, so all values come from
        ''' the caller.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

        End Sub
    End Class

End Namespace

' Describes one identification modification in the report: an id, the original and updated
' party-and-account identification, an account switching reference, free text and an array of
' transaction reports. Object members are created on first read through their properties and
' written from the public fields. The transaction reports differ: they are serialized through the
' TxRprt property itself from a private array. The Flow5 report calls MakeSchemaCompliant for
' every Mod entry, and it fills only the updated identification.
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
      System.SerializableAttribute(), _
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="IdentificationModification2")> _
    Public Class IdentificationModification2

        ''' <summary>
        ''' Written as the Id element when not Nothing; an empty string gives an empty element.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute("Id", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __Id As String

        ''' <summary>
        ''' Original and updated identification share the IdentificationInformation2 type but are
        ''' separate instances; a Nothing field is omitted.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlPtyAndAcctId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(IdentificationInformation2))> _
      Public __OrgnlPtyAndAcctId As IdentificationInformation2

        ''' <summary>
        ''' Absent from the XML until set or until the AcctSwtchngRef getter creates an empty
        ''' reference.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="AcctSwtchngRef", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(AccountSwitchingReference))> _
        Public __AcctSwtchngRef As AccountSwitchingReference

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="UpdtdPtyAndAcctId", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(IdentificationInformation2))> _
    Public __UpdtdPtyAndAcctId As IdentificationInformation2

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="AddtlInf", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, _
          Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", DataType:="string")> _
        Public __AddtlInf As String

        ''' <summary>
        ''' Backing store for TxRprt. It is private and carries no XML attribute, so the serializer
        ''' reaches it only through the public TxRprt property.
        ''' </summary>
        Private txRprtField() As TransactionReport

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set(ByVal Value As String)
                Me.__Id = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property OrgnlPtyAndAcctId() As IdentificationInformation2
            Get
                If Me.__OrgnlPtyAndAcctId Is Nothing Then
                    Me.__OrgnlPtyAndAcctId = New IdentificationInformation2()
                End If
                Return Me.__OrgnlPtyAndAcctId
            End Get
            Set(ByVal Value As IdentificationInformation2)
                Me.__OrgnlPtyAndAcctId = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property AcctSwtchngRef() As AccountSwitchingReference
            Get
                If Me.__AcctSwtchngRef Is Nothing Then
                    Me.__AcctSwtchngRef = New AccountSwitchingReference()
                End If
                Return Me.__AcctSwtchngRef
            End Get
            Set(ByVal Value As AccountSwitchingReference)
                Me.__AcctSwtchngRef = Value
            End Set
        End Property

        ''' <summary>
        ''' Getter creates an empty IdentificationInformation2 when missing; MakeSchemaCompliant
        ''' relies on this to have an object to descend into.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UpdtdPtyAndAcctId() As IdentificationInformation2
            Get
                If Me.__UpdtdPtyAndAcctId Is Nothing Then
                    Me.__UpdtdPtyAndAcctId = New IdentificationInformation2()
                End If
                Return Me.__UpdtdPtyAndAcctId
            End Get
            Set(ByVal Value As IdentificationInformation2)
                Me.__UpdtdPtyAndAcctId = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
       Public Property AddtlInf() As String
            Get
                Return Me.__AddtlInf
            End Get
            Set(ByVal Value As String)
                Me.__AddtlInf = Value
            End Set
        End Property

        ''' <summary>
        ''' Not marked XmlIgnore, so the serializer uses this property directly: each array element
        ''' becomes its own TxRprt element, and a Nothing array writes none. The getter returns the
        ''' stored array itself and never creates one, so it can return Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("TxRprt")> _
        Public Property TxRprt() As TransactionReport()
            Get
                Return Me.txRprtField
            End Get
            Set(ByVal Value As TransactionReport())
                Me.txRprtField = Value
            End Set
        End Property

        ''' <summary>
        ''' Only the updated identification is ensured and made compliant. The original
        ''' identification and the switching reference stay absent unless set or read elsewhere, so
        ''' an empty modification gains just an UpdtdPtyAndAcctId element here.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

            Me.UpdtdPtyAndAcctId.MakeSchemaCompliant()

        End Sub

    End Class

End Namespace

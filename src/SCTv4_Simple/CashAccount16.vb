' Holds one cash account for XmlSerializer in the pain.001.001.03 namespace. The serializer reads
' and writes the public Obj_ fields as the Id, Tp, Ccy and Nm elements. The matching properties
' are marked XmlIgnore and only wrap those fields for code. The Id and Tp getters create an empty
' child object on first read, so just reading them makes that element appear in the output. Ccy
' and Nm return Nothing until set, and a Nothing string is left out of the XML.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace SCTv4_Simple

    <Serializable(), _
     XmlTypeAttribute(TypeName:="CashAccount16", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class CashAccount16

        Inherits Object

        ''' <summary>
        ''' With IsNullable False, a field holding Nothing is left out of the XML instead of being
        ''' written as a nil element, and every field below works the same way. EditorBrowsable
        ''' Advanced keeps these fields out of default completion lists, which points callers to the
        ''' properties.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Id", Type:=GetType(AccountIdentification4Choice), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Id As AccountIdentification4Choice
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Tp", Type:=GetType(CashAccountType2), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Tp As CashAccountType2
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Ccy", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Ccy As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Nm", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Nm As String


        <XmlIgnoreAttribute()> _
        Public Property Id() As AccountIdentification4Choice
            Get
                ' Lazy creation lets callers write account.Id and then set its members without a
                ' Nothing check. An Id read but never filled in is still written as an empty
                ' element.
                If Obj_Id Is Nothing Then
                    Obj_Id = New AccountIdentification4Choice
                End If
                Return Obj_Id
            End Get
            Set(ByVal Value As AccountIdentification4Choice)
                Obj_Id = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property Tp() As CashAccountType2
            Get
                If Obj_Tp Is Nothing Then
                    Obj_Tp = New CashAccountType2
                End If
                Return Obj_Tp
            End Get
            Set(ByVal Value As CashAccountType2)
                Obj_Tp = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property Ccy() As String
            Get
                Return Obj_Ccy
            End Get
            Set(ByVal Value As String)
                Obj_Ccy = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property Nm() As String
            Get
                Return Obj_Nm
            End Get
            Set(ByVal Value As String)
                Obj_Nm = Value
            End Set
        End Property

    End Class

End Namespace

' Describes one tax record for XmlSerializer in the pain.001.001.03 namespace. The public Obj_
' fields are what gets read and written, and the XmlIgnore properties expose them to code. Seven
' of the nine members are strings that are left out of the XML while Nothing. Prd and TaxAmt are
' child objects that their getters create empty on first access. No property checks what it is
' given, so any assigned string is written as element text.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace SCTv4_Simple

    ''' <summary>
    ''' Serializable allows runtime serialization apart from XmlSerializer. EditorBrowsable Advanced
    ''' hides the type from default completion lists in editors that honour the attribute.
    ''' </summary>
    <Serializable(), _
     XmlTypeAttribute(TypeName:="TaxRecord1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class TaxRecord1

        Inherits Object

        ''' <summary>
        ''' With IsNullable False, a Nothing value produces no Tp element at all, while an empty
        ''' string still produces an empty Tp element. The same holds for every string field that
        ''' follows.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Tp", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Tp As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Ctgy", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Ctgy As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="CtgyDtls", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_CtgyDtls As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="DbtrSts", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_DbtrSts As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="CertId", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_CertId As String
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="FrmsCd", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_FrmsCd As String
        ''' <summary>
        ''' Prd and TaxAmt are written as nested elements of the declared types whenever the field
        ''' is not Nothing, whether or not anything inside them was set.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Prd", Type:=GetType(TaxPeriod1), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Prd As TaxPeriod1
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="TaxAmt", Type:=GetType(TaxAmount1), IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_TaxAmt As TaxAmount1
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="AddtlInf", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_AddtlInf As String


        <XmlIgnoreAttribute()> _
        Public Property Tp() As String
            Get
                Return Obj_Tp
            End Get
            Set(ByVal Value As String)
                Obj_Tp = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property Ctgy() As String
            Get
                Return Obj_Ctgy
            End Get
            Set(ByVal Value As String)
                Obj_Ctgy = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property CtgyDtls() As String
            Get
                Return Obj_CtgyDtls
            End Get
            Set(ByVal Value As String)
                Obj_CtgyDtls = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property DbtrSts() As String
            Get
                Return Obj_DbtrSts
            End Get
            Set(ByVal Value As String)
                Obj_DbtrSts = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property CertId() As String
            Get
                Return Obj_CertId
            End Get
            Set(ByVal Value As String)
                Obj_CertId = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property FrmsCd() As String
            Get
                Return Obj_FrmsCd
            End Get
            Set(ByVal Value As String)
                Obj_FrmsCd = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property Prd() As TaxPeriod1
            Get
                ' Reading Prd creates and keeps an empty TaxPeriod1, so a later serialization
                ' writes a Prd element even if none of its members were filled in.
                If Obj_Prd Is Nothing Then
                    Obj_Prd = New TaxPeriod1
                End If
                Return Obj_Prd
            End Get
            Set(ByVal Value As TaxPeriod1)
                ' The setter accepts Nothing, which is the only way through the properties to
                ' remove Prd once the getter has created it.
                Obj_Prd = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property TaxAmt() As TaxAmount1
            Get
                ' Same lazy creation for TaxAmt: the first read returns a new TaxAmount1, and
                ' later reads return that same instance.
                If Obj_TaxAmt Is Nothing Then
                    Obj_TaxAmt = New TaxAmount1
                End If
                Return Obj_TaxAmt
            End Get
            Set(ByVal Value As TaxAmount1)
                Obj_TaxAmt = Value
            End Set
        End Property


        <XmlIgnoreAttribute()> _
        Public Property AddtlInf() As String
            Get
                Return Obj_AddtlInf
            End Get
            Set(ByVal Value As String)
                Obj_AddtlInf = Value
            End Set
        End Property

    End Class

End Namespace

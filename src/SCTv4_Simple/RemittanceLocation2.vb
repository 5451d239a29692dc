' Describes where remittance information is sent: an identifier, a delivery method code, an
' electronic address and a postal name and address. XmlSerializer writes these from the public
' Obj_ fields in the pain.001.001.03 namespace, and the XmlIgnore properties wrap those fields.
' The method code is an enum whose output is controlled by Obj_RmtLctnMtdSpecified, which its
' setter raises, while the postal address is created lazily on first read.
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="RemittanceLocation2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class RemittanceLocation2
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RmtId", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_RmtId As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RmtLctnMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_RmtLctnMtd As SoldeLia.SCTv4_Simple.RemittanceLocationMethod2Code

    ''' <summary>
    ''' Named so that XmlSerializer links it to Obj_RmtLctnMtd. RmtLctnMtd is written only while
    ''' this flag is True, and the flag is set True when the element is read back.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_RmtLctnMtdSpecified As Boolean

    ''' <summary>
    ''' Written only when not Nothing and independently of the postal address, so both may appear in
    ''' the output together.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RmtLctnElctrncAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
 Public Obj_RmtLctnElctrncAdr As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RmtLctnPstlAdr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", Type:=GetType(NameAndAddress10)), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_RmtLctnPstlAdr As NameAndAddress10
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
     Public Property RmtId() As String
        Get
            Return Obj_RmtId
        End Get
        Set(ByVal Value As String)
            Obj_RmtId = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Shadows Property RmtLctnMtd() As SoldeLia.SCTv4_Simple.RemittanceLocationMethod2Code
        Get
            Return Obj_RmtLctnMtd
        End Get
        Set(ByVal Value As RemittanceLocationMethod2Code)
            ' Setting the method through the property is what makes it appear in the output.
            ' Assigning Obj_RmtLctnMtd directly leaves the flag False, and the element is skipped.
            Obj_RmtLctnMtd = Value
            Obj_RmtLctnMtdSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
Public Property RmtLctnElctrncAdr() As String
        Get
            Return Obj_RmtLctnElctrncAdr
        End Get
        Set(ByVal Value As String)
            Obj_RmtLctnElctrncAdr = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Shadows Property RmtLctnPstlAdr() As SoldeLia.SCTv4_Simple.NameAndAddress10
        Get
            ' Reading this property on a fresh instance creates an empty NameAndAddress10 and
            ' keeps it, so a RmtLctnPstlAdr element is then written alongside any electronic
            ' address.
            If Obj_RmtLctnPstlAdr Is Nothing Then
                Obj_RmtLctnPstlAdr = New NameAndAddress10
            End If
            Return Obj_RmtLctnPstlAdr
        End Get
        Set(ByVal Value As NameAndAddress10)
            Obj_RmtLctnPstlAdr = Value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
    End Sub
End Class
End Namespace

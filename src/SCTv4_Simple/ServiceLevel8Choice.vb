' Holds a service level as either a code (Cd) or a proprietary value (Prtry). Both are plain
' strings serialized by XmlSerializer from the public Obj_ fields in the pain.001.001.03
' namespace, with XmlIgnore properties passing values straight through.
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ServiceLevel8Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class ServiceLevel8Choice
    ''' <summary>
    ''' The two fields are independent: each is written whenever it is not Nothing. Setting one does
    ''' not clear the other, and leaving both Nothing writes neither.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Cd As String
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Obj_Prtry As String
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Cd() As String
        Get
            Return Obj_Cd
        End Get
        Set(ByVal Value As String)
            Obj_Cd = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property Prtry() As String
        Get
            Return Obj_Prtry
        End Get
        Set(ByVal Value As String)
            Obj_Prtry = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
End Class
End Namespace

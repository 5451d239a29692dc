' Holds the cheque delivery method for XmlSerializer as either a Cd code or a Prtry string, with
' XmlIgnore properties wrapping the public fields. Nothing in the class keeps the two apart: if Cd
' has been set through its property and Prtry is also assigned, both elements are written.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace SCTv4_Simple

    <Serializable(), _
     XmlTypeAttribute(TypeName:="ChequeDeliveryMethod1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class ChequeDeliveryMethod1Choice

        Inherits Object

        ''' <summary>
        ''' Cd is written only while Obj_CdSpecified is True, and the Cd setter turns it on. Prtry
        ''' is left out while it is Nothing.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Cd", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Cd As ChequeDelivery1Code
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlIgnoreAttribute()> _
        Public Obj_CdSpecified As Boolean
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Prtry", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Prtry As String


        <XmlIgnoreAttribute()> _
        Public Property Cd() As ChequeDelivery1Code
            Get
                Return Obj_Cd
            End Get
            Set(ByVal Value As ChequeDelivery1Code)
                Obj_Cd = Value
                Obj_CdSpecified = True
            End Set
        End Property
        

        <XmlIgnoreAttribute()> _
        Public Property Prtry() As String
            Get
                Return Obj_Prtry
            End Get
            Set(ByVal Value As String)
                Obj_Prtry = Value
            End Set
        End Property

    End Class

End Namespace

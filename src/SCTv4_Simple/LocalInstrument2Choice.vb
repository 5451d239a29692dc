Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace SCTv4_Simple

    ''' <summary>
    ''' Choice of two string alternatives. Every field that is not Nothing gets written, so keeping
    ''' to a single alternative is up to the caller.
    ''' </summary>
    <Serializable(), _
     XmlTypeAttribute(TypeName:="LocalInstrument2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)> _
    Public Class LocalInstrument2Choice

        Inherits Object

        ''' <summary>
        ''' XmlSerializer reads and writes this public field as a qualified Cd element in the
        ''' pain.001.001.03 namespace; IsNullable False means a Nothing value writes no element
        ''' rather than an xsi:nil one.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Cd", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Cd As String
        ''' <summary>
        ''' Maps like Obj_Cd but to Prtry; XmlSerializer writes fields in declaration order, so Cd
        ''' precedes Prtry when both are set.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced), XmlElementAttribute(ElementName:="Prtry", DataType:="string", IsNullable:=False, Form:=Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
        Public Obj_Prtry As String


        ''' <summary>
        ''' XmlIgnore keeps this wrapper out of the XML, so the value is not written twice alongside
        ''' Obj_Cd.
        ''' </summary>
        <XmlIgnoreAttribute()> _
        Public Property Cd() As String
            Get
                Return Obj_Cd
            End Get
            Set(ByVal Value As String)
                Obj_Cd = Value
            End Set
        End Property
        

        ''' <summary>
        ''' Also ignored by the serializer; get and set pass straight through to Obj_Prtry with no
        ''' checks.
        ''' </summary>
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

' Holds a choice between a code and a proprietary scheme name. XmlSerializer maps the two public
' fields to the Cd and Prtry elements of the acmt.022.001.02 namespace, and the matching
' properties are marked XmlIgnore so each value is written only once.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace acmt_022_001_02
    
    <XmlType(TypeName := "AccountSchemeName1Choice", Namespace := "urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
    Serializable(), _
    EditorBrowsable(EditorBrowsableState.Advanced)> _
    Public Class AccountSchemeName1Choice
        
        ''' <summary>
        ''' A Nothing value makes XmlSerializer leave the element out; nothing in this class keeps
        ''' Cd and Prtry from both being set and written.
        ''' </summary>
        <XmlElement(ElementName:="Cd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Cd As String
        
        <XmlElement(ElementName:="Prtry", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.022.001.02"), _
        EditorBrowsable(EditorBrowsableState.Advanced)> _
        Public __Prtry As String
        
        <XmlIgnore()>  _
        Public Property Cd As String
            Get
                Return __Cd
            End Get
            Set
                __Cd = Value
            End Set
        End Property
        
        <XmlIgnore()>  _
        Public Property Prtry As String
            Get
                Return __Prtry
            End Get
            Set
                __Prtry = Value
            End Set
        End Property
        
        Public Sub New()
        End Sub
        
        ''' <summary>
        ''' Does nothing, so callers can invoke it as on the other message types without changing
        ''' the object.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

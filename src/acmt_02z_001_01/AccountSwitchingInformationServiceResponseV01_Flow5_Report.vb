' Models one report block of the acmt.02z.001.01 Report schema for XmlSerializer: an assignment,
' an original transaction reference, a list of modifications and a list of supplementary data. The
' serializer reads and writes the public double-underscore fields, while the matching properties
' are excluded from XML and create an empty child object the first time they are read. Because of
' that lazy creation, just reading a property makes its element appear in the output.
' MakeSchemaCompliant is run before serializing and walks into the assignment and the
' modifications so that their children exist.
Imports System.Xml.Serialization

Namespace acmt_02z_001_01

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
      System.SerializableAttribute(), _
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", TypeName:="AccountSwitchingInformationServiceResponseV01_Flow5_Report")> _
    Public Class AccountSwitchingInformationServiceResponseV01_Flow5_Report

        ''' <summary>
        ''' Because IsNullable is False, a Nothing field is left out of the XML; once the Assgnmt
        ''' getter has run, the field holds an object and is written even if that object is empty.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="Assgnmt", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(IdentificationAssignment2))> _
        Public __Assgnmt As IdentificationAssignment2

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlTxRef", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(OriginalTransactionReference18))> _
      Public __OrgnlTxRef As OriginalTransactionReference18

        ''' <summary>
        ''' With XmlElement on a collection, each item is written as its own Mod element directly
        ''' under the report, with no wrapping element; the Type argument tells the serializer which
        ''' item type to create when reading.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="Mod", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(IdentificationModification2))> _
      Public __ModCollection As IdentificationModification2Collection

        ''' <summary>
        ''' Supplementary data is never created or checked by MakeSchemaCompliant, so it stays
        ''' absent unless a caller fills it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
          System.Xml.Serialization.XmlElementAttribute(ElementName:="SplmtryData", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report", Type:=GetType(SupplementaryData1))> _
        Public __SplmtryDataCollection As SupplementaryData1Collection

        ''' <summary>
        ''' Lazy getter: a Nothing field is replaced by a new empty assignment, so callers can set
        ''' nested values without a null check. Setting Nothing removes the element again until the
        ''' next read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Assgnmt() As IdentificationAssignment2
            Get
                If Me.__Assgnmt Is Nothing Then
                    Me.__Assgnmt = New IdentificationAssignment2()
                End If
                Return Me.__Assgnmt
            End Get
            Set(ByVal Value As IdentificationAssignment2)
                Me.__Assgnmt = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
      Public Property OrgnlTxRef() As OriginalTransactionReference18
            Get
                If Me.__OrgnlTxRef Is Nothing Then
                    Me.__OrgnlTxRef = New OriginalTransactionReference18()
                End If
                Return Me.__OrgnlTxRef
            End Get
            Set(ByVal Value As OriginalTransactionReference18)
                Me.__OrgnlTxRef = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
      Public Property ModCollection() As IdentificationModification2Collection
            Get
                If Me.__ModCollection Is Nothing Then
                    Me.__ModCollection = New IdentificationModification2Collection()
                End If
                Return Me.__ModCollection
            End Get
            Set(ByVal Value As IdentificationModification2Collection)
                Me.__ModCollection = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SplmtryDataCollection() As SupplementaryData1Collection
            Get
                If Me.__SplmtryDataCollection Is Nothing Then
                    Me.__SplmtryDataCollection = New SupplementaryData1Collection()
                End If
                Return Me.__SplmtryDataCollection
            End Get
            Set(ByVal Value As SupplementaryData1Collection)
                Me.__SplmtryDataCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' Each property read here creates its child first. Assgnmt is created if absent and then
        ''' made compliant, and the modification list is forced to hold at least one entry.
        ''' OrgnlTxRef and the supplementary data are not touched.
        ''' </summary>
        Public Sub MakeSchemaCompliant()

            Me.Assgnmt.MakeSchemaCompliant()

            ' Empty list case: Add creates and returns one new default modification. A report with
            ' zero Mod items leaves this call with exactly one, made compliant; with three items
            ' already present, all three are made compliant and none is added.
            If Me.ModCollection.Count = 0 Then
                Dim _Mod As IdentificationModification2 = Me.ModCollection.Add()
                _Mod.MakeSchemaCompliant()
            Else
                For Each _Mod As IdentificationModification2 In Me.ModCollection
                    _Mod.MakeSchemaCompliant()
                Next
            End If

        End Sub

    End Class

End Namespace

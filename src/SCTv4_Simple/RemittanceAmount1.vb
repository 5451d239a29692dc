' Groups the amounts of a remittance entry (due payable, discount applied, credit note, tax and
' remitted) plus a list of adjustment amounts with reasons, for XML serialization in the
' pain.001.001.03 namespace. Each amount is an ActiveOrHistoricCurrencyAndAmount held in a public
' Obj_ field that XmlSerializer reads and writes, and the XmlIgnore properties wrap those fields.
' Every getter creates its object on first read. As a result, any amount read through its property
' is written from then on, even if no value was put into it.
Imports SoldeLia.SCTv4
Namespace SCTv4_Simple
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="RemittanceAmount1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
Public Class RemittanceAmount1

    ''' <summary>
    ''' An amount is written only when this field is not Nothing. No Specified flag is needed,
    ''' because a reference type can express absence by itself.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="DuePyblAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_DuePyblAmt As ActiveOrHistoricCurrencyAndAmount
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="DscntApldAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_DscntApldAmt As ActiveOrHistoricCurrencyAndAmount
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CdtNoteAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_CdtNoteAmt As ActiveOrHistoricCurrencyAndAmount
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="TaxAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_TaxAmt As ActiveOrHistoricCurrencyAndAmount
    ''' <summary>
    ''' This collection is flattened: each DocumentAdjustment1 in it becomes its own
    ''' AdjstmntAmtAndRsn element directly inside this element, and an empty or missing collection
    ''' writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="AdjstmntAmtAndRsn", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(DocumentAdjustment1), Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_AdjstmntAmtAndRsnCollection As DocumentAdjustment1Collection
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RmtdAmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
     Public Obj_RmtdAmt As ActiveOrHistoricCurrencyAndAmount

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property DuePyblAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            ' On a fresh instance, reading DuePyblAmt creates an empty amount and keeps it. To
            ' test whether a due amount was supplied, for example after deserialization, check
            ' Obj_DuePyblAmt for Nothing instead.
            If Obj_DuePyblAmt Is Nothing Then
                Obj_DuePyblAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Obj_DuePyblAmt
        End Get
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Obj_DuePyblAmt = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property DscntApldAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            If Obj_DscntApldAmt Is Nothing Then
                Obj_DscntApldAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Obj_DscntApldAmt
        End Get
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Obj_DscntApldAmt = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CdtNoteAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            If Obj_CdtNoteAmt Is Nothing Then
                Obj_CdtNoteAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Obj_CdtNoteAmt
        End Get
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Obj_CdtNoteAmt = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property TaxAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            If Obj_TaxAmt Is Nothing Then
                Obj_TaxAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Obj_TaxAmt
        End Get
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Obj_TaxAmt = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property AdjstmntAmtAndRsnCollection() As DocumentAdjustment1Collection
        Get
            ' Unlike the amounts, creating the collection here adds no output by itself, since an
            ' empty flattened collection writes no element. Adjustments appear only once items are
            ' added.
            If (Obj_AdjstmntAmtAndRsnCollection Is Nothing) Then
                Obj_AdjstmntAmtAndRsnCollection = New DocumentAdjustment1Collection
            End If
            Return (Obj_AdjstmntAmtAndRsnCollection)
        End Get
        Set(ByVal Value As DocumentAdjustment1Collection)
            Obj_AdjstmntAmtAndRsnCollection = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property RmtdAmt() As ActiveOrHistoricCurrencyAndAmount
        Get
            ' The same lazy rule as the other amounts applies: the remitted amount is written once
            ' this getter has run, even if nothing was stored in the object.
            If Obj_RmtdAmt Is Nothing Then
                Obj_RmtdAmt = New ActiveOrHistoricCurrencyAndAmount
            End If
            Return Obj_RmtdAmt
        End Get
        Set(ByVal Value As ActiveOrHistoricCurrencyAndAmount)
            Obj_RmtdAmt = Value
        End Set
    End Property
    ''' <summary>
    ''' No field is initialised, so a new instance contributes no child elements until amounts are
    ''' read, assigned or deserialized.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace

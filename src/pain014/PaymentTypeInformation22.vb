' Describes how a payment is to be processed: priority, clearing channel, service level, local
' instrument, sequence type and category purpose. The three enumeration members have Specified
' flags that the serializer checks, and each enumeration setter raises its flag, so an enum
' appears in the XML only after it is assigned. The three choice-typed members are instead present
' whenever their field is not Nothing, which their getters bring about by creating empty objects
' on first read. MakeSchemaCompliant does nothing.
Option Strict Off
Imports System
Imports System.Xml.Serialization

Namespace pain014
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlType("PaymentTypeInformation22", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Public Class PaymentTypeInformation22
    ''' <summary>
    ''' As an enumeration field, InstrPrty is never Nothing; it holds the enum's default until it is
    ''' set. That is why its presence is tracked by __InstrPrtySpecified instead.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("InstrPrty", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __InstrPrty As Priority2Code

    ''' <summary>
    ''' The serializer links this flag to __InstrPrty by the Specified suffix. It writes InstrPrty
    ''' only while the flag is True, and sets the flag to True when it reads the element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __InstrPrtySpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("ClrChanl", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ClrChanl As ClearingChannel2Code

    ''' <summary>
    ''' Works the same way as __InstrPrtySpecified, but for ClrChanl.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ClrChanlSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("SvcLvl", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(ServiceLevel8Choice), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SvcLvl As ServiceLevel8Choice

    <System.Xml.Serialization.XmlElementAttribute("LclInstrm", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(LocalInstrument2Choice), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __LclInstrm As LocalInstrument2Choice

    <System.Xml.Serialization.XmlElementAttribute("SeqTp", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SeqTp As SequenceType1Code

    ''' <summary>
    ''' The same Specified pairing, here for SeqTp.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SeqTpSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute("CtgyPurp", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(CategoryPurpose1Choice), IsNullable:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtgyPurp As CategoryPurpose1Choice

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property InstrPrty() As Priority2Code
        Set(ByVal Value As Priority2Code)
            __InstrPrty = Value
            ' Assigning any value, even the default, raises the flag. No property clears it, so to
            ' drop InstrPrty from the output, set __InstrPrtySpecified to False directly.
            __InstrPrtySpecified = True
        End Set
        Get
            ' The getter does not look at the flag, so it returns the default value even when
            ' InstrPrty will not be written.
            Return __InstrPrty
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property ClrChanl() As ClearingChannel2Code
        Set(ByVal Value As ClearingChannel2Code)
            __ClrChanl = Value
            __ClrChanlSpecified = True
        End Set
        Get
            Return __ClrChanl
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property SvcLvl() As ServiceLevel8Choice
        Set(ByVal Value As ServiceLevel8Choice)
            __SvcLvl = Value
        End Set
        Get
            ' SvcLvl, LclInstrm and CtgyPurp differ from the enum members: reading them stores a
            ' new empty choice object, which is then serialized, so a read alone adds the element.
            If __SvcLvl Is Nothing Then
                __SvcLvl = New ServiceLevel8Choice()
            End If
            Return __SvcLvl
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property LclInstrm() As LocalInstrument2Choice
        Set(ByVal Value As LocalInstrument2Choice)
            __LclInstrm = Value
        End Set
        Get
            If __LclInstrm Is Nothing Then
                __LclInstrm = New LocalInstrument2Choice()
            End If
            Return __LclInstrm
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property SeqTp() As SequenceType1Code
        Set(ByVal Value As SequenceType1Code)
            __SeqTp = Value
            __SeqTpSpecified = True
        End Set
        Get
            Return __SeqTp
        End Get
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CtgyPurp() As CategoryPurpose1Choice
        Set(ByVal Value As CategoryPurpose1Choice)
            __CtgyPurp = Value
        End Set
        Get
            If __CtgyPurp Is Nothing Then
                __CtgyPurp = New CategoryPurpose1Choice()
            End If
            Return __CtgyPurp
        End Get
    End Property

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Empty: the choice children under SvcLvl, LclInstrm and CtgyPurp are not visited, and no flag
    ''' is changed.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub 'MakeSchemaCompliant
End Class
End Namespace

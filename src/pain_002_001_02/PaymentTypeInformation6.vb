' Collects how a payment is to be processed: an instruction priority, a service level, a clearing
' channel, a local instrument, a sequence type and a category purpose. Four of these are
' enumerations, each with a Boolean companion field carrying the Specified suffix. XmlSerializer
' consults that flag and writes the element only while it is True, and the property setters raise
' it. The other two, SvcLvl and LclInstrm, are objects that the getters create on first read and
' that are omitted while Nothing.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="PaymentTypeInformation6", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class PaymentTypeInformation6

        ''' <summary>
        ''' An enum field holds 0 on a new instance; with __InstrPrtySpecified False that default is
        ''' not written, so an unset priority and an explicitly assigned zero-valued member can be
        ''' told apart only through the flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("InstrPrty", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __InstrPrty As Priority2Code

        ''' <summary>
        ''' Raised by the InstrPrty setter or by deserializing an InstrPrty element; nothing in this
        ''' class lowers it again, so dropping the element after it was set means assigning False to
        ''' this field.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __InstrPrtySpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("SvcLvl", Type:=GetType(ServiceLevel2Choice), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SvcLvl As ServiceLevel2Choice

        <System.Xml.Serialization.XmlElementAttribute("ClrChanl", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ClrChanl As ClearingChannel2Code

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ClrChanlSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("LclInstrm", Type:=GetType(LocalInstrument1Choice), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __LclInstrm As LocalInstrument1Choice

        <System.Xml.Serialization.XmlElementAttribute("SeqTp", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SeqTp As SequenceType1Code

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SeqTpSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("CtgyPurp", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CtgyPurp As PaymentCategoryPurpose1Code

        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CtgyPurpSpecified As Boolean

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstrPrty() As Priority2Code
            Get
                Return __InstrPrty
            End Get
            Set(ByVal value As Priority2Code)
                __InstrPrty = value
                ' For instance, assigning InstrPrty updates both fields, and the element then
                ' appears in the output; reading InstrPrty never changes the flag.
                __InstrPrtySpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SvcLvl() As ServiceLevel2Choice
            Get
                ' Reading SvcLvl just to check its content creates and keeps an empty
                ' ServiceLevel2Choice, which then serializes as an SvcLvl element.
                If __SvcLvl Is Nothing Then __SvcLvl = New ServiceLevel2Choice()
                Return __SvcLvl
            End Get
            Set(ByVal value As ServiceLevel2Choice)
                __SvcLvl = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ClrChanl() As ClearingChannel2Code
            Get
                Return __ClrChanl
            End Get
            Set(ByVal value As ClearingChannel2Code)
                __ClrChanl = value
                ' As with InstrPrty, the flag, not the enum value, decides whether ClrChanl is
                ' written.
                __ClrChanlSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property LclInstrm() As LocalInstrument1Choice
            Get
                ' As with SvcLvl, the first read stores a new LocalInstrument1Choice in the field.
                If __LclInstrm Is Nothing Then __LclInstrm = New LocalInstrument1Choice()
                Return __LclInstrm
            End Get
            Set(ByVal value As LocalInstrument1Choice)
                __LclInstrm = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SeqTp() As SequenceType1Code
            Get
                Return __SeqTp
            End Get
            Set(ByVal value As SequenceType1Code)
                __SeqTp = value
                ' SeqTp and the following CtgyPurp follow the same rule; assigning __SeqTp
                ' directly skips this line and leaves the element out.
                __SeqTpSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CtgyPurp() As PaymentCategoryPurpose1Code
            Get
                Return __CtgyPurp
            End Get
            Set(ByVal value As PaymentCategoryPurpose1Code)
                __CtgyPurp = value
                __CtgyPurpSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' The body is empty: neither the enum flags nor the two choice objects are checked or
        ''' adjusted here.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

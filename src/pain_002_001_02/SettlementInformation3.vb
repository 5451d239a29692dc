' Describes how a payment settles: a method code, a settlement account, a clearing system, and
' three reimbursement agents (instructing, instructed and third), each paired with an account. The
' method is an enum with the __SttlmMtdSpecified flag, which XmlSerializer checks before writing
' SttlmMtd; the setter raises it. Every other member is an object whose getter creates and stores
' an empty instance when the field is Nothing, and fields left Nothing are omitted from the
' output. Agents use BranchAndFinancialInstitutionIdentification3 and accounts use CashAccount7,
' so the three agent/account pairs share one shape.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace pain_002_001_02
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="SettlementInformation3", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class SettlementInformation3

        ''' <summary>
        ''' A new instance holds 0 here; the value reaches the output only once the companion flag
        ''' is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SttlmMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SttlmMtd As SettlementMethod1Code

        ''' <summary>
        ''' Raised by the SttlmMtd setter or when a SttlmMtd element is deserialized. The serializer
        ''' finds it by the value field's name plus Specified, so the two fields must be renamed
        ''' together. The XML element name comes from the attribute string, not the field name.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SttlmMtdSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("SttlmAcct", Type:=GetType(CashAccount7), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SttlmAcct As CashAccount7

        <System.Xml.Serialization.XmlElementAttribute("ClrSys", Type:=GetType(ClearingSystemIdentification1Choice), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ClrSys As ClearingSystemIdentification1Choice

        ''' <summary>
        ''' Each agent field has a matching account field, but the code does not tie them together:
        ''' setting an agent neither creates nor requires its account, and either can be written
        ''' without the other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("InstgRmbrsmntAgt", Type:=GetType(BranchAndFinancialInstitutionIdentification3), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __InstgRmbrsmntAgt As BranchAndFinancialInstitutionIdentification3

        <System.Xml.Serialization.XmlElementAttribute("InstgRmbrsmntAgtAcct", Type:=GetType(CashAccount7), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __InstgRmbrsmntAgtAcct As CashAccount7

        <System.Xml.Serialization.XmlElementAttribute("InstdRmbrsmntAgt", Type:=GetType(BranchAndFinancialInstitutionIdentification3), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __InstdRmbrsmntAgt As BranchAndFinancialInstitutionIdentification3

        <System.Xml.Serialization.XmlElementAttribute("InstdRmbrsmntAgtAcct", Type:=GetType(CashAccount7), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __InstdRmbrsmntAgtAcct As CashAccount7

        <System.Xml.Serialization.XmlElementAttribute("ThrdRmbrsmntAgt", Type:=GetType(BranchAndFinancialInstitutionIdentification3), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ThrdRmbrsmntAgt As BranchAndFinancialInstitutionIdentification3

        <System.Xml.Serialization.XmlElementAttribute("ThrdRmbrsmntAgtAcct", Type:=GetType(CashAccount7), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __ThrdRmbrsmntAgtAcct As CashAccount7

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SttlmMtd() As SettlementMethod1Code
            Get
                Return __SttlmMtd
            End Get
            Set(ByVal value As SettlementMethod1Code)
                ' Assigning through SttlmMtd is what makes the method appear in the output. For
                ' example, after deserializing a document with no SttlmMtd, __SttlmMtd is 0 and
                ' the flag is False; assigning SttlmMtd then stores the new value and sets the
                ' flag to True.
                __SttlmMtd = value
                __SttlmMtdSpecified = True
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SttlmAcct() As CashAccount7
            Get
                ' Reading SttlmAcct when none was set creates and keeps an empty CashAccount7. A
                ' check such as x.SttlmAcct IsNot Nothing is therefore always True and leaves an
                ' empty SttlmAcct element behind, so compare __SttlmAcct instead.
                If __SttlmAcct Is Nothing Then __SttlmAcct = New CashAccount7()
                Return __SttlmAcct
            End Get
            Set(ByVal value As CashAccount7)
                __SttlmAcct = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ClrSys() As ClearingSystemIdentification1Choice
            Get
                ' On first read ClrSys yields a ClearingSystemIdentification1Choice with Prtry
                ' Nothing and __ClrSysIdSpecified False, which serializes as an empty ClrSys
                ' element.
                If __ClrSys Is Nothing Then __ClrSys = New ClearingSystemIdentification1Choice()
                Return __ClrSys
            End Get
            Set(ByVal value As ClearingSystemIdentification1Choice)
                __ClrSys = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstgRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification3
            Get
                ' A fresh BranchAndFinancialInstitutionIdentification3 is stored on first read, so
                ' the instructing agent element is written from then on.
                If __InstgRmbrsmntAgt Is Nothing Then __InstgRmbrsmntAgt = New BranchAndFinancialInstitutionIdentification3()
                Return __InstgRmbrsmntAgt
            End Get
            Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
                __InstgRmbrsmntAgt = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstgRmbrsmntAgtAcct() As CashAccount7
            Get
                ' Reading the instructing agent's account creates it independently of
                ' __InstgRmbrsmntAgt, so an account element can appear with no agent.
                If __InstgRmbrsmntAgtAcct Is Nothing Then __InstgRmbrsmntAgtAcct = New CashAccount7()
                Return __InstgRmbrsmntAgtAcct
            End Get
            Set(ByVal value As CashAccount7)
                __InstgRmbrsmntAgtAcct = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstdRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification3
            Get
                ' The instructed agent and its account, in the next property, follow the same
                ' creation rule as the instructing pair.
                If __InstdRmbrsmntAgt Is Nothing Then __InstdRmbrsmntAgt = New BranchAndFinancialInstitutionIdentification3()
                Return __InstdRmbrsmntAgt
            End Get
            Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
                __InstdRmbrsmntAgt = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstdRmbrsmntAgtAcct() As CashAccount7
            Get
                If __InstdRmbrsmntAgtAcct Is Nothing Then __InstdRmbrsmntAgtAcct = New CashAccount7()
                Return __InstdRmbrsmntAgtAcct
            End Get
            Set(ByVal value As CashAccount7)
                __InstdRmbrsmntAgtAcct = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ThrdRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification3
            Get
                ' The third agent works the same way. Reading all eight object properties, for
                ' instance to copy them, would create all eight elements, even on an instance read
                ' from a document that had none.
                If __ThrdRmbrsmntAgt Is Nothing Then __ThrdRmbrsmntAgt = New BranchAndFinancialInstitutionIdentification3()
                Return __ThrdRmbrsmntAgt
            End Get
            Set(ByVal value As BranchAndFinancialInstitutionIdentification3)
                __ThrdRmbrsmntAgt = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ThrdRmbrsmntAgtAcct() As CashAccount7
            Get
                If __ThrdRmbrsmntAgtAcct Is Nothing Then __ThrdRmbrsmntAgtAcct = New CashAccount7()
                Return __ThrdRmbrsmntAgtAcct
            End Get
            Set(ByVal value As CashAccount7)
                __ThrdRmbrsmntAgtAcct = value
            End Set
        End Property

        ''' <summary>
        ''' The body is empty: it reads none of the eight object properties, so it creates nothing
        ''' and never reaches the agents' or accounts' own methods.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
End Namespace

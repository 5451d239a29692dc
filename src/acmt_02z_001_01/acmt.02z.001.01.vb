' Defines XML-serializable data classes for the acmt.02z.001.01 Report namespace, each made of
' private fields and plain getter/setter pairs with no logic of their own. TransactionParty2
' groups the debtor and creditor parties and their accounts. Each party is a PartyIdentification32
' whose Id holds a Party6Choice. The choice classes keep a single untyped Item, and its runtime
' type decides which XML element the serializer writes. Optional value-type elements are paired
' with a Specified flag that callers must keep in step with the value, because no setter here
' updates it.
Imports CashAccountType4Code = SoldeLia.pain014.CashAccountType4Code
Imports CreditDebitCode = SoldeLia.pain014.CreditDebitCode
Imports DocumentType3Code = SoldeLia.pain014.DocumentType3Code
Imports DocumentType5Code = SoldeLia.pain014.DocumentType5Code
Namespace acmt_02z_001_01


''' <summary>
''' Holds either a code or a proprietary text. XmlSerializer picks the element name from Item's
''' runtime type, so a DocumentType3Code value is written as Cd and a String as Prtry.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class CreditorReferenceType1Choice
    
    ''' <summary>
    ''' Nothing here means neither Cd nor Prtry is written.
    ''' </summary>
    Private itemField As Object
    
    ''' <summary>
    ''' Assigning any type other than the two mapped here makes XmlSerializer fail when it writes
    ''' this object.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cd", GetType(DocumentType3Code)),  _
     System.Xml.Serialization.XmlElementAttribute("Prtry", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

''' <summary>
''' An adjustment amount with an optional credit/debit direction, a reason and free text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class DocumentAdjustment1
    
    Private amtField As ActiveOrHistoricCurrencyAndAmount
    
    Private cdtDbtIndField As CreditDebitCode
    
    Private cdtDbtIndFieldSpecified As Boolean
    
    Private rsnField As String
    
    Private addtlInfField As String
    
    Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
        Get
            Return Me.amtField
        End Get
        Set
            Me.amtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' CreditDebitCode is a value type, so it always holds some value. It is written only when
    ''' CdtDbtIndSpecified is True, and this setter does not change that flag. For example,
    ''' assigning CdtDbtInd alone still leaves the element out of the XML.
    ''' </summary>
    Public Property CdtDbtInd() As CreditDebitCode
        Get
            Return Me.cdtDbtIndField
        End Get
        Set
            Me.cdtDbtIndField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this flag by its name and uses it to decide whether to write CdtDbtInd.
    ''' On reading, it sets the flag True when the element is present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CdtDbtIndSpecified() As Boolean
        Get
            Return Me.cdtDbtIndFieldSpecified
        End Get
        Set
            Me.cdtDbtIndFieldSpecified = value
        End Set
    End Property
    
    Public Property Rsn() As String
        Get
            Return Me.rsnField
        End Get
        Set
            Me.rsnField = value
        End Set
    End Property
    
    Public Property AddtlInf() As String
        Get
            Return Me.addtlInfField
        End Get
        Set
            Me.addtlInfField = value
        End Set
    End Property
End Class

''' <summary>
''' Uses the same choice pattern as CreditorReferenceType1Choice, but the code type is
''' DocumentType5Code.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class ReferredDocumentType1Choice
    
    Private itemField As Object
    
    <System.Xml.Serialization.XmlElementAttribute("Cd", GetType(DocumentType5Code)),  _
     System.Xml.Serialization.XmlElementAttribute("Prtry", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class ReferredDocumentInformation3
    
    Private tpField As ReferredDocumentType2
    
    Private nbField As String
    
    ''' <summary>
    ''' As a value type this starts at Date's default (the year 1, January 1). It carries meaning
    ''' only when RltdDtSpecified is True.
    ''' </summary>
    Private rltdDtField As Date
    
    Private rltdDtFieldSpecified As Boolean
    
    Public Property Tp() As ReferredDocumentType2
        Get
            Return Me.tpField
        End Get
        Set
            Me.tpField = value
        End Set
    End Property
    
    Public Property Nb() As String
        Get
            Return Me.nbField
        End Get
        Set
            Me.nbField = value
        End Set
    End Property
    
    ''' <summary>
    ''' With DataType date only the calendar day is written, so any time-of-day part is dropped on
    ''' output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property RltdDt() As Date
        Get
            Return Me.rltdDtField
        End Get
        Set
            Me.rltdDtField = value
        End Set
    End Property
    
    ''' <summary>
    ''' This must be set True together with RltdDt, or the date is left out of the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property RltdDtSpecified() As Boolean
        Get
            Return Me.rltdDtFieldSpecified
        End Get
        Set
            Me.rltdDtFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Describes a person or organisation and is reused for all four party roles in TransactionParty2.
''' Unlike PartyIdentification43, these getters do not create missing objects. Reading PstlAdr, Id
''' or CtctDtls before assigning them returns Nothing, so callers must check or assign first.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class PartyIdentification32
    
    Private nmField As String
    
    Private pstlAdrField As PostalAddress6
    
    Private idField As Party6Choice
    
    Private ctryOfResField As String
    
    Private ctctDtlsField As ContactDetails2
    
    Public Property Nm() As String
        Get
            Return Me.nmField
        End Get
        Set
            Me.nmField = value
        End Set
    End Property
    
    Public Property PstlAdr() As PostalAddress6
        Get
            Return Me.pstlAdrField
        End Get
        Set
            Me.pstlAdrField = value
        End Set
    End Property
    
    Public Property Id() As Party6Choice
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    Public Property CtryOfRes() As String
        Get
            Return Me.ctryOfResField
        End Get
        Set
            Me.ctryOfResField = value
        End Set
    End Property
    
    Public Property CtctDtls() As ContactDetails2
        Get
            Return Me.ctctDtlsField
        End Get
        Set
            Me.ctctDtlsField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class Party6Choice
    
    Private itemField As Object
    
    ''' <summary>
    ''' OrgId carries an OrganisationIdentification4 and PrvtId carries a PersonIdentification5.
    ''' Because one Item holds one object, a party is written as either an organisation or a person,
    ''' not both.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("OrgId", GetType(OrganisationIdentification4)),  _
     System.Xml.Serialization.XmlElementAttribute("PrvtId", GetType(PersonIdentification5))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class RemittanceInformation5
    
    Private ustrdField() As String
    
    Private strdField() As StructuredRemittanceInformation7
    
    ''' <summary>
    ''' This is an unwrapped array, so each entry becomes its own Ustrd sibling element with no
    ''' enclosing element. For example, {"a", "b"} yields two Ustrd elements, while Nothing or an
    ''' empty array yields none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Ustrd")>  _
    Public Property Ustrd() As String()
        Get
            Return Me.ustrdField
        End Get
        Set
            Me.ustrdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serialized the same unwrapped way as Ustrd. The two arrays are separate fields, so both may
    ''' be filled at once.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Strd")>  _
    Public Property Strd() As StructuredRemittanceInformation7()
        Get
            Return Me.strdField
        End Get
        Set
            Me.strdField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class CashAccountType2
    
    Private itemField As Object
    
    ''' <summary>
    ''' A CashAccountType4Code value is written as Cd and a String as Prtry. Any other type fails at
    ''' serialization.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cd", GetType(CashAccountType4Code)),  _
     System.Xml.Serialization.XmlElementAttribute("Prtry", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

''' <summary>
''' Collects the debtor and creditor sides, each with a party, an account and an ultimate party.
''' Every role is optional here: an unset role is Nothing and is not written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class TransactionParty2
    
    ''' <summary>
    ''' The properties store references. If one PartyIdentification32 instance is assigned to
    ''' several roles, a change made through one role shows in the others, and the instance is
    ''' written once per role.
    ''' </summary>
    Private dbtrField As PartyIdentification32
    
    Private dbtrAcctField As CashAccount16
    
    Private ultmtDbtrField As PartyIdentification32
    
    Private cdtrField As PartyIdentification32
    
    Private cdtrAcctField As CashAccount16
    
    Private ultmtCdtrField As PartyIdentification32
    
    Public Property Dbtr() As PartyIdentification32
        Get
            Return Me.dbtrField
        End Get
        Set
            Me.dbtrField = value
        End Set
    End Property
    
    Public Property DbtrAcct() As CashAccount16
        Get
            Return Me.dbtrAcctField
        End Get
        Set
            Me.dbtrAcctField = value
        End Set
    End Property
    
    Public Property UltmtDbtr() As PartyIdentification32
        Get
            Return Me.ultmtDbtrField
        End Get
        Set
            Me.ultmtDbtrField = value
        End Set
    End Property
    
    Public Property Cdtr() As PartyIdentification32
        Get
            Return Me.cdtrField
        End Get
        Set
            Me.cdtrField = value
        End Set
    End Property
    
    Public Property CdtrAcct() As CashAccount16
        Get
            Return Me.cdtrAcctField
        End Get
        Set
            Me.cdtrAcctField = value
        End Set
    End Property
    
    Public Property UltmtCdtr() As PartyIdentification32
        Get
            Return Me.ultmtCdtrField
        End Get
        Set
            Me.ultmtCdtrField = value
        End Set
    End Property
End Class

End Namespace

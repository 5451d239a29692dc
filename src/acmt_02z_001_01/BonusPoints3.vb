' Plain data classes for the transaction-detail and totals parts of an XML report, read and
' written by XmlSerializer in the acmt.02z.001.01 Report namespace. TotalTransactions2 is the root
' of the totals: it holds one NumberAndSumOfTransactions2 for all entries, one
' NumberAndSumOfTransactions1 each for credit and debit entries, and an array of
' TotalsPerBankTransactionCode2, each of which can hold its own availability array. Every property
' only stores and returns its backing field, with no checks. Each optional value-type element is
' paired with an XmlIgnore'd Specified flag, and the serializer writes that element only when its
' flag is True.
Option Explicit On
Option Strict On

Imports CreditDebitCode = SoldeLia.pain014.CreditDebitCode
Namespace acmt_02z_001_01
	
'''<summary>
''' Generated from XSD.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class TransactionDetails
	
	''' <summary>
	''' Every member here is a reference type, so one left as Nothing is omitted from the written
	''' XML.
	''' </summary>
	Private bkTxCdField As BankTransactionCodeStructure4
	
	Private refsField As TransactionDetailsReferences
	
	Private rltdPtiesField As TransactionParty2
	
	Private rltdAgtsField As TransactionAgents2
	
	Private rmtInfField As RemittanceInformation5
	
	''' <summary>
	''' Plain string with no length or pattern check, so the serializer writes whatever text is
	''' assigned.
	''' </summary>
	Private addtlNtryInfField As String
	
	Public Sub New()
		MyBase.New
	End Sub
	
	Public Property BkTxCd() As BankTransactionCodeStructure4
		Get
			Return Me.bkTxCdField
		End Get
		Set
			Me.bkTxCdField = value
		End Set
	End Property
	
	Public Property Refs() As TransactionDetailsReferences
		Get
			Return Me.refsField
		End Get
		Set
			Me.refsField = value
		End Set
	End Property
	
	Public Property RltdPties() As TransactionParty2
		Get
			Return Me.rltdPtiesField
		End Get
		Set
			Me.rltdPtiesField = value
		End Set
	End Property
	
	Public Property RltdAgts() As TransactionAgents2
		Get
			Return Me.rltdAgtsField
		End Get
		Set
			Me.rltdAgtsField = value
		End Set
	End Property
	
	Public Property RmtInf() As RemittanceInformation5
		Get
			Return Me.rmtInfField
		End Get
		Set
			Me.rmtInfField = value
		End Set
	End Property
	
	Public Property AddtlNtryInf() As String
		Get
			Return Me.addtlNtryInfField
		End Get
		Set
			Me.addtlNtryInfField = value
		End Set
	End Property
End Class

'''<summary>
''' Generated from XSD.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class CashBalanceAvailabilityDate1
	
	''' <summary>
	''' Holds one branch of a two-way choice: a Date is written as an ActlDt element and a String as
	''' NbOfDays. For example, Item = "2" writes NbOfDays with the text 2, and a Date writes ActlDt
	''' as a date with no time of day. A value of any other type makes serialization fail.
	''' </summary>
	Private itemField As Object
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<System.Xml.Serialization.XmlElementAttribute("ActlDt", GetType(Date), DataType:="date"),  _
	 System.Xml.Serialization.XmlElementAttribute("NbOfDays", GetType(String))>  _
	Public Property Item() As Object
		Get
			Return Me.itemField
		End Get
		Set
			Me.itemField = value
		End Set
	End Property
End Class

'''<summary>
''' Generated from XSD.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class TotalsPerBankTransactionCode2
	
	''' <summary>
	''' The entry count is kept as text, not as a number, so it is written exactly as assigned.
	''' </summary>
	Private nbOfNtriesField As String
	
	''' <summary>
	''' Decimal can never be Nothing, so presence is decided by sumFieldSpecified alone. For
	''' example, Sum = 10.5 with SumSpecified False writes no Sum element. On read, the serializer
	''' sets the flag to True when the element is present.
	''' </summary>
	Private sumField As Decimal
	
	Private sumFieldSpecified As Boolean
	
	Private ttlNetNtryAmtField As Decimal
	
	Private ttlNetNtryAmtFieldSpecified As Boolean
	
	''' <summary>
	''' The type comes from the pain014 namespace through the import alias. Setting CdtDbtInd does
	''' not set cdtDbtIndFieldSpecified, so both must be assigned for the element to be written.
	''' </summary>
	Private cdtDbtIndField As CreditDebitCode
	
	Private cdtDbtIndFieldSpecified As Boolean
	
	''' <summary>
	''' A False value is written only when fcstIndFieldSpecified is True. When the flag is False,
	''' the element is absent whatever the value is.
	''' </summary>
	Private fcstIndField As Boolean
	
	Private fcstIndFieldSpecified As Boolean
	
	Private bkTxCdField As BankTransactionCodeStructure4
	
	''' <summary>
	''' Nothing and an empty array both write no Avlbty elements.
	''' </summary>
	Private avlbtyField() As CashBalanceAvailability2
	
	''' <summary>
	''' All Specified flags start False, so a new instance writes none of its optional value-type
	''' elements until the caller sets the matching flags.
	''' </summary>
	Public Sub New()
		MyBase.New
	End Sub
	
	Public Property NbOfNtries() As String
		Get
			Return Me.nbOfNtriesField
		End Get
		Set
			Me.nbOfNtriesField = value
		End Set
	End Property
	
	Public Property Sum() As Decimal
		Get
			Return Me.sumField
		End Get
		Set
			Me.sumField = value
		End Set
	End Property
	
	''' <summary>
	''' XmlIgnore keeps the flag out of the XML. XmlSerializer still finds it by its name, the
	''' property name followed by Specified, and uses it to decide whether to write Sum.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property SumSpecified() As Boolean
		Get
			Return Me.sumFieldSpecified
		End Get
		Set
			Me.sumFieldSpecified = value
		End Set
	End Property
	
	Public Property TtlNetNtryAmt() As Decimal
		Get
			Return Me.ttlNetNtryAmtField
		End Get
		Set
			Me.ttlNetNtryAmtField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TtlNetNtryAmtSpecified() As Boolean
		Get
			Return Me.ttlNetNtryAmtFieldSpecified
		End Get
		Set
			Me.ttlNetNtryAmtFieldSpecified = value
		End Set
	End Property
	
	Public Property CdtDbtInd() As CreditDebitCode
		Get
			Return Me.cdtDbtIndField
		End Get
		Set
			Me.cdtDbtIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property CdtDbtIndSpecified() As Boolean
		Get
			Return Me.cdtDbtIndFieldSpecified
		End Get
		Set
			Me.cdtDbtIndFieldSpecified = value
		End Set
	End Property
	
	Public Property FcstInd() As Boolean
		Get
			Return Me.fcstIndField
		End Get
		Set
			Me.fcstIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property FcstIndSpecified() As Boolean
		Get
			Return Me.fcstIndFieldSpecified
		End Get
		Set
			Me.fcstIndFieldSpecified = value
		End Set
	End Property
	
	Public Property BkTxCd() As BankTransactionCodeStructure4
		Get
			Return Me.bkTxCdField
		End Get
		Set
			Me.bkTxCdField = value
		End Set
	End Property
	
	''' <summary>
	''' Because the attribute sits on an array property, each item becomes its own Avlbty element
	''' directly under the parent, with no wrapping element.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Avlbty")>  _
	Public Property Avlbty() As CashBalanceAvailability2()
		Get
			Return Me.avlbtyField
		End Get
		Set
			Me.avlbtyField = value
		End Set
	End Property
End Class

'''<summary>
''' Generated from XSD.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class NumberAndSumOfTransactions1
	
	''' <summary>
	''' Smaller totals form used for the credit and debit totals of TotalTransactions2. It holds a
	''' count and an optional sum, with no net amount or indicator.
	''' </summary>
	Private nbOfNtriesField As String
	
	Private sumField As Decimal
	
	Private sumFieldSpecified As Boolean
	
	Public Sub New()
		MyBase.New
	End Sub
	
	Public Property NbOfNtries() As String
		Get
			Return Me.nbOfNtriesField
		End Get
		Set
			Me.nbOfNtriesField = value
		End Set
	End Property
	
	Public Property Sum() As Decimal
		Get
			Return Me.sumField
		End Get
		Set
			Me.sumField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property SumSpecified() As Boolean
		Get
			Return Me.sumFieldSpecified
		End Get
		Set
			Me.sumFieldSpecified = value
		End Set
	End Property
End Class

'''<summary>
''' Generated from XSD.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class NumberAndSumOfTransactions2
	
	Private nbOfNtriesField As String
	
	Private sumField As Decimal
	
	Private sumFieldSpecified As Boolean
	
	''' <summary>
	''' The net amount and its credit/debit indicator have separate flags, so either can be written
	''' without the other. Callers that need both must set both flags.
	''' </summary>
	Private ttlNetNtryAmtField As Decimal
	
	Private ttlNetNtryAmtFieldSpecified As Boolean
	
	Private cdtDbtIndField As CreditDebitCode
	
	Private cdtDbtIndFieldSpecified As Boolean
	
	Public Sub New()
		MyBase.New
	End Sub
	
	Public Property NbOfNtries() As String
		Get
			Return Me.nbOfNtriesField
		End Get
		Set
			Me.nbOfNtriesField = value
		End Set
	End Property
	
	Public Property Sum() As Decimal
		Get
			Return Me.sumField
		End Get
		Set
			Me.sumField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property SumSpecified() As Boolean
		Get
			Return Me.sumFieldSpecified
		End Get
		Set
			Me.sumFieldSpecified = value
		End Set
	End Property
	
	Public Property TtlNetNtryAmt() As Decimal
		Get
			Return Me.ttlNetNtryAmtField
		End Get
		Set
			Me.ttlNetNtryAmtField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TtlNetNtryAmtSpecified() As Boolean
		Get
			Return Me.ttlNetNtryAmtFieldSpecified
		End Get
		Set
			Me.ttlNetNtryAmtFieldSpecified = value
		End Set
	End Property
	
	Public Property CdtDbtInd() As CreditDebitCode
		Get
			Return Me.cdtDbtIndField
		End Get
		Set
			Me.cdtDbtIndField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property CdtDbtIndSpecified() As Boolean
		Get
			Return Me.cdtDbtIndFieldSpecified
		End Get
		Set
			Me.cdtDbtIndFieldSpecified = value
		End Set
	End Property
End Class

'''<summary>
''' Generated from XSD.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:acmt.02z.001.01:Report")>  _
Public Class TotalTransactions2
	
	''' <summary>
	''' Uses the larger totals form, with a net amount and indicator, while the credit and debit
	''' totals below use the smaller one.
	''' </summary>
	Private ttlNtriesField As NumberAndSumOfTransactions2
	
	Private ttlCdtNtriesField As NumberAndSumOfTransactions1
	
	Private ttlDbtNtriesField As NumberAndSumOfTransactions1
	
	''' <summary>
	''' Nothing and an empty array both write no TtlNtriesPerBkTxCd elements. After a read with none
	''' present, the field is left Nothing rather than an empty array.
	''' </summary>
	Private ttlNtriesPerBkTxCdField() As TotalsPerBankTransactionCode2
	
	Public Sub New()
		MyBase.New
	End Sub
	
	Public Property TtlNtries() As NumberAndSumOfTransactions2
		Get
			Return Me.ttlNtriesField
		End Get
		Set
			Me.ttlNtriesField = value
		End Set
	End Property
	
	Public Property TtlCdtNtries() As NumberAndSumOfTransactions1
		Get
			Return Me.ttlCdtNtriesField
		End Get
		Set
			Me.ttlCdtNtriesField = value
		End Set
	End Property
	
	Public Property TtlDbtNtries() As NumberAndSumOfTransactions1
		Get
			Return Me.ttlDbtNtriesField
		End Get
		Set
			Me.ttlDbtNtriesField = value
		End Set
	End Property
	
	''' <summary>
	''' Each item is written as a separate TtlNtriesPerBkTxCd element with no wrapping element, in
	''' array order.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("TtlNtriesPerBkTxCd")>  _
	Public Property TtlNtriesPerBkTxCd() As TotalsPerBankTransactionCode2()
		Get
			Return Me.ttlNtriesPerBkTxCdField
		End Get
		Set
			Me.ttlNtriesPerBkTxCdField = value
		End Set
	End Property
End Class
End Namespace

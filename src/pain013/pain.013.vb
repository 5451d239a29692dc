' Defines XML-serializable classes for several types of the ISO 20022 pain.013.001.01 message, all
' in that schema's namespace with qualified element names. Each class keeps its data in public
' fields that XmlSerializer reads and writes. Same-named properties marked XmlIgnore wrap those
' fields: reference-typed getters create an empty child on first read, and enum or decimal setters
' raise a matching Specified flag that tells the serializer to emit the element.
' MakeSchemaCompliant methods walk a fixed set of children per class, forcing them into existence
' through those getters and recursing into them. A caller can therefore fill an object tree, call
' MakeSchemaCompliant on an outer object and then serialize. The choice classes pick the branch to
' recurse into by testing which backing field is already set.
Imports System.Xml.Serialization

Imports CreditDebitCode = SoldeLia.pain014.CreditDebitCode
Namespace pain013

    ''' <summary>
    ''' Holds an identifier, a method code, an electronic-address string and a postal
    ''' NameAndAddress10 under the RemittanceLocation2 XML type. EditorBrowsable Advanced only hides
    ''' the class and its fields from default IntelliSense lists; it has no effect on XmlSerializer.
    ''' </summary>
    <System.SerializableAttribute(), _
    XmlTypeAttribute(TypeName:="RemittanceLocation2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
    System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class RemittanceLocation2

        ''' <summary>
        ''' With IsNullable False, a Nothing value makes the serializer leave the RmtId element out
        ''' instead of writing an xsi:nil element. The same holds for every reference-typed field in
        ''' these classes.
        ''' </summary>
        <XmlElementAttribute(ElementName:="RmtId", IsNullable:=False, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RmtId As String

        ''' <summary>
        ''' This is a value-type enum, so it is never Nothing and always holds some member. Whether
        ''' RmtLctnMtd is written depends only on __RmtLctnMtdSpecified below, under XmlSerializer's
        ''' convention for a Boolean field named after the member plus Specified.
        ''' </summary>
        <XmlElementAttribute(ElementName:="RmtLctnMtd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RmtLctnMtd As RemittanceLocationMethod2Code

        ''' <summary>
        ''' Acts as the presence flag for __RmtLctnMtd. False suppresses the element on write, and
        ''' the serializer sets the flag to True when it reads the element back. XmlIgnore keeps the
        ''' flag itself out of the XML.
        ''' </summary>
        <XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RmtLctnMtdSpecified As Boolean

        <XmlElementAttribute(ElementName:="RmtLctnElctrncAdr", IsNullable:=False, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RmtLctnElctrncAdr As String

        ''' <summary>
        ''' The postal address child stays Nothing, and so is not serialized, until it is assigned
        ''' or until the RmtLctnPstlAdr getter is read.
        ''' </summary>
        <XmlElementAttribute(ElementName:="RmtLctnPstlAdr", IsNullable:=False, Type:=GetType(NameAndAddress10), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RmtLctnPstlAdr As NameAndAddress10

        ''' <summary>
        ''' Each property in these classes carries XmlIgnore, so only the backing field is
        ''' serialized and the element is not written twice.
        ''' </summary>
        <XmlIgnoreAttribute()> _
        Public Property RmtId() As String
            Set(ByVal value As String)
                __RmtId = value
            End Set
            Get
                Return __RmtId
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property RmtLctnMtd() As RemittanceLocationMethod2Code
            Set(ByVal value As RemittanceLocationMethod2Code)
                __RmtLctnMtd = value
                ' Raising the flag here is what makes a value set through the property appear in
                ' the XML. Assigning __RmtLctnMtd directly leaves the flag as it was, so the
                ' element stays out unless the flag is also set. Reading the property never
                ' changes the flag.
                __RmtLctnMtdSpecified = True
            End Set
            Get
                Return __RmtLctnMtd
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property RmtLctnElctrncAdr() As String
            Set(ByVal value As String)
                __RmtLctnElctrncAdr = value
            End Set
            Get
                Return __RmtLctnElctrncAdr
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property RmtLctnPstlAdr() As NameAndAddress10
            Set(ByVal value As NameAndAddress10)
                __RmtLctnPstlAdr = value
            End Set
            Get
                ' Reading the property when the field is unset stores a new empty
                ' NameAndAddress10. Even a read-only access therefore makes an RmtLctnPstlAdr
                ' element appear on the next serialization. Check __RmtLctnPstlAdr directly to
                ' test whether an address was set.
                If (Me.__RmtLctnPstlAdr Is Nothing) Then
                    Me.__RmtLctnPstlAdr = New NameAndAddress10()
                End If

                Return __RmtLctnPstlAdr
            End Get
        End Property

#Region "additional Code"

        ''' <summary>
        ''' XmlSerializer needs this public parameterless constructor to create instances when
        ''' reading. Fields start as Nothing, zero or False.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The body is empty, so a RemittanceLocation2 is not created, filled or changed by this
        ''' call, and its optional children keep whatever state they had.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Maps one credit-transfer transaction: payment identification, payment type, amount, charge
    ''' bearer, cheque, ultimate and direct parties, intermediary and creditor agents, creditor
    ''' account, instructions, purpose, regulatory reporting, tax, and related and structured
    ''' remittance data.
    ''' </summary>
    <System.SerializableAttribute(), _
    XmlTypeAttribute(TypeName:="CreditTransferTransactionInformation14", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
    System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class CreditTransferTransactionInformation14

        ''' <summary>
        ''' A reference-typed child like this is written only when non-null. The getters below
        ''' create such children on demand, so the first read decides presence as much as an
        ''' explicit assignment does.
        ''' </summary>
        <XmlElementAttribute(ElementName:="PmtId", IsNullable:=False, Type:=GetType(PaymentIdentification1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtId As PaymentIdentification1

        <XmlElementAttribute(ElementName:="PmtTpInf", IsNullable:=False, Type:=GetType(PaymentTypeInformation19), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PmtTpInf As PaymentTypeInformation19

        ''' <summary>
        ''' The amount is itself a choice type, and its own MakeSchemaCompliant picks the instructed
        ''' or the equivalent branch.
        ''' </summary>
        <XmlElementAttribute(ElementName:="Amt", IsNullable:=False, Type:=GetType(AmountType3Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Amt As AmountType3Choice

        ''' <summary>
        ''' The charge bearer enum is written only while __ChrgBrSpecified is True. The ChrgBr
        ''' setter arranges that, and deserialization does too when the element is present.
        ''' </summary>
        <XmlElementAttribute(ElementName:="ChrgBr", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ChrgBr As ChargeBearerType1Code

        <XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ChrgBrSpecified As Boolean

        ''' <summary>
        ''' The cheque instruction is optional and not touched by MakeSchemaCompliant. It appears in
        ''' the output only after it is assigned or its getter is read.
        ''' </summary>
        <XmlElementAttribute(ElementName:="ChqInstr", IsNullable:=False, Type:=GetType(Cheque6), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __ChqInstr As Cheque6

        ''' <summary>
        ''' The ultimate debtor, creditor and ultimate creditor all share PartyIdentification43, but
        ''' only Cdtr is forced into existence by MakeSchemaCompliant.
        ''' </summary>
        <XmlElementAttribute(ElementName:="UltmtDbtr", IsNullable:=False, Type:=GetType(PartyIdentification43), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __UltmtDbtr As PartyIdentification43

        ''' <summary>
        ''' There are three intermediary agent fields of the same type, each an independent optional
        ''' element. Nothing here ties IntrmyAgt2 or IntrmyAgt3 to IntrmyAgt1 being set.
        ''' </summary>
        <XmlElementAttribute(ElementName:="IntrmyAgt1", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification5), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __IntrmyAgt1 As BranchAndFinancialInstitutionIdentification5

        <XmlElementAttribute(ElementName:="IntrmyAgt2", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification5), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __IntrmyAgt2 As BranchAndFinancialInstitutionIdentification5

        <XmlElementAttribute(ElementName:="IntrmyAgt3", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification5), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __IntrmyAgt3 As BranchAndFinancialInstitutionIdentification5

        ''' <summary>
        ''' The creditor agent uses the same institution type as the intermediaries, but unlike them
        ''' it is created and adjusted by MakeSchemaCompliant.
        ''' </summary>
        <XmlElementAttribute(ElementName:="CdtrAgt", IsNullable:=False, Type:=GetType(BranchAndFinancialInstitutionIdentification5), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtrAgt As BranchAndFinancialInstitutionIdentification5

        <XmlElementAttribute(ElementName:="Cdtr", IsNullable:=False, Type:=GetType(PartyIdentification43), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Cdtr As PartyIdentification43

        ''' <summary>
        ''' The creditor account is optional here. It is written only if assigned or read through
        ''' CdtrAcct.
        ''' </summary>
        <XmlElementAttribute(ElementName:="CdtrAcct", IsNullable:=False, Type:=GetType(CashAccount16), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtrAcct As CashAccount16

        <XmlElementAttribute(ElementName:="UltmtCdtr", IsNullable:=False, Type:=GetType(PartyIdentification43), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __UltmtCdtr As PartyIdentification43

        ''' <summary>
        ''' The repeating instructions are held in a collection object. The Type argument names
        ''' InstructionForCreditorAgent1 as the item type written under the InstrForCdtrAgt element
        ''' name.
        ''' </summary>
        <XmlElementAttribute(ElementName:="InstrForCdtrAgt", IsNullable:=False, Type:=GetType(InstructionForCreditorAgent1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __InstrForCdtrAgtCollection As InstructionForCreditorAgent1Collection

        <XmlElementAttribute(ElementName:="Purp", IsNullable:=False, Type:=GetType(Purpose2Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Purp As Purpose2Choice

        ''' <summary>
        ''' Regulatory reporting entries are held in a collection, with RegulatoryReporting3 as the
        ''' item type under the RgltryRptg element name.
        ''' </summary>
        <XmlElementAttribute(ElementName:="RgltryRptg", IsNullable:=False, Type:=GetType(RegulatoryReporting3), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RgltryRptgCollection As RegulatoryReporting3Collection

        ''' <summary>
        ''' The tax block is optional and never created by MakeSchemaCompliant.
        ''' </summary>
        <XmlElementAttribute(ElementName:="Tax", IsNullable:=False, Type:=GetType(TaxInformation3), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Tax As TaxInformation3

        ''' <summary>
        ''' Related remittance entries reuse the RemittanceLocation2 type defined above, under the
        ''' RltdRmtInf element name.
        ''' </summary>
        <XmlElementAttribute(ElementName:="RltdRmtInf", IsNullable:=False, Type:=GetType(RemittanceLocation2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RltdRmtInfCollection As RemittanceLocation2Collection

        ''' <summary>
        ''' Structured or unstructured remittance information is a single optional child, unlike the
        ''' related-remittance collection above.
        ''' </summary>
        <XmlElementAttribute(ElementName:="RmtInf", IsNullable:=False, Type:=GetType(RemittanceInformation6), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RmtInf As RemittanceInformation6

        <XmlIgnoreAttribute()> _
        Public Property PmtId() As PaymentIdentification1
            Set(ByVal value As PaymentIdentification1)
                __PmtId = value
            End Set
            Get
                ' This getter follows the same lazy pattern as every reference-typed getter in the
                ' class. The first read stores a new empty object, and from then on the child is
                ' serialized even if nothing was filled in.
                If (Me.__PmtId Is Nothing) Then
                    Me.__PmtId = New PaymentIdentification1()
                End If

                Return __PmtId
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property PmtTpInf() As PaymentTypeInformation19
            Set(ByVal value As PaymentTypeInformation19)
                __PmtTpInf = value
            End Set
            Get
                If (Me.__PmtTpInf Is Nothing) Then
                    Me.__PmtTpInf = New PaymentTypeInformation19()
                End If

                Return __PmtTpInf
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property Amt() As AmountType3Choice
            Set(ByVal value As AmountType3Choice)
                __Amt = value
            End Set
            Get
                ' The amount choice is created empty here. Its branch (InstdAmt or EqvtAmt) is
                ' still unset until one of them is read or assigned.
                If (Me.__Amt Is Nothing) Then
                    Me.__Amt = New AmountType3Choice()
                End If

                Return __Amt
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property ChrgBr() As ChargeBearerType1Code
            Set(ByVal value As ChargeBearerType1Code)
                __ChrgBr = value
                ' This marks the charge bearer for output. Without it, a value assigned here would
                ' be left out just like the enum's default member.
                __ChrgBrSpecified = True
            End Set
            Get
                Return __ChrgBr
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property ChqInstr() As Cheque6
            Set(ByVal value As Cheque6)
                __ChqInstr = value
            End Set
            Get
                ' Code that only wants to check for a cheque should test __ChqInstr. Going through
                ' ChqInstr adds an empty ChqInstr element.
                If (Me.__ChqInstr Is Nothing) Then
                    Me.__ChqInstr = New Cheque6()
                End If

                Return __ChqInstr
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property UltmtDbtr() As PartyIdentification43
            Set(ByVal value As PartyIdentification43)
                __UltmtDbtr = value
            End Set
            Get
                If (Me.__UltmtDbtr Is Nothing) Then
                    Me.__UltmtDbtr = New PartyIdentification43()
                End If

                Return __UltmtDbtr
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property IntrmyAgt1() As BranchAndFinancialInstitutionIdentification5
            Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
                __IntrmyAgt1 = value
            End Set
            Get
                If (Me.__IntrmyAgt1 Is Nothing) Then
                    Me.__IntrmyAgt1 = New BranchAndFinancialInstitutionIdentification5()
                End If

                Return __IntrmyAgt1
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property IntrmyAgt2() As BranchAndFinancialInstitutionIdentification5
            Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
                __IntrmyAgt2 = value
            End Set
            Get
                If (Me.__IntrmyAgt2 Is Nothing) Then
                    Me.__IntrmyAgt2 = New BranchAndFinancialInstitutionIdentification5()
                End If

                Return __IntrmyAgt2
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property IntrmyAgt3() As BranchAndFinancialInstitutionIdentification5
            Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
                __IntrmyAgt3 = value
            End Set
            Get
                If (Me.__IntrmyAgt3 Is Nothing) Then
                    Me.__IntrmyAgt3 = New BranchAndFinancialInstitutionIdentification5()
                End If

                Return __IntrmyAgt3
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property CdtrAgt() As BranchAndFinancialInstitutionIdentification5
            Set(ByVal value As BranchAndFinancialInstitutionIdentification5)
                __CdtrAgt = value
            End Set
            Get
                If (Me.__CdtrAgt Is Nothing) Then
                    Me.__CdtrAgt = New BranchAndFinancialInstitutionIdentification5()
                End If

                Return __CdtrAgt
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property Cdtr() As PartyIdentification43
            Set(ByVal value As PartyIdentification43)
                __Cdtr = value
            End Set
            Get
                If (Me.__Cdtr Is Nothing) Then
                    Me.__Cdtr = New PartyIdentification43()
                End If

                Return __Cdtr
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property CdtrAcct() As CashAccount16
            Set(ByVal value As CashAccount16)
                __CdtrAcct = value
            End Set
            Get
                If (Me.__CdtrAcct Is Nothing) Then
                    Me.__CdtrAcct = New CashAccount16()
                End If

                Return __CdtrAcct
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property UltmtCdtr() As PartyIdentification43
            Set(ByVal value As PartyIdentification43)
                __UltmtCdtr = value
            End Set
            Get
                If (Me.__UltmtCdtr Is Nothing) Then
                    Me.__UltmtCdtr = New PartyIdentification43()
                End If

                Return __UltmtCdtr
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property InstrForCdtrAgtCollection() As InstructionForCreditorAgent1Collection
            Set(ByVal value As InstructionForCreditorAgent1Collection)
                __InstrForCdtrAgtCollection = value
            End Set
            Get
                ' The first read creates an empty collection, so callers can add instructions
                ' through this property without a null check.
                If (Me.__InstrForCdtrAgtCollection Is Nothing) Then
                    Me.__InstrForCdtrAgtCollection = New InstructionForCreditorAgent1Collection()
                End If

                Return __InstrForCdtrAgtCollection
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property Purp() As Purpose2Choice
            Set(ByVal value As Purpose2Choice)
                __Purp = value
            End Set
            Get
                If (Me.__Purp Is Nothing) Then
                    Me.__Purp = New Purpose2Choice()
                End If

                Return __Purp
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property RgltryRptgCollection() As RegulatoryReporting3Collection
            Set(ByVal value As RegulatoryReporting3Collection)
                __RgltryRptgCollection = value
            End Set
            Get
                ' The first read creates an empty RegulatoryReporting3Collection and keeps it for
                ' later reads.
                If (Me.__RgltryRptgCollection Is Nothing) Then
                    Me.__RgltryRptgCollection = New RegulatoryReporting3Collection()
                End If

                Return __RgltryRptgCollection
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property Tax() As TaxInformation3
            Set(ByVal value As TaxInformation3)
                __Tax = value
            End Set
            Get
                If (Me.__Tax Is Nothing) Then
                    Me.__Tax = New TaxInformation3()
                End If

                Return __Tax
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property RltdRmtInfCollection() As RemittanceLocation2Collection
            Set(ByVal value As RemittanceLocation2Collection)
                __RltdRmtInfCollection = value
            End Set
            Get
                ' The related-remittance collection is created on first read, just like the other
                ' collection getters in this class.
                If (Me.__RltdRmtInfCollection Is Nothing) Then
                    Me.__RltdRmtInfCollection = New RemittanceLocation2Collection()
                End If

                Return __RltdRmtInfCollection
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property RmtInf() As RemittanceInformation6
            Set(ByVal value As RemittanceInformation6)
                __RmtInf = value
            End Set
            Get
                If (Me.__RmtInf Is Nothing) Then
                    Me.__RmtInf = New RemittanceInformation6()
                End If

                Return __RmtInf
            End Get
        End Property

#Region "additional Code"

        ''' <summary>
        ''' This parameterless constructor is what XmlSerializer calls when reading a transaction.
        ''' No child is created here; all of them start as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Forces PmtId, Amt, CdtrAgt and Cdtr into existence through their lazy getters and lets
        ''' each adjust itself. All other members are left as they are, so an unset optional child
        ''' such as ChqInstr stays absent. Example: on a fresh instance, these four fields are
        ''' non-null after the call. Amt also holds a new InstdAmt, because AmountType3Choice falls
        ''' back to that branch when __EqvtAmt is Nothing.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            PmtId.MakeSchemaCompliant()
            Amt.MakeSchemaCompliant()
            CdtrAgt.MakeSchemaCompliant()
            Cdtr.MakeSchemaCompliant()
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Holds an adjustment amount, a credit/debit indicator, a reason string and additional text as
    ''' the DocumentAdjustment1 XML type.
    ''' </summary>
    <System.SerializableAttribute(), _
    XmlTypeAttribute(TypeName:="DocumentAdjustment1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
    System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class DocumentAdjustment1

        <XmlElementAttribute(ElementName:="Amt", IsNullable:=False, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Amt As ActiveOrHistoricCurrencyAndAmount

        ''' <summary>
        ''' The CreditDebitCode type here is the enum imported by alias from the pain014 namespace,
        ''' so its XML values come from that enum's definition. The element is still written in the
        ''' pain.013 namespace given in this attribute.
        ''' </summary>
        <XmlElementAttribute(ElementName:="CdtDbtInd", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtDbtInd As CreditDebitCode

        ''' <summary>
        ''' This is the presence flag for __CdtDbtInd, under the same Specified convention as the
        ''' other enum fields in this document.
        ''' </summary>
        <XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdtDbtIndSpecified As Boolean

        ''' <summary>
        ''' The reason string is written as an Rsn element only when non-null. There is no length or
        ''' code check here.
        ''' </summary>
        <XmlElementAttribute(ElementName:="Rsn", IsNullable:=False, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Rsn As String

        <XmlElementAttribute(ElementName:="AddtlInf", IsNullable:=False, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __AddtlInf As String

        <XmlIgnoreAttribute()> _
        Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmount)
                __Amt = value
            End Set
            Get
                If (Me.__Amt Is Nothing) Then
                    Me.__Amt = New ActiveOrHistoricCurrencyAndAmount()
                End If

                Return __Amt
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property CdtDbtInd() As CreditDebitCode
            Set(ByVal value As CreditDebitCode)
                __CdtDbtInd = value
                ' As with RmtLctnMtd, only this setter raises the presence flag. An indicator
                ' assigned straight to the field is not written unless the flag is also set.
                __CdtDbtIndSpecified = True
            End Set
            Get
                Return __CdtDbtInd
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property Rsn() As String
            Set(ByVal value As String)
                __Rsn = value
            End Set
            Get
                Return __Rsn
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property AddtlInf() As String
            Set(ByVal value As String)
                __AddtlInf = value
            End Set
            Get
                Return __AddtlInf
            End Get
        End Property

#Region "additional Code"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates Amt if it is absent and delegates to it. CdtDbtInd is not touched, so an
        ''' indicator never set through its property remains unwritten.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            Amt.MakeSchemaCompliant()
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Offers an organisation identification and a private identification as alternative children.
    ''' The serializer writes whichever backing fields are non-null.
    ''' </summary>
    <System.SerializableAttribute(), _
    XmlTypeAttribute(TypeName:="Party11Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
    System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class Party11Choice

        ''' <summary>
        ''' The organisation branch is the default taken by MakeSchemaCompliant when no private
        ''' identification is present.
        ''' </summary>
        <XmlElementAttribute(ElementName:="OrgId", IsNullable:=False, Type:=GetType(OrganisationIdentification8), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __OrgId As OrganisationIdentification8

        ''' <summary>
        ''' When this field is non-null, MakeSchemaCompliant adjusts only this branch.
        ''' </summary>
        <XmlElementAttribute(ElementName:="PrvtId", IsNullable:=False, Type:=GetType(PersonIdentification52), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __PrvtId As PersonIdentification52

        <XmlIgnoreAttribute()> _
        Public Property OrgId() As OrganisationIdentification8
            Set(ByVal value As OrganisationIdentification8)
                __OrgId = value
            End Set
            Get
                If (Me.__OrgId Is Nothing) Then
                    Me.__OrgId = New OrganisationIdentification8()
                End If

                Return __OrgId
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property PrvtId() As PersonIdentification52
            Set(ByVal value As PersonIdentification52)
                __PrvtId = value
            End Set
            Get
                If (Me.__PrvtId Is Nothing) Then
                    Me.__PrvtId = New PersonIdentification52()
                End If

                Return __PrvtId
            End Get
        End Property

#Region "additional Code"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub MakeSchemaCompliant()
            ' The branch choice depends only on __PrvtId. If it is Nothing, the organisation
            ' branch is used, and reading OrgId creates an empty one if needed. Example: on a
            ' fresh instance __PrvtId is Nothing, so OrgId is created and adjusted while PrvtId
            ' stays absent. If __PrvtId is set, only it is adjusted, and __OrgId keeps whatever it
            ' held, set or not.
            If (Me.__PrvtId Is Nothing) Then
                OrgId.MakeSchemaCompliant()
            Else
                PrvtId.MakeSchemaCompliant()
            End If
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Offers an instructed amount and an equivalent amount as alternatives, written as InstdAmt or
    ''' EqvtAmt.
    ''' </summary>
    <System.SerializableAttribute(), _
    XmlTypeAttribute(TypeName:="AmountType3Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
    System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class AmountType3Choice

        <XmlElementAttribute(ElementName:="InstdAmt", IsNullable:=False, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __InstdAmt As ActiveOrHistoricCurrencyAndAmount

        ''' <summary>
        ''' The equivalent amount takes precedence in MakeSchemaCompliant whenever it is non-null.
        ''' </summary>
        <XmlElementAttribute(ElementName:="EqvtAmt", IsNullable:=False, Type:=GetType(EquivalentAmount2), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __EqvtAmt As EquivalentAmount2

        <XmlIgnoreAttribute()> _
        Public Property InstdAmt() As ActiveOrHistoricCurrencyAndAmount
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmount)
                __InstdAmt = value
            End Set
            Get
                If (Me.__InstdAmt Is Nothing) Then
                    Me.__InstdAmt = New ActiveOrHistoricCurrencyAndAmount()
                End If

                Return __InstdAmt
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property EqvtAmt() As EquivalentAmount2
            Set(ByVal value As EquivalentAmount2)
                __EqvtAmt = value
            End Set
            Get
                If (Me.__EqvtAmt Is Nothing) Then
                    Me.__EqvtAmt = New EquivalentAmount2()
                End If

                Return __EqvtAmt
            End Get
        End Property

#Region "additional Code"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub MakeSchemaCompliant()
            ' Prefers EqvtAmt whenever it has been set; otherwise it falls back to InstdAmt,
            ' creating an empty amount if none exists. Example: if both fields are assigned, only
            ' EqvtAmt is adjusted, and both are still serialized because both are non-null.
            If (Me.__EqvtAmt Is Nothing) Then
                InstdAmt.MakeSchemaCompliant()
            Else
                EqvtAmt.MakeSchemaCompliant()
            End If
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Holds an optional rate, taxable base and total amounts, and a collection of detail records
    ''' under the TaxAmount1 XML type.
    ''' </summary>
    <System.SerializableAttribute(), _
    XmlTypeAttribute(TypeName:="TaxAmount1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
    System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class TaxAmount1

        ''' <summary>
        ''' The rate is a decimal written with xs:decimal formatting. As a value type it defaults to
        ''' 0, so __RateSpecified alone decides whether a Rate element appears. Example: a real rate
        ''' of 0 is written only once the Rate setter has raised the flag.
        ''' </summary>
        <XmlElementAttribute(ElementName:="Rate", IsNullable:=False, DataType:="decimal", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Rate As Decimal

        <XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __RateSpecified As Boolean

        ''' <summary>
        ''' The taxable base and the total use the same currency-amount type, and each is created on
        ''' first read of its property.
        ''' </summary>
        <XmlElementAttribute(ElementName:="TaxblBaseAmt", IsNullable:=False, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __TaxblBaseAmt As ActiveOrHistoricCurrencyAndAmount

        <XmlElementAttribute(ElementName:="TtlAmt", IsNullable:=False, Type:=GetType(ActiveOrHistoricCurrencyAndAmount), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __TtlAmt As ActiveOrHistoricCurrencyAndAmount

        ''' <summary>
        ''' The detail records are held in a collection, with TaxRecordDetails1 as the item type
        ''' under the Dtls element name.
        ''' </summary>
        <XmlElementAttribute(ElementName:="Dtls", IsNullable:=False, Type:=GetType(TaxRecordDetails1), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __DtlsCollection As TaxRecordDetails1Collection

        <XmlIgnoreAttribute()> _
        Public Property Rate() As Decimal
            Set(ByVal value As Decimal)
                __Rate = value
                ' Any assignment through Rate raises the flag, zero included, so the element is
                ' emitted even for the default value.
                __RateSpecified = True
            End Set
            Get
                Return __Rate
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property TaxblBaseAmt() As ActiveOrHistoricCurrencyAndAmount
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmount)
                __TaxblBaseAmt = value
            End Set
            Get
                If (Me.__TaxblBaseAmt Is Nothing) Then
                    Me.__TaxblBaseAmt = New ActiveOrHistoricCurrencyAndAmount()
                End If

                Return __TaxblBaseAmt
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property TtlAmt() As ActiveOrHistoricCurrencyAndAmount
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmount)
                __TtlAmt = value
            End Set
            Get
                If (Me.__TtlAmt Is Nothing) Then
                    Me.__TtlAmt = New ActiveOrHistoricCurrencyAndAmount()
                End If

                Return __TtlAmt
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property DtlsCollection() As TaxRecordDetails1Collection
            Set(ByVal value As TaxRecordDetails1Collection)
                __DtlsCollection = value
            End Set
            Get
                If (Me.__DtlsCollection Is Nothing) Then
                    ' The first read creates an empty details collection, so callers can add
                    ' records without a null check.
                    Me.__DtlsCollection = New TaxRecordDetails1Collection()
                End If

                Return __DtlsCollection
            End Get
        End Property

#Region "additional Code"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The body is empty, so TaxblBaseAmt, TtlAmt and the details keep their current state
        ''' after the call.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Describes a referred document type by a code-or-proprietary choice and an optional issuer
    ''' string.
    ''' </summary>
    <System.SerializableAttribute(), _
    XmlTypeAttribute(TypeName:="ReferredDocumentType22", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
    System.ComponentModel.EditorBrowsableAttribute( _
        System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class ReferredDocumentType22

        ''' <summary>
        ''' The code-or-proprietary child is the one member that MakeSchemaCompliant always creates.
        ''' </summary>
        <XmlElementAttribute(ElementName:="CdOrPrtry", IsNullable:=False, Type:=GetType(ReferredDocumentType1Choice), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __CdOrPrtry As ReferredDocumentType1Choice

        ''' <summary>
        ''' The issuer is a plain string, left out of the XML when Nothing.
        ''' </summary>
        <XmlElementAttribute(ElementName:="Issr", IsNullable:=False, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute( _
            System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public __Issr As String

        <XmlIgnoreAttribute()> _
        Public Property CdOrPrtry() As ReferredDocumentType1Choice
            Set(ByVal value As ReferredDocumentType1Choice)
                __CdOrPrtry = value
            End Set
            Get
                ' The first read stores an empty ReferredDocumentType1Choice. Its branch is
                ' decided by that type's own MakeSchemaCompliant.
                If (Me.__CdOrPrtry Is Nothing) Then
                    Me.__CdOrPrtry = New ReferredDocumentType1Choice()
                End If

                Return __CdOrPrtry
            End Get
        End Property

        <XmlIgnoreAttribute()> _
        Public Property Issr() As String
            Set(ByVal value As String)
                __Issr = value
            End Set
            Get
                Return __Issr
            End Get
        End Property

#Region "additional Code"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub MakeSchemaCompliant()
            ' Ensures CdOrPrtry exists and lets it adjust itself. Issr is optional and left as it
            ' is, so a Nothing issuer still produces no element.
            CdOrPrtry.MakeSchemaCompliant()
        End Sub

#End Region

    End Class

End Namespace

' Classes that XmlSerializer maps onto types of the pain.014.001.01 namespace:
' AmendmentInformationDetails7, CashAccount16, GroupHeader46 and SettlementInformation16 hold
' nested objects, dates and enum-like values, and LocalInstrument2Choice holds two strings. Every
' value is stored in a public field prefixed with two underscores that carries the XML attribute,
' while the matching property is marked XmlIgnore and is what callers use. Object-typed properties
' create an empty child on first read and keep it, so merely reading one makes that element appear
' when the object is serialized. Date and frequency or method members each have a flag ending in
' Specified that the property setter raises and that decides whether the element is written.
' MakeSchemaCompliant reaches children through their properties, so calling it creates the
' children it touches.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel

Namespace pain014
    
    ''' <summary>
    ''' Reference-typed fields below are left out of the XML while they are Nothing; the collection
    ''' date and frequency are left out while their Specified flag is False.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="AmendmentInformationDetails7", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")>  _
    Public Class AmendmentInformationDetails7
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlMndtId", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlMndtId As String
        
        ''' <summary>
        ''' GetType names the class the serializer reads and writes for the OrgnlCdtrSchmeId
        ''' element; OrgnlDbtr uses the same class through its own field.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="OrgnlCdtrSchmeId", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlCdtrSchmeId As PartyIdentification43
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="OrgnlCdtrAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlCdtrAgt As BranchAndFinancialInstitutionIdentification5
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="OrgnlDbtr", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlDbtr As PartyIdentification43
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccount16), ElementName:="OrgnlDbtrAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlDbtrAcct As CashAccount16
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="OrgnlDbtrAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlDbtrAgt As BranchAndFinancialInstitutionIdentification5
        
        ''' <summary>
        ''' DataType date makes the serializer write only the calendar part, so the time of day
        ''' carried by the Date.Now default or by any assigned value is dropped on output and reads
        ''' back as midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlFnlColltnDt", IsNullable:=false, DataType:="date", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlFnlColltnDt As Date
        
        ''' <summary>
        ''' Paired with __OrgnlFnlColltnDt by the member-name-plus-Specified convention
        ''' XmlSerializer follows: while False the date is skipped on write, and reading a document
        ''' that contains the element sets it True; XmlIgnore keeps the flag itself out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlFnlColltnDtSpecified As Boolean
        
        ''' <summary>
        ''' The getter never checks or creates this value; whether it is written depends on
        ''' __OrgnlFrqcySpecified.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgnlFrqcy", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlFrqcy As Frequency1Code
        
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OrgnlFrqcySpecified As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlMndtId() As String
            Get
                Return Me.__OrgnlMndtId
            End Get
            Set
                Me.__OrgnlMndtId = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlCdtrSchmeId() As PartyIdentification43
            Get
                ' The first read stores a new empty PartyIdentification43, so a later
                ' serialization writes an OrgnlCdtrSchmeId element even if nothing was put into
                ' it; test the field, not the property, to learn whether a value was supplied.
                If (Me.__OrgnlCdtrSchmeId Is Nothing) Then
                    Me.__OrgnlCdtrSchmeId = New PartyIdentification43
                End If
                Return Me.__OrgnlCdtrSchmeId
            End Get
            Set
                ' Assigning Nothing drops the element from the output again, until the next read
                ' of the property recreates it.
                Me.__OrgnlCdtrSchmeId = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlCdtrAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                If (Me.__OrgnlCdtrAgt Is Nothing) Then
                    Me.__OrgnlCdtrAgt = New BranchAndFinancialInstitutionIdentification5
                End If
                Return Me.__OrgnlCdtrAgt
            End Get
            Set
                Me.__OrgnlCdtrAgt = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlDbtr() As PartyIdentification43
            Get
                ' OrgnlDbtr and OrgnlCdtrSchmeId share a type but have separate fields, so filling
                ' one never fills the other.
                If (Me.__OrgnlDbtr Is Nothing) Then
                    Me.__OrgnlDbtr = New PartyIdentification43
                End If
                Return Me.__OrgnlDbtr
            End Get
            Set
                Me.__OrgnlDbtr = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlDbtrAcct() As CashAccount16
            Get
                ' A chained read such as OrgnlDbtrAcct.Id creates both the CashAccount16 here and
                ' its Id child in one expression.
                If (Me.__OrgnlDbtrAcct Is Nothing) Then
                    Me.__OrgnlDbtrAcct = New CashAccount16
                End If
                Return Me.__OrgnlDbtrAcct
            End Get
            Set
                Me.__OrgnlDbtrAcct = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlDbtrAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                If (Me.__OrgnlDbtrAgt Is Nothing) Then
                    Me.__OrgnlDbtrAgt = New BranchAndFinancialInstitutionIdentification5
                End If
                Return Me.__OrgnlDbtrAgt
            End Get
            Set
                Me.__OrgnlDbtrAgt = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlFnlColltnDt() As Date
            Get
                ' Returns the stored value even while the flag is False, so a fresh object reports
                ' its construction time although no date would be serialized.
                Return Me.__OrgnlFnlColltnDt
            End Get
            Set
                ' Going through this setter is what marks the date for output; assigning
                ' __OrgnlFnlColltnDt directly leaves the flag as it was, and a value set that way
                ' is left out while the flag is False.
                Me.__OrgnlFnlColltnDt = Value
                Me.__OrgnlFnlColltnDtSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlFnlColltnDtUtc() As Date
            Get
                ' Converts on every read and stores nothing; a stored local 09:00 on a host at
                ' UTC+1 reads back here as 08:00, and a value whose Kind is already Utc comes back
                ' unchanged.
                Return Me.__OrgnlFnlColltnDt.ToUniversalTime
            End Get
            Set
                ' ToLocalTime treats an Unspecified Kind as UTC; on a host at UTC+1, setting 23:30
                ' UTC stores 00:30 on the following day, and because of DataType date that
                ' following day is the one written.
                Me.__OrgnlFnlColltnDt = value.ToLocalTime
                Me.__OrgnlFnlColltnDtSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property OrgnlFrqcy() As Frequency1Code
            Get
                Return Me.__OrgnlFrqcy
            End Get
            Set
                ' Any assignment raises the flag, including assigning the type's default value, so
                ' the element is then written.
                Me.__OrgnlFrqcy = Value
                Me.__OrgnlFrqcySpecified = true
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
            ' Defaults the date without raising the flag, so this value reaches the XML only if a
            ' caller sets the flag directly.
            Me.__OrgnlFnlColltnDt = Date.Now
        End Sub
        
        ''' <summary>
        ''' Empty; none of the five child objects is created or visited here, so
        ''' CashAccount16.MakeSchemaCompliant is not reached through this class.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Id and Tp are created on first read like the children above, while Ccy and Nm are plain
    ''' strings omitted while Nothing.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CashAccount16", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")>  _
    Public Class CashAccount16
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(AccountIdentification4Choice), ElementName:="Id", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Id As AccountIdentification4Choice
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccountType2), ElementName:="Tp", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Tp As CashAccountType2
        
        ''' <summary>
        ''' Stored exactly as assigned; no length or format check happens in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Ccy", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Ccy As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Nm As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As AccountIdentification4Choice
            Get
                ' This lazy creation is what MakeSchemaCompliant below depends on to guarantee a
                ' non-null Id.
                If (Me.__Id Is Nothing) Then
                    Me.__Id = New AccountIdentification4Choice
                End If
                Return Me.__Id
            End Get
            Set
                Me.__Id = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Tp() As CashAccountType2
            Get
                ' Tp is created only by a read and never by MakeSchemaCompliant, so it stays out
                ' of the output unless something reads or assigns it.
                If (Me.__Tp Is Nothing) Then
                    Me.__Tp = New CashAccountType2
                End If
                Return Me.__Tp
            End Get
            Set
                Me.__Tp = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Ccy() As String
            Get
                Return Me.__Ccy
            End Get
            Set
                Me.__Ccy = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Nm() As String
            Get
                Return Me.__Nm
            End Get
            Set
                Me.__Nm = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
            ' Calls through the Id property rather than the field, so a missing Id is created
            ' empty before its own MakeSchemaCompliant runs; afterwards Id is never Nothing, while
            ' Tp, Ccy and Nm are left as they were.
            Me.Id.MakeSchemaCompliant
        End Sub
    End Class
    
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="GroupHeader46", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")>  _
    Public Class GroupHeader46
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="MsgId", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __MsgId As String
        
        ''' <summary>
        ''' DataType dateTime keeps the time of day, unlike the date-only OrgnlFnlColltnDt in
        ''' AmendmentInformationDetails7.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="CreDtTm", IsNullable:=false, DataType:="dateTime", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __CreDtTm As Date
        
        ''' <summary>
        ''' Written out with CreDtTm only while True; the constructor leaves it False, so a header
        ''' never given a creation time omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __CreDtTmSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(PartyIdentification43), ElementName:="InitgPty", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __InitgPty As PartyIdentification43
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="DbtrAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __DbtrAgt As BranchAndFinancialInstitutionIdentification5
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="CdtrAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __CdtrAgt As BranchAndFinancialInstitutionIdentification5
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property MsgId() As String
            Get
                Return Me.__MsgId
            End Get
            Set
                Me.__MsgId = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CreDtTm() As Date
            Get
                Return Me.__CreDtTm
            End Get
            Set
                ' Raising the flag here is the only place in this class that makes CreDtTm part of
                ' the output, apart from the UTC setter below.
                Me.__CreDtTm = Value
                Me.__CreDtTmSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CreDtTmUtc() As Date
            Get
                ' Same conversion as the date property above: a stored local 14:00 on a host at
                ' UTC+2 reads back as 12:00, computed on each read.
                Return Me.__CreDtTm.ToUniversalTime
            End Get
            Set
                ' An input whose Kind is Local is stored unchanged; Utc and Unspecified inputs are
                ' shifted to the host's local time before storing.
                Me.__CreDtTm = value.ToLocalTime
                Me.__CreDtTmSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InitgPty() As PartyIdentification43
            Get
                ' Also created by MakeSchemaCompliant, so after that call InitgPty always appears
                ' in the output, even if empty.
                If (Me.__InitgPty Is Nothing) Then
                    Me.__InitgPty = New PartyIdentification43
                End If
                Return Me.__InitgPty
            End Get
            Set
                Me.__InitgPty = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DbtrAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                ' DbtrAgt and CdtrAgt appear in the output only after they are read or assigned;
                ' MakeSchemaCompliant does not touch them.
                If (Me.__DbtrAgt Is Nothing) Then
                    Me.__DbtrAgt = New BranchAndFinancialInstitutionIdentification5
                End If
                Return Me.__DbtrAgt
            End Get
            Set
                Me.__DbtrAgt = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CdtrAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                If (Me.__CdtrAgt Is Nothing) Then
                    Me.__CdtrAgt = New BranchAndFinancialInstitutionIdentification5
                End If
                Return Me.__CdtrAgt
            End Get
            Set
                Me.__CdtrAgt = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
            ' The Date.Now default is not flagged, so it is written only after CreDtTm or
            ' CreDtTmUtc is assigned or the flag is set directly.
            Me.__CreDtTm = Date.Now
        End Sub
        
        Public Sub MakeSchemaCompliant()
            ' Only InitgPty is prepared, through its property so a missing one is created first;
            ' MsgId, the CreDtTm flag and both agents are left untouched.
            Me.InitgPty.MakeSchemaCompliant
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as the choice classes in pain009 but bound to the pain.014.001.01 namespace; Cd
    ''' and Prtry are each written whenever they are non-null.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="LocalInstrument2Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")>  _
    Public Class LocalInstrument2Choice
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As String
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Empty because both members are strings with no children to prepare.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' SttlmMtd is controlled by its Specified flag, and every other member is an object created on
    ''' first read; the three agent fields and three agent account fields are independent of one
    ''' another.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="SettlementInformation16", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")>  _
    Public Class SettlementInformation16
        
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="SttlmMtd", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __SttlmMtd As SettlementMethod1Code
        
        ''' <summary>
        ''' Paired with __SttlmMtd by name, so the method element is written only while this is
        ''' True; reading a document that contains it sets it True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __SttlmMtdSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccount16), ElementName:="SttlmAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __SttlmAcct As CashAccount16
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(ClearingSystemIdentification3Choice), ElementName:="ClrSys", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ClrSys As ClearingSystemIdentification3Choice
        
        ''' <summary>
        ''' Each agent has a separate account field below; assigning or reading an account never
        ''' creates the matching agent, nor the other way round.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="InstgRmbrsmntAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __InstgRmbrsmntAgt As BranchAndFinancialInstitutionIdentification5
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccount16), ElementName:="InstgRmbrsmntAgtAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __InstgRmbrsmntAgtAcct As CashAccount16
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="InstdRmbrsmntAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __InstdRmbrsmntAgt As BranchAndFinancialInstitutionIdentification5
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccount16), ElementName:="InstdRmbrsmntAgtAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __InstdRmbrsmntAgtAcct As CashAccount16
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(BranchAndFinancialInstitutionIdentification5), ElementName:="ThrdRmbrsmntAgt", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ThrdRmbrsmntAgt As BranchAndFinancialInstitutionIdentification5
        
        <System.Xml.Serialization.XmlElementAttribute(GetType(CashAccount16), ElementName:="ThrdRmbrsmntAgtAcct", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"),  _
         System.ComponentModel.EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ThrdRmbrsmntAgtAcct As CashAccount16
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SttlmMtd() As SettlementMethod1Code
            Get
                Return Me.__SttlmMtd
            End Get
            Set
                Me.__SttlmMtd = Value
                ' Any assignment through the property, including the type's default value, marks
                ' the method for output.
                Me.__SttlmMtdSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SttlmAcct() As CashAccount16
            Get
                If (Me.__SttlmAcct Is Nothing) Then
                    Me.__SttlmAcct = New CashAccount16
                End If
                Return Me.__SttlmAcct
            End Get
            Set
                Me.__SttlmAcct = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ClrSys() As ClearingSystemIdentification3Choice
            Get
                If (Me.__ClrSys Is Nothing) Then
                    ' Reading ClrSys creates an empty ClearingSystemIdentification3Choice that is
                    ' then written as an empty element.
                    Me.__ClrSys = New ClearingSystemIdentification3Choice
                End If
                Return Me.__ClrSys
            End Get
            Set
                Me.__ClrSys = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstgRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                If (Me.__InstgRmbrsmntAgt Is Nothing) Then
                    Me.__InstgRmbrsmntAgt = New BranchAndFinancialInstitutionIdentification5
                End If
                Return Me.__InstgRmbrsmntAgt
            End Get
            Set
                Me.__InstgRmbrsmntAgt = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstgRmbrsmntAgtAcct() As CashAccount16
            Get
                ' Each of the four CashAccount16 members gets its own instance on first read, so
                ' filling InstgRmbrsmntAgtAcct never affects SttlmAcct or the other accounts.
                If (Me.__InstgRmbrsmntAgtAcct Is Nothing) Then
                    Me.__InstgRmbrsmntAgtAcct = New CashAccount16
                End If
                Return Me.__InstgRmbrsmntAgtAcct
            End Get
            Set
                Me.__InstgRmbrsmntAgtAcct = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstdRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                If (Me.__InstdRmbrsmntAgt Is Nothing) Then
                    Me.__InstdRmbrsmntAgt = New BranchAndFinancialInstitutionIdentification5
                End If
                Return Me.__InstdRmbrsmntAgt
            End Get
            Set
                Me.__InstdRmbrsmntAgt = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property InstdRmbrsmntAgtAcct() As CashAccount16
            Get
                If (Me.__InstdRmbrsmntAgtAcct Is Nothing) Then
                    Me.__InstdRmbrsmntAgtAcct = New CashAccount16
                End If
                Return Me.__InstdRmbrsmntAgtAcct
            End Get
            Set
                Me.__InstdRmbrsmntAgtAcct = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ThrdRmbrsmntAgt() As BranchAndFinancialInstitutionIdentification5
            Get
                If (Me.__ThrdRmbrsmntAgt Is Nothing) Then
                    Me.__ThrdRmbrsmntAgt = New BranchAndFinancialInstitutionIdentification5
                End If
                Return Me.__ThrdRmbrsmntAgt
            End Get
            Set
                Me.__ThrdRmbrsmntAgt = Value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ThrdRmbrsmntAgtAcct() As CashAccount16
            Get
                If (Me.__ThrdRmbrsmntAgtAcct Is Nothing) Then
                    Me.__ThrdRmbrsmntAgtAcct = New CashAccount16
                End If
                Return Me.__ThrdRmbrsmntAgtAcct
            End Get
            Set
                Me.__ThrdRmbrsmntAgtAcct = Value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Empty; it does not call into any of the four CashAccount16 members, so their Id children
        ''' are not created by this method.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
End Namespace

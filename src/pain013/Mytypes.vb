' Defines XmlSerializer data classes for elements in the pain.013.001.01 namespace. In each class,
' public double-underscore fields carry the XmlElement mapping and are what the serializer reads
' and writes, while XmlIgnore properties wrap them for code. Properties whose type is a class
' other than String create an empty child on first read, so just reading one makes that element
' appear in the serialized output. Enum and date members are written only when their paired
' Specified flag is True, and their setters set it. MakeSchemaCompliant passes down to one named
' child in some classes, creating that child through its property, and does nothing in the rest.
' Three enum types come in under aliases from the pain014 and SCTv4_Simple namespaces.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Xml.Schema

Imports CashAccountType4Code = SoldeLia.pain014.CashAccountType4Code
Imports Priority2Code = SoldeLia.pain014.Priority2Code
Imports ChequeType2Code = SoldeLia.SCTv4_Simple.ChequeType2Code
Namespace pain013


    
    ''' <summary>
    ''' Serialized under the schema type name RegulatoryAuthority2 in the pain.013 namespace; both
    ''' members are plain strings with no default, so a new instance writes no child elements at
    ''' all.
    ''' </summary>
    <Serializable(),  _
     XmlType("RegulatoryAuthority2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class RegulatoryAuthority2
        
        ''' <summary>
        ''' The field, not the property below, holds the XmlElement mapping: XmlSerializer writes
        ''' public fields and skips XmlIgnore members, so without this attribute the element would
        ''' be named __Nm. IsNullable false means a Nothing value is left out rather than written
        ''' with xsi:nil.
        ''' </summary>
        <XmlElement(ElementName:="Nm", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Nm As [String]
        
        ''' <summary>
        ''' Stored exactly as given; no length or country-code format is checked here, so any string
        ''' reaches the output unchanged.
        ''' </summary>
        <XmlElement(ElementName:="Ctry", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Ctry As [String]
        
        ''' <summary>
        ''' XmlIgnore keeps the serializer from writing Nm a second time next to the __Nm field it
        ''' wraps; the same pairing holds for every property in this file.
        ''' </summary>
        <XmlIgnoreAttribute()>  _
        Public Property Nm() As [String]
            Get
                Return Me.__Nm
            End Get
            Set
                Me.__Nm = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property Ctry() As [String]
            Get
                Return Me.__Ctry
            End Get
            Set
                Me.__Ctry = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' Does nothing: both members are strings with no child object to prepare, so a parent
        ''' calling it leaves this instance unchanged.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds an IBAN string and an Othr child; nothing in the class clears one when the other is
    ''' set, and each non-Nothing member is written as its own element.
    ''' </summary>
    <Serializable(),  _
     XmlType("AccountIdentification4Choice2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class AccountIdentification4Choice2
        
        <XmlElement(ElementName:="IBAN", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __IBAN As [String]
        
        <XmlElement(ElementName:="Othr", Type:=GetType(GenericAccountIdentification12), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Othr As GenericAccountIdentification12
        
        <XmlIgnoreAttribute()>  _
        Public Property IBAN() As [String]
            Get
                Return Me.__IBAN
            End Get
            Set
                Me.__IBAN = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property Othr() As GenericAccountIdentification12
            Get
                ' Lazy creation: the first read stores a new empty GenericAccountIdentification12
                ' in __Othr, which from then on is serialized as an Othr element even if none of
                ' its members were filled. Read __Othr directly to test for presence without
                ' creating it.
                If (Me.__Othr Is Nothing) Then
                    Me.__Othr = New GenericAccountIdentification12()
                End If
                Return Me.__Othr
            End Get
            Set
                ' Assigning Nothing drops the Othr element from output again, though the next read
                ' through the property recreates an empty one.
                Me.__Othr = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        Public Sub MakeSchemaCompliant()
            ' Reading Othr through the property creates it when __Othr is Nothing, so after this
            ' call the instance always holds an Othr child, whether or not IBAN is set, and that
            ' child's own MakeSchemaCompliant has run.
            Me.Othr.MakeSchemaCompliant
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifies an organisation by an AnyBIC string together with any number of Othr entries held
    ''' in a collection.
    ''' </summary>
    <Serializable(),  _
     XmlType("OrganisationIdentification8", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class OrganisationIdentification8
        
        <XmlElement(ElementName:="AnyBIC", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __AnyBIC As [String]
        
        ''' <summary>
        ''' XmlElement on a collection field writes each item as a sibling Othr element with no
        ''' wrapper element around them; the Type argument tells the serializer the items are
        ''' GenericOrganisationIdentification1, and an empty collection writes nothing.
        ''' </summary>
        <XmlElement(ElementName:="Othr", Type:=GetType(GenericOrganisationIdentification1), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __OthrCollection As GenericOrganisationIdentification1Collection
        
        <XmlIgnoreAttribute()>  _
        Public Property AnyBIC() As [String]
            Get
                Return Me.__AnyBIC
            End Get
            Set
                Me.__AnyBIC = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property OthrCollection() As GenericOrganisationIdentification1Collection
            Get
                ' Creates an empty collection on first read so callers can Add without a null
                ' check; because an empty collection produces no Othr elements, this creation does
                ' not change the output the way the single-object lazy getters do.
                If (Me.__OthrCollection Is Nothing) Then
                    Me.__OthrCollection = New GenericOrganisationIdentification1Collection()
                End If
                Return Me.__OthrCollection
            End Get
            Set
                Me.__OthrCollection = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' Does nothing, so the entries in OthrCollection are not visited or altered by this call.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds Cd and Prtry, both strings; each is written when non-Nothing, and the class does not
    ''' clear one when the other is assigned.
    ''' </summary>
    <Serializable(),  _
     XmlType("Purpose2Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class Purpose2Choice
        
        ''' <summary>
        ''' Kept as a plain string; no list of allowed values is checked here, so any text is
        ''' written as given.
        ''' </summary>
        <XmlElement(ElementName:="Cd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Cd As [String]
        
        <XmlElement(ElementName:="Prtry", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Prtry As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property Cd() As [String]
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property Prtry() As [String]
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs an Id string with a SchmeNm choice object and an Issr string; only SchmeNm is created
    ''' on demand by its getter.
    ''' </summary>
    <Serializable(),  _
     XmlType("GenericFinancialIdentification12", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class GenericFinancialIdentification12
        
        <XmlElement(ElementName:="Id", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Id As [String]
        
        <XmlElement(ElementName:="SchmeNm", Type:=GetType(FinancialIdentificationSchemeName1Choice), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __SchmeNm As FinancialIdentificationSchemeName1Choice
        
        <XmlElement(ElementName:="Issr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Issr As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property Id() As [String]
            Get
                Return Me.__Id
            End Get
            Set
                Me.__Id = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property SchmeNm() As FinancialIdentificationSchemeName1Choice
            Get
                ' First read stores a new empty FinancialIdentificationSchemeName1Choice, after
                ' which the SchmeNm element appears in output; read __SchmeNm to test presence
                ' without that side effect.
                If (Me.__SchmeNm Is Nothing) Then
                    Me.__SchmeNm = New FinancialIdentificationSchemeName1Choice()
                End If
                Return Me.__SchmeNm
            End Get
            Set
                Me.__SchmeNm = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property Issr() As [String]
            Get
                Return Me.__Issr
            End Get
            Set
                Me.__Issr = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' Does nothing; SchmeNm is neither created nor passed the call.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Same three-member layout as GenericFinancialIdentification12, but its scheme member is a
    ''' PersonIdentificationSchemeName1Choice.
    ''' </summary>
    <Serializable(),  _
     XmlType("GenericPersonIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class GenericPersonIdentification1
        
        <XmlElement(ElementName:="Id", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Id As [String]
        
        <XmlElement(ElementName:="SchmeNm", Type:=GetType(PersonIdentificationSchemeName1Choice), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __SchmeNm As PersonIdentificationSchemeName1Choice
        
        <XmlElement(ElementName:="Issr", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Issr As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property Id() As [String]
            Get
                Return Me.__Id
            End Get
            Set
                Me.__Id = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property SchmeNm() As PersonIdentificationSchemeName1Choice
            Get
                ' As with the other lazy getters, reading SchmeNm here creates it and so makes the
                ' SchmeNm element appear when the object is serialized.
                If (Me.__SchmeNm Is Nothing) Then
                    Me.__SchmeNm = New PersonIdentificationSchemeName1Choice()
                End If
                Return Me.__SchmeNm
            End Get
            Set
                Me.__SchmeNm = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property Issr() As [String]
            Get
                Return Me.__Issr
            End Get
            Set
                Me.__Issr = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' Does nothing; an existing SchmeNm is not visited.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Two independent optional strings, Titl and Nm; each element appears only when its field is
    ''' non-Nothing.
    ''' </summary>
    <Serializable(),  _
     XmlType("TaxAuthorisation1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class TaxAuthorisation1
        
        <XmlElement(ElementName:="Titl", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Titl As [String]
        
        <XmlElement(ElementName:="Nm", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Nm As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property Titl() As [String]
            Get
                Return Me.__Titl
            End Get
            Set
                Me.__Titl = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property Nm() As [String]
            Get
                Return Me.__Nm
            End Get
            Set
                Me.__Nm = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds three string identifiers and a PrtryAcct object; its MakeSchemaCompliant is the only
    ''' one in this file that checks fields before deciding whether to touch a child.
    ''' </summary>
    <Serializable(),  _
     XmlType("AccountIdentification3Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class AccountIdentification3Choice
        
        <XmlElement(ElementName:="IBAN", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __IBAN As [String]
        
        <XmlElement(ElementName:="BBAN", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __BBAN As [String]
        
        <XmlElement(ElementName:="UPIC", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __UPIC As [String]
        
        ''' <summary>
        ''' Unlike the three strings above it, PrtryAcct is a class value, created on demand by its
        ''' property and then always written once it exists.
        ''' </summary>
        <XmlElement(ElementName:="PrtryAcct", Type:=GetType(SimpleIdentificationInformation2), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __PrtryAcct As SimpleIdentificationInformation2
        
        <XmlIgnoreAttribute()>  _
        Public Property IBAN() As [String]
            Get
                Return Me.__IBAN
            End Get
            Set
                Me.__IBAN = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property BBAN() As [String]
            Get
                Return Me.__BBAN
            End Get
            Set
                Me.__BBAN = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property UPIC() As [String]
            Get
                Return Me.__UPIC
            End Get
            Set
                Me.__UPIC = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property PrtryAcct() As SimpleIdentificationInformation2
            Get
                ' Reading here creates an empty SimpleIdentificationInformation2 that is then
                ' serialized, so code that only wants to know whether PrtryAcct is present should
                ' read __PrtryAcct.
                If (Me.__PrtryAcct Is Nothing) Then
                    Me.__PrtryAcct = New SimpleIdentificationInformation2()
                End If
                Return Me.__PrtryAcct
            End Get
            Set
                Me.__PrtryAcct = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' The test reads the three string fields directly. With IBAN set and PrtryAcct never read,
        ''' __PrtryAcct stays Nothing and only the IBAN element is written. With all three strings
        ''' Nothing, an empty PrtryAcct is created, passed MakeSchemaCompliant, and written.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            ' PrtryAcct is read through the property, and so created, only when no IBAN, BBAN or
            ' UPIC is set.
            If Me.__IBAN Is Nothing AndAlso Me.__BBAN Is Nothing AndAlso Me.__UPIC Is Nothing Then Me.PrtryAcct.MakeSchemaCompliant
        End Sub
    End Class
    
    ''' <summary>
    ''' An Amt child plus a CcyOfTrf string; Amt is the member created on demand and the one that
    ''' MakeSchemaCompliant passes the call to.
    ''' </summary>
    <Serializable(),  _
     XmlType("EquivalentAmount2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class EquivalentAmount2
        
        <XmlElement(ElementName:="Amt", Type:=GetType(ActiveOrHistoricCurrencyAndAmount), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Amt As ActiveOrHistoricCurrencyAndAmount
        
        <XmlElement(ElementName:="CcyOfTrf", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __CcyOfTrf As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property Amt() As ActiveOrHistoricCurrencyAndAmount
            Get
                ' First read creates an empty ActiveOrHistoricCurrencyAndAmount, which is then
                ' serialized as the Amt element.
                If (Me.__Amt Is Nothing) Then
                    Me.__Amt = New ActiveOrHistoricCurrencyAndAmount()
                End If
                Return Me.__Amt
            End Get
            Set
                Me.__Amt = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property CcyOfTrf() As [String]
            Get
                Return Me.__CcyOfTrf
            End Get
            Set
                Me.__CcyOfTrf = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        Public Sub MakeSchemaCompliant()
            ' Goes through the Amt property, so a missing amount is created empty before its
            ' MakeSchemaCompliant runs; after this call __Amt is never Nothing.
            Me.Amt.MakeSchemaCompliant
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs a ClrSysId choice object with an MmbId string.
    ''' </summary>
    <Serializable(),  _
     XmlType("ClearingSystemMemberIdentification2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class ClearingSystemMemberIdentification2
        
        <XmlElement(ElementName:="ClrSysId", Type:=GetType(ClearingSystemIdentification2Choice2), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ClrSysId As ClearingSystemIdentification2Choice2
        
        <XmlElement(ElementName:="MmbId", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __MmbId As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property ClrSysId() As ClearingSystemIdentification2Choice2
            Get
                ' Reading creates an empty ClearingSystemIdentification2Choice2 here, which then
                ' appears as a ClrSysId element in output.
                If (Me.__ClrSysId Is Nothing) Then
                    Me.__ClrSysId = New ClearingSystemIdentification2Choice2()
                End If
                Return Me.__ClrSysId
            End Get
            Set
                Me.__ClrSysId = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property MmbId() As [String]
            Get
                Return Me.__MmbId
            End Get
            Set
                Me.__MmbId = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' Does nothing, so ClrSysId is neither created nor passed the call.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Mixes strings, lazily created children, a repeating MemoFld collection and three value-typed
    ''' members (ChqTp, InstrPrty, ChqMtrtyDt) whose presence in the XML depends on Specified flags
    ''' rather than on Nothing.
    ''' </summary>
    <Serializable(),  _
     XmlType("Cheque6", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class Cheque6
        
        ''' <summary>
        ''' Being an enum, this field cannot be Nothing; whether ChqTp is written is decided by
        ''' __ChqTpSpecified, which XmlSerializer pairs with this field because its name is this
        ''' field's name followed by Specified.
        ''' </summary>
        <XmlElement(ElementName:="ChqTp", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ChqTp As ChequeType2Code
        
        ''' <summary>
        ''' Starts False, so a new Cheque6 omits ChqTp. The serializer sets it True when it reads a
        ''' ChqTp element, and the ChqTp setter sets it on assignment, while setting __ChqTp
        ''' directly leaves it False and the value unwritten.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ChqTpSpecified As [Boolean]
        
        <XmlElement(ElementName:="ChqNb", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ChqNb As [String]
        
        <XmlElement(ElementName:="ChqFr", Type:=GetType(NameAndAddress10), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ChqFr As NameAndAddress10
        
        <XmlElement(ElementName:="DlvryMtd", Type:=GetType(ChequeDeliveryMethod1Choice), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __DlvryMtd As ChequeDeliveryMethod1Choice
        
        <XmlElement(ElementName:="DlvrTo", Type:=GetType(NameAndAddress10), IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __DlvrTo As NameAndAddress10
        
        <XmlElement(ElementName:="InstrPrty", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __InstrPrty As Priority2Code
        
        ''' <summary>
        ''' Same Specified pairing for __InstrPrty: the priority is written only after assigning
        ''' through InstrPrty or setting this flag to True.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __InstrPrtySpecified As [Boolean]
        
        ''' <summary>
        ''' Starts at the current local time, but that value is written only once
        ''' __ChqMtrtyDtSpecified is True. DataType date writes only the date part, so the time of
        ''' day is dropped on output.
        ''' </summary>
        <XmlElement(ElementName:="ChqMtrtyDt", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="date", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ChqMtrtyDt As DateTime = DateTime.Now
        
        ''' <summary>
        ''' The initializer above does not touch this flag, so the DateTime.Now default reaches the
        ''' XML only if a setter or deserialization sets it.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __ChqMtrtyDtSpecified As [Boolean]
        
        <XmlElement(ElementName:="FrmsCd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __FrmsCd As [String]
        
        ''' <summary>
        ''' Each string in the collection is written as its own MemoFld element with no wrapper, as
        ''' the Type argument declares String items; an empty collection writes none.
        ''' </summary>
        <XmlElement(ElementName:="MemoFld", Type:=GetType(String), IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __MemoFldCollection As MemoFldCollection
        
        <XmlElement(ElementName:="RgnlClrZone", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __RgnlClrZone As [String]
        
        <XmlElement(ElementName:="PrtLctn", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __PrtLctn As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property ChqTp() As ChequeType2Code
            Get
                Return Me.__ChqTp
            End Get
            Set
                Me.__ChqTp = value
                ' Any assignment, even of the enum's default value, marks ChqTp as present. The
                ' property cannot clear the flag; only setting __ChqTpSpecified to False removes
                ' the element again.
                Me.__ChqTpSpecified = True
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property ChqNb() As [String]
            Get
                Return Me.__ChqNb
            End Get
            Set
                Me.__ChqNb = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property ChqFr() As NameAndAddress10
            Get
                ' First read creates an empty NameAndAddress10 for ChqFr, which is then
                ' serialized; DlvrTo uses the same type but keeps its own separate instance.
                If (Me.__ChqFr Is Nothing) Then
                    Me.__ChqFr = New NameAndAddress10()
                End If
                Return Me.__ChqFr
            End Get
            Set
                Me.__ChqFr = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property DlvryMtd() As ChequeDeliveryMethod1Choice
            Get
                ' Reading creates an empty ChequeDeliveryMethod1Choice, so a DlvryMtd element is
                ' written from then on.
                If (Me.__DlvryMtd Is Nothing) Then
                    Me.__DlvryMtd = New ChequeDeliveryMethod1Choice()
                End If
                Return Me.__DlvryMtd
            End Get
            Set
                Me.__DlvryMtd = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property DlvrTo() As NameAndAddress10
            Get
                ' Lazily created like ChqFr; reading DlvrTo has no effect on ChqFr, and the
                ' reverse also holds.
                If (Me.__DlvrTo Is Nothing) Then
                    Me.__DlvrTo = New NameAndAddress10()
                End If
                Return Me.__DlvrTo
            End Get
            Set
                Me.__DlvrTo = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property InstrPrty() As Priority2Code
            Get
                Return Me.__InstrPrty
            End Get
            Set
                Me.__InstrPrty = value
                ' As with ChqTp, assigning marks the priority as specified and there is no
                ' property path back to False.
                Me.__InstrPrtySpecified = True
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property ChqMtrtyDt() As DateTime
            Get
                Return Me.__ChqMtrtyDt
            End Get
            Set
                Me.__ChqMtrtyDt = value
                ' Marks the date as present; to omit ChqMtrtyDt again, set __ChqMtrtyDtSpecified
                ' to False.
                Me.__ChqMtrtyDtSpecified = True
            End Set
        End Property
        
        ''' <summary>
        ''' A second view onto the same __ChqMtrtyDt field that converts between UTC and the
        ''' machine's local zone; XmlIgnore keeps it from being written as a separate element.
        ''' </summary>
        <XmlIgnoreAttribute()>  _
        Public Property ChqMtrtyDtUtc() As DateTime
            Get
                ' ToUniversalTime treats a value of Local or Unspecified Kind as local time and
                ' converts it; the DateTime.Now default has Local Kind.
                Return Me.__ChqMtrtyDt.ToUniversalTime
            End Get
            Set
                ' The value is stored as local time, so the written date can differ from the UTC
                ' date supplied. In a UTC+2 zone, a UTC value of 23:30 becomes 01:30 local on the
                ' next day, and that next day is what the date element carries. A value already of
                ' Local Kind is left as it is.
                Me.__ChqMtrtyDt = value.ToLocalTime
                Me.__ChqMtrtyDtSpecified = True
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property FrmsCd() As [String]
            Get
                Return Me.__FrmsCd
            End Get
            Set
                Me.__FrmsCd = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property MemoFldCollection() As MemoFldCollection
            Get
                ' Created empty on first read; because an empty collection writes no MemoFld
                ' elements, this creation has no effect on output.
                If (Me.__MemoFldCollection Is Nothing) Then
                    Me.__MemoFldCollection = New MemoFldCollection()
                End If
                Return Me.__MemoFldCollection
            End Get
            Set
                Me.__MemoFldCollection = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property RgnlClrZone() As [String]
            Get
                Return Me.__RgnlClrZone
            End Get
            Set
                Me.__RgnlClrZone = value
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property PrtLctn() As [String]
            Get
                Return Me.__PrtLctn
            End Get
            Set
                Me.__PrtLctn = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' Does nothing: no child of Cheque6 is created or visited, and the three Specified flags
        ''' are left as they are.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds an enum Cd and a Prtry string. Cd is written only when __CdSpecified is True, and
    ''' Prtry only when it is non-Nothing.
    ''' </summary>
    <Serializable(),  _
     XmlType("CashAccountType22", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
    Public Class CashAccountType22
        
        ''' <summary>
        ''' Typed with the enum imported by alias from pain014; the serializer writes the enum value
        ''' as the element's text.
        ''' </summary>
        <XmlElement(ElementName:="Cd", IsNullable:=false, Form:=XmlSchemaForm.Qualified, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Cd As CashAccountType4Code
        
        ''' <summary>
        ''' Pairs with __Cd by name in the same way as the Specified fields in Cheque6; it stays
        ''' False until Cd is assigned or a Cd element is read.
        ''' </summary>
        <XmlIgnoreAttribute(),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __CdSpecified As [Boolean]
        
        <XmlElement(ElementName:="Prtry", IsNullable:=false, Form:=XmlSchemaForm.Qualified, DataType:="string", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
         EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Public __Prtry As [String]
        
        <XmlIgnoreAttribute()>  _
        Public Property Cd() As CashAccountType4Code
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
                ' Assigning Cd sets the flag but leaves Prtry untouched, so if both have been
                ' assigned, both Cd and Prtry elements are serialized.
                Me.__CdSpecified = True
            End Set
        End Property
        
        <XmlIgnoreAttribute()>  _
        Public Property Prtry() As [String]
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property
        
        Public Sub New()
            
        End Sub
        
        ''' <summary>
        ''' Does nothing; the class holds no child object to prepare or visit.
        ''' </summary>
        Public Sub MakeSchemaCompliant()
            
        End Sub
    End Class
    
End Namespace

' Maps a set of pain.013 schema types onto plain classes so that XmlSerializer can read and write
' them. The XML mapping sits on the public double-underscore fields; the matching properties carry
' XmlIgnore and only wrap those fields. Getters for object and collection properties create an
' empty child the first time they are read. Setters for enum, Date and Decimal values also raise a
' Specified flag, because only a raised flag gets the element written. Larger types nest the
' smaller ones: TaxInformation3 holds a list of TaxRecord1, and RemittanceInformation6 holds a
' list of StructuredRemittanceInformation8, which in turn holds creditor-reference, party and
' amount objects.
Imports DocumentType3Code = SoldeLia.pain014.DocumentType3Code
Imports ChequeDelivery1Code = SoldeLia.SCTv4_Simple.ChequeDelivery1Code
Namespace pain013

    ''' <summary>
    ''' Holds one tax record. Its string fields are written only when they are non-null. Its two
    ''' object fields, Prd and TaxAmt, are written whenever an instance is present, even an empty
    ''' one.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="TaxRecord1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class TaxRecord1
        
        ''' <summary>
        ''' Because IsNullable is false, a Nothing value leaves the Tp element out entirely rather
        ''' than writing it with xsi:nil. The same holds for every other string field in these
        ''' classes. An empty string still produces an empty element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Tp", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Tp As String
        
        <System.Xml.Serialization.XmlElementAttribute("Ctgy", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Ctgy As String
        
        <System.Xml.Serialization.XmlElementAttribute("CtgyDtls", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CtgyDtls As String
        
        <System.Xml.Serialization.XmlElementAttribute("DbtrSts", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __DbtrSts As String
        
        <System.Xml.Serialization.XmlElementAttribute("CertId", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CertId As String
        
        <System.Xml.Serialization.XmlElementAttribute("FrmsCd", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __FrmsCd As String
        
        ''' <summary>
        ''' Serialized through its own TaxPeriod1 mapping as a nested Prd element. The type is named
        ''' in the attribute, so only that type is expected for this element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Prd", GetType(TaxPeriod1), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prd As TaxPeriod1
        
        <System.Xml.Serialization.XmlElementAttribute("TaxAmt", GetType(TaxAmount1), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __TaxAmt As TaxAmount1
        
        <System.Xml.Serialization.XmlElementAttribute("AddtlInf", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AddtlInf As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Tp() As String
            Get
                Return Me.__Tp
            End Get
            Set
                Me.__Tp = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Ctgy() As String
            Get
                Return Me.__Ctgy
            End Get
            Set
                Me.__Ctgy = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CtgyDtls() As String
            Get
                Return Me.__CtgyDtls
            End Get
            Set
                Me.__CtgyDtls = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DbtrSts() As String
            Get
                Return Me.__DbtrSts
            End Get
            Set
                Me.__DbtrSts = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CertId() As String
            Get
                Return Me.__CertId
            End Get
            Set
                Me.__CertId = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property FrmsCd() As String
            Get
                Return Me.__FrmsCd
            End Get
            Set
                Me.__FrmsCd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prd() As TaxPeriod1
            Get
                ' Reading Prd on a fresh record creates an empty TaxPeriod1 and keeps it. From
                ' then on the field is non-null, so serializing the record writes a Prd element
                ' even if nothing inside it was set. Code that only wants to test for presence
                ' should check __Prd directly.
                If (Me.__Prd Is Nothing) Then
                    Me.__Prd = New TaxPeriod1
                End If
                Return Me.__Prd
            End Get
            Set
                Me.__Prd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TaxAmt() As TaxAmount1
            Get
                ' Same lazy creation as Prd. Reading TaxAmt just to inspect it is enough to make
                ' an empty TaxAmt element appear in the output.
                If (Me.__TaxAmt Is Nothing) Then
                    Me.__TaxAmt = New TaxAmount1
                End If
                Return Me.__TaxAmt
            End Get
            Set
                Me.__TaxAmt = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AddtlInf() As String
            Get
                Return Me.__AddtlInf
            End Get
            Set
                Me.__AddtlInf = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to build the object while reading
        ''' XML. No field is given a starting value here, so every field starts as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds structured remittance details. Its two list fields become repeated sibling elements,
    ''' and its four single-object fields become nested elements.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="StructuredRemittanceInformation8", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class StructuredRemittanceInformation8
        
        ''' <summary>
        ''' With XmlElement on a collection field, each item is written as its own RfrdDocInf
        ''' element directly inside this one, with no wrapper. Reading XML adds one item per
        ''' RfrdDocInf element met.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("RfrdDocInf", GetType(ReferredDocumentInformation3), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocInfCollection As ReferredDocumentInformation3Collection
        
        <System.Xml.Serialization.XmlElementAttribute("RfrdDocAmt", GetType(RemittanceAmount1), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RfrdDocAmt As RemittanceAmount1
        
        <System.Xml.Serialization.XmlElementAttribute("CdtrRefInf", GetType(CreditorReferenceInformation2), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CdtrRefInf As CreditorReferenceInformation2
        
        <System.Xml.Serialization.XmlElementAttribute("Invcr", GetType(PartyIdentification43), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Invcr As PartyIdentification43
        
        <System.Xml.Serialization.XmlElementAttribute("Invcee", GetType(PartyIdentification43), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Invcee As PartyIdentification43
        
        ''' <summary>
        ''' Each string in the collection becomes one AddtlRmtInf element. For example, two strings
        ''' give two consecutive AddtlRmtInf elements in list order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("AddtlRmtInf", GetType(String), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AddtlRmtInfCollection As AddtlRmtInfCollection
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocInfCollection() As ReferredDocumentInformation3Collection
            Get
                ' Unlike the single-object getters, this lazy collection changes nothing in the
                ' output while it stays empty. An XmlElement-mapped collection with no items
                ' writes no elements, so reading the property to test Count is harmless.
                If (Me.__RfrdDocInfCollection Is Nothing) Then
                    Me.__RfrdDocInfCollection = New ReferredDocumentInformation3Collection
                End If
                Return Me.__RfrdDocInfCollection
            End Get
            Set
                Me.__RfrdDocInfCollection = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RfrdDocAmt() As RemittanceAmount1
            Get
                ' Reading RfrdDocAmt creates and keeps an empty RemittanceAmount1. The next
                ' serialization then writes an RfrdDocAmt element.
                If (Me.__RfrdDocAmt Is Nothing) Then
                    Me.__RfrdDocAmt = New RemittanceAmount1
                End If
                Return Me.__RfrdDocAmt
            End Get
            Set
                Me.__RfrdDocAmt = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property CdtrRefInf() As CreditorReferenceInformation2
            Get
                ' Same lazy pattern. An empty CdtrRefInf element appears once this getter has been
                ' read.
                If (Me.__CdtrRefInf Is Nothing) Then
                    Me.__CdtrRefInf = New CreditorReferenceInformation2
                End If
                Return Me.__CdtrRefInf
            End Get
            Set
                Me.__CdtrRefInf = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Invcr() As PartyIdentification43
            Get
                ' Invcr and Invcee share the PartyIdentification43 type but are kept in separate
                ' fields. Each getter creates its own instance, so filling one never changes the
                ' other.
                If (Me.__Invcr Is Nothing) Then
                    Me.__Invcr = New PartyIdentification43
                End If
                Return Me.__Invcr
            End Get
            Set
                Me.__Invcr = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Invcee() As PartyIdentification43
            Get
                If (Me.__Invcee Is Nothing) Then
                    Me.__Invcee = New PartyIdentification43
                End If
                Return Me.__Invcee
            End Get
            Set
                Me.__Invcee = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AddtlRmtInfCollection() As AddtlRmtInfCollection
            Get
                ' Lazily created like the collection above; it adds no AddtlRmtInf elements until
                ' strings are added.
                If (Me.__AddtlRmtInfCollection Is Nothing) Then
                    Me.__AddtlRmtInfCollection = New AddtlRmtInfCollection
                End If
                Return Me.__AddtlRmtInfCollection
            End Get
            Set
                Me.__AddtlRmtInfCollection = value
            End Set
        End Property
        
        ''' <summary>
        ''' Parameterless constructor required by XmlSerializer; all fields start as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds either a code or a proprietary scheme name as plain strings. Nothing in this class
    ''' ties Cd to Prtry, so each is written whenever it is non-null.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="FinancialIdentificationSchemeName1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class FinancialIdentificationSchemeName1Choice
        
        ''' <summary>
        ''' A string, not an enum, so no Specified flag is involved: setting it to Nothing is what
        ''' removes the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Cd", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute("Prtry", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As String
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Same Cd/Prtry string pair as FinancialIdentificationSchemeName1Choice, mapped to the
    ''' ServiceLevel8Choice schema type. Neither setter affects the other field.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="ServiceLevel8Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ServiceLevel8Choice
        
        <System.Xml.Serialization.XmlElementAttribute("Cd", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute("Prtry", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As String
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifies an organisation by an Id string, an optional scheme name and an optional issuer.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="GenericOrganisationIdentification1", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class GenericOrganisationIdentification1
        
        <System.Xml.Serialization.XmlElementAttribute("Id", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Id As String
        
        ''' <summary>
        ''' Nested scheme-name element, mapped through OrganisationIdentificationSchemeName1Choice.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SchmeNm", GetType(OrganisationIdentificationSchemeName1Choice), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SchmeNm As OrganisationIdentificationSchemeName1Choice
        
        <System.Xml.Serialization.XmlElementAttribute("Issr", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Issr As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Id() As String
            Get
                Return Me.__Id
            End Get
            Set
                Me.__Id = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SchmeNm() As OrganisationIdentificationSchemeName1Choice
            Get
                ' Reading SchmeNm creates an empty choice object, which then causes an empty
                ' SchmeNm element to be written. Assign Nothing to the property to drop it again.
                If (Me.__SchmeNm Is Nothing) Then
                    Me.__SchmeNm = New OrganisationIdentificationSchemeName1Choice
                End If
                Return Me.__SchmeNm
            End Get
            Set
                Me.__SchmeNm = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Issr() As String
            Get
                Return Me.__Issr
            End Get
            Set
                Me.__Issr = value
            End Set
        End Property
        
        ''' <summary>
        ''' Parameterless constructor required by XmlSerializer; Id, SchmeNm and Issr all start as
        ''' Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Its Cd is an enum imported through the DocumentType3Code alias. Because an enum field is
    ''' never Nothing, whether Cd is written depends on __CdSpecified rather than on the value.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="CreditorReferenceType1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CreditorReferenceType1Choice
        
        ''' <summary>
        ''' On a new instance this holds the enum's default value (the member equal to zero). It is
        ''' not written until __CdSpecified becomes True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Cd", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As DocumentType3Code
        
        ''' <summary>
        ''' XmlSerializer pairs a member with a Boolean field named after it plus Specified, here
        ''' __Cd with __CdSpecified. When False, Cd is skipped on write; on read, the serializer
        ''' sets it True whenever a Cd element is found.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CdSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute("Prtry", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As DocumentType3Code
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
                ' Raising the flag here means a caller who sets Cd gets it written, even when the
                ' value is the enum's zero member. Assigning __Cd directly bypasses this, so the
                ' flag must then be set by hand.
                Me.__CdSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                ' Plain string. Assigning it does not touch __Cd or __CdSpecified, so an earlier
                ' Cd stays in the output unless the flag is cleared.
                Me.__Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Same layout as CreditorReferenceType1Choice, but Cd uses the ChequeDelivery1Code enum
    ''' imported by alias. Cd is written only while __CdSpecified is True.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="ChequeDeliveryMethod1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class ChequeDeliveryMethod1Choice
        
        <System.Xml.Serialization.XmlElementAttribute("Cd", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As ChequeDelivery1Code
        
        ''' <summary>
        ''' Controls whether Cd is written, following the same Specified pairing as in
        ''' CreditorReferenceType1Choice.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __CdSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute("Prtry", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As ChequeDelivery1Code
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
                ' Setting Cd through the property is what makes it appear in the output. For
                ' example, a new instance with only Prtry set writes just a Prtry element.
                Me.__CdSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds tax details: parties, zone, reference, method, total amounts, an optional date, an
    ''' optional sequence number and a list of TaxRecord1. Date and Decimal cannot be Nothing, so
    ''' those two rely on Specified flags, while the rest rely on being non-null.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="TaxInformation3", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class TaxInformation3
        
        ''' <summary>
        ''' Creditor and debtor use different party types, TaxParty1 and TaxParty2, so the two
        ''' cannot be swapped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Cdtr", GetType(TaxParty1), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cdtr As TaxParty1
        
        <System.Xml.Serialization.XmlElementAttribute("Dbtr", GetType(TaxParty2), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Dbtr As TaxParty2
        
        <System.Xml.Serialization.XmlElementAttribute("AdmstnZn", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __AdmstnZn As String
        
        <System.Xml.Serialization.XmlElementAttribute("RefNb", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RefNb As String
        
        <System.Xml.Serialization.XmlElementAttribute("Mtd", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Mtd As String
        
        ''' <summary>
        ''' Both total-amount fields share the ActiveOrHistoricCurrencyAndAmount type but stay
        ''' separate. The lazy getters give each its own instance.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("TtlTaxblBaseAmt", GetType(ActiveOrHistoricCurrencyAndAmount), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __TtlTaxblBaseAmt As ActiveOrHistoricCurrencyAndAmount
        
        <System.Xml.Serialization.XmlElementAttribute("TtlTaxAmt", GetType(ActiveOrHistoricCurrencyAndAmount), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __TtlTaxAmt As ActiveOrHistoricCurrencyAndAmount
        
        ''' <summary>
        ''' DataType date makes XmlSerializer write only the calendar-day part. Any time of day held
        ''' in __Dt is dropped on output and comes back as midnight on read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Dt", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="date", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Dt As Date
        
        ''' <summary>
        ''' Paired with __Dt by name. While False, Dt is left out even though __Dt always holds a
        ''' value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __DtSpecified As Boolean
        
        ''' <summary>
        ''' Written as an xs:decimal. A value of 0 is written as long as __SeqNbSpecified is True,
        ''' so zero is not treated as absent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SeqNb", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="decimal", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SeqNb As Decimal
        
        ''' <summary>
        ''' Paired with __SeqNb. For example, setting SeqNb = 3 through the property raises the flag
        ''' and writes a SeqNb element with 3; a new instance writes no SeqNb.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore(),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __SeqNbSpecified As Boolean
        
        ''' <summary>
        ''' Each TaxRecord1 in the collection becomes one Rcrd element in list order, with no
        ''' wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Rcrd", GetType(TaxRecord1), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __RcrdCollection As TaxRecord1Collection
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cdtr() As TaxParty1
            Get
                ' Reading Cdtr creates an empty TaxParty1, which makes an empty Cdtr element
                ' appear on the next write.
                If (Me.__Cdtr Is Nothing) Then
                    Me.__Cdtr = New TaxParty1
                End If
                Return Me.__Cdtr
            End Get
            Set
                Me.__Cdtr = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Dbtr() As TaxParty2
            Get
                If (Me.__Dbtr Is Nothing) Then
                    Me.__Dbtr = New TaxParty2
                End If
                Return Me.__Dbtr
            End Get
            Set
                Me.__Dbtr = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property AdmstnZn() As String
            Get
                Return Me.__AdmstnZn
            End Get
            Set
                Me.__AdmstnZn = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RefNb() As String
            Get
                Return Me.__RefNb
            End Get
            Set
                Me.__RefNb = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Mtd() As String
            Get
                Return Me.__Mtd
            End Get
            Set
                Me.__Mtd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TtlTaxblBaseAmt() As ActiveOrHistoricCurrencyAndAmount
            Get
                ' Reading TtlTaxblBaseAmt creates and keeps an empty amount object, so the element
                ' is then serialized.
                If (Me.__TtlTaxblBaseAmt Is Nothing) Then
                    Me.__TtlTaxblBaseAmt = New ActiveOrHistoricCurrencyAndAmount
                End If
                Return Me.__TtlTaxblBaseAmt
            End Get
            Set
                Me.__TtlTaxblBaseAmt = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property TtlTaxAmt() As ActiveOrHistoricCurrencyAndAmount
            Get
                If (Me.__TtlTaxAmt Is Nothing) Then
                    Me.__TtlTaxAmt = New ActiveOrHistoricCurrencyAndAmount
                End If
                Return Me.__TtlTaxAmt
            End Get
            Set
                Me.__TtlTaxAmt = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Dt() As Date
            Get
                Return Me.__Dt
            End Get
            Set
                Me.__Dt = value
                ' Setting Dt is what causes the date to be written. The value assigned in the
                ' constructor does not count, because it does not raise this flag.
                Me.__DtSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DtUtc() As Date
            Get
                ' Returns the stored value converted with ToUniversalTime. A stored value whose
                ' Kind is Unspecified is treated as local time for this conversion.
                Return Me.__Dt.ToUniversalTime
            End Get
            Set
                ' Stores the local equivalent and raises the flag, so Dt and DtUtc read and write
                ' the same field. Because only the day is serialized, the conversion can move the
                ' written day. For example, with a local offset of plus two hours, a UTC value at
                ' 23:00 becomes 01:00 local, and the following day is written.
                Me.__Dt = value.ToLocalTime
                Me.__DtSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property SeqNb() As Decimal
            Get
                Return Me.__SeqNb
            End Get
            Set
                Me.__SeqNb = value
                ' Raising the flag on every set means SeqNb, once assigned, stays in the output
                ' until __SeqNbSpecified is cleared directly.
                Me.__SeqNbSpecified = true
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property RcrdCollection() As TaxRecord1Collection
            Get
                ' An empty TaxRecord1Collection writes no Rcrd elements, so reading this getter
                ' does not change the output.
                If (Me.__RcrdCollection Is Nothing) Then
                    Me.__RcrdCollection = New TaxRecord1Collection
                End If
                Return Me.__RcrdCollection
            End Get
            Set
                Me.__RcrdCollection = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
            ' Gives Dt and DtUtc a current value to return before anything is set. __DtSpecified
            ' stays False, so this value is not written. When reading XML with no Dt element, this
            ' value remains in place, which is why __DtSpecified rather than __Dt tells whether a
            ' date was present.
            Me.__Dt = System.DateTime.Now
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' Remittance details as two parallel lists: free-text lines and structured blocks. Each list
    ''' item is written as its own repeated element.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="RemittanceInformation6", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class RemittanceInformation6
        
        ''' <summary>
        ''' Each string becomes one Ustrd element. For example, three strings produce three Ustrd
        ''' siblings in list order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Ustrd", GetType(String), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __UstrdCollection As UstrdCollection
        
        ''' <summary>
        ''' Each StructuredRemittanceInformation8 in the list becomes one Strd element, serialized
        ''' with that class's own mapping.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Strd", GetType(StructuredRemittanceInformation8), IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __StrdCollection As StructuredRemittanceInformation8Collection
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property UstrdCollection() As UstrdCollection
            Get
                ' Lazy creation is harmless for output here, because an empty collection writes no
                ' Ustrd elements.
                If (Me.__UstrdCollection Is Nothing) Then
                    Me.__UstrdCollection = New UstrdCollection
                End If
                Return Me.__UstrdCollection
            End Get
            Set
                Me.__UstrdCollection = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property StrdCollection() As StructuredRemittanceInformation8Collection
            Get
                ' Same as above: no Strd elements are written until an item is added.
                If (Me.__StrdCollection Is Nothing) Then
                    Me.__StrdCollection = New StructuredRemittanceInformation8Collection
                End If
                Return Me.__StrdCollection
            End Get
            Set
                Me.__StrdCollection = value
            End Set
        End Property
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
    ''' <summary>
    ''' A category purpose held as either a code string or a proprietary string. Each field is
    ''' written whenever it is non-null, and neither setter clears the other.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlType(TypeName:="CategoryPurpose1Choice", [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CategoryPurpose1Choice
        
        ''' <summary>
        ''' A string code with no Specified flag, so Nothing is the only way to leave Cd out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Cd", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Cd As String
        
        <System.Xml.Serialization.XmlElementAttribute("Prtry", IsNullable:=false, [Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.013.001.01", DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public __Prtry As String
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Cd() As String
            Get
                Return Me.__Cd
            End Get
            Set
                Me.__Cd = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property Prtry() As String
            Get
                Return Me.__Prtry
            End Get
            Set
                Me.__Prtry = value
            End Set
        End Property
        
        ''' <summary>
        ''' Parameterless constructor required by XmlSerializer; both fields start as Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub MakeSchemaCompliant()
        End Sub
    End Class
    
End Namespace

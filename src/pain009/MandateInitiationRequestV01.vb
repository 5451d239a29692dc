' Defines XML-serializable classes for the ISO 20022 pain.009.001.01 mandate initiation request,
' with Document as the root element holding a MandateInitiationRequestV01, which in turn holds a
' group header and mandate information. Each class keeps its data in public double-underscore
' fields that XmlSerializer reads and writes as qualified elements in the pain.009 namespace,
' while same-named properties marked XmlIgnore give code access. The getters of complex-typed
' properties create an empty child on first read, so merely reading one is enough to make that
' element appear in the output. Value-type elements pair with a Specified flag that the property
' setters raise. Calling MakeSchemaCompliant on the root cascades through Document and
' MandateInitiationRequestV01; in most of the other classes shown it is empty.
Imports System
Imports System.Xml.Serialization

Namespace pain009


''' <summary>
''' Holds one of two party identifications, organisation or private person. Each field is written
''' only when it is not Nothing, so the output carries a single alternative only while exactly one
''' of the two fields is set.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Party6Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class Party6Choice

    ''' <summary>
    ''' XmlSerializer skips this field when it is Nothing because IsNullable is False, so leaving it
    ''' Nothing is how the organisation alternative is left out of the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="OrgId", _
        Type:=GetType(SoldeLia.pain009.OrganisationIdentification4), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __OrgId As SoldeLia.pain009.OrganisationIdentification4

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PrvtId", _
        Type:=GetType(SoldeLia.pain009.PersonIdentification5), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PrvtId As SoldeLia.pain009.PersonIdentification5


    ''' <summary>
    ''' XmlIgnore keeps the serializer on the field, so this lazy getter never runs during
    ''' serialization. To test which alternative is present, check __OrgId directly, because reading
    ''' this property creates an empty OrgId that is then written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property OrgId() As SoldeLia.pain009.OrganisationIdentification4
        Get
            If __OrgId Is Nothing Then
                __OrgId = New SoldeLia.pain009.OrganisationIdentification4
            End If
            Return __OrgId
        End Get
        Set(ByVal value As SoldeLia.pain009.OrganisationIdentification4)
            __OrgId = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy pattern as OrgId. If code reads both OrgId and PrvtId, both fields end
    ''' up set and both elements are written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property PrvtId() As SoldeLia.pain009.PersonIdentification5
        Get
            If __PrvtId Is Nothing Then
                __PrvtId = New SoldeLia.pain009.PersonIdentification5
            End If
            Return __PrvtId
        End Get
        Set(ByVal value As SoldeLia.pain009.PersonIdentification5)
            __PrvtId = value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to build instances when reading XML.
    ''' The same holds for every class in this file.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only an alternative that is already set is visited, and the getters are not used, so this
    ''' method creates neither __OrgId nor __PrvtId.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        ' The two checks are independent, so if both alternatives are set, both subtrees are
        ' visited and normalised.
        If __OrgId IsNot Nothing Then __OrgId.MakeSchemaCompliant()
        If __PrvtId IsNot Nothing Then __PrvtId.MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Identifies a financial institution by any mix of BIC, clearing-system member id, name, postal
''' address and another identifier. Each element is written only when its field is not Nothing.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="FinancialInstitutionIdentification7", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class FinancialInstitutionIdentification7

    ''' <summary>
    ''' String fields have no lazy getter, so a BIC left as Nothing stays Nothing and is omitted. An
    ''' empty string, by contrast, is still written as an empty element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="BIC", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BIC As String

    ''' <summary>
    ''' Written only when not Nothing. The ClrSysMmbId getter below sets this field as a side effect
    ''' of being read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="ClrSysMmbId", _
        Type:=GetType(SoldeLia.pain009.ClearingSystemMemberIdentification2), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __ClrSysMmbId As SoldeLia.pain009.ClearingSystemMemberIdentification2

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PstlAdr", _
        Type:=GetType(SoldeLia.pain009.PostalAddress6), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As SoldeLia.pain009.PostalAddress6

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Othr", _
        Type:=GetType(SoldeLia.pain009.GenericFinancialIdentification1), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Othr As SoldeLia.pain009.GenericFinancialIdentification1


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property BIC() As String
        Get
            Return __BIC
        End Get
        Set(ByVal value As String)
            __BIC = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property creates an empty member identification, which from then on is
    ''' serialized. Assign Nothing to __ClrSysMmbId to drop it again.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property ClrSysMmbId() As SoldeLia.pain009.ClearingSystemMemberIdentification2
        Get
            If __ClrSysMmbId Is Nothing Then
                __ClrSysMmbId = New SoldeLia.pain009.ClearingSystemMemberIdentification2
            End If
            Return __ClrSysMmbId
        End Get
        Set(ByVal value As SoldeLia.pain009.ClearingSystemMemberIdentification2)
            __ClrSysMmbId = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Nm() As String
        Get
            Return __Nm
        End Get
        Set(ByVal value As String)
            __Nm = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation as ClrSysMmbId. Reading PstlAdr only to check whether an address
    ''' exists therefore adds an address element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property PstlAdr() As SoldeLia.pain009.PostalAddress6
        Get
            If __PstlAdr Is Nothing Then
                __PstlAdr = New SoldeLia.pain009.PostalAddress6
            End If
            Return __PstlAdr
        End Get
        Set(ByVal value As SoldeLia.pain009.PostalAddress6)
            __PstlAdr = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation. Test __Othr against Nothing instead of reading this property
    ''' when only presence matters.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Othr() As SoldeLia.pain009.GenericFinancialIdentification1
        Get
            If __Othr Is Nothing Then
                __Othr = New SoldeLia.pain009.GenericFinancialIdentification1
            End If
            Return __Othr
        End Get
        Set(ByVal value As SoldeLia.pain009.GenericFinancialIdentification1)
            __Othr = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This method does nothing and does not descend into ClrSysMmbId, PstlAdr or Othr. Those
    ''' children are serialized exactly as they stand.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Holds the message body, made of a group header and a single mandate. It sits between Document
''' and the header and mandate types in the compliance cascade.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="MandateInitiationRequestV01", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class MandateInitiationRequestV01

    ''' <summary>
    ''' Serialized as GrpHdr. It stays Nothing, and so is omitted, until code or MakeSchemaCompliant
    ''' reads the GrpHdr property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="GrpHdr", _
        Type:=GetType(SoldeLia.pain009.GroupHeader31), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __GrpHdr As SoldeLia.pain009.GroupHeader31

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Mndt", _
        Type:=GetType(SoldeLia.pain009.MandateInformation2), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Mndt As SoldeLia.pain009.MandateInformation2


    ''' <summary>
    ''' The lazy getter means callers can fill header fields without constructing the header first,
    ''' for example request.GrpHdr followed by a member assignment.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property GrpHdr() As SoldeLia.pain009.GroupHeader31
        Get
            If __GrpHdr Is Nothing Then
                __GrpHdr = New SoldeLia.pain009.GroupHeader31
            End If
            Return __GrpHdr
        End Get
        Set(ByVal value As SoldeLia.pain009.GroupHeader31)
            __GrpHdr = value
        End Set
    End Property

    ''' <summary>
    ''' Like GrpHdr, this creates the mandate on first read, so a chain of member assignments
    ''' through Mndt needs no explicit construction.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Mndt() As SoldeLia.pain009.MandateInformation2
        Get
            If __Mndt Is Nothing Then
                __Mndt = New SoldeLia.pain009.MandateInformation2
            End If
            Return __Mndt
        End Get
        Set(ByVal value As SoldeLia.pain009.MandateInformation2)
            __Mndt = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Unlike Party6Choice, this method goes through the getters. After the call both __GrpHdr and
    ''' __Mndt are non-Nothing and both elements are written, even if they were never filled in, and
    ''' each child then normalises its own subtree.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
        Me.GrpHdr.MakeSchemaCompliant()
        Me.Mndt.MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Gives a document type either as a DocumentType5Code enumeration value or as a proprietary
''' string.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentType1Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class ReferredDocumentType1Choice

    ''' <summary>
    ''' An enum field always holds a value and cannot be Nothing, so whether Cd is written depends
    ''' entirely on __CdSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As SoldeLia.pain009.DocumentType5Code

    ''' <summary>
    ''' XmlSerializer pairs this flag with __Cd by member name plus Specified. While it is False, Cd
    ''' is not written; after reading XML, it is True only if a Cd element was present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CdSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Cd() As SoldeLia.pain009.DocumentType5Code
        Get
            Return __Cd
        End Get
        Set(ByVal value As SoldeLia.pain009.DocumentType5Code)
            __Cd = value
            ' Setting Cd through the property is what makes it appear in the output. Assigning
            ' __Cd directly leaves the flag unchanged, so the value stays out of the XML.
            __CdSpecified = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Prtry() As String
        Get
            Return __Prtry
        End Get
        Set(ByVal value As String)
            ' Setting Prtry does not clear __CdSpecified. If Cd was set earlier, both the code and
            ' the proprietary element are written.
            __Prtry = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Holds an organisation identifier with an optional scheme name and issuer. Id and Issr are plain
''' strings omitted when Nothing, while SchmeNm is created on first read.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericOrganisationIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class GenericOrganisationIdentification1

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String

    ''' <summary>
    ''' Written only when not Nothing. Reading the SchmeNm property assigns this field as a side
    ''' effect.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="SchmeNm", _
        Type:=GetType(SoldeLia.pain009.OrganisationIdentificationSchemeName1Choice), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SchmeNm As SoldeLia.pain009.OrganisationIdentificationSchemeName1Choice

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Issr As String


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Id() As String
        Get
            Return __Id
        End Get
        Set(ByVal value As String)
            __Id = value
        End Set
    End Property

    ''' <summary>
    ''' The lazy getter lets callers set the scheme name in one chained assignment, but it also
    ''' means any read adds a SchmeNm element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property SchmeNm() As SoldeLia.pain009.OrganisationIdentificationSchemeName1Choice
        Get
            If __SchmeNm Is Nothing Then
                __SchmeNm = New SoldeLia.pain009.OrganisationIdentificationSchemeName1Choice
            End If
            Return __SchmeNm
        End Get
        Set(ByVal value As SoldeLia.pain009.OrganisationIdentificationSchemeName1Choice)
            __SchmeNm = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Issr() As String
        Get
            Return __Issr
        End Get
        Set(ByVal value As String)
            __Issr = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This method is empty, so an empty SchmeNm created by a read is written as is.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Holds a birth date with optional province, city and country of birth. The date is governed by a
''' Specified flag, and the places are plain strings omitted when Nothing.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="DateAndPlaceOfBirth", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class DateAndPlaceOfBirth

    ''' <summary>
    ''' DataType date makes XmlSerializer write only the date part, so the time of day and the Kind
    ''' of this value are lost in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="BirthDt", DataType:="date", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BirthDt As Date

    ''' <summary>
    ''' XmlSerializer pairs this flag with __BirthDt by name. While it is False, BirthDt is left
    ''' out, whatever date the field holds.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __BirthDtSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PrvcOfBirth", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PrvcOfBirth As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CityOfBirth", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CityOfBirth As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CtryOfBirth", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __CtryOfBirth As String


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property BirthDt() As Date
        Get
            Return __BirthDt
        End Get
        Set(ByVal value As Date)
            __BirthDt = value
            ' Raising the flag here is what puts BirthDt into the output. Writing __BirthDt
            ' directly does not.
            __BirthDtSpecified = True
        End Set
    End Property

    ''' <summary>
    ''' Gives a UTC view of the same field. The stored value is kept in local time, and both
    ''' accessors convert on every call.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property BirthDtUtc() As Date
        Get
            ' ToUniversalTime treats values of Local or Unspecified Kind as local time and shifts
            ' them by the machine's offset. A value of Utc Kind is returned unchanged.
            Return __BirthDt.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            ' Because only the date part is written, this conversion can move the serialized day.
            ' For example, a UTC midnight value set on a machine five hours behind UTC is stored
            ' as 19:00 local on the previous day, and that earlier day is what is written.
            __BirthDt = value.ToLocalTime()
            __BirthDtSpecified = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property PrvcOfBirth() As String
        Get
            Return __PrvcOfBirth
        End Get
        Set(ByVal value As String)
            __PrvcOfBirth = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CityOfBirth() As String
        Get
            Return __CityOfBirth
        End Get
        Set(ByVal value As String)
            __CityOfBirth = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CtryOfBirth() As String
        Get
            Return __CtryOfBirth
        End Get
        Set(ByVal value As String)
            __CtryOfBirth = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Date.Now seeds a local value, but the constructor leaves __BirthDtSpecified False. This
        ' default is therefore not serialized until BirthDt or BirthDtUtc is set, or the flag is
        ' raised.
        Me.__BirthDt = Date.Now
    End Sub

    ''' <summary>
    ''' This method is empty and does not touch the Specified flag, so an unset birth date stays out
    ''' of the XML.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Holds a person identifier with an optional scheme name and issuer. It mirrors
''' GenericOrganisationIdentification1 but uses the person scheme-name choice type.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="GenericPersonIdentification1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class GenericPersonIdentification1

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String

    ''' <summary>
    ''' Written only when not Nothing. The SchmeNm getter below creates it on first read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="SchmeNm", _
        Type:=GetType(SoldeLia.pain009.PersonIdentificationSchemeName1Choice), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SchmeNm As SoldeLia.pain009.PersonIdentificationSchemeName1Choice

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Issr", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Issr As String


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Id() As String
        Get
            Return __Id
        End Get
        Set(ByVal value As String)
            __Id = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property creates an empty scheme-name choice that is then serialized, so check
    ''' __SchmeNm when only presence matters.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property SchmeNm() As SoldeLia.pain009.PersonIdentificationSchemeName1Choice
        Get
            If __SchmeNm Is Nothing Then
                __SchmeNm = New SoldeLia.pain009.PersonIdentificationSchemeName1Choice
            End If
            Return __SchmeNm
        End Get
        Set(ByVal value As SoldeLia.pain009.PersonIdentificationSchemeName1Choice)
            __SchmeNm = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Issr() As String
        Get
            Return __Issr
        End Get
        Set(ByVal value As String)
            __Issr = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This method is empty and does not descend into SchmeNm.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' Describes a branch by id, name and postal address. Only PstlAdr is a complex child, and only it
''' is created lazily.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="BranchData2", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class BranchData2

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Id", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Id As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nm", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nm As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="PstlAdr", _
        Type:=GetType(SoldeLia.pain009.PostalAddress6), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __PstlAdr As SoldeLia.pain009.PostalAddress6


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Id() As String
        Get
            Return __Id
        End Get
        Set(ByVal value As String)
            __Id = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Nm() As String
        Get
            Return __Nm
        End Get
        Set(ByVal value As String)
            __Nm = value
        End Set
    End Property

    ''' <summary>
    ''' Reading PstlAdr adds an address element even if no address line is ever filled.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property PstlAdr() As SoldeLia.pain009.PostalAddress6
        Get
            If __PstlAdr Is Nothing Then
                __PstlAdr = New SoldeLia.pain009.PostalAddress6
            End If
            Return __PstlAdr
        End Get
        Set(ByVal value As SoldeLia.pain009.PostalAddress6)
            __PstlAdr = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This method is empty and does not descend into PstlAdr.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class

''' <summary>
''' This is the root type. XmlRoot gives the top element the name Document in the pain.009.001.01
''' namespace, so an XmlSerializer built for this class reads and writes whole messages.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlRootAttribute(ElementName:="Document", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01", IsNullable:=False),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Document", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")>  _
Public Class Document

    ''' <summary>
    ''' Holds the single request element under the root. It is omitted while Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="MndtInitnReq", _
        Type:=GetType(SoldeLia.pain009.MandateInitiationRequestV01), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __MndtInitnReq As SoldeLia.pain009.MandateInitiationRequestV01


    ''' <summary>
    ''' The lazy getter lets a new Document be filled by chaining straight through MndtInitnReq.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property MndtInitnReq() As SoldeLia.pain009.MandateInitiationRequestV01
        Get
            If __MndtInitnReq Is Nothing Then
                __MndtInitnReq = New SoldeLia.pain009.MandateInitiationRequestV01
            End If
            Return __MndtInitnReq
        End Get
        Set(ByVal value As SoldeLia.pain009.MandateInitiationRequestV01)
            __MndtInitnReq = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub MakeSchemaCompliant()
        ' This is the start of the compliance pass. The getter creates the request if it is
        ' missing, and the request's own MakeSchemaCompliant creates the header and mandate, so
        ' afterwards MndtInitnReq, GrpHdr and Mndt are all present.
        Me.MndtInitnReq.MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Gives a service level as either a code string or a proprietary string. The chosen alternative is
''' whichever field is not Nothing, and nothing in this class prevents both from being set.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ServiceLevel8Choice", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class ServiceLevel8Choice

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Cd", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Cd As String

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Prtry", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Prtry As String


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Cd() As String
        Get
            Return __Cd
        End Get
        Set(ByVal value As String)
            __Cd = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Prtry() As String
        Get
            Return __Prtry
        End Get
        Set(ByVal value As String)
            __Prtry = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This method is empty, so no check is made here that only one alternative is set.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Holds the mandate type as a service level and a local instrument. Each is a complex child
''' created on first read.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="MandateTypeInformation1", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class MandateTypeInformation1

    ''' <summary>
    ''' Written only when not Nothing. Reading SvcLvl alone adds an empty SvcLvl element while
    ''' LclInstrm stays absent.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="SvcLvl", _
        Type:=GetType(SoldeLia.pain009.ServiceLevel8Choice), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __SvcLvl As SoldeLia.pain009.ServiceLevel8Choice

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="LclInstrm", _
        Type:=GetType(SoldeLia.pain009.LocalInstrument2Choice), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __LclInstrm As SoldeLia.pain009.LocalInstrument2Choice


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property SvcLvl() As SoldeLia.pain009.ServiceLevel8Choice
        Get
            If __SvcLvl Is Nothing Then
                __SvcLvl = New SoldeLia.pain009.ServiceLevel8Choice
            End If
            Return __SvcLvl
        End Get
        Set(ByVal value As SoldeLia.pain009.ServiceLevel8Choice)
            __SvcLvl = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation as SvcLvl. Check __LclInstrm to test presence without adding the
    ''' element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property LclInstrm() As SoldeLia.pain009.LocalInstrument2Choice
        Get
            If __LclInstrm Is Nothing Then
                __LclInstrm = New SoldeLia.pain009.LocalInstrument2Choice
            End If
            Return __LclInstrm
        End Get
        Set(ByVal value As SoldeLia.pain009.LocalInstrument2Choice)
            __LclInstrm = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This method is empty and does not reach SvcLvl or LclInstrm, so empty children created by
    ''' reads are written as they are.
    ''' </summary>
    Public Sub MakeSchemaCompliant()
    End Sub
End Class


''' <summary>
''' Refers to another document by type, number and related date. The date is governed by a Specified
''' flag.
''' </summary>
<System.Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ReferredDocumentInformation3", Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class ReferredDocumentInformation3

    ''' <summary>
    ''' Written only when not Nothing. The Tp getter creates it on first read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Tp", _
        Type:=GetType(SoldeLia.pain009.ReferredDocumentType2), IsNullable:=False, _
        Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Tp As SoldeLia.pain009.ReferredDocumentType2

    <System.Xml.Serialization.XmlElementAttribute(ElementName:="Nb", DataType:="string", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __Nb As String

    ''' <summary>
    ''' DataType date keeps only the date part in the XML, so any time of day is dropped on writing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RltdDt", DataType:="date", _
        IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
        Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.009.001.01"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __RltdDt As Date

    ''' <summary>
    ''' XmlSerializer pairs this flag with __RltdDt by name. While it is False, RltdDt is not
    ''' written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public __RltdDtSpecified As Boolean


    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Tp() As SoldeLia.pain009.ReferredDocumentType2
        Get
            If __Tp Is Nothing Then
                __Tp = New SoldeLia.pain009.ReferredDocumentType2
            End If
            Return __Tp
        End Get
        Set(ByVal value As SoldeLia.pain009.ReferredDocumentType2)
            __Tp = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Nb() As String
        Get
            Return __Nb
        End Get
        Set(ByVal value As String)
            __Nb = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property RltdDt() As Date
        Get
            Return __RltdDt
        End Get
        Set(ByVal value As Date)
            __RltdDt = value
            ' Only setting through RltdDt or RltdDtUtc raises the flag. Direct writes to __RltdDt
            ' do not.
            __RltdDtSpecified = True
        End Set
    End Property

    ''' <summary>
    ''' Gives a UTC view of the locally stored date, converting on each call just as BirthDtUtc
    ''' does.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property RltdDtUtc() As Date
        Get
            Return __RltdDt.ToUniversalTime()
        End Get
        Set(ByVal value As Date)
            ' ToLocalTime treats an Unspecified value as UTC. Near midnight the stored local value
            ' can fall on a different day from the one passed in, and that local day is what is
            ' serialized.
            __RltdDt = value.ToLocalTime()
            __RltdDtSpecified = True
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Seeds the date with the current local time while leaving __RltdDtSpecified False. The
        ' default therefore never reaches the XML unless the date is set through a property or the
        ' flag is raised.
        Me.__RltdDt = Date.Now
    End Sub

    Public Sub MakeSchemaCompliant()
    End Sub
End Class

End Namespace

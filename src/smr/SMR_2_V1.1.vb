' Declares a namespace constant and the code lists that XmlSerializer uses for this message set,
' grouped into regions. Most members serialize under the same text as their identifier.
' MessageType is the exception, because its identifiers drop the dots and @ of the wire text. Each
' member's integer value is its position, so only the XmlEnum names define the XML.
Imports System.Xml.Serialization


Namespace smr
#Region " SCHEDULE "
    Public Module Declarations
        ''' <summary>
        ''' Unlike the pain namespaces, this is an http-style namespace string rather than a URN. It
        ''' is exposed as a constant for callers to supply.
        ''' </summary>
        Public Const SchemaVersion As String = "http://xsd.sepamail.eu/1606/"
    End Module
#End Region

#Region " INFORMATION_SIMPLE "
    <Serializable()> _
    Public Enum DocumentType
        ''' <summary>
        ''' The values are lower case and matching is case-sensitive, so Mandate in the XML would
        ''' fail to deserialize.
        ''' </summary>
        <XmlEnumAttribute(Name:="mandate")> _
        mandate
        <XmlEnumAttribute(Name:="invoice")> _
        invoice
        <XmlEnumAttribute(Name:="information")> _
        information
    End Enum

    <Serializable()> _
    Public Enum RelationType
        <XmlEnumAttribute(Name:="B2B")> _
        B2B
        <XmlEnumAttribute(Name:="B2C")> _
        B2C
        <XmlEnumAttribute(Name:="C2B")> _
        C2B
        <XmlEnumAttribute(Name:="C2C")> _
        C2C
    End Enum

    <Serializable()> _
    Public Enum GuaranteeType
        <XmlEnumAttribute(Name:="AUTO")> _
        AUTO
        <XmlEnumAttribute(Name:="DBTR")> _
        DBTR
        <XmlEnumAttribute(Name:="NONE")> _
        NONE
        <XmlEnumAttribute(Name:="XXXX")> _
        XXXX
    End Enum

    <Serializable()> _
    Public Enum PaymentMethod
        <XmlEnumAttribute(Name:="TRF")> _
        TRF
        <XmlEnumAttribute(Name:="CHK")> _
        CHK
        <XmlEnumAttribute(Name:="CARD")> _
        CARD
        <XmlEnumAttribute(Name:="DD")> _
        DD
    End Enum

    <Serializable()> _
    Public Enum TransferNature
        <XmlEnumAttribute(Name:="IMMED")> _
        IMMED
        <XmlEnumAttribute(Name:="TERM")> _
        TERM
    End Enum

    <Serializable()> _
    Public Enum PersonNameType
        <XmlEnumAttribute(Name:="birthName")> _
        birthName
        <XmlEnumAttribute(Name:="maritalName")> _
        maritalName
        ''' <summary>
        ''' The brackets are needed because Alias is a Visual Basic keyword; the XML text stays
        ''' lower-case alias.
        ''' </summary>
        <XmlEnumAttribute(Name:="alias")> _
        [alias]
    End Enum

#End Region

#Region " SMR_Invoice_3 "
    <Serializable()> _
    Public Enum MessageType
        ''' <summary>
        ''' The identifier is not a mechanical copy of the text: simplerequestest serializes as
        ''' simple.request@test. Look up members by their XmlEnum name when matching incoming
        ''' values.
        ''' </summary>
        <XmlEnumAttribute(Name:="simple.request@test")> _
        simplerequestest
        <XmlEnumAttribute(Name:="simple.report@test")> _
        simplereporttest
        <XmlEnumAttribute(Name:="mandat@direct.debit")> _
        mandatdirectdebit
        <XmlEnumAttribute(Name:="rapport@direct.debit")> _
        rapportdirectdebit
        <XmlEnumAttribute(Name:="notification@direct.debit")> _
        notificationdirectdebit
        <XmlEnumAttribute(Name:="request.copy@direct.debit")> _
        requestcopydirectdebit
        <XmlEnumAttribute(Name:="enroll.request@secure")> _
        enrollrequestsecure
        <XmlEnumAttribute(Name:="enroll.report@secure")> _
        enrollreportsecure
        <XmlEnumAttribute(Name:="enroll.advise@secure")> _
        enrolladvisesecure
        <XmlEnumAttribute(Name:="activation.request@payment.activation")> _
        activationrequestpaymentactivation
        <XmlEnumAttribute(Name:="activation.report@payment.activation")> _
        activationreportpaymentactivation
        <XmlEnumAttribute(Name:="activation.enroll@payment.activation")> _
        activationenrollpaymentactivation
        <XmlEnumAttribute(Name:="request@smapi")> _
        requestsmapi
        <XmlEnumAttribute(Name:="response@smapi")> _
        responsesmapi
        <XmlEnumAttribute(Name:="report@identification.verification")> _
        reportidentificationverification
        <XmlEnumAttribute(Name:="request@identification.verification")> _
        requestidentificationverification
    End Enum

    <Serializable()> _
    Public Enum MissiveType
        <XmlEnumAttribute(Name:="Nominal")> _
        Nominal
        ''' <summary>
        ''' Acquittement and Acknowledgement are separate members with values 1 and 2, and each
        ''' round-trips only under its own spelling.
        ''' </summary>
        <XmlEnumAttribute(Name:="Acquittement")> _
        Acquittement
        <XmlEnumAttribute(Name:="Acknowledgement")> _
        Acknowledgement
        <XmlEnumAttribute(Name:="Service")> _
        Service
        <XmlEnumAttribute(Name:="SMAPI")> _
        SMAPI
    End Enum

    ''' <summary>
    ''' An unassigned PriorityCode holds 0, which is HIGHEST, the top of the scale rather than
    ''' NORMAL.
    ''' </summary>
    <Serializable()> _
    Public Enum PriorityCode
        <XmlEnumAttribute(Name:="HIGHEST")> _
        HIGHEST
        <XmlEnumAttribute(Name:="HIGH")> _
        HIGH
        <XmlEnumAttribute(Name:="NORMAL")> _
        NORMAL
        <XmlEnumAttribute(Name:="LOW")> _
        LOW
        <XmlEnumAttribute(Name:="LOWEST")> _
        LOWEST
    End Enum

    <Serializable()> _
    Public Enum RoutingCode
        ''' <summary>
        ''' The underscored texts are kept exactly as written. BAD_TIME is member 0 and so is the
        ''' default of this type.
        ''' </summary>
        <XmlEnumAttribute(Name:="BAD_TIME")> _
        BAD_TIME
        <XmlEnumAttribute(Name:="PRIO_HIGH")> _
        PRIO_HIGH
        <XmlEnumAttribute(Name:="PRIO_NORM")> _
        PRIO_NORM
        <XmlEnumAttribute(Name:="PRIO_LOW")> _
        PRIO_LOW
        <XmlEnumAttribute(Name:="PRIO_XLOW")> _
        PRIO_XLOW
    End Enum

    <Serializable()> _
    Public Enum AcquittementStatus
        ''' <summary>
        ''' ACK is 0 and is therefore the value of any unassigned AcquittementStatus.
        ''' </summary>
        <XmlEnumAttribute(Name:="ACK")> _
        ACK
        <XmlEnumAttribute(Name:="NAK")> _
        NAK
    End Enum
#End Region

End Namespace

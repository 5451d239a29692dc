' Holds the namespace string for pain.002.001.03 and the code lists that XmlSerializer maps to and
' from element text in that schema. Each member's XmlEnum name fixes its exact XML spelling, so
' renaming an identifier is harmless but changing a Name breaks round-tripping. None of the enums
' carries its own namespace attribute. Several code texts recur across types, such as DISP, INDA
' and the shared status codes. They stay distinct because the declared type of the member being
' serialized decides which enum is used, not the text itself.
Imports System.Xml.Serialization


Namespace pain_002_001_03
    Public Module Declarations_pain_002_001_03
        ''' <summary>
        ''' Kept as a module constant so callers can pass it wherever a namespace string is needed.
        ''' The enums below do not reference it, so they alone do not tie the XML to this URN.
        ''' </summary>
        Public Const SchemaVersion_pain_002_001_03 As String = "urn:iso:std:iso:20022:tech:xsd:pain.002.001.03"
    End Module

    <Serializable()> _
    Public Enum AddressType2Code
        <XmlEnumAttribute(Name:="ADDR")> _
        ADDR
        <XmlEnumAttribute(Name:="PBOX")> _
        PBOX
        <XmlEnumAttribute(Name:="HOME")> _
        HOME
        <XmlEnumAttribute(Name:="BIZZ")> _
        BIZZ
        <XmlEnumAttribute(Name:="MLTO")> _
        MLTO
        <XmlEnumAttribute(Name:="DLVY")> _
        DLVY
    End Enum

    <Serializable()> _
    Public Enum CashAccountType4Code
        <XmlEnumAttribute(Name:="CASH")> _
        CASH
        ''' <summary>
        ''' The brackets escape the Visual Basic keyword Char so it can be a member name, and the
        ''' written text is still CHAR.
        ''' </summary>
        <XmlEnumAttribute(Name:="CHAR")> _
        [CHAR]
        <XmlEnumAttribute(Name:="COMM")> _
        COMM
        <XmlEnumAttribute(Name:="TAXE")> _
        TAXE
        <XmlEnumAttribute(Name:="CISH")> _
        CISH
        <XmlEnumAttribute(Name:="TRAS")> _
        TRAS
        <XmlEnumAttribute(Name:="SACC")> _
        SACC
        <XmlEnumAttribute(Name:="CACC")> _
        CACC
        <XmlEnumAttribute(Name:="SVGS")> _
        SVGS
        <XmlEnumAttribute(Name:="ONDP")> _
        ONDP
        <XmlEnumAttribute(Name:="MGLD")> _
        MGLD
        <XmlEnumAttribute(Name:="NREX")> _
        NREX
        <XmlEnumAttribute(Name:="MOMA")> _
        MOMA
        <XmlEnumAttribute(Name:="LOAN")> _
        LOAN
        <XmlEnumAttribute(Name:="SLRY")> _
        SLRY
        <XmlEnumAttribute(Name:="ODFT")> _
        ODFT
    End Enum

    <Serializable()> _
    Public Enum ClearingChannel2Code
        <XmlEnumAttribute(Name:="RTGS")> _
        RTGS
        <XmlEnumAttribute(Name:="RTNS")> _
        RTNS
        <XmlEnumAttribute(Name:="MPNS")> _
        MPNS
        <XmlEnumAttribute(Name:="BOOK")> _
        BOOK
    End Enum

    ''' <summary>
    ''' As with any enum, a variable of this type that is never assigned holds 0, which is CRDT, and
    ''' writes out as CRDT.
    ''' </summary>
    <Serializable()> _
    Public Enum CreditDebitCode
        <XmlEnumAttribute(Name:="CRDT")> _
        CRDT
        <XmlEnumAttribute(Name:="DBIT")> _
        DBIT
    End Enum

    <Serializable()> _
    Public Enum DocumentType3Code
        <XmlEnumAttribute(Name:="RADM")> _
        RADM
        <XmlEnumAttribute(Name:="RPIN")> _
        RPIN
        <XmlEnumAttribute(Name:="FXDR")> _
        FXDR
        <XmlEnumAttribute(Name:="DISP")> _
        DISP
        <XmlEnumAttribute(Name:="PUOR")> _
        PUOR
        <XmlEnumAttribute(Name:="SCOR")> _
        SCOR
    End Enum

    <Serializable()> _
    Public Enum DocumentType5Code
        <XmlEnumAttribute(Name:="MSIN")> _
        MSIN
        <XmlEnumAttribute(Name:="CNFA")> _
        CNFA
        <XmlEnumAttribute(Name:="DNFA")> _
        DNFA
        <XmlEnumAttribute(Name:="CINV")> _
        CINV
        <XmlEnumAttribute(Name:="CREN")> _
        CREN
        <XmlEnumAttribute(Name:="DEBN")> _
        DEBN
        <XmlEnumAttribute(Name:="HIRI")> _
        HIRI
        <XmlEnumAttribute(Name:="SBIN")> _
        SBIN
        <XmlEnumAttribute(Name:="CMCN")> _
        CMCN
        <XmlEnumAttribute(Name:="SOAC")> _
        SOAC
        ''' <summary>
        ''' DISP also appears in DocumentType3Code. The two members are unrelated at runtime and
        ''' compare only within their own type.
        ''' </summary>
        <XmlEnumAttribute(Name:="DISP")> _
        DISP
        <XmlEnumAttribute(Name:="BOLD")> _
        BOLD
        <XmlEnumAttribute(Name:="VCHR")> _
        VCHR
        <XmlEnumAttribute(Name:="AROI")> _
        AROI
        <XmlEnumAttribute(Name:="TSUT")> _
        TSUT
    End Enum

    <Serializable()> _
    Public Enum Frequency1Code
        <XmlEnumAttribute(Name:="YEAR")> _
        YEAR
        <XmlEnumAttribute(Name:="MNTH")> _
        MNTH
        <XmlEnumAttribute(Name:="QURT")> _
        QURT
        <XmlEnumAttribute(Name:="MIAN")> _
        MIAN
        <XmlEnumAttribute(Name:="WEEK")> _
        WEEK
        <XmlEnumAttribute(Name:="DAIL")> _
        DAIL
        <XmlEnumAttribute(Name:="ADHO")> _
        ADHO
        <XmlEnumAttribute(Name:="INDA")> _
        INDA
    End Enum

    <Serializable()> _
    Public Enum NamePrefix1Code
        <XmlEnumAttribute(Name:="DOCT")> _
        DOCT
        <XmlEnumAttribute(Name:="MIST")> _
        MIST
        <XmlEnumAttribute(Name:="MISS")> _
        MISS
        <XmlEnumAttribute(Name:="MADM")> _
        MADM
    End Enum

    <Serializable()> _
    Public Enum PaymentMethod4Code
        ''' <summary>
        ''' These codes are two or three letters long. Matching on read is exact and case-sensitive,
        ''' so text such as trf would not map to TRF.
        ''' </summary>
        <XmlEnumAttribute(Name:="CHK")> _
        CHK
        <XmlEnumAttribute(Name:="TRF")> _
        TRF
        <XmlEnumAttribute(Name:="DD")> _
        DD
        <XmlEnumAttribute(Name:="TRA")> _
        TRA
    End Enum

    ''' <summary>
    ''' With two members the default 0 is HIGH, not NORM, so an unassigned Priority2Code reads as
    ''' high.
    ''' </summary>
    <Serializable()> _
    Public Enum Priority2Code
        <XmlEnumAttribute(Name:="HIGH")> _
        HIGH
        <XmlEnumAttribute(Name:="NORM")> _
        NORM
    End Enum

    <Serializable()> _
    Public Enum SequenceType1Code
        <XmlEnumAttribute(Name:="FRST")> _
        FRST
        <XmlEnumAttribute(Name:="RCUR")> _
        RCUR
        <XmlEnumAttribute(Name:="FNAL")> _
        FNAL
        <XmlEnumAttribute(Name:="OOFF")> _
        OOFF
    End Enum

    <Serializable()> _
    Public Enum SettlementMethod1Code
        ''' <summary>
        ''' INDA also names a member of Frequency1Code; the text is the same but the types are
        ''' separate.
        ''' </summary>
        <XmlEnumAttribute(Name:="INDA")> _
        INDA
        <XmlEnumAttribute(Name:="INGA")> _
        INGA
        <XmlEnumAttribute(Name:="COVE")> _
        COVE
        <XmlEnumAttribute(Name:="CLRG")> _
        CLRG
    End Enum

    ''' <summary>
    ''' The individual status enum below repeats seven of these nine codes but has no RCVD or PART.
    ''' Those two texts therefore only deserialize where this type is used.
    ''' </summary>
    <Serializable()> _
    Public Enum TransactionGroupStatus3Code
        <XmlEnumAttribute(Name:="ACTC")> _
        ACTC
        <XmlEnumAttribute(Name:="RCVD")> _
        RCVD
        <XmlEnumAttribute(Name:="PART")> _
        PART
        <XmlEnumAttribute(Name:="RJCT")> _
        RJCT
        <XmlEnumAttribute(Name:="PDNG")> _
        PDNG
        <XmlEnumAttribute(Name:="ACCP")> _
        ACCP
        <XmlEnumAttribute(Name:="ACSP")> _
        ACSP
        <XmlEnumAttribute(Name:="ACSC")> _
        ACSC
        <XmlEnumAttribute(Name:="ACWC")> _
        ACWC
    End Enum

    ''' <summary>
    ''' Integer values differ from the group enum for the same text: RJCT is 3 there and 1 here.
    ''' Convert between the two types by name, not by casting.
    ''' </summary>
    <Serializable()> _
    Public Enum TransactionIndividualStatus3Code
        <XmlEnumAttribute(Name:="ACTC")> _
        ACTC
        <XmlEnumAttribute(Name:="RJCT")> _
        RJCT
        <XmlEnumAttribute(Name:="PDNG")> _
        PDNG
        <XmlEnumAttribute(Name:="ACCP")> _
        ACCP
        <XmlEnumAttribute(Name:="ACSP")> _
        ACSP
        <XmlEnumAttribute(Name:="ACSC")> _
        ACSC
        <XmlEnumAttribute(Name:="ACWC")> _
        ACWC
    End Enum
End Namespace

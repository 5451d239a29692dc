Option Strict Off
Option Explicit On

Namespace pain013
    ''' <summary>
    ''' Each member's XmlEnum text is what is written to and matched in the XML, so renaming a
    ''' member leaves the exchanged code unchanged, while editing the attribute text changes it.
    ''' Matching is exact and case-sensitive. Any text not listed makes XmlSerializer fail the whole
    ''' read with an InvalidOperationException. This enum and the next are declared in the
    ''' SoldeLia.pain013 namespace, so callers must import or qualify that namespace.
    ''' </summary>
    <System.Serializable()> _
    Public Enum RemittanceLocationMethod2Code

        <System.Xml.Serialization.XmlEnumAttribute("FAXI")> _
        FAXI

        <System.Xml.Serialization.XmlEnumAttribute("EDIC")> _
        EDIC

        <System.Xml.Serialization.XmlEnumAttribute("URID")> _
        URID

        <System.Xml.Serialization.XmlEnumAttribute("EMAL")> _
        EMAL

        <System.Xml.Serialization.XmlEnumAttribute("POST")> _
        POST

        <System.Xml.Serialization.XmlEnumAttribute("SMSM")> _
        SMSM
    End Enum

    ''' <summary>Identifies the period or point in time referred to by the tax record.</summary>
    <System.Serializable()> _
    Public Enum TaxRecordPeriod1Code

        ''' <summary>
        ''' Underlying values follow declaration order. MM01 is 0, so MMnn holds nn minus 1 (MM12 =
        ''' 11), QTR1 is 12 and HLF2 is 17. Inserting or reordering members shifts every later value
        ''' for any code that stores or compares the integer.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("MM01")> _
        MM01

        <System.Xml.Serialization.XmlEnumAttribute("MM02")> _
        MM02

        <System.Xml.Serialization.XmlEnumAttribute("MM03")> _
        MM03

        <System.Xml.Serialization.XmlEnumAttribute("MM04")> _
        MM04

        <System.Xml.Serialization.XmlEnumAttribute("MM05")> _
        MM05

        <System.Xml.Serialization.XmlEnumAttribute("MM06")> _
        MM06

        <System.Xml.Serialization.XmlEnumAttribute("MM07")> _
        MM07

        <System.Xml.Serialization.XmlEnumAttribute("MM08")> _
        MM08

        <System.Xml.Serialization.XmlEnumAttribute("MM09")> _
        MM09

        <System.Xml.Serialization.XmlEnumAttribute("MM10")> _
        MM10

        <System.Xml.Serialization.XmlEnumAttribute("MM11")> _
        MM11

        <System.Xml.Serialization.XmlEnumAttribute("MM12")> _
        MM12

        <System.Xml.Serialization.XmlEnumAttribute("QTR1")> _
        QTR1

        <System.Xml.Serialization.XmlEnumAttribute("QTR2")> _
        QTR2

        <System.Xml.Serialization.XmlEnumAttribute("QTR3")> _
        QTR3

        <System.Xml.Serialization.XmlEnumAttribute("QTR4")> _
        QTR4

        <System.Xml.Serialization.XmlEnumAttribute("HLF1")> _
        HLF1

        <System.Xml.Serialization.XmlEnumAttribute("HLF2")> _
        HLF2
    End Enum

End Namespace

Namespace pain014
    ''' <summary>Specifies the type of address.</summary>
    <System.SerializableAttribute()> _
    Public Enum AddressType2Code

        <System.Xml.Serialization.XmlEnumAttribute("ADDR")> _
        ADDR

        <System.Xml.Serialization.XmlEnumAttribute("PBOX")> _
        PBOX

        <System.Xml.Serialization.XmlEnumAttribute("HOME")> _
        HOME

        <System.Xml.Serialization.XmlEnumAttribute("BIZZ")> _
        BIZZ

        <System.Xml.Serialization.XmlEnumAttribute("MLTO")> _
        MLTO

        <System.Xml.Serialization.XmlEnumAttribute("DLVY")> _
        DLVY
    End Enum

    ''' <summary>The structure of the account can be identified by a code representing the account type.</summary>
    <System.SerializableAttribute()> _
    Public Enum CashAccountType4Code

        <System.Xml.Serialization.XmlEnumAttribute("CASH")> _
        CASH

        ''' <summary>
        ''' Brackets escape the name because VB is case-insensitive and CHAR would otherwise clash
        ''' with the Char keyword. The XML text stays "CHAR".
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("CHAR")> _
        [CHAR]

        <System.Xml.Serialization.XmlEnumAttribute("COMM")> _
        COMM

        <System.Xml.Serialization.XmlEnumAttribute("TAXE")> _
        TAXE

        <System.Xml.Serialization.XmlEnumAttribute("CISH")> _
        CISH

        <System.Xml.Serialization.XmlEnumAttribute("TRAS")> _
        TRAS

        <System.Xml.Serialization.XmlEnumAttribute("SACC")> _
        SACC

        <System.Xml.Serialization.XmlEnumAttribute("CACC")> _
        CACC

        <System.Xml.Serialization.XmlEnumAttribute("SVGS")> _
        SVGS

        <System.Xml.Serialization.XmlEnumAttribute("ONDP")> _
        ONDP

        <System.Xml.Serialization.XmlEnumAttribute("MGLD")> _
        MGLD

        <System.Xml.Serialization.XmlEnumAttribute("NREX")> _
        NREX

        <System.Xml.Serialization.XmlEnumAttribute("MOMA")> _
        MOMA

        <System.Xml.Serialization.XmlEnumAttribute("LOAN")> _
        LOAN

        <System.Xml.Serialization.XmlEnumAttribute("SLRY")> _
        SLRY

        <System.Xml.Serialization.XmlEnumAttribute("ODFT")> _
        ODFT
    End Enum

    ''' <summary>Specifies the cash clearing channel.</summary>
    <System.SerializableAttribute()> _
    Public Enum ClearingChannel2Code

        <System.Xml.Serialization.XmlEnumAttribute("RTGS")> _
        RTGS

        <System.Xml.Serialization.XmlEnumAttribute("RTNS")> _
        RTNS

        <System.Xml.Serialization.XmlEnumAttribute("MPNS")> _
        MPNS

        <System.Xml.Serialization.XmlEnumAttribute("BOOK")> _
        BOOK
    End Enum

    ''' <summary>Specifies the credit/debit code of the entry.</summary>
    <System.SerializableAttribute()> _
    Public Enum CreditDebitCode

        ''' <summary>
        ''' CRDT is first, so an unassigned CreditDebitCode field holds CRDT (0). By value alone, an
        ''' unset sign cannot be told apart from CRDT.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("CRDT")> _
        CRDT

        <System.Xml.Serialization.XmlEnumAttribute("DBIT")> _
        DBIT
    End Enum

    Public Module Declarations
        ''' <summary>
        ''' As a Const, this string is copied at compile time into every assembly that reads it, so
        ''' changing it needs those assemblies rebuilt. Being in a Module, it can be used
        ''' unqualified wherever SoldeLia.pain014 is imported.
        ''' </summary>
        Public Const SchemaVersion As String = "urn:iso:std:iso:20022:tech:xsd:pain.014.001.01"
    End Module

    ''' <summary>Specifies the type of document (code).</summary>
    <System.SerializableAttribute()> _
    Public Enum DocumentType3Code

        <System.Xml.Serialization.XmlEnumAttribute("RADM")> _
        RADM

        <System.Xml.Serialization.XmlEnumAttribute("RPIN")> _
        RPIN

        <System.Xml.Serialization.XmlEnumAttribute("FXDR")> _
        FXDR

        <System.Xml.Serialization.XmlEnumAttribute("DISP")> _
        DISP

        <System.Xml.Serialization.XmlEnumAttribute("PUOR")> _
        PUOR

        <System.Xml.Serialization.XmlEnumAttribute("SCOR")> _
        SCOR
    End Enum

    ''' <summary>Specifies the identification of the standardised referred document type.</summary>
    <System.SerializableAttribute()> _
    Public Enum DocumentType5Code

        ''' <summary>
        ''' MSIN through DISP have the same codes and order (0 to 10) as DocumentType2Code in
        ''' SoldeLia.pain_002_001_02. BOLD, VCHR, AROI and TSUT (11 to 14) have no counterpart
        ''' there. DISP is also a DocumentType3Code value; the element being read decides which enum
        ''' parses it.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("MSIN")> _
        MSIN

        <System.Xml.Serialization.XmlEnumAttribute("CNFA")> _
        CNFA

        <System.Xml.Serialization.XmlEnumAttribute("DNFA")> _
        DNFA

        <System.Xml.Serialization.XmlEnumAttribute("CINV")> _
        CINV

        <System.Xml.Serialization.XmlEnumAttribute("CREN")> _
        CREN

        <System.Xml.Serialization.XmlEnumAttribute("DEBN")> _
        DEBN

        <System.Xml.Serialization.XmlEnumAttribute("HIRI")> _
        HIRI

        <System.Xml.Serialization.XmlEnumAttribute("SBIN")> _
        SBIN

        <System.Xml.Serialization.XmlEnumAttribute("CMCN")> _
        CMCN

        <System.Xml.Serialization.XmlEnumAttribute("SOAC")> _
        SOAC

        <System.Xml.Serialization.XmlEnumAttribute("DISP")> _
        DISP

        <System.Xml.Serialization.XmlEnumAttribute("BOLD")> _
        BOLD

        <System.Xml.Serialization.XmlEnumAttribute("VCHR")> _
        VCHR

        <System.Xml.Serialization.XmlEnumAttribute("AROI")> _
        AROI

        <System.Xml.Serialization.XmlEnumAttribute("TSUT")> _
        TSUT
    End Enum

    ''' <summary>Specifies the frequency rate.</summary>
    <System.SerializableAttribute()> _
    Public Enum Frequency1Code

        <System.Xml.Serialization.XmlEnumAttribute("YEAR")> _
        YEAR

        <System.Xml.Serialization.XmlEnumAttribute("MNTH")> _
        MNTH

        <System.Xml.Serialization.XmlEnumAttribute("QURT")> _
        QURT

        <System.Xml.Serialization.XmlEnumAttribute("MIAN")> _
        MIAN

        <System.Xml.Serialization.XmlEnumAttribute("WEEK")> _
        WEEK

        <System.Xml.Serialization.XmlEnumAttribute("DAIL")> _
        DAIL

        <System.Xml.Serialization.XmlEnumAttribute("ADHO")> _
        ADHO

        ''' <summary>
        ''' INDA is also a SettlementMethod1Code value. The element being read decides which enum
        ''' parses it, so the text alone does not say which meaning applies.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("INDA")> _
        INDA
    End Enum

    ''' <summary>Use of the identifier 'MADM' (Male adult married to a female adult) allows the sender to describe a couple. Describing a couple should be expressed as two parties within the message, using a DocumentType1Code of 'MADM'. For example: Name A and Name B both using the value 'MADM'</summary>
    <System.SerializableAttribute()> _
    Public Enum NamePrefix1Code

        <System.Xml.Serialization.XmlEnumAttribute("DOCT")> _
        DOCT

        <System.Xml.Serialization.XmlEnumAttribute("MIST")> _
        MIST

        <System.Xml.Serialization.XmlEnumAttribute("MISS")> _
        MISS

        <System.Xml.Serialization.XmlEnumAttribute("MADM")> _
        MADM
    End Enum

    <System.SerializableAttribute()> _
    Public Enum PaymentMethod4Code

        ''' <summary>
        ''' TRF is 0 and CHK is 1 here, but the same-named enum in SoldeLia.pain_002_001_02 declares
        ''' CHK first. An integer cast between the two turns TRF into CHK and back. Convert by name,
        ''' with [Enum].Parse on ToString.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("TRF")> _
        TRF

        <System.Xml.Serialization.XmlEnumAttribute("CHK")> _
        CHK

        <System.Xml.Serialization.XmlEnumAttribute("DD")> _
        DD

        <System.Xml.Serialization.XmlEnumAttribute("TRA")> _
        TRA
    End Enum

    ''' <summary>Specifies the priority level of the transaction.</summary>
    <System.SerializableAttribute()> _
    Public Enum Priority2Code

        ''' <summary>
        ''' HIGH is first, so a Priority2Code left unassigned holds HIGH (0), not NORM.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("HIGH")> _
        HIGH

        <System.Xml.Serialization.XmlEnumAttribute("NORM")> _
        NORM
    End Enum

    ''' <summary>Specifies the nature, or use of, the direct debit.</summary>
    <System.SerializableAttribute()> _
    Public Enum SequenceType1Code

        ''' <summary>
        ''' FRST is 0, so an unassigned sequence type reads as FRST.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("FRST")> _
        FRST

        <System.Xml.Serialization.XmlEnumAttribute("RCUR")> _
        RCUR

        <System.Xml.Serialization.XmlEnumAttribute("FNAL")> _
        FNAL

        <System.Xml.Serialization.XmlEnumAttribute("OOFF")> _
        OOFF
    End Enum

    ''' <summary>Specifies the settlement method used for the transaction.</summary>
    <System.SerializableAttribute()> _
    Public Enum SettlementMethod1Code

        <System.Xml.Serialization.XmlEnumAttribute("INDA")> _
        INDA

        <System.Xml.Serialization.XmlEnumAttribute("INGA")> _
        INGA

        <System.Xml.Serialization.XmlEnumAttribute("COVE")> _
        COVE

        <System.Xml.Serialization.XmlEnumAttribute("CLRG")> _
        CLRG
    End Enum

    ''' <summary>The transaction group status of this message. This information can only be used when no error is detected in this message (group status is always "ACCP").</summary>
    <System.SerializableAttribute()> _
    Public Enum TransactionGroupStatus3Code

        ''' <summary>
        ''' Value order differs from TransactionGroupStatus1Code in SoldeLia.pain_002_001_02, which
        ''' also has ACCR. ACWC is 8 here but 9 there, and 8 there is ACCR. Convert between them by
        ''' name; an ACCR from that enum has no member here, so [Enum].Parse throws
        ''' ArgumentException.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("ACTC")> _
        ACTC

        <System.Xml.Serialization.XmlEnumAttribute("RCVD")> _
        RCVD

        <System.Xml.Serialization.XmlEnumAttribute("PART")> _
        PART

        <System.Xml.Serialization.XmlEnumAttribute("RJCT")> _
        RJCT

        <System.Xml.Serialization.XmlEnumAttribute("PDNG")> _
        PDNG

        <System.Xml.Serialization.XmlEnumAttribute("ACCP")> _
        ACCP

        <System.Xml.Serialization.XmlEnumAttribute("ACSP")> _
        ACSP

        <System.Xml.Serialization.XmlEnumAttribute("ACSC")> _
        ACSC

        <System.Xml.Serialization.XmlEnumAttribute("ACWC")> _
        ACWC
    End Enum

    <System.SerializableAttribute()> _
    Public Enum TransactionIndividualStatus3Code

        ''' <summary>
        ''' ACWC is 6 here, while in TransactionIndividualStatus1Code of SoldeLia.pain_002_001_02, 6
        ''' is ACCR, so an integer cast changes the status. RCVD and PART exist only in the group
        ''' status enum above, so not every group status can be copied into this one.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("ACTC")> _
        ACTC

        <System.Xml.Serialization.XmlEnumAttribute("RJCT")> _
        RJCT

        <System.Xml.Serialization.XmlEnumAttribute("PDNG")> _
        PDNG

        <System.Xml.Serialization.XmlEnumAttribute("ACCP")> _
        ACCP

        <System.Xml.Serialization.XmlEnumAttribute("ACSP")> _
        ACSP

        <System.Xml.Serialization.XmlEnumAttribute("ACSC")> _
        ACSC

        <System.Xml.Serialization.XmlEnumAttribute("ACWC")> _
        ACWC
    End Enum

End Namespace

Option Strict Off
Option Explicit On

Namespace pain_002_001_02

    ''' <summary>Specifies the type of address.</summary>
    <System.SerializableAttribute()> _
    Public Enum AddressType2Code

        ''' <summary>
        ''' These are the same codes in the same order as AddressType2Code in SoldeLia.pain014, yet
        ''' the two are distinct types. Moving a value across needs a cast or a by-name conversion,
        ''' and the cast is only right while both keep this order. ADDR is 0 and is the value of an
        ''' unassigned field.
        ''' </summary>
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

        ''' <summary>
        ''' CASH and LOAN are also PaymentCategoryPurpose1Code texts. The element being read picks
        ''' the enum, so equal text in the two lists implies no conversion between them.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("CASH")> _
        CASH

        ''' <summary>
        ''' CHAR needs brackets because VB names are case-insensitive and Char is a keyword. The
        ''' XmlEnum text keeps the code as "CHAR".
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

    ''' <summary>Specifies an identification code for the cash clearing system.</summary>
    <System.SerializableAttribute()> _
    Public Enum CashClearingSystem3Code

        ''' <summary>
        ''' The 75 members run from ABE = 0 to COP = 74 in declaration order. Only these exact
        ''' three-letter texts are accepted on read; any other code in the XML makes XmlSerializer
        ''' reject the document. Adding a member anywhere but the end shifts every later integer
        ''' value.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("ABE")> _
        ABE

        <System.Xml.Serialization.XmlEnumAttribute("ART")> _
        ART

        <System.Xml.Serialization.XmlEnumAttribute("AVP")> _
        AVP

        <System.Xml.Serialization.XmlEnumAttribute("AZM")> _
        AZM

        <System.Xml.Serialization.XmlEnumAttribute("BAP")> _
        BAP

        <System.Xml.Serialization.XmlEnumAttribute("BEL")> _
        BEL

        <System.Xml.Serialization.XmlEnumAttribute("BOF")> _
        BOF

        <System.Xml.Serialization.XmlEnumAttribute("BRL")> _
        BRL

        <System.Xml.Serialization.XmlEnumAttribute("CAD")> _
        CAD

        <System.Xml.Serialization.XmlEnumAttribute("CAM")> _
        CAM

        <System.Xml.Serialization.XmlEnumAttribute("CBJ")> _
        CBJ

        <System.Xml.Serialization.XmlEnumAttribute("CHP")> _
        CHP

        <System.Xml.Serialization.XmlEnumAttribute("DKC")> _
        DKC

        <System.Xml.Serialization.XmlEnumAttribute("RTP")> _
        RTP

        <System.Xml.Serialization.XmlEnumAttribute("EBA")> _
        EBA

        <System.Xml.Serialization.XmlEnumAttribute("ELS")> _
        ELS

        <System.Xml.Serialization.XmlEnumAttribute("ERP")> _
        ERP

        <System.Xml.Serialization.XmlEnumAttribute("XCT")> _
        XCT

        <System.Xml.Serialization.XmlEnumAttribute("HRK")> _
        HRK

        <System.Xml.Serialization.XmlEnumAttribute("HRM")> _
        HRM

        <System.Xml.Serialization.XmlEnumAttribute("HUF")> _
        HUF

        <System.Xml.Serialization.XmlEnumAttribute("LGS")> _
        LGS

        <System.Xml.Serialization.XmlEnumAttribute("LVL")> _
        LVL

        <System.Xml.Serialization.XmlEnumAttribute("MUP")> _
        MUP

        <System.Xml.Serialization.XmlEnumAttribute("NOC")> _
        NOC

        <System.Xml.Serialization.XmlEnumAttribute("PCH")> _
        PCH

        <System.Xml.Serialization.XmlEnumAttribute("PDS")> _
        PDS

        <System.Xml.Serialization.XmlEnumAttribute("PEG")> _
        PEG

        <System.Xml.Serialization.XmlEnumAttribute("PNS")> _
        PNS

        <System.Xml.Serialization.XmlEnumAttribute("PVE")> _
        PVE

        <System.Xml.Serialization.XmlEnumAttribute("SEC")> _
        SEC

        <System.Xml.Serialization.XmlEnumAttribute("SIT")> _
        SIT

        <System.Xml.Serialization.XmlEnumAttribute("SLB")> _
        SLB

        <System.Xml.Serialization.XmlEnumAttribute("SPG")> _
        SPG

        <System.Xml.Serialization.XmlEnumAttribute("SSK")> _
        SSK

        <System.Xml.Serialization.XmlEnumAttribute("TBF")> _
        TBF

        <System.Xml.Serialization.XmlEnumAttribute("TGT")> _
        TGT

        <System.Xml.Serialization.XmlEnumAttribute("TOP")> _
        TOP

        <System.Xml.Serialization.XmlEnumAttribute("FDW")> _
        FDW

        <System.Xml.Serialization.XmlEnumAttribute("BOJ")> _
        BOJ

        <System.Xml.Serialization.XmlEnumAttribute("FEY")> _
        FEY

        <System.Xml.Serialization.XmlEnumAttribute("ZEN")> _
        ZEN

        <System.Xml.Serialization.XmlEnumAttribute("DDK")> _
        DDK

        <System.Xml.Serialization.XmlEnumAttribute("AIP")> _
        AIP

        <System.Xml.Serialization.XmlEnumAttribute("BCC")> _
        BCC

        <System.Xml.Serialization.XmlEnumAttribute("BDS")> _
        BDS

        <System.Xml.Serialization.XmlEnumAttribute("BGN")> _
        BGN

        <System.Xml.Serialization.XmlEnumAttribute("BHS")> _
        BHS

        <System.Xml.Serialization.XmlEnumAttribute("BIS")> _
        BIS

        <System.Xml.Serialization.XmlEnumAttribute("BSP")> _
        BSP

        <System.Xml.Serialization.XmlEnumAttribute("EPM")> _
        EPM

        <System.Xml.Serialization.XmlEnumAttribute("EPN")> _
        EPN

        <System.Xml.Serialization.XmlEnumAttribute("FDA")> _
        FDA

        <System.Xml.Serialization.XmlEnumAttribute("GIS")> _
        GIS

        <System.Xml.Serialization.XmlEnumAttribute("INC")> _
        INC

        <System.Xml.Serialization.XmlEnumAttribute("JOD")> _
        JOD

        <System.Xml.Serialization.XmlEnumAttribute("KPS")> _
        KPS

        <System.Xml.Serialization.XmlEnumAttribute("LKB")> _
        LKB

        <System.Xml.Serialization.XmlEnumAttribute("MEP")> _
        MEP

        <System.Xml.Serialization.XmlEnumAttribute("MRS")> _
        MRS

        <System.Xml.Serialization.XmlEnumAttribute("NAM")> _
        NAM

        <System.Xml.Serialization.XmlEnumAttribute("PTR")> _
        PTR

        <System.Xml.Serialization.XmlEnumAttribute("ROL")> _
        ROL

        <System.Xml.Serialization.XmlEnumAttribute("ROS")> _
        ROS

        <System.Xml.Serialization.XmlEnumAttribute("SCP")> _
        SCP

        <System.Xml.Serialization.XmlEnumAttribute("STG")> _
        STG

        <System.Xml.Serialization.XmlEnumAttribute("THB")> _
        THB

        <System.Xml.Serialization.XmlEnumAttribute("TIS")> _
        TIS

        <System.Xml.Serialization.XmlEnumAttribute("TTD")> _
        TTD

        <System.Xml.Serialization.XmlEnumAttribute("UIS")> _
        UIS

        <System.Xml.Serialization.XmlEnumAttribute("MOS")> _
        MOS

        <System.Xml.Serialization.XmlEnumAttribute("ZET")> _
        ZET

        <System.Xml.Serialization.XmlEnumAttribute("ZIS")> _
        ZIS

        <System.Xml.Serialization.XmlEnumAttribute("CHI")> _
        CHI

        <System.Xml.Serialization.XmlEnumAttribute("COP")> _
        COP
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

    Public Structure Declarations
        ''' <summary>
        ''' Because this is a Structure, the constant must be qualified as
        ''' Declarations.SchemaVersion, unlike the Module of the same name in SoldeLia.pain014. As a
        ''' Const, it is copied into referencing assemblies at compile time, so changing it needs
        ''' those rebuilt.
        ''' </summary>
        Public Const SchemaVersion As String = "urn:iso:std:iso:20022:tech:xsd:pain.002.001.02"
    End Structure

    ''' <summary>Specifies the type of document (code).</summary>
    <System.SerializableAttribute()> _
    Public Enum DocumentType2Code

        ''' <summary>
        ''' MSIN through DISP share names and order (0 to 10) with DocumentType5Code in
        ''' SoldeLia.pain014, which adds four codes after DISP. A value from that enum above 10 has
        ''' no member here. DISP is also a DocumentType3Code value below; each element parses with
        ''' its own enum.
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
    End Enum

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
        ''' INDA is also a SettlementMethod1Code member. Each element parses with its own enum, so
        ''' identical text carries a different meaning depending on where it appears.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("INDA")> _
        INDA
    End Enum

    ''' <summary>Specifies the purpose of the payment category.</summary>
    <System.SerializableAttribute()> _
    Public Enum PaymentCategoryPurpose1Code

        ''' <summary>
        ''' CORT is 0, so it is the value of an unassigned field.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("CORT")> _
        CORT

        <System.Xml.Serialization.XmlEnumAttribute("SALA")> _
        SALA

        <System.Xml.Serialization.XmlEnumAttribute("TREA")> _
        TREA

        <System.Xml.Serialization.XmlEnumAttribute("CASH")> _
        CASH

        <System.Xml.Serialization.XmlEnumAttribute("DIVI")> _
        DIVI

        <System.Xml.Serialization.XmlEnumAttribute("GOVT")> _
        GOVT

        <System.Xml.Serialization.XmlEnumAttribute("INTE")> _
        INTE

        <System.Xml.Serialization.XmlEnumAttribute("LOAN")> _
        LOAN

        <System.Xml.Serialization.XmlEnumAttribute("PENS")> _
        PENS

        <System.Xml.Serialization.XmlEnumAttribute("SECU")> _
        SECU

        <System.Xml.Serialization.XmlEnumAttribute("SSBE")> _
        SSBE

        <System.Xml.Serialization.XmlEnumAttribute("SUPP")> _
        SUPP

        <System.Xml.Serialization.XmlEnumAttribute("TAXS")> _
        TAXS

        <System.Xml.Serialization.XmlEnumAttribute("TRAD")> _
        TRAD

        <System.Xml.Serialization.XmlEnumAttribute("VATX")> _
        VATX

        <System.Xml.Serialization.XmlEnumAttribute("HEDG")> _
        HEDG

        <System.Xml.Serialization.XmlEnumAttribute("INTC")> _
        INTC

        <System.Xml.Serialization.XmlEnumAttribute("WHLD")> _
        WHLD
    End Enum

    <System.SerializableAttribute()> _
    Public Enum PaymentMethod4Code

        ''' <summary>
        ''' CHK is 0 and TRF is 1 here, the reverse of PaymentMethod4Code in SoldeLia.pain014. An
        ''' integer cast between the two swaps CHK and TRF, while DD (2) and TRA (3) line up.
        ''' Convert by name.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("CHK")> _
        CHK

        <System.Xml.Serialization.XmlEnumAttribute("TRF")> _
        TRF

        <System.Xml.Serialization.XmlEnumAttribute("DD")> _
        DD

        <System.Xml.Serialization.XmlEnumAttribute("TRA")> _
        TRA
    End Enum

    ''' <summary>Specifies the priority level of the transaction.</summary>
    <System.SerializableAttribute()> _
    Public Enum Priority2Code

        ''' <summary>
        ''' HIGH is 0, so an unassigned Priority2Code is HIGH, not NORM.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("HIGH")> _
        HIGH

        <System.Xml.Serialization.XmlEnumAttribute("NORM")> _
        NORM
    End Enum

    ''' <summary>Specifies the nature, or use, of the direct debit.</summary>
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

    ''' <summary>Specifies the agreement under which the transaction is processed.</summary>
    <System.SerializableAttribute()> _
    Public Enum ServiceLevel1Code

        ''' <summary>
        ''' SEPA is 0, so an unassigned ServiceLevel1Code holds SEPA.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("SEPA")> _
        SEPA

        <System.Xml.Serialization.XmlEnumAttribute("SDVA")> _
        SDVA

        <System.Xml.Serialization.XmlEnumAttribute("PRPT")> _
        PRPT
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

    ''' <summary>The transaction group status of this message. This information can only be used when no error is detected in this message (group status is always "ACCP")</summary>
    <System.SerializableAttribute()> _
    Public Enum TransactionGroupStatus1Code

        ''' <summary>
        ''' There are ten members, with ACCR at 8 and ACWC at 9. TransactionGroupStatus3Code in
        ''' SoldeLia.pain014 has no ACCR and puts ACWC at 8, so an integer cast turns ACWC from
        ''' there into ACCR here. By name, every value from there maps here, but ACCR from here has
        ''' no counterpart there.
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

        <System.Xml.Serialization.XmlEnumAttribute("ACCR")> _
        ACCR

        <System.Xml.Serialization.XmlEnumAttribute("ACWC")> _
        ACWC
    End Enum

    <System.SerializableAttribute()> _
    Public Enum TransactionIndividualStatus1Code

        ''' <summary>
        ''' ACCR is 6 and ACWC is 7 here, while in TransactionIndividualStatus3Code of
        ''' SoldeLia.pain014, 6 is ACWC. RCVD and PART exist only in the group status enum above, so
        ''' not every group status has an individual counterpart.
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

        <System.Xml.Serialization.XmlEnumAttribute("ACCR")> _
        ACCR

        <System.Xml.Serialization.XmlEnumAttribute("ACWC")> _
        ACWC
    End Enum

End Namespace

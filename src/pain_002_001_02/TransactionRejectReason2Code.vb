' Declares the fixed set of transaction reject reason codes for the pain_002_001_02 namespace as a
' serializable enum. XmlSerializer reads and writes each member as the four-character text in its
' XmlEnum name. Here that name always equals the member identifier, so the XML carries the code
' text and never the integer value.
Imports System.Xml.Serialization

Namespace pain_002_001_02


    ''' <summary>
    ''' Members are numbered by position from zero (AC01 = 0, AC04 = 1, and so on). Inserting a
    ''' member anywhere but the end shifts the integers of the members after it but leaves their XML
    ''' text unchanged. XML text that is not listed here makes XmlSerializer throw during
    ''' deserialization.
    ''' </summary>
    <Serializable()> Public Enum TransactionRejectReason2Code
        <XmlEnumAttribute(Name:="AC01")> _
        AC01
        <XmlEnumAttribute(Name:="AC04")> _
        AC04
        <XmlEnumAttribute(Name:="AC06")> _
        AC06
        <XmlEnumAttribute(Name:="AM01")> _
        AM01
        <XmlEnumAttribute(Name:="AM02")> _
        AM02
        <XmlEnumAttribute(Name:="AM03")> _
        AM03
        <XmlEnumAttribute(Name:="AM04")> _
        AM04
        <XmlEnumAttribute(Name:="AM05")> _
        AM05
        <XmlEnumAttribute(Name:="AM06")> _
        AM06
        <XmlEnumAttribute(Name:="AM07")> _
        AM07
        <XmlEnumAttribute(Name:="BE01")> _
        BE01
        <XmlEnumAttribute(Name:="BE04")> _
        BE04
        <XmlEnumAttribute(Name:="BE05")> _
        BE05
        <XmlEnumAttribute(Name:="AG01")> _
        AG01
        <XmlEnumAttribute(Name:="AG02")> _
        AG02
        <XmlEnumAttribute(Name:="DT01")> _
        DT01
        <XmlEnumAttribute(Name:="RF01")> _
        RF01
        <XmlEnumAttribute(Name:="RC01")> _
        RC01
        <XmlEnumAttribute(Name:="TM01")> _
        TM01
        <XmlEnumAttribute(Name:="ED01")> _
        ED01
        <XmlEnumAttribute(Name:="ED03")> _
        ED03
        <XmlEnumAttribute(Name:="MS03")> _
        MS03
        <XmlEnumAttribute(Name:="MS02")> _
        MS02
        <XmlEnumAttribute(Name:="BE06")> _
        BE06
        <XmlEnumAttribute(Name:="BE07")> _
        BE07
        <XmlEnumAttribute(Name:="AM09")> _
        AM09
        <XmlEnumAttribute(Name:="AM10")> _
        AM10
        <XmlEnumAttribute(Name:="MD01")> _
        MD01
        <XmlEnumAttribute(Name:="MD02")> _
        MD02
        <XmlEnumAttribute(Name:="MD03")> _
        MD03
        <XmlEnumAttribute(Name:="MD04")> _
        MD04
        <XmlEnumAttribute(Name:="MD06")> _
        MD06
        <XmlEnumAttribute(Name:="MD07")> _
        MD07
        <XmlEnumAttribute(Name:="ED05")> _
        ED05
        <XmlEnumAttribute(Name:="NARR")> _
        NARR
    End Enum
End Namespace

Namespace pain013
    ' Codes du schéma pain.013.001.01 que ne déclare aucun autre espace ; les autres codes sont ceux
    ' de pain014 (pain.014.vb), repris par Imports dans chaque fichier.

    Public Enum PaymentMethod7Code
        CHK
        TRF
    End Enum

    Public Enum ChargeBearerType1Code
        DEBT
        CRED
        SHAR
        SLEV
    End Enum

    Public Enum RegulatoryReportingType1Code
        CRED
        DEBT
        BOTH
    End Enum

    Public Enum Instruction3Code
        CHQB
        HOLD
        PHOB
        TELB
    End Enum
End Namespace

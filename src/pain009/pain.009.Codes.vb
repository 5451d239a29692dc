Namespace pain009
    ' Codes du schéma pain.009.001.01 que ne déclare aucun autre espace ; les autres codes sont ceux
    ' de pain014 (pain.014.vb), repris par Imports dans chaque fichier.

    Public Enum Authorisation1Code
        AUTH
        FDET
        FSUM
        ILEV
    End Enum

    Public Enum SequenceType2Code
        RCUR
        OOFF
    End Enum

    Public Enum DocumentType5Code
        MSIN
        CNFA
        DNFA
        CINV
        CREN
        DEBN
        HIRI
        SBIN
        CMCN
        SOAC
        DISP
        BOLD
        VCHR
        AROI
        TSUT
    End Enum
End Namespace

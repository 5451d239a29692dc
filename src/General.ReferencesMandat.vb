' Describes how mandate references and processing-information lines are assembled, and logs
' results to a text report. Each rule object takes its value from one source: a predefined date or
' counter element, a fixed text, a recipient field (CI rules only) or a column range. Constructor
' overloads choose the source, and ToString turns it into a French label. ReferenceMandatManuelle
' groups the rule lists with column readers for the signature date and three indicators.
' EntreeRapport needs creerNouveau to be called before addEnTetes will write the header line; each
' write then appends one semicolon-separated row.
Imports SoldeLia.LogZALVINIA
Imports DevExpress.XtraSplashScreen
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports SoldeLia.Cryptologie
Imports System.Text
Imports System.IO


Partial Public Module General


    ''' <summary>
    ''' Structure d'une règle de création de mandat
    ''' </summary>
    Partial Public Class RegleCreation
        ''' <summary>
        ''' Aucune is -1, so the other members count from 0 (JourDAnnee = 0 through
        ''' IncrementAutomatique = 7), the same values as SelectionPredefinieCI.
        ''' </summary>
        Public Enum SelectionPredefinie
            Aucune = -1
            JourDAnnee
            JourDuMois
            MoisDAnnee
            Annee4
            Annee2
            DateComplete
            DateAnglaise
            IncrementAutomatique
        End Enum

        ''' <summary>
        ''' Stays Aucune for every constructor except the enum overload, so those rules fall through
        ''' to the fixed-text or column branch of ToString.
        ''' </summary>
        Public SelectionPred As SelectionPredefinie = SelectionPredefinie.Aucune

        ''' <summary>
        ''' -1 marks an unset bound; only the column-range constructor assigns both bounds.
        ''' </summary>
        Public DebutSelection As Integer = -1
        Public FinSelection As Integer = -1

        Public TailleFixe As Boolean = False '/// si oui l'info est mise à gauche ou coupée si elle es'
        ''' <summary>
        ''' ToString labels any value other than 6 as record 07, not only 7.
        ''' </summary>
        Public CodeEnregistrement As Integer = 6 'Défini lequelle de l'enregistrement 6 ou 7 est élu donateur pour cette règle de création
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Only the predefined selection is set; column bounds stay -1 and the record code stays 6.
        ''' </summary>
        Public Sub New(ByVal selPref As SelectionPredefinie)
            Me.SelectionPred = selPref
        End Sub
        ''' <summary>
        ''' A single space is stored as "#", and ToString shows "#" as a space, so a literal "#"
        ''' text also displays as " ".
        ''' </summary>
        Public Sub New(ByVal strTextFixe As String)
            If strTextFixe = " " Then strTextFixe = "#" 'Caractère spécial pour les espaces
            Me.TexteFixe = strTextFixe
        End Sub
        ''' <summary>
        ''' Builds a column-range rule; omitting the record code keeps record 06.
        ''' </summary>
        Public Sub New(ByVal intDebutSel As Integer, ByVal intFinSel As Integer, ByVal blnTailleFixe As Boolean, Optional ByVal intCodeEnregistrement As Integer = 6)
            Me.DebutSelection = intDebutSel
            Me.FinSelection = intFinSel
            Me.TailleFixe = blnTailleFixe
            Me.CodeEnregistrement = intCodeEnregistrement

        End Sub
        ''' <summary>
        ''' The record prefix comes first, then one branch chosen in order: predefined selection,
        ''' fixed text, column range. Example: New(3, 10, True, 7) gives "(Enregistrement 07)
        ''' Sélection de la colonne 3 à la colonne 10 (Taille fixe)".
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Dim result As String = If(Me.CodeEnregistrement <> 6, "(Enregistrement 07) ", "(Enregistrement 06) ")
            If Me.SelectionPred <> SelectionPredefinie.Aucune Then
                Select Case Me.SelectionPred
                    Case SelectionPredefinie.Annee2
                        result &= "Année 2 (ex : 12)"
                    Case SelectionPredefinie.Annee4
                        result &= "Année (ex : 2012)"
                    Case SelectionPredefinie.DateAnglaise
                        result &= "Date complete 2 (mois-jour-année)"
                    Case SelectionPredefinie.DateComplete
                        result &= "Date complete (jour-mois-année)"
                    Case SelectionPredefinie.JourDAnnee
                        result &= "Jour de l'année (1~365)"
                    Case SelectionPredefinie.JourDuMois
                        result &= "Jour du mois (1~31)"
                    Case SelectionPredefinie.MoisDAnnee
                        result &= "Mois de l'année (1-12)"
                    Case SelectionPredefinie.IncrementAutomatique
                        result &= "Incrément automatique"
                    Case Else
                        result &= "" '/// ne devrait jamais arriver à cette condition
                End Select
            Else
                ' With no predefined selection and no fixed text, the column description is used
                ' even for unset bounds: New() gives "(Enregistrement 06) Sélection de la colonne
                ' -1 à la colonne -1 (Taille variable)".
                If Me.TexteFixe IsNot Nothing Then
                    result &= "Texte fixe : '" & If(Me.TexteFixe = "#", " ", Me.TexteFixe) & "'"
                Else
                    result &= "Sélection de la colonne " & Me.DebutSelection & " à la colonne " & Me.FinSelection & " (Taille " & If(Me.TailleFixe, "fixe", "variable") & ")"
                End If
            End If

            Return result
        End Function

    End Class

    ''' <summary>
    ''' Structure d'une règle de création de ligne d'Informations de traitement
    ''' </summary>
    Public Class RegleCreationCI


        ''' <summary>
        ''' Code is 0 and the following members count up in declaration order; Aucune is set to -1
        ''' explicitly even though it is listed last.
        ''' </summary>
        Public Enum SelectionDepuisDestinataire
            Code = 0
            RaisonSociale
            Adresse
            ComplementAdresse
            CodePostal
            Ville
            Telephone
            EMail
            Domiciliation
            IntituleGroupe
            LibelleGroupe
            ReferenceGroupe
            CodeBanque
            CodeGuichet
            NumeroDeCompte
            CleRIB
            Identifiant
            Aucune = -1
        End Enum

        ''' <summary>
        ''' Aucune is listed last but set to -1, so JourDAnnee through IncrementAutomatique are 0 to
        ''' 7, matching RegleCreation.SelectionPredefinie.
        ''' </summary>
        Public Enum SelectionPredefinieCI
            JourDAnnee
            JourDuMois
            MoisDAnnee
            Annee4
            Annee2
            DateComplete
            DateAnglaise
            IncrementAutomatique
            Aucune = -1
        End Enum

        ''' <summary>
        ''' Checked by ToString only when no predefined selection is set.
        ''' </summary>
        Public SelectionDepuisDest As SelectionDepuisDestinataire = SelectionDepuisDestinataire.Aucune
        Public SelectionPred As SelectionPredefinieCI = SelectionPredefinieCI.Aucune
        ''' <summary>
        ''' Nothing means no fixed text; ToString then falls back to the column description.
        ''' </summary>
        Public TexteFixe As String = Nothing

        Public DebutSelection As Integer = -1
        Public FinSelection As Integer = -1

        ''' <summary>
        ''' For recipient-field rules, True makes ToString append the character positions.
        ''' </summary>
        Public TailleFixe As Boolean = False '/// si oui l'info est mise à gauche ou coupée si elle es'
        Public Sub New()

        End Sub
        Public Sub New(ByVal selPref As SelectionPredefinieCI)
            Me.SelectionPred = selPref
        End Sub

        ''' <summary>
        ''' Maps a display label to a recipient field. The match is exact, including accents and
        ''' case. An unknown label such as "Code postal" leaves Aucune, but the positions and
        ''' TailleFixe are still set, so ToString reports a column range instead of a field.
        ''' </summary>
        Public Sub New(ByVal strTextDepuisDestinataire As String, ByVal intPositionPremierCaractere As Integer, ByVal intPositionDernierCaractere As Integer)
            Select Case strTextDepuisDestinataire
                Case "Code"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.Code
                Case "Raison Sociale"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.RaisonSociale
                Case "Adresse"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.Adresse
                Case "Complément d'adresse"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.ComplementAdresse
                Case "Code Postal"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.CodePostal
                Case "Ville"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.Ville
                Case "Téléphone"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.Telephone
                Case "E-Mail"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.EMail
                Case "Domiciliation"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.Domiciliation
                Case "Code Banque"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.CodeBanque
                Case "Code Guichet"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.CodeGuichet
                Case "Numéro de Compte"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.NumeroDeCompte
                Case "Clé RIB"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.CleRIB
                Case "Intitulé du groupe"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.IntituleGroupe
                Case "Libellé du groupe"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.LibelleGroupe
                Case "Référence du groupe"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.ReferenceGroupe
                Case "Identifiant"
                    Me.SelectionDepuisDest = SelectionDepuisDestinataire.Identifiant
            End Select
            ' Always True here, so every rule built from a recipient label shows its positions in
            ' ToString.
            Me.TailleFixe = True
            Me.DebutSelection = intPositionPremierCaractere
            Me.FinSelection = intPositionDernierCaractere
        End Sub
        ''' <summary>
        ''' Same space-to-"#" marker as RegleCreation, reversed again by ToString.
        ''' </summary>
        Public Sub New(ByVal strTextFixe As String)
            If strTextFixe = " " Then strTextFixe = "#" 'Caractère spécial pour les espaces
            Me.TexteFixe = strTextFixe
        End Sub

        ''' <summary>
        ''' CI rules have no record code, so this overload takes only the range and the sizing flag.
        ''' </summary>
        Public Sub New(ByVal intDebutSel As Integer, ByVal intFinSel As Integer, ByVal blnTailleFixe As Boolean)
            Me.DebutSelection = intDebutSel
            Me.FinSelection = intFinSel
            Me.TailleFixe = blnTailleFixe
        End Sub

        ''' <summary>
        ''' There is no record prefix. The branch order is predefined selection, then recipient
        ''' field, then fixed text, then column range, so a rule with both a predefined selection
        ''' and a field shows only the predefined label.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            Dim result As String = ""
            If Me.SelectionPred <> SelectionPredefinieCI.Aucune Then
                Select Case Me.SelectionPred
                    Case SelectionPredefinieCI.Annee2
                        result &= "Année 2 (ex : 12)"
                    Case SelectionPredefinieCI.Annee4
                        result &= "Année (ex : 2012)"
                    Case SelectionPredefinieCI.DateAnglaise
                        result &= "Date complete 2 (mois-jour-année)"
                    Case SelectionPredefinieCI.DateComplete
                        result &= "Date complete (jour-mois-année)"
                    Case SelectionPredefinieCI.JourDAnnee
                        result &= "Jour de l'année (1~365)"
                    Case SelectionPredefinieCI.JourDuMois
                        result &= "Jour du mois (1~31)"
                    Case SelectionPredefinieCI.MoisDAnnee
                        result &= "Mois de l'année (1-12)"
                    Case SelectionPredefinieCI.IncrementAutomatique
                        result &= "Incrément automatique"
                    Case Else
                        result &= "" '/// ne devrait jamais arriver à cette condition
                End Select
            ElseIf Me.SelectionDepuisDest <> SelectionDepuisDestinataire.Aucune Then

                Select Case Me.SelectionDepuisDest
                    Case SelectionDepuisDestinataire.Adresse
                        result &= "Adresse du destinataire"
                    Case SelectionDepuisDestinataire.Code
                        result &= "Code destinataire"
                    Case SelectionDepuisDestinataire.CodePostal
                        result &= "Code Postal destinataire"
                    Case SelectionDepuisDestinataire.ComplementAdresse
                        result &= "Complément adresse"
                    Case SelectionDepuisDestinataire.Domiciliation
                        result &= "Domiciliation"
                    Case SelectionDepuisDestinataire.LibelleGroupe
                        result &= "Libellé du groupe"
                    Case SelectionDepuisDestinataire.ReferenceGroupe
                        result &= "Référence du groupe"
                    Case SelectionDepuisDestinataire.Identifiant
                        result &= "Identifiant"
                    Case SelectionDepuisDestinataire.IntituleGroupe
                        result &= "Intitulé du groupe"
                    Case SelectionDepuisDestinataire.EMail
                        result &= "Email"
                    Case SelectionDepuisDestinataire.RaisonSociale
                        result &= "Raison Sociale"
                    Case SelectionDepuisDestinataire.CleRIB
                        result &= "Clé RIB"
                    Case SelectionDepuisDestinataire.CodeBanque
                        result &= "Code Banque"
                    Case SelectionDepuisDestinataire.CodeGuichet
                        result &= "Code Guichet"
                    Case SelectionDepuisDestinataire.NumeroDeCompte
                        result &= "Numéro de compte"
                    Case SelectionDepuisDestinataire.Telephone
                        result &= "Téléphone"
                    Case SelectionDepuisDestinataire.Ville
                        result &= "Ville"
                    Case Else
                        result &= "" '/// ne devrait jamais arriver à cette condition
                End Select
                ' Example: label "Ville" with positions 1 and 20 gives "Ville (position 1 à la
                ' position 20)".
                If Me.TailleFixe Then
                    result &= " (position " & Me.DebutSelection & " à la position " & Me.FinSelection & ")"
                End If
            Else
                If Me.TexteFixe IsNot Nothing Then
                    result &= "Texte fixe : '" & If(Me.TexteFixe = "#", " ", Me.TexteFixe) & "'"
                Else
                    ' Reached when no source is set; unset bounds print as -1.
                    result &= "Sélection de la colonne " & Me.DebutSelection & " à la colonne " & Me.FinSelection & " (Taille " & If(Me.TailleFixe, "fixe", "variable") & ")"
                End If
            End If

            Return result
        End Function

    End Class

    ''' <summary>
    ''' Holds one complete set of manual reference settings: the creation rules for mandates and for
    ''' processing lines, plus how the signature date and three indicators are read from columns.
    ''' </summary>
    Public Class ReferenceMandatManuelle
        ''' <summary>
        ''' Stocke les rêgles de création utilisé pour les créanciers
        ''' </summary>
        Public Property ReglesCreation As New List(Of RegleCreation)
        ''' <summary>
        ''' Format de la date de signature souhaitée dans la génération des mandats
        ''' </summary>
        Public Property DateDeSignature As New FormatDateSignatureMandat

        ''' <summary>
        ''' These are structures exposed as properties, so a reader sees a copy. To change one
        ''' field, replace the whole value, because assigning a field through the property does not
        ''' compile in VB.
        ''' </summary>
        Public Property IndicateurEtat As New LectureColonneMandat
        Public Property IndicateurMigration As New LectureColonneMandat
        Public Property IndicateurCodeDestinataire As New LectureColonneMandat
#Region "Pour les crééances"

        ''' <summary>
        ''' Rules for processing-information lines, kept apart from ReglesCreation.
        ''' </summary>
        Public Property ReglesCreationCI As New List(Of RegleCreationCI)

#End Region
        ''' <summary>
        ''' The constructor never sets IsCodeDestinataireRenseigne or Taille, so they stay False and
        ''' 0 unless assigned afterwards.
        ''' </summary>
        Public Structure FormatDateSignatureMandat
            Public IsDateSignatureRenseignee As Boolean
            Public IsCodeDestinataireRenseigne As Boolean
            Public IndiceColonne As Integer
            Public Taille As Integer
            Public Format As String
            Public CodeEnregistrement As Integer
            Public Sub New(ByVal blnDateSigRenseignee As Boolean, ByVal intColonne As Integer, ByVal strFormat As String, ByVal intEnregistrement As Integer)
                Me.IsDateSignatureRenseignee = blnDateSigRenseignee
                Me.IndiceColonne = intColonne
                Me.Format = strFormat
                Me.CodeEnregistrement = intEnregistrement
            End Sub
        End Structure
        ''' <summary>
        ''' Passing -1 (the default) for the size leaves Taille at 0, because only other values are
        ''' assigned.
        ''' </summary>
        Public Structure LectureColonneMandat
            Public Taille As Integer
            Public IsInfoRenseignee As Boolean
            Public IndiceColonne As Integer
            Public CodeEnregistrement As Integer
            Public Sub New(ByVal blnInfoRenseignee As Boolean, ByVal intColonne As Integer, ByVal intEnregistrement As Integer, Optional ByVal intTaille As Integer = -1)
                Me.IsInfoRenseignee = blnInfoRenseignee
                Me.IndiceColonne = intColonne
                Me.CodeEnregistrement = intEnregistrement
                ' With intTaille = 12, Taille becomes 12; with the default -1, Taille stays 0.
                If intTaille <> -1 Then Me.Taille = intTaille
            End Sub
        End Structure
    End Class
    ''' <summary>
    ''' Values 0 to 18 are explicit. From SCTv3_CASH on, each member is the previous value plus one
    ''' (SCTv3_CASH = 19 through SCTv4_WHLD_INST = 59). Inserting a member before the end shifts
    ''' every later value, including any stored as integers.
    ''' </summary>
    Public Enum TypeFichier
        Inconnu = 0
        SCT = 1
        SCTv4 = 2
        SDD = 3
        UNB = 4
        VirementCommercial = 5
        Prelevement = 6
        LCR = 7
        Virement = 8
        VirementTresorerie = 9
        VMO = 10
        ReponseLCR = 11
        VirementInternationalOuEuropeen = 12
        MT101 = 13
        TLMC = 14
        SCTv3_Salaire = 15
        SCTv4_Salaire = 16
        SMRP13 = 17
        SDD_B2B = 18
        SCTv3_CASH
        SCTv3_TREA
        SCTv4_CASH
        SCTv4_TREA
        SCTv4_GOVT
        SCTv4_SUPP
        SCTv4_CORT
        SCTv4_DIVI
        SCTv4_INTE
        SCTv4_LOAN
        SCTv4_PENS
        SCTv4_SECU
        SCTv4_SSBE
        SCTv4_TAXS
        SCTv4_TRAD
        SCTv4_VATX
        SCTv4_HEDG
        SCTv4_INTC
        SCTv4_WHLD
        XCT
        UNB_PAYORD
        UNB_PAYEXT
        SCTv4_INST
        SCTv4_SALA_INST
        SCTv4_TREA_INST
        SCTv4_CASH_INST
        SCTv4_GOVT_INST
        SCTv4_SUPP_INST
        SCTv4_CORT_INST
        SCTv4_DIVI_INST
        SCTv4_INTE_INST
        SCTv4_LOAN_INST
        SCTv4_PENS_INST
        SCTv4_SECU_INST
        SCTv4_SSBE_INST
        SCTv4_TAXS_INST
        SCTv4_TRAD_INST
        SCTv4_VATX_INST
        SCTv4_HEDG_INST
        SCTv4_INTC_INST
        SCTv4_WHLD_INST
    End Enum

    ''' <summary>
    ''' Values follow declaration order from DE = 0 to NC = 36, not alphabetical order. IS is
    ''' bracketed because it is a VB keyword.
    ''' </summary>
    Public Enum enumZoneEEE
        DE
        AT
        BE
        BG
        CY
        HR
        DK
        ES
        EE
        FI
        FR
        GR
        HU
        IE
        [IS]
        IT
        LV
        LI
        LT
        LU
        MT
        NO
        NL
        PL
        PT
        CZ
        RO
        SK
        SI
        SE
        PM
        MC
        PF
        TF
        WF
        YT
        NC
    End Enum


    ''' <summary>
    ''' Implicit values 0 to 3 in declaration order.
    ''' </summary>
    Public Enum typeEditionMandat
        Complet
        CoordonneesCreancier
        CoordonneesDebiteur
        Vide
    End Enum


    ''' <summary>
    ''' Each instance builds one report row; the file path and the new-report flag are shared by all
    ''' instances.
    ''' </summary>
    Public Class EntreeRapport
        ''' <summary>
        ''' StreamWriter does not create missing folders, so the log folder under the startup path
        ''' must exist before addEnTetes or write runs.
        ''' </summary>
        Public Shared CheminRapport As String = Path.Combine(Application.StartupPath, "log\RapportFormate.txt")
        ''' <summary>
        ''' Set by creerNouveau and cleared by the first addEnTetes that follows, so only one
        ''' instance writes headers per new report.
        ''' </summary>
        Private Shared _isNouveau As Boolean = False
        Private _lstEntetes As New List(Of String)
        Private _lstInfos As New List(Of String)
        Private _lstCommentaires As New List(Of String)

        ''' <summary>
        ''' Duplicate comments are ignored; write joins the rest with "|".
        ''' </summary>
        Public Sub ajouterCommentaire(ByVal strCommentaire As String)
            If Not _lstCommentaires.Contains(strCommentaire) Then
                _lstCommentaires.Add(strCommentaire)
            End If

        End Sub

        ''' <summary>
        ''' Deletion errors are swallowed, so the flag is raised even when the old file could not be
        ''' removed.
        ''' </summary>
        Public Shared Sub creerNouveau()
            _isNouveau = True
            Try
                File.Delete(CheminRapport)
            Catch

            End Try

        End Sub

        ''' <summary>
        ''' Returns without writing unless creerNouveau ran since the last header. It overwrites the
        ''' file: {"Code","Nom"} gives "Code;Nom;Résultat ;Commentaire".
        ''' </summary>
        Public Sub addEnTetes(ByVal lstEntetes As String())
            If Not _isNouveau Then Exit Sub
            _isNouveau = False
            Dim sb As New StringBuilder
            For Each strEntete As String In lstEntetes
                _lstEntetes.Add(strEntete)
                sb.Append(strEntete).Append(";")
            Next
            sb.Append("Résultat ;Commentaire")

            Using sw As New StreamWriter(CheminRapport, False)
                sw.WriteLine(sb.ToString)
            End Using
        End Sub

        ''' <summary>
        ''' Keeps the caller's list itself, so changes made to it before write still appear in the
        ''' row.
        ''' </summary>
        Public Sub setInfos(ByVal lstInfos As List(Of String))
            _lstInfos = lstInfos

        End Sub

        ''' <summary>
        ''' Written as "1" when True and "0" when False in the result column.
        ''' </summary>
        Public isCorrect As Boolean = False


        ''' <summary>
        ''' Appends one line: each info followed by ";", then 1 or 0 and ";", then each comment
        ''' followed by "|". Infos {"A","B"}, correct, comments {"x"} give "A;B;1;x|". The columns
        ''' line up with the headers only when the info count equals the header count.
        ''' </summary>
        Public Sub write()
            Using sw As New StreamWriter(CheminRapport, True)
                Dim sb As New StringBuilder
                Dim intIndice As Integer
                For intIndice = 0 To _lstInfos.Count - 1
                    sb.Append(_lstInfos(intIndice)).Append(";")
                Next
                sb.Append(If(isCorrect, "1", "0")).Append(";")
                For Each strCommentaire As String In _lstCommentaires
                    sb.Append(strCommentaire).Append("|")
                Next


                sw.WriteLine(sb.ToString)


                sb = Nothing


            End Using

        End Sub


    End Class

End Module

Option Strict Off
Option Explicit On

Imports SoldeLia.BaseDeDonnees
Imports SoldeLia.AccesModules
Imports SoldeLia.GestionFichierXML

Imports System.Collections.Specialized

Partial Public Module General

    ''' <summary>
    ''' isCalculOK is set to True only for EUR and to False only when the rate is zero. With a known
    ''' rate it keeps whatever the caller passed, so callers reusing a variable must reset it first.
    ''' </summary>
    Public Function getContreValeurMontantEnEuros(ByVal decMontantOrigine As Decimal, ByVal strDevise As String, Optional ByRef isCalculOK As Boolean = True) As Double
        Dim decCoursDevise As Decimal
        'pas de conversion du montant si la devise est EUR : on retourne le montant d'origine
        If strDevise = "EUR" Then
            isCalculOK = True
            Return CType(decMontantOrigine, Double)
        End If

        'Si la devise n'est pas renseignée, il y a erreur
        If IsNothing(strDevise) OrElse strDevise.Trim = String.Empty Then
            Throw New Exception("Erreur dans l'appel de la méthode getContreValeurMontantEnEuros, devise non renseignée")
        End If

        'récupération du cours de la devise dans la table COURS_DEVISES
        decCoursDevise = CType(RecupererDonneeChampMemoire(ListeBDDMemoire.COURS_DEVISES, "DEV_TAUX", New String() {strDevise}, New String() {"DEV_ISO_DEVISE"}), Decimal)

        ' A zero rate means a missing or unknown currency. The amount is then returned
        ' unconverted, multiplied by 1, with isCalculOK set to False.
        If decCoursDevise = Decimal.Zero Then
            'Devise non renseignée ou inconnue
            isCalculOK = False
            decCoursDevise = 1
        End If

        ' The rate multiplies the amount. Math.Round on a Decimal rounds halves to even, so
        ' 123.455 gives 123.46 and 0.125 gives 0.12.
        Return CType(Math.Round(decMontantOrigine * decCoursDevise, 2), Double)

    End Function

    ''' <summary>
    ''' Retourne une collection de Nom valeur à partir d'une table
    ''' </summary>
    ''' <param name="strChampIndex">Champ index</param>
    ''' <param name="strChampValeur">Champ valeur</param>
    ''' <param name="strTable">Table</param>
    ''' <param name="strBaseDeDonnees">Base de données</param>
    ''' <param name="blnSupprimerAccents">[['True']] si la méthode doit supprimer les accents dans le libellé Valeur</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getListeFromTable(ByVal strChampIndex As String, ByVal strChampValeur As String, ByVal strTable As String, ByVal strBaseDeDonnees As String, Optional ByVal blnSupprimerAccents As Boolean = False) As NameValueCollection

        Dim Retour As New NameValueCollection
        Dim strReq As String

        'construction de la requete sql pour la bdd
        strReq = "SELECT " & strChampIndex & ", " & strChampValeur & " FROM " & strTable

        'execution de la requete et récupération du resultat
        Dim tb As DataTable
        tb = RecupererDonneesBase(strReq, strBaseDeDonnees, False, Nothing, -1, Nothing, Nothing)

        ' A missing or empty result gives an empty collection, never Nothing.
        If Not IsNothing(tb) AndAlso tb.Rows.Count > 0 Then
            Dim row As DataRow
            For Each row In tb.Rows
                If blnSupprimerAccents Then
                    ' The key is the value column and the value is the index column.
                    ' NameValueCollection.Add keeps repeated keys and joins their values with
                    ' commas.
                    Retour.Add(ReplaceAccent(CType(row.ItemArray(1), String)), ReplaceAccent(CType(row.ItemArray(0), String)))
                Else
                    Retour.Add(CType(row.ItemArray(1), String), CType(row.ItemArray(0), String))
                End If
            Next
        End If

        'renvoie de la collection de nom/valeur
        Return Retour

    End Function

    ''' <summary>
    ''' Retourne une Dictionary à partir d'une table
    ''' </summary>
    ''' <param name="strChampIndex">Champ index</param>
    ''' <param name="strChampValeur">Champ valeur. Ce champ doit etre unique car il servira de clé du dictionnary</param>
    ''' <param name="strTable">Table</param>
    ''' <param name="strBaseDeDonnees">Base de données</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDictionaryFromTable(ByVal strChampIndex As String, ByVal strChampValeur As String, ByVal strTable As String, ByVal strBaseDeDonnees As String) As Dictionary(Of String, String)

        Dim Retour As New Dictionary(Of String, String)
        Dim strReq As String

        'construction de la requete sql pour la bdd
        strReq = "SELECT " & strChampIndex & ", " & strChampValeur & " FROM " & strTable

        'execution de la requete et récupération du resultat
        Dim tb As DataTable
        tb = RecupererDonneesBase(strReq, strBaseDeDonnees, False, Nothing, -1, Nothing, Nothing)

        If Not IsNothing(tb) AndAlso tb.Rows.Count > 0 Then
            Dim row As DataRow
            For Each row In tb.Rows
                ' When the value column repeats, the first row read wins and later rows are
                ' dropped without error.
                If Not Retour.ContainsKey(CType(row.ItemArray(1), String)) Then
                    Retour.Add(CType(row.ItemArray(1), String), CType(row.ItemArray(0), String))
                End If
            Next
        End If

        'renvoie de la collection de nom/valeur
        Return Retour

    End Function

    ''' <summary>
    ''' A partir d'une date d'origine retourne le nombre de jours nécessairees de décalage pour retomber sur un jour ouvré
    ''' </summary>
    ''' <param name="intJourDecalage">Nombre de jours de décalage nécessaires aprés application des jours bancaires fériées, samedis, ...</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DecalageDateJourOuvre(ByVal dtDateOrigin As Date, ByVal intJourDecalage As Integer) As Integer

        Dim nbJourDecalage As Integer = 0
        Dim blnOK As Boolean
        'Vérification que la date du jour est ouvrable (pas samedi, dimanche ou jour férié)

        Do While intJourDecalage > 0
            ' The step is one day, and the count only shrinks by one when a working day is hit.
            ' Example: Friday with 1 gives Saturday, Sunday, then Monday, where the count reaches 0.
            dtDateOrigin = dtDateOrigin.AddDays(1)
            nbJourDecalage += 1
            blnOK = True

            'samedi / dimanches
            If dtDateOrigin.DayOfWeek = DayOfWeek.Saturday OrElse dtDateOrigin.DayOfWeek = DayOfWeek.Sunday Then blnOK = False

            'jours feries
            'jour de l'an
            If dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 1 Then blnOK = False
            'Fete du travail
            If dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 5 Then blnOK = False
            'Victoire 1945
            If dtDateOrigin.Day = 8 AndAlso dtDateOrigin.Month = 5 Then blnOK = False
            'Fete Nationale
            If dtDateOrigin.Day = 14 AndAlso dtDateOrigin.Month = 7 Then blnOK = False
            'Assomption
            If dtDateOrigin.Day = 15 AndAlso dtDateOrigin.Month = 8 Then blnOK = False
            'Jour des saints
            If dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 11 Then blnOK = False
            'Armistice 1918
            If dtDateOrigin.Day = 11 AndAlso dtDateOrigin.Month = 11 Then blnOK = False
            'Noel
            If dtDateOrigin.Day = 25 AndAlso dtDateOrigin.Month = 12 Then blnOK = False

            'fetes religieuses

            'Lundis de Pâques
            If (dtDateOrigin.Day = 9 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2012) _
            OrElse (dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2013) _
            OrElse (dtDateOrigin.Day = 21 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2014) _
            OrElse (dtDateOrigin.Day = 6 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2015) _
            OrElse (dtDateOrigin.Day = 28 AndAlso dtDateOrigin.Month = 3 And dtDateOrigin.Year = 2016) _
            OrElse (dtDateOrigin.Day = 17 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2017) _
            OrElse (dtDateOrigin.Day = 2 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2018) _
            OrElse (dtDateOrigin.Day = 22 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2019) _
            OrElse (dtDateOrigin.Day = 13 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2020) _
            OrElse (dtDateOrigin.Day = 5 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2021) _
            OrElse (dtDateOrigin.Day = 18 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2022) Then blnOK = False

            'Ascension
            If (dtDateOrigin.Day = 17 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2012) _
            OrElse (dtDateOrigin.Day = 9 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2013) _
            OrElse (dtDateOrigin.Day = 29 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2014) _
            OrElse (dtDateOrigin.Day = 14 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2015) _
            OrElse (dtDateOrigin.Day = 5 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2016) _
            OrElse (dtDateOrigin.Day = 25 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2017) _
            OrElse (dtDateOrigin.Day = 10 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2018) _
            OrElse (dtDateOrigin.Day = 30 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2019) _
            OrElse (dtDateOrigin.Day = 21 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2020) _
            OrElse (dtDateOrigin.Day = 13 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2021) _
            OrElse (dtDateOrigin.Day = 26 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2022) Then blnOK = False

            'Lundis de Pentecote
            If (dtDateOrigin.Day = 28 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2012) _
            OrElse (dtDateOrigin.Day = 20 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2013) _
            OrElse (dtDateOrigin.Day = 9 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2014) _
            OrElse (dtDateOrigin.Day = 25 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2015) _
            OrElse (dtDateOrigin.Day = 16 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2016) _
            OrElse (dtDateOrigin.Day = 5 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2017) _
            OrElse (dtDateOrigin.Day = 21 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2018) _
            OrElse (dtDateOrigin.Day = 10 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2019) _
            OrElse (dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2020) _
            OrElse (dtDateOrigin.Day = 24 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2021) _
            OrElse (dtDateOrigin.Day = 6 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2022) Then blnOK = False

            If blnOK Then intJourDecalage -= 1


        Loop

        ' The loop stops when the count reaches zero (a count of zero or below moves no day), so
        ' this returns the number of days moved.
        Return nbJourDecalage

    End Function

    ''' <summary>
    ''' Retourne le jour suivant un jour ouvré
    ''' </summary>
    ''' <param name="dtDateOrigin">Date d'origine</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DecalageProchaineDateOuvree(ByVal dtDateOrigin As Date) As Integer

        Dim nbJourDecalage As Integer = 0
        Dim blnOK As Boolean = True

        'Vérification que la date du jour est ouvrable (pas samedi, dimanche ou jour férié)
        Do
            blnOK = True
            ' On the first pass the offset is Math.Min(0, 1) = 0, so the origin itself is tested;
            ' later passes move one day. Example: Saturday checks Saturday, Sunday, then Monday
            ' and returns 2. A working origin returns 0.
            dtDateOrigin = dtDateOrigin.AddDays(Math.Min(nbJourDecalage, 1))

            'samedi / dimanches
            If dtDateOrigin.DayOfWeek = DayOfWeek.Saturday OrElse dtDateOrigin.DayOfWeek = DayOfWeek.Sunday Then blnOK = False

            'jours feries
            'jour de l'an
            If dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 1 Then blnOK = False
            'Fete du travail
            If dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 5 Then blnOK = False
            'Victoire 1945
            If dtDateOrigin.Day = 8 AndAlso dtDateOrigin.Month = 5 Then blnOK = False
            'Fete Nationale
            If dtDateOrigin.Day = 14 AndAlso dtDateOrigin.Month = 7 Then blnOK = False
            'Assomption
            If dtDateOrigin.Day = 15 AndAlso dtDateOrigin.Month = 8 Then blnOK = False
            'Jour des saints
            If dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 11 Then blnOK = False
            'Armistice 1918
            If dtDateOrigin.Day = 11 AndAlso dtDateOrigin.Month = 11 Then blnOK = False
            'Noel
            If dtDateOrigin.Day = 25 AndAlso dtDateOrigin.Month = 12 Then blnOK = False

            'fetes religieuses

            'Lundis de Pâques
            If (dtDateOrigin.Day = 9 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2012) _
            OrElse (dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2013) _
            OrElse (dtDateOrigin.Day = 21 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2014) _
            OrElse (dtDateOrigin.Day = 6 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2015) _
            OrElse (dtDateOrigin.Day = 28 AndAlso dtDateOrigin.Month = 3 And dtDateOrigin.Year = 2016) _
            OrElse (dtDateOrigin.Day = 17 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2017) _
            OrElse (dtDateOrigin.Day = 2 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2018) _
            OrElse (dtDateOrigin.Day = 22 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2019) _
            OrElse (dtDateOrigin.Day = 13 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2020) _
            OrElse (dtDateOrigin.Day = 5 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2021) _
            OrElse (dtDateOrigin.Day = 18 AndAlso dtDateOrigin.Month = 4 And dtDateOrigin.Year = 2022) Then blnOK = False

            'Ascension
            If (dtDateOrigin.Day = 17 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2012) _
            OrElse (dtDateOrigin.Day = 9 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2013) _
            OrElse (dtDateOrigin.Day = 29 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2014) _
            OrElse (dtDateOrigin.Day = 14 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2015) _
            OrElse (dtDateOrigin.Day = 5 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2016) _
            OrElse (dtDateOrigin.Day = 25 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2017) _
            OrElse (dtDateOrigin.Day = 10 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2018) _
            OrElse (dtDateOrigin.Day = 30 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2019) _
            OrElse (dtDateOrigin.Day = 21 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2020) _
            OrElse (dtDateOrigin.Day = 13 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2021) _
            OrElse (dtDateOrigin.Day = 26 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2022) Then blnOK = False

            'Lundis de Pentecote
            If (dtDateOrigin.Day = 28 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2012) _
            OrElse (dtDateOrigin.Day = 20 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2013) _
            OrElse (dtDateOrigin.Day = 9 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2014) _
            OrElse (dtDateOrigin.Day = 25 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2015) _
            OrElse (dtDateOrigin.Day = 16 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2016) _
            OrElse (dtDateOrigin.Day = 5 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2017) _
            OrElse (dtDateOrigin.Day = 21 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2018) _
            OrElse (dtDateOrigin.Day = 10 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2019) _
            OrElse (dtDateOrigin.Day = 1 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2020) _
            OrElse (dtDateOrigin.Day = 24 AndAlso dtDateOrigin.Month = 5 And dtDateOrigin.Year = 2021) _
            OrElse (dtDateOrigin.Day = 6 AndAlso dtDateOrigin.Month = 6 And dtDateOrigin.Year = 2022) Then blnOK = False

            ' Leaving before the increment keeps the count equal to the days between the origin
            ' and the working day found.
            If blnOK Then Exit Do

            nbJourDecalage += 1

        Loop Until blnOK

        Return nbJourDecalage

    End Function

    Public Function IsExceptionAcces(ByVal tp As Type) As Boolean

        ' Only the exact base Exception type and Nothing give False. Any derived exception type
        ' gives True.
        If tp Is Nothing OrElse tp Is GetType(Exception) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Permet de récupérer les informations d'un profil stockées en base
    ''' </summary>
    ''' <param name="strProfil"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadProfilXmlFromBase(ByVal strProfil As String) As PROFILS

        Try

            'creation de l'objet qui sera retourné
            Dim profil As New PROFILS
            'execution de la requete et récupération du resultat
            Dim drAutorisation As DataRow = RecupererDonneesDataRow("SELECT * FROM PROFILS_SE WHERE PROFIL_SE = '" & CleanSqlArgument(strProfil, False) & "'", ListeModule.ModuleSociete.BDD, Nothing, True, -1, Nothing, Nothing)

            With profil
                .NOM = strProfil
                .DROITS_ADMINISTRATEUR = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("DROIT_ADMIN")))
                .PASSWORD = TransformeCStr(drAutorisation.Item("MDP"), False, True)
                .DROITS_MANAGER_RISQUE = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("DROIT_GESTIONNAIRE_RISQUE")))
                ' This one is kept as a plain Boolean, unlike the encoded rights above, and the
                ' same column decides the restriction branch below.
                .RESTREINDRE_SOCIETES_COMPTES = TransformeCBool(drAutorisation.Item("RESTRICTION_COMPTE"))
                .INTERDIRE_GESTION_CLIENT = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("INTERDIRE_GESTION_CLIENT")))
                .INTERDIRE_HISTORIQUE = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("INTERDIRE_VISU_HISTO")))
                .INTERDIRE_JOURNAL_TELETRANSMISSION = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("INTERDIRE_VISU_JOURNAL_TELETRANS")))
                .INTERDIRE_VISU_VIREMENTS_SALAIRE = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("INTERDIRE_VISU_VIREMENTS_SALAIRE")))
                .INTERDIRE_JOURNAL_ACTION = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("INTERDIRE_VISU_JOURNAL_ACTION")))

                'Ajout le 20/01/2011
                If .AUTORISATIONSCollection.Count = 0 Then .AUTORISATIONSCollection.Add()

                'creation de la collection d'autorisations à partir des champs de la base de données
                For Each autorisation As AUTORISATIONS In .AUTORISATIONSCollection
                    autorisation.ACCES_OPESWIFT = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_OPESWIFT")))
                    autorisation.ACCES_PORT = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_PORT")))
                    autorisation.ACCES_PREL = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_PREL")))
                    autorisation.ACCES_REL = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_REL")))
                    autorisation.ACCES_SCT = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_SCT")))
                    autorisation.ACCES_SDD = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_SDD")))
                    autorisation.ACCES_SMR = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_SMR")))
                    autorisation.ACCES_SOC = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_SOC")))
                    autorisation.ACCES_TRANS = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_TRANS")))
                    autorisation.ACCES_VIR = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_VIR")))
                    autorisation.ACCES_VIRINT = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_VIRINT")))
                    autorisation.ACCES_VIREUR = BooleanToCodeCrypte(TransformeCBool(drAutorisation.Item("ACCES_VIREUR")))
                Next

                'S'il y a restriction des comptes pour le profil on récupère les sociétés et comptes associés
                If TransformeCBool(drAutorisation.Item("RESTRICTION_COMPTE")) Then
                    'Recuperation des comptes et sociétés associés au profil et au dossier
                    Dim dvrestriction As New System.Data.DataView(RecupererDonneesBase("SELECT DOS_CODE, SOC_CODE FROM RESTRICTION_COMPTE_PROFIL WHERE PROFIL_SE = '" & CleanSqlArgument(.NOM, False) & "'", ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing), "", "SOC_CODE, DOS_CODE", DataViewRowState.CurrentRows)

                    If .LISTE_SOCIETES_COMPTES Is Nothing Then
                        .LISTE_SOCIETES_COMPTES = New LISTE_SOCIETES_COMPTES
                    Else
                        ' Clearing the list makes the restrictions replace any earlier ones
                        ' instead of adding to them.
                        .LISTE_SOCIETES_COMPTES.Clear()
                    End If

                    For Each dr As DataRowView In dvrestriction
                        .LISTE_SOCIETES_COMPTES.Add(New SOCIETE_COMPTE(CType(dr("SOC_CODE"), String), CType(dr("DOS_CODE"), String)))
                    Next
                End If

            End With

            'renvoie du profil
            Return profil

        Catch ex As Exception
            ' Any failure, including a profile with no row, returns Nothing instead of a partial
            ' profile, so callers must test for Nothing.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Renvoie les lignes d'une table vérifiant une condidition
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <param name="strCondition"></param>
    ''' <param name="strSort"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectionTable(ByVal dt As DataTable, ByVal strCondition As String, Optional ByVal strSort As String = "") As DataRow()

        Dim lstRows() As DataRow = {}

        ' strCondition and strSort use DataView filter and sort syntax, and an invalid expression
        ' throws here. CurrentRows leaves out deleted rows.
        Dim dv As New DataView(dt, strCondition, strSort, DataViewRowState.CurrentRows)
        For Each dvRow As DataRowView In dv
            ' The array grows by one slot per row, so an empty selection returns a zero-length
            ' array, not Nothing.
            ReDim Preserve lstRows(lstRows.Length)
            lstRows(lstRows.Length - 1) = dvRow.Row
        Next

        Return lstRows

    End Function

    Public Function DecToBin(ByVal DecNum As String) As String

        ' Bad input and overflow both jump to Ec, which leaves without a return value, so the
        ' result is Nothing.
        On Error GoTo Ec

        Dim BinNum As String = ""
        Dim lngDec As Long = 0
        Dim lngPCounter As Integer = 0
        Dim intCCounter As Integer = 0

        For intCCounter = 1 To Len(DecNum)
            ' Only the characters 0 to 9 are accepted, so a sign, space or decimal point is
            ' rejected.
            If Asc(Mid(DecNum, intCCounter, 1)) < 48 Or _
            Asc(Mid(DecNum, intCCounter, 1)) > 57 Then
                BinNum = ""
                Err.Raise(1010, "DecToBin", "Invalid Input")
            End If
        Next

        lngPCounter = 0
        ' A digit string beyond the Long range fails in CLng and ends in the Ec handler.
        lngDec = CLng(Val(DecNum))


        ' Bits are added from the lowest one up. Example: "5" gives 1, then 0, then 1, so the
        ' result is "101". "0" and an empty string both give "0".
        Do
            If lngDec And CLng((2 ^ lngPCounter)) Then
                BinNum = "1" & BinNum
            Else
                BinNum = "0" & BinNum
            End If

            lngPCounter = lngPCounter + 1
        Loop Until (2 ^ lngPCounter) > lngDec
        Return BinNum

Ec:
        Exit Function

    End Function

    'cette fonction renvoie une chaine de caractére (d' x caractéres ) à partir d'une chaine de caractéres
    Public Function ToBase64(ByVal Str As String) As String
        If Str Is Nothing Then
            Throw New ArgumentNullException("data")
        End If
        ' The text is turned into UTF-8 bytes first, so "é" becomes two bytes and encodes as
        ' "w6k=". FromBase64 must decode with UTF-8 to round-trip.
        Return System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(Str))
    End Function

    'cette fonction renvoie une chaine de caractére (d' x caractéres ) à partir d'une chaine de caractéres
    ' qu'elle vient de recevoir en paramétre

    Public Function FromBase64(ByVal strB64 As String) As String
        ' Nothing or text that is not valid Base64 makes Convert.FromBase64String throw. Nothing
        ' here catches it.
        Dim data() As Byte = Convert.FromBase64String(strB64)

        Return System.Text.Encoding.UTF8.GetString(data)
    End Function
    Public Function ToBase64(ByVal data() As Byte) As String
        If data Is Nothing Then
            Throw New ArgumentNullException("data")
        End If
        Return System.Convert.ToBase64String(data)
    End Function

    '*** DEBUT MANTIS 2242 ***
    Public Function toHashTable(ByVal DR As DataRowView, Optional ByVal blnNeedDecrypter As Boolean = False) As Collections.Hashtable
        Return toHashTable(DR.Row, blnNeedDecrypter)
    End Function

    Public Function toHashTable(ByVal DRRow As DataRow, Optional ByVal blnNeedDecrypter As Boolean = False) As Collections.Hashtable
        Try
            Dim hashResult As New Collections.Hashtable

            For intCpt As Integer = 0 To DRRow.ItemArray.Length() - 1
                Dim strKey As String = DRRow.Table.Columns(intCpt).ColumnName
                Dim strValue As String = String.Empty
                If blnNeedDecrypter Then
                    ' DBNull becomes an empty string, and every other value is turned into a
                    ' String, so type information is lost.
                    strValue = If(IsDBNull(DRRow(strKey)), "", DeCrypter(DRRow(strKey)))
                Else
                    strValue = If(IsDBNull(DRRow(strKey)), "", DRRow(strKey))
                End If
                hashResult(strKey) = strValue
            Next

            toHashTable = hashResult
        Catch ex As Exception
            ' Any failure drops the partial result and returns an empty Hashtable.
            toHashTable = New Collections.Hashtable
        End Try
    End Function

    Public Function toHashTable(ByVal DT As DataTable, Optional ByVal blnNeedDecrypter As Boolean = False) As Generic.List(Of Collections.Hashtable)
        Try
            Dim lstHashTableResult As New Generic.List(Of Collections.Hashtable)

            For intCpt As Integer = 0 To DT.Rows.Count - 1
                ' Each row is converted on its own, and a row that fails gives an empty Hashtable
                ' in its place instead of stopping the list. The list keeps the table's row order.
                Dim hashResult As Collections.Hashtable = toHashTable(DT.Rows(intCpt), blnNeedDecrypter)
                lstHashTableResult.Add(hashResult)
            Next

            toHashTable = lstHashTableResult
        Catch ex As Exception
            ' A Nothing table also ends here and gives an empty list.
            toHashTable = New Generic.List(Of Collections.Hashtable)
        End Try
    End Function
    '*** FIN MANTIS 2242 ***


    Public Function isProfilAutoriseVisuVirementsSalaire(ByVal strProfil) As Boolean

        Try
            ' Access is refused only when profile management is "oui" and this profile forbids
            ' viewing salary transfers.
            If DeCrypter(ConfigXMLSe.GESTION_DES_PROFILS) = "oui" _
            AndAlso DeCrypter(ConfigXMLSe.PROFILSCollection(ConfigXMLSe.RecupIndexProfils(strProfil)).INTERDIRE_VISU_VIREMENTS_SALAIRE) = "oui" Then
                Return False
            End If
        Catch ex As Exception
            ' An unknown profile or any other failure refuses access rather than granting it.
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Retourne le nombre de mandat contenus dans la base de données
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getNbMandatsEnBase() As Integer
        Dim strReq As String = "SELECT ID_MANDAT FROM MANDAT"

        ' Every mandate ID is read just to count the rows, and a Nothing result counts as 0.
        Dim dtbResult As DataTable = RecupererDonneesBase(strReq, ListeModule.ModuleSEPADebitDirect.BDD, True, Nothing, -1, Nothing, Nothing)

        If Not IsNothing(dtbResult) Then
            Return dtbResult.Rows.Count
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Retourne [[true]] si la génération du RUM est personnalisée dans l'application SEPA
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SDDisGenerationRUMPersonnalisee() As Boolean
        Dim strReq As String = "SELECT VALEUR_PARAM FROM PARAM_DIVERS WHERE NOM_PARAM = 'GENERATION_RUM_PERSO'"

        Dim dtbResult As DataTable = RecupererDonneesBase(strReq, ListeModule.ModuleSEPADebitDirect.BDD, False, Nothing, -1, Nothing, Nothing)

        If Not IsNothing(dtbResult) AndAlso dtbResult.Rows.Count > 0 Then
            Dim value As String = dtbResult.Rows(0)("VALEUR_PARAM").ToString()

            ' Only the text "True" gives True. Any other stored value counts as False, and only
            ' the first row is read.
            If value = "True" Then
                Return True
            Else
                Return False
            End If
        Else
            'L'enregistrement utilisé pour stocker le paramètre de personnalisation de la génération du RUM n'existe pas. On le crée.
            ExecuterRequete(String.Format("INSERT INTO PARAM_DIVERS (NOM_PARAM, VALEUR_PARAM) VALUES ('{0}', '{1}')", "GENERATION_RUM_PERSO", "False"), ListeModule.ModuleSEPADebitDirect.BDD, False, Nothing, True, -1, Nothing)

            Return False
        End If
    End Function

    Public Sub SDDsetGenerationRUMPersonnalisee(ByVal value As Boolean)
        'suppression de la ligne de parametrage de la génération de RUM
        ExecuterRequete("DELETE FROM PARAM_DIVERS WHERE NOM_PARAM = 'GENERATION_RUM_PERSO'", ListeModule.ModuleSEPADebitDirect.BDD, False, Nothing, True, -1, Nothing)

        Dim paramValue As String = String.Empty
        If value Then
            ' The stored text must be exactly "True" or "False" to match what
            ' SDDisGenerationRUMPersonnalisee tests for.
            paramValue = "True"
        Else
            paramValue = "False"
        End If

        'création du parametre avec la valeur spécifiée
        ExecuterRequete(String.Format("INSERT INTO PARAM_DIVERS (NOM_PARAM, VALEUR_PARAM) VALUES ('{0}', '{1}')", "GENERATION_RUM_PERSO", paramValue), ListeModule.ModuleSEPADebitDirect.BDD, False, Nothing, True, -1, Nothing)
    End Sub

End Module

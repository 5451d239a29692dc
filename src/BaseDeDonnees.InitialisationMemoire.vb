' Loads reference tables into in-memory DataView caches, one per ListeBDDMemoire name, and reloads
' each one only after a fixed time has passed. InitialisationBase can purge first. It then fetches
' the connection and any open transaction for strNomBase and runs a single Select Case branch.
' When that branch's DataView is Nothing or its Date_Maj stamp is old enough, the branch fills a
' new DataTable through an OleDb or SqlClient adapter, wraps it in a new DataView and records the
' time. Every branch then applies a Sort built from linkedColumn through
' GetStringFromArrayForSortOfDataview, so a view should be read only after this call has returned
' for its name. Errors are logged and shown as an alert instead of being raised, so callers must
' check the view they read.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports ADODB
Imports DAO

Partial Public Module BaseDeDonnees

    ' Date du dernier chargement de la vue SDD_MANDAT_REF
    Private Date_Maj_SDD_MANDAT_REF_Cache As Date

    ' 1️⃣ Initialisation des tables et vues accéder en mémoire
    Public Sub InitialisationBase(ByVal strNomBase As String, ByVal linkedColumn() As String, ByVal strRequeteInit As String, Optional ByVal blnPurge As Boolean = False)
        ' Every failure below ends up in the Catch at the end, so this method never throws to its
        ' caller. That covers a Nothing connection, a failed Open, a bad query in Fill and an
        ' unknown sort column. A failed load leaves the previous DataView and stamp untouched,
        ' because both are assigned only after Fill has returned.
        Try
            Dim strRequete As String

            ' Si l'on purge la base on ferme toutes les connexions
            If blnPurge = True Then
                ' Runs before the connection and transaction are fetched, so whatever
                ' PurgeBddMemoire resets for strNomBase is already reset when
                ' RecupererObjConnBases is asked for it. Only an explicit True triggers it; the
                ' default False skips it.
                PurgeBddMemoire(strNomBase)
            End If

            ' Les connexions sur lesquelles on peut lancer les requetes
            Dim ADOconnexion As OleDb.OleDbConnection = Nothing
            Dim SqlConnexion As System.Data.SqlClient.SqlConnection = Nothing
            ' Holds whatever RecupererObjConnBases returns. Only the two connection classes tested
            ' below are used. Any other type leaves both typed variables Nothing, so no adapter
            ' runs in the chosen branch.
            Dim objConnexionBase As Object = Nothing

            ' Le tableau qui recevra les résultats des requetes pour récuperer les dates d'initialisation
            Dim drvResultMaj(0) As DataRowView

            ' Recuperation de la connexion
            objConnexionBase = RecupererObjConnBases(strNomBase, True, -1)

            ' Calling GetType on a Nothing result raises a NullReferenceException, which the Catch
            ' turns into a logged alert. The test uses Is on the exact type rather than TypeOf, so
            ' a subclass of either connection class would match neither branch.
            If objConnexionBase.GetType() Is GetType(OleDb.OleDbConnection) Then
                ' This is a late-bound assignment from Object. At most one of ADOconnexion and
                ' SqlConnexion ends up set, and that choice decides which adapter family every
                ' Case below uses.
                ADOconnexion = objConnexionBase
            ElseIf objConnexionBase.GetType() Is GetType(System.Data.SqlClient.SqlConnection) Then
                ' From here a non-Nothing SqlConnexion routes the chosen branch to SqlDataAdapter.
                ' ADOconnexion stays Nothing, so the OleDb test in each branch fails first.
                SqlConnexion = objConnexionBase
            End If


            ' Recuperation de la transaction
            Dim ADOTransaction As OleDb.OleDbTransaction = Nothing
            Dim SqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing
            Dim objTransaction = Nothing

            ' RecupererTransaction may return Nothing. In that case both typed transactions stay
            ' Nothing and the adapter select below runs outside any transaction.
            objTransaction = RecupererTransaction(strNomBase)

            ' This guard keeps GetType from being called on Nothing when the base has no open
            ' transaction.
            If Not objTransaction Is Nothing Then

                ' The transaction type is matched separately from the connection type. Each
                ' adapter receives only the transaction variable of its own family, so a
                ' transaction of the other family is never attached to it.
                If objTransaction.GetType() Is GetType(OleDb.OleDbTransaction) Then
                    ' Attached to the OleDb SelectCommand in each branch. ADO.NET refuses to run a
                    ' command on a connection with a pending local transaction unless the command
                    ' carries that transaction. With it, the reload runs inside the caller's
                    ' transaction and sees the rows that transaction has written.
                    ADOTransaction = objTransaction
                ElseIf objTransaction.GetType() Is GetType(System.Data.SqlClient.SqlTransaction) Then
                    ' Set only when the returned object is exactly a SqlTransaction. It is then
                    ' attached to the SqlDataAdapter select of the chosen branch; when it stays
                    ' Nothing, that select runs outside any transaction.
                    SqlTransaction = objTransaction
                End If

            End If


            ' strNomBase is compared with the ListeBDDMemoire members. A name with no matching
            ' Case loads nothing and raises no error, although the purge and the connection lookup
            ' above have already run. Each Case reads and writes exactly one DataView field and
            ' one Date_Maj field.
            Select Case strNomBase

                'LCB | SWIFT_SWIFT
                Case ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque

                    ' Instanciation des dataview TAILLE_CODE_BANQUE
                    If (DataView_1000_TAILLE_CODE_BANQUE Is Nothing) OrElse ((Now - Date_Maj_1000_TAILLE_CODE_BANQUE).TotalMinutes >= 100) Then

                        ' Recuperation de la structure de la table 
                        Dim tblLCB_TAILLE_CODE_BANQUE As New DataTable
                        ' Each reload fills a new DataTable rather than clearing the cached one. A
                        ' DataView that a caller took from DataView_1000_TAILLE_CODE_BANQUE before
                        ' the reload therefore keeps its old rows; only the module field moves to
                        ' the new view. The OleDb test comes first and at most one connection
                        ' variable is set, so one adapter family runs, or neither does.
                        If Not ADOconnexion Is Nothing Then

                            ' The query is strRequeteInit when it is not Nothing, and otherwise
                            ' the default that GetRequetePremiereInitialisation returns for
                            ' strNomBase. An empty but non-Nothing string is kept and sent as it
                            ' is. The override is read only when a reload happens, so a different
                            ' strRequeteInit passed inside the window still returns the rows of
                            ' the earlier query.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), strRequeteInit), ADOconnexion)
                            ' Must be set before Fill, because Fill executes this SelectCommand.
                            ' On a connection with a pending transaction, a command that does not
                            ' carry it would be refused. A Nothing value simply means no
                            ' transaction.
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Fill opens a closed OleDb connection itself and closes it again when
                            ' done, so this branch leaves the connection as it found it. A query
                            ' that returns no rows still gives the table its columns, and the
                            ' empty view is cached and stamped like any other.
                            daResultat.Fill(tblLCB_TAILLE_CODE_BANQUE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            ' The connection was opened on the previous line, so Fill finds it
                            ' open and leaves it open after reading. It is therefore still open
                            ' when this method returns.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblLCB_TAILLE_CODE_BANQUE)

                        End If

                        ' Creation du dataview
                        DataView_1000_TAILLE_CODE_BANQUE = New DataView(tblLCB_TAILLE_CODE_BANQUE)
                        ' The stamp is taken after Fill has returned, so the window starts when
                        ' the load ends. With the 100-minute test, a load ending at 09:00 is
                        ' reused for calls up to 10:39:59, and the first call at 10:40 or later
                        ' reloads. The very first call always loads, because the view starts as
                        ' Nothing.
                        Date_Maj_1000_TAILLE_CODE_BANQUE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' The sort step runs on every call, not only after a reload. A new DataView
                    ' starts with an empty Sort, and between reloads a caller may ask for another
                    ' key order. This branch passes linkedColumn even when it is Nothing, so
                    ' GetStringFromArrayForSortOfDataview decides what a Nothing array produces.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                    ' Setting Sort rebuilds the view's index, so the property is assigned only
                    ' when the text differs. Under Option Compare Binary the test is
                    ' case-sensitive. A Nothing strSort compares equal to the empty Sort of a new
                    ' view, so that view stays unsorted.
                    If Not strSort = DataView_1000_TAILLE_CODE_BANQUE.Sort Then
                        ' After this the view is ordered on the linked columns, which are the keys
                        ' that DataView.Find and FindRows search. A column name missing from the
                        ' loaded table makes this assignment throw, and the Catch reports it.
                        DataView_1000_TAILLE_CODE_BANQUE.Sort = strSort
                    End If

                'LCB | BANQUE_BANQUE
                Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque

                    ' Instanciation des dataviews 
                    If (DataView_1000_BANQUE Is Nothing) OrElse ((Now - Date_Maj_1000_BANQUE).TotalMinutes >= 100) Then

                        ' The bank list uses the same 100-minute window as the other LCB tables.
                        ' OrElse short-circuits, so the elapsed time is not even computed while
                        ' DataView_1000_BANQUE is still Nothing.
                        Dim tblLCB_BANQUE As New DataTable
                        ' If RecupererObjConnBases returned a type matching neither test, both
                        ' connection variables are Nothing and the table stays empty with no
                        ' columns. That empty view is still cached and stamped, so no new load is
                        ' tried until 100 minutes have passed.
                        If Not ADOconnexion Is Nothing Then

                            ' If() evaluates only the operand it returns, so
                            ' GetRequetePremiereInitialisation is not called at all when the
                            ' caller supplies strRequeteInit.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' When Fill throws, control goes to the Catch before
                            ' DataView_1000_BANQUE and its stamp are touched. The previous view,
                            ' or Nothing on a first load, stays in place, and the next call tries
                            ' the load again.
                            daResultat.Fill(tblLCB_BANQUE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            ' SqlDataAdapter closes only connections that it opened itself, so the
                            ' connection opened on the line above is still open when this method
                            ' returns.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            ' Fill appends rows to the table it is given. Because the table is new
                            ' on each reload, rows are never doubled across reloads.
                            daResultat.Fill(tblLCB_BANQUE)
                        End If

                        ' Instanciation du dataview
                        DataView_1000_BANQUE = New DataView(tblLCB_BANQUE)

                        ' The stamp moves only when a new view is built. A call served from the
                        ' cache leaves it alone, so frequent calls do not push the reload further
                        ' away. A view loaded at 14:20 is replaced by the first call at 16:00 or
                        ' later.
                        Date_Maj_1000_BANQUE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' DataView_1000_BANQUE is a single shared module field. A call with a
                    ' different linkedColumn re-sorts it for every other piece of code that reads
                    ' it.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_1000_BANQUE.Sort Then
                        ' The new Sort applies to the same DataView object, so references that
                        ' callers already hold also see the new order.
                        DataView_1000_BANQUE.Sort = strSort
                    End If

                'LCB | BP_BIC_SEPA
                Case ListeBDDMemoire.BPBICSEPA

                    ' Instanciation du dataview 
                    If (DataView_1100_LISTE_BIC_SEPA Is Nothing) OrElse ((Now - Date_Maj_1100_LISTE_BIC_SEPA).TotalMinutes >= 100) Then

                        ' Elapsed time is measured with TimeSpan.TotalMinutes, which keeps
                        ' fractions. A view stamped 99.9 minutes ago is still reused; only a gap
                        ' of a full 100 minutes reloads DataView_1100_LISTE_BIC_SEPA.
                        Dim tblLCB_LISTE_BIC_SEPA As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            ' The default query is looked up with the same strNomBase that
                            ' selected this Case. With a Nothing strRequeteInit, the view holds
                            ' whatever GetRequetePremiereInitialisation returns for BPBICSEPA.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The whole result set is read into memory in one pass and stays in
                            ' the cached table until the next reload replaces it. The size of the
                            ' query therefore decides how much memory the cache holds for up to
                            ' 100 minutes.
                            daResultat.Fill(tblLCB_LISTE_BIC_SEPA)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            ' The SQL connection was opened just before, so this Fill does not
                            ' close it when it finishes.
                            daResultat.Fill(tblLCB_LISTE_BIC_SEPA)
                        End If

                        ' Instanciation du dataview
                        DataView_1100_LISTE_BIC_SEPA = New DataView(tblLCB_LISTE_BIC_SEPA)

                        ' The stamp is written right after the view is stored, so the next call
                        ' compares against the end of this exact load. A failure before this line
                        ' leaves the older stamp, and that forces a retry as soon as the old
                        ' window has run out.
                        Date_Maj_1100_LISTE_BIC_SEPA = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' linkedColumn is converted on every call, even when the view was just reused.
                    ' The comparison below is what spares an unchanged key an index rebuild.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_1100_LISTE_BIC_SEPA.Sort Then
                        DataView_1100_LISTE_BIC_SEPA.Sort = strSort
                    End If

                'LCB | BP_REF_SEPA
                Case ListeBDDMemoire.REFBIP

                    ' Instanciation du dataview 
                    If (DataView_1400_REFBIP Is Nothing) OrElse ((Now - Date_Maj_1400_REFBIP).TotalMinutes >= 100) Then

                        ' Date subtraction crosses midnight without any special handling. A view
                        ' loaded at 23:30 is reused until 01:10 the next day and reloaded by the
                        ' first call after that.
                        Dim tblLCB_REF_BIP As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            ' The query is chosen at the moment of the reload. A strRequeteInit
                            ' passed on the call that triggers the load therefore decides the
                            ' content of DataView_1400_REFBIP for the whole 100-minute window.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Fill returns the number of rows added, but that count is not kept.
                            ' An empty result is not treated as a failure, so an empty view is
                            ' cached for the full window.
                            daResultat.Fill(tblLCB_REF_BIP)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            ' The constructor that takes command text and a connection also
                            ' creates the SelectCommand, which is why the next line can assign its
                            ' Transaction directly.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblLCB_REF_BIP)
                        End If

                        ' Instanciation du dataview
                        DataView_1400_REFBIP = New DataView(tblLCB_REF_BIP)
                        Date_Maj_1400_REFBIP = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' When the key cannot be applied, the next line throws after the view and
                    ' stamp have already been stored. The view stays cached for the full window
                    ' and the exception reaches the Catch.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_1400_REFBIP.Sort Then
                        DataView_1400_REFBIP.Sort = strSort
                    End If

                'SEC | Societe
                Case ListeBDDMemoire.SE_SOC

                    ' Instanciation du dataview 
                    If (DataView_SOC Is Nothing) OrElse ((Now - Date_Maj_SOC).TotalMinutes >= 10) Then

                        ' From SE_SOC onward the window is 10 minutes. A view loaded at 08:00:00
                        ' is reused by a call at 08:09:59 and reloaded by a call at 08:10:00.
                        ' These company tables therefore follow database changes more closely than
                        ' the bank tables above.
                        Dim tblSOC As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            ' Both adapter lines use the same query expression, so the cached
                            ' content comes from the same text whichever connection family the
                            ' base has.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            daResultat.Fill(tblSOC)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSOC)
                        End If

                        ' Instanciation du dataview
                        DataView_SOC = New DataView(tblSOC)
                        ' When the same strNomBase is requested twice in quick succession, only
                        ' the first call loads. The second call sees the stamp set here and
                        ' returns the cached DataView_SOC.
                        Date_Maj_SOC = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' Comparing before assigning means that a caller passing the same linkedColumn
                    ' as the previous call costs only the building of the string.
                    If Not strSort = DataView_SOC.Sort Then
                        DataView_SOC.Sort = strSort
                    End If

                'SEC | Societe
                Case ListeBDDMemoire.SE_SOC_DOMICILIATION

                    ' Instanciation du dataview 
                    If (DataView_SOC_DOMICILIATION Is Nothing) OrElse ((Now - Date_Maj_SOC_DOMICILIATION).TotalMinutes >= 10) Then

                        ' The domiciliation view reloads independently of DataView_SOC. Each view
                        ' has its own stamp, so the two can come from loads up to 10 minutes apart
                        ' and need not match row for row.
                        Dim tblSE_SOC_DOMICILIATION As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            ' A caller that wants only a subset passes it in strRequeteInit. The
                            ' view then holds only that subset for 10 minutes, and calls relying
                            ' on the default query get the subset during that time.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            daResultat.Fill(tblSE_SOC_DOMICILIATION)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_SOC_DOMICILIATION)
                        End If

                        ' Instanciation du dataview
                        DataView_SOC_DOMICILIATION = New DataView(tblSE_SOC_DOMICILIATION)
                        ' The stamp and the view are set one after the other, with nothing in
                        ' between that can fail, so one is never updated without the other.
                        Date_Maj_SOC_DOMICILIATION = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' After a reload the new view's Sort is empty, so this test is true for any
                    ' non-empty key and the sort is applied again.
                    If Not strSort = DataView_SOC_DOMICILIATION.Sort Then
                        DataView_SOC_DOMICILIATION.Sort = strSort
                    End If

                'SEC | Societe_NO_EMETTEUR
                Case ListeBDDMemoire.SE_SOC_NO_EMETTEUR

                    ' Instanciation du dataview 
                    If (DataView_SOC_NO_EMETTEUR Is Nothing) OrElse ((Now - Date_Maj_SOC_NO_EMETTEUR).TotalMinutes >= 10) Then

                        ' tblSOC is also the name used in the SE_SOC branch, but it is declared
                        ' inside this If block, so it is a separate table that feeds only
                        ' DataView_SOC_NO_EMETTEUR.
                        Dim tblSOC As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            ' When the caller has an open OleDb transaction, this select runs
                            ' inside it, so rows the caller has written and not yet committed are
                            ' included in the cached copy.
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            daResultat.Fill(tblSOC)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSOC)
                        End If

                        ' Instanciation du dataview
                        DataView_SOC_NO_EMETTEUR = New DataView(tblSOC)
                        ' A view loaded at 12:55:00 serves every call up to 13:04:59; the first
                        ' call at 13:05:00 or later reloads it.
                        Date_Maj_SOC_NO_EMETTEUR = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' This branch also passes linkedColumn without testing it for Nothing, so a
                    ' Nothing array goes straight to GetStringFromArrayForSortOfDataview.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_SOC_NO_EMETTEUR.Sort Then
                        DataView_SOC_NO_EMETTEUR.Sort = strSort
                    End If

                'SEC | VIR_SocieteBeneficiaire
                Case ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_VIR_SOCIETE_BENEFICAIRE Is Nothing) OrElse ((Now - Date_Maj_SE_VIR_SOCIETE_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' The view is built here and replaced as a whole, never updated row by
                        ' row. Changes made in the database reach DataView_VIR_SOCIETE_BENEFICAIRE
                        ' only at the first call after its 10 minutes have run out.
                        Dim tblSE_VIR_SOCIETE_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Errors raised by Fill, such as a timeout or an unknown column in the
                            ' query, are not retried within this call. The caller returns with the
                            ' cache exactly as it was.
                            daResultat.Fill(tblSE_VIR_SOCIETE_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_VIR_SOCIETE_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_VIR_SOCIETE_BENEFICAIRE = New DataView(tblSE_VIR_SOCIETE_BENEFICIAIRE)
                        ' Only a successful reload reaches this line, so a failed reload never
                        ' makes a stale view look fresh.
                        Date_Maj_SE_VIR_SOCIETE_BENEFICIAIRE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' The key is compared as a string, so a key for the same columns built with
                    ' different spacing or case still counts as different and triggers a rebuild.
                    If Not strSort = DataView_VIR_SOCIETE_BENEFICAIRE.Sort Then
                        DataView_VIR_SOCIETE_BENEFICAIRE.Sort = strSort
                    End If

                'SEC | Signataire_VIR_SOCIETE_BENEFICAIRE
                Case ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_VIREUR_SOCIETE_BENEFICAIRE Is Nothing) OrElse ((Now - Date_Maj_VIREUR_SOCIETE_BENEFICAIRE).TotalMinutes >= 10) Then

                        ' This view has its own stamp, Date_Maj_VIREUR_SOCIETE_BENEFICAIRE.
                        ' Reloading the beneficiary company view above does not refresh it, and
                        ' reloading this one does not refresh that one.
                        Dim tblSE_VIREUR_SOCIETE_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' An OleDb connection that is closed when Fill starts is opened and
                            ' closed again by Fill. An OleDb connection that is already open is
                            ' left open.
                            daResultat.Fill(tblSE_VIREUR_SOCIETE_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_VIREUR_SOCIETE_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_VIREUR_SOCIETE_BENEFICAIRE = New DataView(tblSE_VIREUR_SOCIETE_BENEFICIAIRE)
                        ' A stamp of 17:42:30 means the first call at 17:52:30 or later reloads
                        ' this view.
                        Date_Maj_VIREUR_SOCIETE_BENEFICAIRE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' Sorting on the linked columns lets DataView.Find and FindRows locate
                    ' signatory rows by key without scanning the whole table.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_VIREUR_SOCIETE_BENEFICAIRE.Sort Then
                        DataView_VIREUR_SOCIETE_BENEFICAIRE.Sort = strSort
                    End If

                'SEC | VIR_DomiciliationBeneficiaire
                Case ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_VIR_DOMICILIATION_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_SE_VIR_DOMICILIATION_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' Beneficiary domiciliations follow the 10-minute rule. OrElse keeps the
                        ' elapsed-time test from running while the view is still Nothing.
                        Dim tblSE_VIR_DOMICILIATION_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            ' When strRequeteInit is Nothing, the default query for
                            ' SE_VIR_DOMICILIATION_BENEFICIAIRE is fetched on every reload, not
                            ' cached here, so a default that changes between reloads takes effect
                            ' at the next load.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            daResultat.Fill(tblSE_VIR_DOMICILIATION_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_VIR_DOMICILIATION_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_VIR_DOMICILIATION_BENEFICIAIRE = New DataView(tblSE_VIR_DOMICILIATION_BENEFICIAIRE)
                        ' The view is assigned before the stamp, so a reader of the module fields
                        ' that sees the new stamp also finds the new view.
                        Date_Maj_SE_VIR_DOMICILIATION_BENEFICIAIRE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' Sort is a property of the shared view, so the last caller to pass a
                    ' different linkedColumn decides the order for all readers until the next
                    ' change.
                    If Not strSort = DataView_VIR_DOMICILIATION_BENEFICIAIRE.Sort Then
                        DataView_VIR_DOMICILIATION_BENEFICIAIRE.Sort = strSort
                    End If

                'VIR_Beneficiaire
                Case ListeBDDMemoire.VIR_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_VIR_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_VIR_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' Each load creates a new table, so the previous DataView_VIR_BENEFICIAIRE
                        ' stays valid for any caller still holding it, with its old rows, until
                        ' that caller lets it go.
                        Dim tblVIR_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The table's columns come from the query result, so the names that
                            ' linkedColumn may use are the column names of whichever query ran
                            ' last.
                            daResultat.Fill(tblVIR_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblVIR_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_VIR_BENEFICIAIRE = New DataView(tblVIR_BENEFICIAIRE)
                        ' A view loaded at 10:00:00 is reused up to 10:09:59 and reloaded at
                        ' 10:10:00 or later.
                        Date_Maj_VIR_BENEFICIAIRE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' This is still outside the reload block, so the key is applied both to a view
                    ' just loaded and to one served from cache.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_VIR_BENEFICIAIRE.Sort Then
                        DataView_VIR_BENEFICIAIRE.Sort = strSort
                    End If

                'VIR_RepereBeneficiaire
                Case ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_VIR_REPERE_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_VIR_REPERE_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' Beneficiary markers are cached under their own name. A caller that needs
                        ' them fresh right after a database change can only get that by waiting
                        ' for the 10-minute window, unless a purge clears the view.
                        Dim tblVIR_REPERE_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' With no rows in the result the table still gets its columns, so
                            ' sorting on those column names works on the empty view.
                            daResultat.Fill(tblVIR_REPERE_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblVIR_REPERE_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_VIR_REPERE_BENEFICIAIRE = New DataView(tblVIR_REPERE_BENEFICIAIRE)
                        ' The window is measured from the local clock through Now, for the stamp
                        ' and for the test alike.
                        Date_Maj_VIR_REPERE_BENEFICIAIRE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' When strSort equals the current Sort, the view and its index are left as
                    ' they are, so repeated lookups keep their existing order.
                    If Not strSort = DataView_VIR_REPERE_BENEFICIAIRE.Sort Then
                        DataView_VIR_REPERE_BENEFICIAIRE.Sort = strSort
                    End If

                'SEC | VIR Domiciliation_Beneficiaire
                Case ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_VIREUR_DOMICILIATION_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_VIREUR_DOMICILIATION_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' This is the signatory domiciliation cache, separate from the beneficiary
                        ' domiciliation cache two Cases above. Each has its own view and stamp and
                        ' reloads on its own schedule.
                        Dim tblSE_VIREUR_DOMICILIATION_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The whole select runs inside the caller's transaction when there is
                            ' one, so the cached rows match what that transaction sees at this
                            ' moment.
                            daResultat.Fill(tblSE_VIREUR_DOMICILIATION_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_VIREUR_DOMICILIATION_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_VIREUR_DOMICILIATION_BENEFICIAIRE = New DataView(tblSE_VIREUR_DOMICILIATION_BENEFICIAIRE)
                        ' A call at 10:09 after a load at 10:00 reuses the view; a call at 10:10
                        ' reloads it.
                        Date_Maj_VIREUR_DOMICILIATION_BENEFICIAIRE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' Key text is rebuilt from linkedColumn on each call; only an actual
                    ' difference from the current Sort changes the view.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_VIREUR_DOMICILIATION_BENEFICIAIRE.Sort Then
                        DataView_VIREUR_DOMICILIATION_BENEFICIAIRE.Sort = strSort
                    End If

                'SEC | ETEW_SIGN_SERVICE
                Case ListeBDDMemoire.ETEW_SIGN_SERVICE

                    ' Instanciation du dataview 
                    If (DataView_ETEW_SIGN_SERVICE Is Nothing) OrElse ((Now - Date_Maj_ETEW_SIGN_SERVICE).TotalMinutes >= 10) Then

                        ' The signature-service table uses the 10-minute window. The view is
                        ' created only on a first call or on a call made after the window has run
                        ' out.
                        Dim tblSE_ETEW_SIGN_SERVICE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A failure here leaves DataView_ETEW_SIGN_SERVICE as it was. On a
                            ' first load it stays Nothing, and code reading it must cope with
                            ' that.
                            daResultat.Fill(tblSE_ETEW_SIGN_SERVICE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_SERVICE)
                        End If

                        ' Instanciation du dataview
                        DataView_ETEW_SIGN_SERVICE = New DataView(tblSE_ETEW_SIGN_SERVICE)
                        ' The stamp is set only here in this method, so the window always counts
                        ' from the last successful reload.
                        Date_Maj_ETEW_SIGN_SERVICE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' When the key is unchanged nothing happens; when it changes, the view's index
                    ' is rebuilt once, here, before any caller reads it.
                    If Not strSort = DataView_ETEW_SIGN_SERVICE.Sort Then
                        DataView_ETEW_SIGN_SERVICE.Sort = strSort
                    End If

                'SEC | ETEW_SIGN_SUPER_SIGNATAIRE
                Case ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE

                    ' Instanciation du dataview 
                    If (DataView_ETEW_SIGN_SUPER_SIGNATAIRE Is Nothing) OrElse ((Now - Date_Maj_ETEW_SIGN_SUPER_SIGNATAIRE).TotalMinutes >= 10) Then

                        ' The super-signatory view follows the same 10-minute reload as the other
                        ' ETEW_SIGN tables, but on its own stamp, so the ETEW_SIGN views can be
                        ' out of step with one another by up to 10 minutes.
                        Dim tblSE_ETEW_SIGN_SUPER_SIGNATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            ' A caller-supplied strRequeteInit replaces the default only for the
                            ' load it triggers; the next reload uses whatever that next call
                            ' passes.
                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_SUPER_SIGNATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_SUPER_SIGNATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_ETEW_SIGN_SUPER_SIGNATAIRE = New DataView(tblSE_ETEW_SIGN_SUPER_SIGNATAIRE)
                        ' With a load ending at 09:59:30, the view serves calls up to 10:09:29.
                        Date_Maj_ETEW_SIGN_SUPER_SIGNATAIRE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' linkedColumn is not tested for Nothing before this call in this branch.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_ETEW_SIGN_SUPER_SIGNATAIRE.Sort Then
                        DataView_ETEW_SIGN_SUPER_SIGNATAIRE.Sort = strSort
                    End If

                'SEC | ETEW_SIGN_PROFIL
                Case ListeBDDMemoire.ETEW_SIGN_PROFIL

                    ' Instanciation du dataview 
                    If (DataView_ETEW_SIGN_PROFIL Is Nothing) OrElse ((Now - Date_Maj_ETEW_SIGN_PROFIL).TotalMinutes >= 10) Then

                        ' Signature profiles are reloaded when their view is Nothing or at least
                        ' 10 minutes old. A reload replaces the view object, so references to the
                        ' old view keep the old rows.
                        Dim tblSE_ETEW_SIGN_PROFIL As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A closed OleDb connection is opened only for the duration of this
                            ' Fill.
                            daResultat.Fill(tblSE_ETEW_SIGN_PROFIL)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_PROFIL)
                        End If

                        ' Instanciation du dataview
                        DataView_ETEW_SIGN_PROFIL = New DataView(tblSE_ETEW_SIGN_PROFIL)
                        ' The stamp follows the assignment of the view, so a view and its stamp
                        ' always come from the same load.
                        Date_Maj_ETEW_SIGN_PROFIL = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' Assigning Sort only on a difference avoids rebuilding the index of
                    ' DataView_ETEW_SIGN_PROFIL on calls that repeat the same key.
                    If Not strSort = DataView_ETEW_SIGN_PROFIL.Sort Then
                        DataView_ETEW_SIGN_PROFIL.Sort = strSort
                    End If

                'SEC | ETEW_SIGN_COLLEGE
                Case ListeBDDMemoire.ETEW_SIGN_COLLEGE

                    ' Instanciation du dataview 
                    If (DataView_ETEW_SIGN_COLLEGE Is Nothing) OrElse ((Now - Date_Maj_ETEW_SIGN_COLLEGE).TotalMinutes >= 10) Then

                        ' The college view is cached on its own, and a reload of any other
                        ' ETEW_SIGN view leaves it untouched.
                        Dim tblSE_ETEW_SIGN_COLLEGE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The rows are copied into memory at this point. Later changes in the
                            ' database do not reach this table until it is replaced.
                            daResultat.Fill(tblSE_ETEW_SIGN_COLLEGE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_COLLEGE)
                        End If

                        ' Instanciation du dataview
                        DataView_ETEW_SIGN_COLLEGE = New DataView(tblSE_ETEW_SIGN_COLLEGE)
                        ' A stamp of 16:00:00 makes the first call at 16:10:00 or later reload the
                        ' college view.
                        Date_Maj_ETEW_SIGN_COLLEGE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' When linkedColumn names columns that the query did not return, the
                    ' assignment two lines below throws and the Catch reports it.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_ETEW_SIGN_COLLEGE.Sort Then
                        DataView_ETEW_SIGN_COLLEGE.Sort = strSort
                    End If

                'SEC | ETEW_SIGN_P2P 
                Case ListeBDDMemoire.ETEW_SIGN_P2P

                    ' Instanciation du dataview 
                    If (DataView_ETEW_SIGN_P2P Is Nothing) OrElse ((Now - Date_Maj_ETEW_SIGN_P2P).TotalMinutes >= 10) Then

                        ' The P2P signature view uses the 10-minute rule, tested on its own stamp
                        ' Date_Maj_ETEW_SIGN_P2P.
                        Dim tblSE_ETEW_SIGN_P2P As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The transaction assigned on the line above must belong to the same
                            ' connection as the adapter. Both come from the same strNomBase
                            ' lookup.
                            daResultat.Fill(tblSE_ETEW_SIGN_P2P)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_P2P)
                        End If

                        ' Instanciation du dataview
                        DataView_ETEW_SIGN_P2P = New DataView(tblSE_ETEW_SIGN_P2P)
                        ' A failed load never reaches this line, so the next call retries
                        ' immediately instead of waiting 10 minutes.
                        Date_Maj_ETEW_SIGN_P2P = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' Under Option Compare Binary, a key that differs only in letter case from the
                    ' current Sort is treated as new and applied again.
                    If Not strSort = DataView_ETEW_SIGN_P2P.Sort Then
                        DataView_ETEW_SIGN_P2P.Sort = strSort
                    End If

                'SEC | ETEW_SIGN_PANIER 
                Case ListeBDDMemoire.ETEW_SIGN_PANIER

                    ' Instanciation du dataview 
                    If (DataView_ETEW_SIGN_PANIER Is Nothing) OrElse ((Now - Date_Maj_ETEW_SIGN_PANIER).TotalMinutes >= 10) Then

                        ' The basket view is reloaded under the 10-minute rule like the other
                        ' ETEW_SIGN tables.
                        Dim tblSE_ETEW_SIGN_PANIER As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_PANIER)

                        ElseIf Not SqlConnexion Is Nothing Then

                            ' This SQL branch does not open the connection first. A closed
                            ' connection is opened by Fill and closed again once the rows are
                            ' read, so the connection keeps the state it had before the call.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblSE_ETEW_SIGN_PANIER)
                        End If

                        ' Instanciation du dataview
                        DataView_ETEW_SIGN_PANIER = New DataView(tblSE_ETEW_SIGN_PANIER)
                        ' The stamp is set even when the result is empty, so an empty basket view
                        ' is served for 10 minutes like a full one.
                        Date_Maj_ETEW_SIGN_PANIER = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' The sort key is applied on every call, whether or not a reload happened just
                    ' above.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_ETEW_SIGN_PANIER.Sort Then
                        DataView_ETEW_SIGN_PANIER.Sort = strSort
                    End If

                'LSC | BANQUE_BANQUE
                Case ListeBDDMemoire.BANQUE_BANQUE

                    ' Instanciation du dataview 
                    If (DataView_300_BANQUE Is Nothing) OrElse ((Now - Date_Maj_300_BANQUE).TotalMinutes >= 100) Then

                        ' The LSC bank table goes back to the 100-minute window. A load at 07:15
                        ' serves calls until 08:54:59, and the call at 08:55 or later reloads.
                        Dim tblLSC_BANQUE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Fill opens and closes a closed OleDb connection around this read.
                            daResultat.Fill(tblLSC_BANQUE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            ' Without an explicit Open in this branch, Fill opens a closed SQL
                            ' connection only for the read and closes it again afterwards.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblLSC_BANQUE)
                        End If

                        ' Instanciation du dataview
                        DataView_300_BANQUE = New DataView(tblLSC_BANQUE)
                        ' The 100-minute window counts from this line.
                        Date_Maj_300_BANQUE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    ' This LSC branch passes linkedColumn straight through, like the LCB branches
                    ' above, so a Nothing value is handled by GetStringFromArrayForSortOfDataview.
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    If Not strSort = DataView_300_BANQUE.Sort Then
                        DataView_300_BANQUE.Sort = strSort
                    End If

                'LSC | BANQUE_AGENCE
                Case ListeBDDMemoire.BANQUE_AGENCE

                    ' Instanciation du dataview 
                    If (DataView_300_AGENCE Is Nothing) OrElse ((Now - Date_Maj_300_AGENCE).TotalMinutes >= 100) Then

                        ' Branch offices are cached apart from DataView_300_BANQUE. Each table
                        ' keeps its own 100-minute window, so an office view can be up to 100
                        ' minutes older or newer than the bank view.
                        Dim tblLSC_AGENCE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Rows returned by this query become the full content of
                            ' DataView_300_AGENCE until the next reload. The view is never merged
                            ' with older rows.
                            daResultat.Fill(tblLSC_AGENCE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblLSC_AGENCE)
                        End If

                        ' Instanciation du dataview
                        DataView_300_AGENCE = New DataView(tblLSC_AGENCE)
                        ' Calls less than 100 minutes after this stamp reuse the view without
                        ' touching the database.
                        Date_Maj_300_AGENCE = Now()

                    End If

                    ' Mise a jour du tri
                    Dim strSort As String
                    strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                    ' A Sort matching the current one is left as it is, so repeated branch lookups
                    ' keep the existing index.
                    If Not strSort = DataView_300_AGENCE.Sort Then
                        DataView_300_AGENCE.Sort = strSort
                    End If

                ' The ZALVINIA cases use the 10-minute rule and sort only when linkedColumn is given.
                Case ListeBDDMemoire.ZALVINIA_SMARTPHONES

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_SMARTPHONES Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_SMARTPHONES).TotalMinutes >= 10) Then

                        ' The smartphone list is reloaded when its view is Nothing or at least 10
                        ' minutes old.
                        Dim tblZALVINIA_SMARTPHONES As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The select runs inside the caller's OleDb transaction when one is
                            ' open.
                            daResultat.Fill(tblZALVINIA_SMARTPHONES)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_SMARTPHONES)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_SMARTPHONES = New DataView(tblZALVINIA_SMARTPHONES)
                        ' A load ending at 11:20:00 serves calls until 11:29:59.
                        Date_Maj_ZALVINIA_SMARTPHONES = Now()

                    End If
                    ' A Nothing linkedColumn skips the whole sort step. The view keeps whatever
                    ' Sort it had, which right after a reload is the empty Sort of a new view.
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        If Not strSort = DataView_ZALVINIA_SMARTPHONES.Sort Then
                            ' Setting Sort on the shared view changes the row order for every
                            ' holder of this DataView object at once.
                            DataView_ZALVINIA_SMARTPHONES.Sort = strSort
                        End If
                    End If

                ' Validation profiles have their own view and stamp. A request for
                ' ZALVINIA_VALID_SERVICE or ZALVINIA_VALID_VALIDEUR does not refresh this view.
                Case ListeBDDMemoire.ZALVINIA_VALID_PROFIL

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_VALID_PROFIL Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_VALID_PROFIL).TotalMinutes >= 10) Then

                        Dim tblZALVINIA_VALID_PROFIL As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' An empty result still creates the columns, so a later sort on those
                            ' column names does not fail on an empty view.
                            daResultat.Fill(tblZALVINIA_VALID_PROFIL)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_VALID_PROFIL)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_VALID_PROFIL = New DataView(tblZALVINIA_VALID_PROFIL)
                        ' After this line, calls within the next 10 minutes read the profile view
                        ' from memory without a query.
                        Date_Maj_ZALVINIA_VALID_PROFIL = Now()

                    End If
                    ' A Nothing linkedColumn leaves the current sort of DataView_ZALVINIA_VALID_PROFIL
                    ' as it is.
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        ' Only a non-Nothing linkedColumn gets this far, so
                        ' GetStringFromArrayForSortOfDataview always receives an array here.
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        If Not strSort = DataView_ZALVINIA_VALID_PROFIL.Sort Then
                            DataView_ZALVINIA_VALID_PROFIL.Sort = strSort
                        End If
                    End If

                ' The ZALVINIA file synchronisation view uses the 10-minute rule.
                Case ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_SYNC_FILE_ZALVINIA Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_SYNC_FILE_ZALVINIA).TotalMinutes >= 10) Then

                        ' The file synchronisation view is built from whichever query runs at
                        ' reload time, the caller's strRequeteInit or the default.
                        Dim tblZALVINIA_SYNC_FILE_ZALVINIA As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' When Fill fails, DataView_ZALVINIA_SYNC_FILE_ZALVINIA keeps its
                            ' previous content, and the next call makes the load again.
                            daResultat.Fill(tblZALVINIA_SYNC_FILE_ZALVINIA)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_SYNC_FILE_ZALVINIA)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_SYNC_FILE_ZALVINIA = New DataView(tblZALVINIA_SYNC_FILE_ZALVINIA)
                        ' A stamp of 06:00:00 means the reload happens at the first call from
                        ' 06:10:00 on.
                        Date_Maj_ZALVINIA_SYNC_FILE_ZALVINIA = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        ' The comparison avoids rebuilding the index when the same key is
                        ' requested again.
                        If Not strSort = DataView_ZALVINIA_SYNC_FILE_ZALVINIA.Sort Then
                            DataView_ZALVINIA_SYNC_FILE_ZALVINIA.Sort = strSort
                        End If
                    End If

                ' The statement synchronisation case has its own view and stamp, distinct from
                ' ZALVINIA_SYNC_FILE_ZALVINIA.
                Case ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_SYNC_REL_ZALVINIA Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_SYNC_REL_ZALVINIA).TotalMinutes >= 10) Then

                        ' The local table shares its name with the SYNC_FILE case but is scoped to
                        ' this case. It feeds only DataView_ZALVINIA_SYNC_REL_ZALVINIA.
                        Dim tblZALVINIA_SYNC_FILE_ZALVINIA As New DataTable
                        ' The connection choice is the same as in every other branch: OleDb when
                        ' the base gave an OleDbConnection, SQL when it gave a SqlConnection.
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Rows read here go only to the statement synchronisation view, never
                            ' to the file synchronisation view filled in the previous Case.
                            daResultat.Fill(tblZALVINIA_SYNC_FILE_ZALVINIA)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_SYNC_FILE_ZALVINIA)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_SYNC_REL_ZALVINIA = New DataView(tblZALVINIA_SYNC_FILE_ZALVINIA)
                        ' This stamp is separate from Date_Maj_ZALVINIA_SYNC_FILE_ZALVINIA, so the
                        ' two synchronisation views reload on independent schedules.
                        Date_Maj_ZALVINIA_SYNC_REL_ZALVINIA = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        ' A Nothing linkedColumn never reaches this conversion; the surrounding If
                        ' leaves the Sort unchanged in that case.
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        If Not strSort = DataView_ZALVINIA_SYNC_REL_ZALVINIA.Sort Then
                            DataView_ZALVINIA_SYNC_REL_ZALVINIA.Sort = strSort
                        End If
                    End If

                ' The ZALVINIA file listing view is refreshed every 10 minutes.
                Case ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_LISTEUR_FILE_ZALVINIA).TotalMinutes >= 10) Then

                        ' The file listing is reloaded when missing or at least 10 minutes old. A
                        ' new table is built on each reload, so old views stay intact for any
                        ' holder.
                        Dim tblZALVINIA_LISTEUR_FILE_ZALVINIA As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Inside a caller's transaction, the listing includes rows that
                            ' transaction has added and not yet committed.
                            daResultat.Fill(tblZALVINIA_LISTEUR_FILE_ZALVINIA)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_LISTEUR_FILE_ZALVINIA)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA = New DataView(tblZALVINIA_LISTEUR_FILE_ZALVINIA)
                        ' With a load at 13:30:00, calls until 13:39:59 read the cached listing.
                        Date_Maj_ZALVINIA_LISTEUR_FILE_ZALVINIA = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        ' The sort key is rebuilt only when linkedColumn is given, and applied
                        ' only when it differs from the current Sort.
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        If Not strSort = DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA.Sort Then
                            DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA.Sort = strSort
                        End If
                    End If

                ' Service validation data has its own cache and stamp. Loading it does not touch
                ' the profile or validator views, even though they share the same prefix.
                Case ListeBDDMemoire.ZALVINIA_VALID_SERVICE

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_VALID_SERVICE Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_VALID_SERVICE).TotalMinutes >= 10) Then

                        Dim tblZALVINIA_VALID_SERVICE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' If this Fill throws, the Catch logs the message and the service view
                            ' keeps its earlier rows, or stays Nothing on a first load.
                            daResultat.Fill(tblZALVINIA_VALID_SERVICE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_VALID_SERVICE)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_VALID_SERVICE = New DataView(tblZALVINIA_VALID_SERVICE)
                        ' The 10-minute window of the service view starts here, at the end of a
                        ' successful load.
                        Date_Maj_ZALVINIA_VALID_SERVICE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        ' An unchanged key leaves the view and its index alone.
                        If Not strSort = DataView_ZALVINIA_VALID_SERVICE.Sort Then
                            DataView_ZALVINIA_VALID_SERVICE.Sort = strSort
                        End If
                    End If

                ' Validators are cached separately from profiles and services, so each of the
                ' three validation views may come from a different moment.
                Case ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_VALID_VALIDEUR Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_VALID_VALIDEUR).TotalMinutes >= 10) Then

                        Dim tblZALVINIA_VALID_VALIDEUR As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The caller's query, when given, decides which validators the view
                            ' holds for the next 10 minutes.
                            daResultat.Fill(tblZALVINIA_VALID_VALIDEUR)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_VALID_VALIDEUR)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_VALID_VALIDEUR = New DataView(tblZALVINIA_VALID_VALIDEUR)
                        ' A load at 15:05:00 serves calls until 15:14:59.
                        Date_Maj_ZALVINIA_VALID_VALIDEUR = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        ' The comparison avoids rebuilding the validator view's index on repeated
                        ' calls with the same key.
                        If Not strSort = DataView_ZALVINIA_VALID_VALIDEUR.Sort Then
                            DataView_ZALVINIA_VALID_VALIDEUR.Sort = strSort
                        End If
                    End If

                ' The ZALVINIA_AUTH_SEV2 view is refreshed every 10 minutes, with a fresh table per
                ' load.
                Case ListeBDDMemoire.ZALVINIA_AUTH_SEV2

                    ' Instanciation du dataview 
                    If (DataView_ZALVINIA_AUTH_SEV2 Is Nothing) OrElse ((Now - Date_Maj_ZALVINIA_AUTH_SEV2).TotalMinutes >= 10) Then

                        ' A new DataTable is created inside the reload block, so the AUTH_SEV2
                        ' table is never shared with another view.
                        Dim tblZALVINIA_AUTH_SEV2 As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Fill appends to an empty new table, so the view holds exactly the
                            ' rows of this query.
                            daResultat.Fill(tblZALVINIA_AUTH_SEV2)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblZALVINIA_AUTH_SEV2)
                        End If

                        ' Instanciation du dataview
                        DataView_ZALVINIA_AUTH_SEV2 = New DataView(tblZALVINIA_AUTH_SEV2)
                        ' The stamp is set only after the view has been replaced, so a failed load
                        ' never marks the old view as fresh.
                        Date_Maj_ZALVINIA_AUTH_SEV2 = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        ' A different key from the previous call rebuilds the index once; the same
                        ' key leaves it untouched.
                        If Not strSort = DataView_ZALVINIA_AUTH_SEV2.Sort Then
                            DataView_ZALVINIA_AUTH_SEV2.Sort = strSort
                        End If
                    End If

                'IAB | SE_REL_RELEVE
                Case ListeBDDMemoire.SE_REL_RELEVE

                    ' Instanciation du dataview 
                    If (DataView_SE_REL_RELEVE Is Nothing) OrElse ((Now - Date_Maj_SE_REL_RELEVE).TotalMinutes >= 10) Then

                        ' Statement data is kept under the 10-minute rule. A statement inserted in
                        ' the database shows up at the first call after the window has run out.
                        Dim tblIAB_SE_REL_RELEVE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The select joins the caller's open OleDb transaction, so statements
                            ' that transaction has added are part of the cache.
                            daResultat.Fill(tblIAB_SE_REL_RELEVE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblIAB_SE_REL_RELEVE)
                        End If

                        ' Instanciation du dataview
                        DataView_SE_REL_RELEVE = New DataView(tblIAB_SE_REL_RELEVE)
                        ' A load ending at 18:00:00 is reused until 18:09:59.
                        Date_Maj_SE_REL_RELEVE = Now()

                    End If
                    ' A Nothing linkedColumn keeps the current Sort, which right after a reload is
                    ' empty, so the statement view is then unsorted.
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        If Not strSort = DataView_SE_REL_RELEVE.Sort Then
                            DataView_SE_REL_RELEVE.Sort = strSort
                        End If
                    End If
                'IAB | PRE
                Case ListeBDDMemoire.PRE_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_PRE_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_PRE_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Recipients are reloaded on the 10-minute rule, and each reload replaces
                        ' the view object.
                        Dim tblIAB_PRE_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A failed read jumps to the Catch and leaves
                            ' DataView_PRE_DESTINATAIRE unchanged.
                            daResultat.Fill(tblIAB_PRE_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblIAB_PRE_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_PRE_DESTINATAIRE = New DataView(tblIAB_PRE_DESTINATAIRE)
                        ' Calls within 10 minutes of this stamp skip the query entirely.
                        Date_Maj_PRE_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The test also avoids touching the view when the caller repeats the last
                        ' key.
                        If Not strSort = DataView_PRE_DESTINATAIRE.Sort Then
                            DataView_PRE_DESTINATAIRE.Sort = strSort
                        End If
                    End If
                'IAB | PRE_DOMICILIATION_DESTINATAIRE
                Case ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_PRE_DOMICILIATION_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_PRE_DOMICILIATION_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Recipient domiciliations have their own view and stamp, independent from
                        ' DataView_PRE_DESTINATAIRE, so the two can differ by up to 10 minutes.
                        Dim tblIAB_PRE_DOMICILIATION_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            daResultat.Fill(tblIAB_PRE_DOMICILIATION_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            ' This SQL branch relies on Fill to open a closed connection. Fill
                            ' then closes it again, leaving the connection in its earlier state.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblIAB_PRE_DOMICILIATION_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_PRE_DOMICILIATION_DESTINATAIRE = New DataView(tblIAB_PRE_DOMICILIATION_DESTINATAIRE)
                        ' A load at 20:45:00 makes the first call at 20:55:00 or later reload.
                        Date_Maj_PRE_DOMICILIATION_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Changing the key re-sorts the view shared by every reader of
                        ' DataView_PRE_DOMICILIATION_DESTINATAIRE.
                        If Not strSort = DataView_PRE_DOMICILIATION_DESTINATAIRE.Sort Then
                            DataView_PRE_DOMICILIATION_DESTINATAIRE.Sort = strSort
                        End If
                    End If
                'IAB | PRE_REPERE_DESTINATAIRE
                Case ListeBDDMemoire.PRE_REPERE_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_PRE_REPERE_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_PRE_REPERE_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Recipient markers are reloaded only when their own stamp is at least 10
                        ' minutes old or the view is still Nothing.
                        Dim tblIAB_PRE_REPERE_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The read happens inside the caller's transaction when one is open on
                            ' this connection.
                            daResultat.Fill(tblIAB_PRE_REPERE_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblIAB_PRE_REPERE_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_PRE_REPERE_DESTINATAIRE = New DataView(tblIAB_PRE_REPERE_DESTINATAIRE)
                        ' This is the only place in this method that moves the recipient-marker
                        ' stamp.
                        Date_Maj_PRE_REPERE_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A key that matches the current Sort leaves the index untouched.
                        If Not strSort = DataView_PRE_REPERE_DESTINATAIRE.Sort Then
                            DataView_PRE_REPERE_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                'IAB | PRE_SOCIETE_DESTINATAIRE
                Case ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_PRE_SOCIETE_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_PRE_SOCIETE_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Recipient companies are cached on the same 10-minute rule but on their
                        ' own stamp, so they may be older or newer than the other PRE views.
                        Dim tblIAB_PRE_SOCIETE_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Rows are copied into memory here. Later edits in the database are
                            ' not seen until the next reload.
                            daResultat.Fill(tblIAB_PRE_SOCIETE_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblIAB_PRE_SOCIETE_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_PRE_SOCIETE_DESTINATAIRE = New DataView(tblIAB_PRE_SOCIETE_DESTINATAIRE)
                        ' A stamp of 07:50:00 keeps this view until 07:59:59.
                        Date_Maj_PRE_SOCIETE_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The sort is reapplied after every reload, because the new view starts
                        ' with an empty Sort.
                        If Not strSort = DataView_PRE_SOCIETE_DESTINATAIRE.Sort Then
                            DataView_PRE_SOCIETE_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_DomiciliationDestinataire 
                Case ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SDD_DOMICILIATION_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SDD_DOMICILIATION_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Direct-debit recipient domiciliations use the 10-minute rule. The first
                        ' call loads because the view starts as Nothing.
                        Dim tblCFONB_SDD_DOMICILIATION_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' With a Nothing strRequeteInit, the default query for
                            ' SDD_DOMICILIATION_DESTINATAIRE fills this table.
                            daResultat.Fill(tblCFONB_SDD_DOMICILIATION_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            ' A closed SQL connection is opened by Fill for this read only and
                            ' closed again afterwards.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_DOMICILIATION_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_DOMICILIATION_DESTINATAIRE = New DataView(tblCFONB_SDD_DOMICILIATION_DESTINATAIRE)
                        ' Calls within 10 minutes of this stamp reuse the cached domiciliations.
                        Date_Maj_SDD_DOMICILIATION_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Identical keys skip the assignment, so the index is not rebuilt for
                        ' nothing.
                        If Not strSort = DataView_SDD_DOMICILIATION_DESTINATAIRE.Sort Then
                            DataView_SDD_DOMICILIATION_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_Histo_mandat 
                Case ListeBDDMemoire.SDD_HISTO_MANDAT

                    ' Instanciation du dataview 
                    If (DataView_SDD_HISTO_MANDAT Is Nothing) OrElse ((Now - Date_Maj_SDD_HISTO_MANDAT).TotalMinutes >= 10) Then

                        ' The mandate history is kept in memory for 10 minutes. A history entry
                        ' written to the database in that time appears only after the next reload.
                        Dim tblCFONB_SDD_HISTO_MANDAT As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Inside a caller's transaction, entries that transaction has written
                            ' are included in the history read here.
                            daResultat.Fill(tblCFONB_SDD_HISTO_MANDAT)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_HISTO_MANDAT)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_HISTO_MANDAT = New DataView(tblCFONB_SDD_HISTO_MANDAT)
                        ' A load ending at 09:15:00 is reused until 09:24:59.
                        Date_Maj_SDD_HISTO_MANDAT = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The history view is sorted on the linked columns only when a key was
                        ' passed and differs from the current one.
                        If Not strSort = DataView_SDD_HISTO_MANDAT.Sort Then
                            DataView_SDD_HISTO_MANDAT.Sort = strSort
                        End If
                    End If

                'CFONB | SCT_DomiciliationBeneficiaire 
                Case ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_SCT_DOMICILIATION_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_SCT_DOMICILIATION_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' Credit-transfer beneficiary domiciliations follow the 10-minute rule on
                        ' their own stamp.
                        Dim tblCFONB_SCT_DOMICILIATION_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A failed Fill leaves the previous domiciliation view in place for
                            ' later calls.
                            daResultat.Fill(tblCFONB_SCT_DOMICILIATION_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SCT_DOMICILIATION_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SCT_DOMICILIATION_BENEFICIAIRE = New DataView(tblCFONB_SCT_DOMICILIATION_BENEFICIAIRE)
                        ' The window of the domiciliation view counts from here.
                        Date_Maj_SCT_DOMICILIATION_BENEFICIAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The key applies to the shared view, so every reader sees the new order.
                        If Not strSort = DataView_SCT_DOMICILIATION_BENEFICIAIRE.Sort Then
                            DataView_SCT_DOMICILIATION_BENEFICIAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SCT_Beneficiaire 
                Case ListeBDDMemoire.SCT_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_SCT_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_SCT_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' Credit-transfer beneficiaries are cached separately from their
                        ' domiciliations, so the two views reload independently.
                        Dim tblCFONB_SCT_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The caller's strRequeteInit, when given, decides which beneficiaries
                            ' are in memory for the next 10 minutes.
                            daResultat.Fill(tblCFONB_SCT_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SCT_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SCT_BENEFICIAIRE = New DataView(tblCFONB_SCT_BENEFICIAIRE)
                        ' A stamp of 22:10:00 keeps the view until 22:19:59.
                        Date_Maj_SCT_BENEFICIAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        ' A Nothing linkedColumn never reaches this line; the view then keeps its
                        ' current Sort.
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        If Not strSort = DataView_SCT_BENEFICIAIRE.Sort Then
                            DataView_SCT_BENEFICIAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SCT_Societe_Beneficiaire 
                Case ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_SCT_SOCIETE_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_SCT_SOCIETE_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' Beneficiary companies are reloaded on their own 10-minute schedule.
                        Dim tblCFONB_SCT_SOCIETE_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The rows reflect the caller's transaction when one is open on the
                            ' connection.
                            daResultat.Fill(tblCFONB_SCT_SOCIETE_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SCT_SOCIETE_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SCT_SOCIETE_BENEFICIAIRE = New DataView(tblCFONB_SCT_SOCIETE_BENEFICIAIRE)
                        ' After a successful load, the next query for this name happens no earlier
                        ' than 10 minutes later.
                        Date_Maj_SCT_SOCIETE_BENEFICIAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A different key rebuilds the index once; repeating the same key costs
                        ' nothing.
                        If Not strSort = DataView_SCT_SOCIETE_BENEFICIAIRE.Sort Then
                            DataView_SCT_SOCIETE_BENEFICIAIRE.Sort = strSort
                        End If
                    End If
                'CFONB | SCT_Banque 
                Case ListeBDDMemoire.SCT_BANQUE

                    ' Instanciation du dataview 
                    If (DataView_SCT_BANQUE Is Nothing) OrElse ((Now - Date_Maj_SCT_BANQUE).TotalMinutes >= 10) Then

                        ' The credit-transfer bank list uses the 10-minute window, unlike the
                        ' 100-minute LCB and LSC bank tables.
                        Dim tblCFONB_SCT_BANQUE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A closed OleDb connection is opened and closed again by Fill around
                            ' this read.
                            daResultat.Fill(tblCFONB_SCT_BANQUE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SCT_BANQUE)
                        End If

                        ' Instanciation du dataview
                        DataView_SCT_BANQUE = New DataView(tblCFONB_SCT_BANQUE)
                        ' A load at 05:00:00 serves calls until 05:09:59.
                        Date_Maj_SCT_BANQUE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The Sort is applied only when it differs, which avoids rebuilding the
                        ' index on repeated lookups.
                        If Not strSort = DataView_SCT_BANQUE.Sort Then
                            DataView_SCT_BANQUE.Sort = strSort
                        End If
                    End If
                'CFONB | SCT_RepereBeneficiaire 
                Case ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE

                    ' Instanciation du dataview 
                    If (DataView_SCT_REPERE_BENEFICIAIRE Is Nothing) OrElse ((Now - Date_Maj_SCT_REPERE_BENEFICIAIRE).TotalMinutes >= 10) Then

                        ' Beneficiary markers for credit transfers are cached with their own
                        ' stamp.
                        Dim tblCFONB_SCT_REPERE_BENEFICIAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' If this read fails, the Catch reports it and
                            ' DataView_SCT_REPERE_BENEFICIAIRE keeps its previous rows.
                            daResultat.Fill(tblCFONB_SCT_REPERE_BENEFICIAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SCT_REPERE_BENEFICIAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SCT_REPERE_BENEFICIAIRE = New DataView(tblCFONB_SCT_REPERE_BENEFICIAIRE)
                        ' Calls within 10 minutes of this stamp are served from memory.
                        Date_Maj_SCT_REPERE_BENEFICIAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The key is reapplied after each reload, since a new view starts
                        ' unsorted.
                        If Not strSort = DataView_SCT_REPERE_BENEFICIAIRE.Sort Then
                            DataView_SCT_REPERE_BENEFICIAIRE.Sort = strSort
                        End If
                    End If
                'CFONB | SMR_DOMICILIATION_DESTINATAIRE  
                Case ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SMR_DOMICILIATION_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SMR_DOMICILIATION_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Payment-request recipient domiciliations reload after 10 minutes on
                        ' their own stamp.
                        Dim tblCFONB_SMR_DOMICILIATION_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Rows are read inside the caller's open transaction when there is
                            ' one.
                            daResultat.Fill(tblCFONB_SMR_DOMICILIATION_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_DOMICILIATION_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_DOMICILIATION_DESTINATAIRE = New DataView(tblCFONB_SMR_DOMICILIATION_DESTINATAIRE)
                        ' A load ending at 19:30:00 is reused until 19:39:59.
                        Date_Maj_SMR_DOMICILIATION_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Repeating the last key leaves the domiciliation view untouched.
                        If Not strSort = DataView_SMR_DOMICILIATION_DESTINATAIRE.Sort Then
                            DataView_SMR_DOMICILIATION_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SMR_Destinataire  
                Case ListeBDDMemoire.SMR_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SMR_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SMR_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Payment-request recipients are cached apart from their domiciliations.
                        ' Each view reloads when its own window runs out.
                        Dim tblCFONB_SMR_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' With no strRequeteInit, the default query for SMR_DESTINATAIRE
                            ' decides the rows.
                            daResultat.Fill(tblCFONB_SMR_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_DESTINATAIRE = New DataView(tblCFONB_SMR_DESTINATAIRE)
                        ' The stamp is set only after a successful load.
                        Date_Maj_SMR_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A changed key re-sorts the shared recipient view for every reader.
                        If Not strSort = DataView_SMR_DESTINATAIRE.Sort Then
                            DataView_SMR_DESTINATAIRE.Sort = strSort
                        End If
                    End If
                'T2S | LOG_SUIVI_FLUX Jointure LOG_STOCKAGE_CONTENU_FICHIER
                Case ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER

                    ' The joined flow-tracking rows are cached as a single view and reloaded when
                    ' missing or at least 10 minutes old.
                    If (DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER Is Nothing) OrElse ((Now - Date_Maj_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER).TotalMinutes >= 10) Then

                        ' A new table per reload keeps previously handed-out views unchanged.
                        Dim tblLOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER As New DataTable

                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The join query runs inside the caller's transaction when one is
                            ' open.
                            daResultat.Fill(tblLOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER)

                        ElseIf Not SqlConnexion Is Nothing Then
                            ' Si la connexion est fermée, on l'ouvre
                            If (SqlConnexion.State <> ConnectionState.Open) Then SqlConnexion.Open()

                            ' The SQL connection was opened just above, so Fill leaves it open
                            ' after the join query.
                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblLOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER)

                        End If

                        ' Instanciation du dataview
                        DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER = New DataView(tblLOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER)
                        ' A load at 02:00:00 serves calls until 02:09:59.
                        Date_Maj_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The key is compared first, so repeated calls with the same columns do
                        ' not rebuild the index.
                        If Not strSort = DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER.Sort Then
                            DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER.Sort = strSort
                        End If
                    End If

                'CFONB | SMR_DEMANDE_REGLEMENT 
                Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT

                    ' Instanciation du dataview 
                    If (DataView_SMR_DEMANDE_REGLEMENT Is Nothing) OrElse ((Now - Date_Maj_SMR_DEMANDE_REGLEMENT).TotalMinutes >= 10) Then

                        ' Payment requests are cached for 10 minutes. A request added in the
                        ' database in that time appears after the next reload.
                        Dim tblCFONB_SMR_DEMANDE_REGLEMENT As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Requests written by the caller's open transaction are visible to
                            ' this read.
                            daResultat.Fill(tblCFONB_SMR_DEMANDE_REGLEMENT)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_DEMANDE_REGLEMENT)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_DEMANDE_REGLEMENT = New DataView(tblCFONB_SMR_DEMANDE_REGLEMENT)
                        ' The 10-minute window of the payment-request view starts here.
                        Date_Maj_SMR_DEMANDE_REGLEMENT = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A different key rebuilds the index of DataView_SMR_DEMANDE_REGLEMENT
                        ' once.
                        If Not strSort = DataView_SMR_DEMANDE_REGLEMENT.Sort Then
                            DataView_SMR_DEMANDE_REGLEMENT.Sort = strSort
                        End If
                    End If

                'CFONB | SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID 
                Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID

                    ' Instanciation du dataview 
                    If (DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID Is Nothing) OrElse ((Now - Date_Maj_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID).TotalMinutes >= 10) Then

                        ' Payment requests looked up by message identifiers get their own view and
                        ' stamp, separate from the plain payment-request view above.
                        Dim tblCFONB_SMR_DEMANDE_REGLEMENT_MSGID_MSVID As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A failed Fill leaves DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID
                            ' as it was before this call.
                            daResultat.Fill(tblCFONB_SMR_DEMANDE_REGLEMENT_MSGID_MSVID)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_DEMANDE_REGLEMENT_MSGID_MSVID)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID = New DataView(tblCFONB_SMR_DEMANDE_REGLEMENT_MSGID_MSVID)
                        ' A load ending at 12:00:00 serves calls until 12:09:59.
                        Date_Maj_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Sorting on the identifier columns is what lets DataView.Find locate a
                        ' request by those keys.
                        If Not strSort = DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID.Sort Then
                            DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID.Sort = strSort
                        End If
                    End If

                'CFONB | SMR_REMISE_DRE 
                Case ListeBDDMemoire.SMR_REMISE_DRE

                    ' Instanciation du dataview 
                    If (DataView_SMR_REMISE_DRE Is Nothing) OrElse ((Now - Date_Maj_SMR_REMISE_DRE).TotalMinutes >= 10) Then

                        ' Remittances are reloaded on their own 10-minute stamp.
                        Dim tblCFONB_SMR_REMISE_DRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The caller's strRequeteInit, when given, sets the content of the
                            ' remittance view until the next reload.
                            daResultat.Fill(tblCFONB_SMR_REMISE_DRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_REMISE_DRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_REMISE_DRE = New DataView(tblCFONB_SMR_REMISE_DRE)
                        ' Calls within 10 minutes of this stamp skip the database.
                        Date_Maj_SMR_REMISE_DRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' An identical key leaves the view untouched.
                        If Not strSort = DataView_SMR_REMISE_DRE.Sort Then
                            DataView_SMR_REMISE_DRE.Sort = strSort
                        End If
                    End If

                'CFONB |  SMR_PARAMS_DIVERS 
                Case ListeBDDMemoire.SMR_PARAMS_DIVERS

                    ' Instanciation du dataview 
                    If (DataView_SMR_PARAMS_DIVERS Is Nothing) OrElse ((Now - Date_Maj_SMR_PARAMS_DIVERS).TotalMinutes >= 10) Then

                        ' Miscellaneous parameters are cached for 10 minutes. A parameter changed
                        ' in the database takes effect for readers of this view only after the
                        ' next reload.
                        Dim tblCFONB_SMR_PARAMS_DIVERS As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A closed OleDb connection is opened by Fill for this read and closed
                            ' again afterwards.
                            daResultat.Fill(tblCFONB_SMR_PARAMS_DIVERS)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_PARAMS_DIVERS)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_PARAMS_DIVERS = New DataView(tblCFONB_SMR_PARAMS_DIVERS)
                        ' A load ending at 08:30:00 keeps these parameters in memory until
                        ' 08:39:59.
                        Date_Maj_SMR_PARAMS_DIVERS = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The parameter view is sorted only when a new key differs from the
                        ' current one.
                        If Not strSort = DataView_SMR_PARAMS_DIVERS.Sort Then
                            DataView_SMR_PARAMS_DIVERS.Sort = strSort
                        End If
                    End If

                'CFONB | SMR_HISTO_DRE 
                Case ListeBDDMemoire.SMR_HISTO_DRE

                    ' Instanciation du dataview 
                    If (DataView_SMR_HISTO_DRE Is Nothing) OrElse ((Now - Date_Maj_SMR_HISTO_DRE).TotalMinutes >= 10) Then

                        ' Remittance history reloads on its own 10-minute stamp, apart from
                        ' DataView_SMR_REMISE_DRE.
                        Dim tblCFONB_SMR_HISTO_DRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' History rows written in the caller's open transaction are included
                            ' in this read.
                            daResultat.Fill(tblCFONB_SMR_HISTO_DRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_HISTO_DRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_HISTO_DRE = New DataView(tblCFONB_SMR_HISTO_DRE)
                        ' The stamp follows a successful load only.
                        Date_Maj_SMR_HISTO_DRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A changed key rebuilds the history view's index once.
                        If Not strSort = DataView_SMR_HISTO_DRE.Sort Then
                            DataView_SMR_HISTO_DRE.Sort = strSort
                        End If
                    End If
                'CFONB |  SMR_SOCIETE_DESTINATAIRE 
                Case ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SMR_SOCIETE_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SMR_SOCIETE_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Recipient companies for payment requests are cached for 10 minutes on
                        ' their own stamp.
                        Dim tblCFONB_SMR_SOCIETE_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Rows are copied into memory, so later database changes wait for the
                            ' next reload.
                            daResultat.Fill(tblCFONB_SMR_SOCIETE_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_SOCIETE_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_SOCIETE_DESTINATAIRE = New DataView(tblCFONB_SMR_SOCIETE_DESTINATAIRE)
                        ' A load at 14:00:00 serves calls until 14:09:59.
                        Date_Maj_SMR_SOCIETE_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Identical keys skip the assignment.
                        If Not strSort = DataView_SMR_SOCIETE_DESTINATAIRE.Sort Then
                            DataView_SMR_SOCIETE_DESTINATAIRE.Sort = strSort
                        End If
                    End If
                'CFONB | SMR_Banque 
                Case ListeBDDMemoire.SMR_BANQUE

                    ' Instanciation du dataview 
                    If (DataView_SMR_BANQUE Is Nothing) OrElse ((Now - Date_Maj_SMR_BANQUE).TotalMinutes >= 10) Then

                        ' The payment-request bank list uses the 10-minute rule.
                        Dim tblCFONB_SMR_BANQUE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A failed read leaves the previous bank view for later calls.
                            daResultat.Fill(tblCFONB_SMR_BANQUE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_BANQUE)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_BANQUE = New DataView(tblCFONB_SMR_BANQUE)
                        ' The window of the bank view counts from this stamp.
                        Date_Maj_SMR_BANQUE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Changing the key re-sorts the shared bank view for every reader.
                        If Not strSort = DataView_SMR_BANQUE.Sort Then
                            DataView_SMR_BANQUE.Sort = strSort
                        End If
                    End If
                'CFONB | SMR_REPERE_DESTINATAIRE 
                Case ListeBDDMemoire.SMR_REPERE_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SMR_REPERE_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SMR_REPERE_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Recipient markers for payment requests are reloaded on their own
                        ' schedule.
                        Dim tblCFONB_SMR_REPERE_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Rows are read inside the caller's transaction when one is open.
                            daResultat.Fill(tblCFONB_SMR_REPERE_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SMR_REPERE_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SMR_REPERE_DESTINATAIRE = New DataView(tblCFONB_SMR_REPERE_DESTINATAIRE)
                        ' A load ending at 23:58:00 serves calls until 00:07:59. The Date
                        ' subtraction crosses midnight without special handling.
                        Date_Maj_SMR_REPERE_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The key is reapplied after each reload.
                        If Not strSort = DataView_SMR_REPERE_DESTINATAIRE.Sort Then
                            DataView_SMR_REPERE_DESTINATAIRE.Sort = strSort
                        End If
                    End If
                'CFONB | SDD_Destinataire 
                Case ListeBDDMemoire.SDD_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SDD_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SDD_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Direct-debit recipients are cached for 10 minutes, separately from their
                        ' domiciliations and from the left-join view below.
                        Dim tblCFONB_SDD_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' With a Nothing strRequeteInit, the default query for
                            ' SDD_DESTINATAIRE fills the table.
                            daResultat.Fill(tblCFONB_SDD_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_DESTINATAIRE = New DataView(tblCFONB_SDD_DESTINATAIRE)
                        ' A load at 10:20:00 serves calls until 10:29:59.
                        Date_Maj_SDD_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' An unchanged key leaves the recipient view as it is.
                        If Not strSort = DataView_SDD_DESTINATAIRE.Sort Then
                            DataView_SDD_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_Destinataire 
                Case ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' tblCFONB_SDD_DESTINATAIRE is declared inside this If block, so it is a
                        ' different table from the one in the SDD_DESTINATAIRE branch and fills
                        ' only the left-join view.
                        Dim tblCFONB_SDD_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The rows come from the query chosen for this name, either the
                            ' caller's or the default for
                            ' SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE.
                            daResultat.Fill(tblCFONB_SDD_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE = New DataView(tblCFONB_SDD_DESTINATAIRE)
                        ' This stamp is separate from Date_Maj_SDD_DESTINATAIRE, so the joined
                        ' view and the plain recipient view reload independently.
                        Date_Maj_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A different key rebuilds the joined view's index once.
                        If Not strSort = DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE.Sort Then
                            DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_Banque 
                Case ListeBDDMemoire.SDD_BANQUE

                    ' Instanciation du dataview 
                    If (DataView_SDD_BANQUE Is Nothing) OrElse ((Now - Date_Maj_SDD_BANQUE).TotalMinutes >= 10) Then

                        ' The direct-debit bank list uses the 10-minute rule on its own stamp.
                        Dim tblCFONB_SDD_BANQUE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A closed OleDb connection is opened and closed by Fill around this
                            ' read.
                            daResultat.Fill(tblCFONB_SDD_BANQUE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_BANQUE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_BANQUE = New DataView(tblCFONB_SDD_BANQUE)
                        ' Calls within 10 minutes of this stamp use the cached bank list.
                        Date_Maj_SDD_BANQUE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Identical keys skip the assignment.
                        If Not strSort = DataView_SDD_BANQUE.Sort Then
                            DataView_SDD_BANQUE.Sort = strSort
                        End If
                    End If
                'CFONB | SDD_Mandat 
                Case ListeBDDMemoire.SDD_MANDAT

                    ' Instanciation du dataview (Requete transmise par flux NMT)
                    If (DataView_SDD_MANDAT Is Nothing) OrElse ((Now - Date_Maj_SDD_MANDAT).TotalMinutes >= 10) Then

                        ' Mandates are reloaded when missing or at least 10 minutes old. The query
                        ' given in strRequeteInit, when present, decides which mandates are held.
                        Dim tblCFONB_SDD_MANDAT As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Mandates written in the caller's open transaction are visible to
                            ' this read.
                            daResultat.Fill(tblCFONB_SDD_MANDAT)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_MANDAT)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_MANDAT = New DataView(tblCFONB_SDD_MANDAT)
                        ' This stamp belongs to SDD_MANDAT only. The mandate reference view below
                        ' uses its own private stamp.
                        Date_Maj_SDD_MANDAT = Now()
                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' The key is compared first, so repeated lookups with the same columns
                        ' keep the existing index.
                        If Not strSort = DataView_SDD_MANDAT.Sort Then
                            DataView_SDD_MANDAT.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_Mandat_REF 
                Case ListeBDDMemoire.SDD_MANDAT_REF

                    ' Instanciation du dataview (Requete transmise par flux NMT)
                    If (DataView_SDD_MANDAT_REF Is Nothing) OrElse ((Now - Date_Maj_SDD_MANDAT_REF_Cache).TotalMinutes >= 10) Then

                        ' This branch tests and sets Date_Maj_SDD_MANDAT_REF_Cache, the private
                        ' field declared at the top of this file, so this window is kept apart
                        ' from Date_Maj_SDD_MANDAT.
                        Dim tblCFONB_SDD_MANDAT_REF As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The caller's strRequeteInit, when given, decides the rows of the
                            ' reference view until the next reload.
                            daResultat.Fill(tblCFONB_SDD_MANDAT_REF)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_MANDAT_REF)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_MANDAT_REF = New DataView(tblCFONB_SDD_MANDAT_REF)
                        ' This field is written only here in this file. A view reset to Nothing
                        ' forces a reload whatever this stamp holds, because the Nothing test is
                        ' checked first.
                        Date_Maj_SDD_MANDAT_REF_Cache = Now()
                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A changed key re-sorts the shared reference view once.
                        If Not strSort = DataView_SDD_MANDAT_REF.Sort Then
                            DataView_SDD_MANDAT_REF.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_Societe_Destinataire
                Case ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SDD_SOCIETE_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SDD_SOCIETE_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' Direct-debit recipient companies reload on their own 10-minute stamp.
                        Dim tblCFONB_SDD_SOCIETE_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A failed Fill leaves the previous company view in place.
                            daResultat.Fill(tblCFONB_SDD_SOCIETE_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_SOCIETE_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_SOCIETE_DESTINATAIRE = New DataView(tblCFONB_SDD_SOCIETE_DESTINATAIRE)
                        ' A load at 16:40:00 serves calls until 16:49:59.
                        Date_Maj_SDD_SOCIETE_DESTINATAIRE = Now()

                    End If

                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Identical keys leave the view and its index untouched.
                        If Not strSort = DataView_SDD_SOCIETE_DESTINATAIRE.Sort Then
                            DataView_SDD_SOCIETE_DESTINATAIRE.Sort = strSort
                        End If
                    End If
                'CFONB | SDD_B2B_Domiciliation_Destinataire 
                Case ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE

                    ' Instanciation du dataview (Requete nécéssaire pour lire dans la table par clé)
                    If (DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SDD_B2B_DOMICILIATION_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' B2B domiciliations are cached separately from the core direct-debit
                        ' domiciliations, with their own view and stamp.
                        Dim tblCFONB_SDD_B2B_DOMICILIATION_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' Rows are read inside the caller's transaction when one is open.
                            daResultat.Fill(tblCFONB_SDD_B2B_DOMICILIATION_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_B2B_DOMICILIATION_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE = New DataView(tblCFONB_SDD_B2B_DOMICILIATION_DESTINATAIRE)
                        ' The 10-minute window of the B2B domiciliations starts here.
                        Date_Maj_SDD_B2B_DOMICILIATION_DESTINATAIRE = Now()
                    End If

                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Sorting on the key columns is what DataView.Find needs to read this
                        ' table by key.
                        If Not strSort = DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE.Sort Then
                            DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_B2B_Destinataire 
                Case ListeBDDMemoire.SDD_B2B_DESTINATAIRE

                    ' Instanciation du dataview (Requete nécéssaire pour lire dans la table par clé)
                    If (DataView_SDD_B2B_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SDD_B2B_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' B2B recipients reload independently of the core direct-debit recipients.
                        Dim tblCFONB_SDD_B2B_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' With a Nothing strRequeteInit, the default query for
                            ' SDD_B2B_DESTINATAIRE fills the table.
                            daResultat.Fill(tblCFONB_SDD_B2B_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_B2B_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_B2B_DESTINATAIRE = New DataView(tblCFONB_SDD_B2B_DESTINATAIRE)
                        ' A load at 07:00:00 serves calls until 07:09:59.
                        Date_Maj_SDD_B2B_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A different key rebuilds the index once; the same key does nothing.
                        If Not strSort = DataView_SDD_B2B_DESTINATAIRE.Sort Then
                            DataView_SDD_B2B_DESTINATAIRE.Sort = strSort
                        End If
                    End If
                'CFONB | SDD_B2B_Banque
                Case ListeBDDMemoire.SDD_B2B_BANQUE

                    ' Instanciation du dataview (Requete nécéssaire pour lire dans la table par clé)
                    If (DataView_SDD_B2B_BANQUE Is Nothing) OrElse ((Now - Date_Maj_SDD_B2B_BANQUE).TotalMinutes >= 10) Then

                        ' The B2B bank list has its own 10-minute window, apart from
                        ' DataView_SDD_BANQUE.
                        Dim tblCFONB_SDD_B2B_BANQUE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A closed OleDb connection is opened and closed by Fill around this
                            ' read.
                            daResultat.Fill(tblCFONB_SDD_B2B_BANQUE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_B2B_BANQUE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_B2B_BANQUE = New DataView(tblCFONB_SDD_B2B_BANQUE)
                        ' Calls within 10 minutes of this stamp use the cached list.
                        Date_Maj_SDD_B2B_BANQUE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Identical keys skip the assignment.
                        If Not strSort = DataView_SDD_B2B_BANQUE.Sort Then
                            DataView_SDD_B2B_BANQUE.Sort = strSort
                        End If
                    End If
                'CFONB | SDD_B2B_Mandat 
                Case ListeBDDMemoire.SDD_B2B_MANDAT

                    ' Instanciation du dataview (Requete nécéssaire pour lire dans la table par clé)
                    If (DataView_SDD_B2B_MANDAT Is Nothing) OrElse ((Now - Date_Maj_SDD_B2B_MANDAT).TotalMinutes >= 10) Then

                        ' B2B mandates are cached apart from core mandates, so the two can reflect
                        ' the database at different moments.
                        Dim tblCFONB_SDD_B2B_MANDAT As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' B2B mandates written in the caller's open transaction are visible to
                            ' this read.
                            daResultat.Fill(tblCFONB_SDD_B2B_MANDAT)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_B2B_MANDAT)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_B2B_MANDAT = New DataView(tblCFONB_SDD_B2B_MANDAT)
                        ' A load ending at 11:45:00 serves calls until 11:54:59.
                        Date_Maj_SDD_B2B_MANDAT = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' A changed key re-sorts the shared B2B mandate view for every reader.
                        If Not strSort = DataView_SDD_B2B_MANDAT.Sort Then
                            DataView_SDD_B2B_MANDAT.Sort = strSort
                        End If
                    End If

                'CFONB | SDD_Histo_Mandat
                Case ListeBDDMemoire.SDD_B2B_HISTO_MANDAT

                    ' Instanciation du dataview (Requete transmise par le flux NMT)
                    If (DataView_SDD_B2B_HISTO_MANDAT Is Nothing) OrElse ((Now - Date_Maj_SDD_B2B_HISTO_MANDAT).TotalMinutes >= 10) Then

                        ' The B2B mandate history reloads on its own 10-minute stamp, independent
                        ' of DataView_SDD_HISTO_MANDAT.
                        Dim tblCFONB_SDD_B2B_HISTO_MANDAT As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' A failed read leaves the previous history view for later calls.
                            daResultat.Fill(tblCFONB_SDD_B2B_HISTO_MANDAT)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_B2B_HISTO_MANDAT)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_B2B_HISTO_MANDAT = New DataView(tblCFONB_SDD_B2B_HISTO_MANDAT)
                        ' The history window counts from this stamp.
                        Date_Maj_SDD_B2B_HISTO_MANDAT = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' An unchanged key leaves the history view untouched.
                        If Not strSort = DataView_SDD_B2B_HISTO_MANDAT.Sort Then
                            DataView_SDD_B2B_HISTO_MANDAT.Sort = strSort
                        End If
                    End If
                'CFONB | SDD_B2B_Societe_Destinataire
                Case ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE

                    ' Instanciation du dataview 
                    If (DataView_SDD_B2B_SOCIETE_DESTINATAIRE Is Nothing) OrElse ((Now - Date_Maj_SDD_B2B_SOCIETE_DESTINATAIRE).TotalMinutes >= 10) Then

                        ' B2B recipient companies are cached on their own 10-minute schedule.
                        Dim tblCFONB_SDD_B2B_SOCIETE_DESTINATAIRE As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' The rows reflect the caller's open transaction when there is one.
                            daResultat.Fill(tblCFONB_SDD_B2B_SOCIETE_DESTINATAIRE)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCFONB_SDD_B2B_SOCIETE_DESTINATAIRE)
                        End If

                        ' Instanciation du dataview
                        DataView_SDD_B2B_SOCIETE_DESTINATAIRE = New DataView(tblCFONB_SDD_B2B_SOCIETE_DESTINATAIRE)
                        ' A load at 21:00:00 serves calls until 21:09:59.
                        Date_Maj_SDD_B2B_SOCIETE_DESTINATAIRE = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)

                        ' Identical keys skip the assignment.
                        If Not strSort = DataView_SDD_B2B_SOCIETE_DESTINATAIRE.Sort Then
                            DataView_SDD_B2B_SOCIETE_DESTINATAIRE.Sort = strSort
                        End If
                    End If

                ' Currency rates also use the 10-minute window. A rate changed in the database
                ' reaches readers of DataView_COURS_DEVISES only after a call made once the window
                ' has run out, so it can arrive more than 10 minutes late when no call comes in.
                Case ListeBDDMemoire.COURS_DEVISES

                    ' Instanciation du dataview 
                    If (DataView_COURS_DEVISES Is Nothing) OrElse ((Now - Date_Maj_COURS_DEVISES).TotalMinutes >= 10) Then

                        Dim tblCOURS_DEVISES As New DataTable
                        If Not ADOconnexion Is Nothing Then

                            Dim daResultat As New OleDb.OleDbDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), ADOconnexion)
                            daResultat.SelectCommand.Transaction = ADOTransaction
                            ' With a Nothing strRequeteInit, the default query for COURS_DEVISES
                            ' fills the rate table.
                            daResultat.Fill(tblCOURS_DEVISES)

                        ElseIf Not SqlConnexion Is Nothing Then

                            Dim daResultat As New SqlClient.SqlDataAdapter(If(strRequeteInit Is Nothing, GetRequetePremiereInitialisation(strNomBase), strRequeteInit), SqlConnexion)
                            daResultat.SelectCommand.Transaction = SqlTransaction
                            daResultat.Fill(tblCOURS_DEVISES)
                        End If

                        ' Instanciation du dataview
                        DataView_COURS_DEVISES = New DataView(tblCOURS_DEVISES)
                        ' A load at 09:00:00 serves rate lookups until 09:09:59.
                        Date_Maj_COURS_DEVISES = Now()

                    End If
                    If Not linkedColumn Is Nothing Then
                        ' Mise a jour du tri
                        Dim strSort As String
                        strSort = GetStringFromArrayForSortOfDataview(linkedColumn)
                        ' The rate view is re-sorted only when a non-Nothing linkedColumn yields a
                        ' key different from the current one.
                        If Not strSort = DataView_COURS_DEVISES.Sort Then
                            DataView_COURS_DEVISES.Sort = strSort
                        End If
                    End If

            End Select
        Catch ex As Exception
            ' The exception is swallowed here, so a caller learns of a failure only through a view
            ' that is still Nothing or stale. The log gets only ex.Message, while the alert gets
            ' the full ex.ToString with the stack trace.
            GestionLogs.Ecrit_Log_Exception("InitialisationBase : " & ex.Message)
            ' Runs after the log entry is written, so the log keeps the failure even if showing
            ' the alert throws in turn.
            Alerte1.AlerteAfficherMessage(8999, ex.ToString, "", "")
        End Try

    End Sub


End Module

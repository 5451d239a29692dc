' Brings the database of AccesModules.ListeModule.ModuleReleve up to a schema with four new tables
' (RAPPRO_REGLES, RAPPRO_ECRITURES, GROUPE_OPERATION, PARAM_DIVERS) and two new flag columns on
' ECRITURE, seeding three of those tables with fixed rows. MAJ_RELW_3 picks a dialect once: T-SQL
' types (IDENTITY, bit, text, float) when the database name appears in BaseDeDonnees.glstBddSql,
' Access types (autoincrement, YesNo, memo, double) otherwise, and then runs the same ordered
' steps in either branch. Every step is guarded by RechercherTable or RechercherColonne, so a
' later run only builds what is still absent. Single statements go through
' BaseDeDonnees.ExecuterRequete and seed batches through BaseDeDonnees.ExecuterTransaction.
' MajNumVersion records version 4 only when no step returned False and nothing threw.
Partial Public Module MiseAJourBases

#Region "Mise à jour de la base de données - RELW"

    ''' <summary>
    ''' Returns False when a checked step reports -1, when the rule inserts report fewer than 13, or
    ''' when anything throws, and True otherwise. Objects created before an early False stay in
    ''' place. Because each block first tests whether its table or column exists, calling the method
    ''' again resumes with whatever is still missing. A table that exists but was never seeded is
    ''' not refilled, though.
    ''' </summary>
    Private Function MAJ_RELW_3() As Boolean

        Dim intBDD As Integer

        ' The single Try covers both dialect branches and the version stamp, so any exception from
        ' the database helpers becomes a False result instead of propagating to the caller.
        Try

            ' The identifier fetched here is what every existence check, every statement and the
            ' final version stamp receive. strRequete is not a local: each block overwrites it
            ' before sending, so its value never carries from one step to the next.
            intBDD = AccesModules.ListeModule.ModuleReleve.BDD()
            ' AndAlso checks the list for Nothing before Contains is called, so a missing list
            ' quietly selects the Access branch instead of throwing. The name compared is the one
            ' SQLGetDbNameFromModule maps intBDD to, not intBDD itself.
            If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBDD)) Then
                ' Creation and seeding happen in the same pass, so the 13 rule rows are inserted
                ' only on the run that creates the table.
                If RechercherTable("RAPPRO_REGLES", intBDD) = False Then
                    'Créer la table RAPPRO_REGLES
                    strRequete = _
                        "CREATE TABLE RAPPRO_REGLES " & _
                        "( ID_REGLE int IDENTITY(1,1) PRIMARY KEY, " & _
                        " LIBELLE_REGLE varchar(255), " & _
                        " ECART_MONTANT float, " & _
                        " ECART_JOURS int, " & _
                        " REGROUPE bit, " & _
                        " NUMERO_DE_PIECE bit, " & _
                        " ECR_CODEOPE varchar(255), " & _
                        " DEBIT_CREDIT varchar(1), " & _
                        " MONTANT_MIN float, " & _
                        " MONTANT_MAX float, " & _
                        " LETTRAGE varchar(4), " & _
                        " LIBELLE varchar(255), " & _
                        " DEVISE varchar(3), " & _
                        " NOMBRE_REGROUPEMENTS bit, " & _
                        " DOS_CODE int, " & _
                        " INDICE_PRIORITE int NOT NULL, " & _
                        " PARAM_DIVERS text " & _
                        ")"

                    ' In this branch the results of CREATE TABLE and CREATE INDEX are not
                    ' examined, so a DDL call that returns -1 without throwing lets the method
                    ' continue to the inserts. ID_REGLE is filled by IDENTITY(1,1), which is why
                    ' no insert names it. INDICE_PRIORITE is the only column other than the key
                    ' declared NOT NULL, so every insert must supply it.
                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                    ' The index on the rule label is not unique, so nothing in the schema stops
                    ' two rules from sharing a label.
                    strRequete = _
                        "CREATE INDEX indexLIBELLE_REGLE  ON RAPPRO_REGLES " & _
                        " (LIBELLE_REGLE)"

                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                    'Insérer 13 enregistrements
                    Dim strTblSql(-1) As String 'tableau de requêtes à exécuter en transaction
                    ' Every seeded rule sets ECART_MONTANT to 0.00 and NUMERO_DE_PIECE and
                    ' NOMBRE_REGROUPEMENTS to 0. It leaves MONTANT_MIN, MONTANT_MAX, LIBELLE,
                    ' DEVISE, DOS_CODE and PARAM_DIVERS NULL, and gives INDICE_PRIORITE the
                    ' insertion order 1 to 13. ECR_CODEOPE is written with doubled quotes inside
                    ' the SQL literal, so '''01''' stores the four characters '01' with their
                    ' quotes, and longer lists store text such as '02','15'.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('CHEQUES PAIEMENT',0.00,30,1,0,'''01''','D',NULL,NULL,'CHPA',NULL,NULL,0,NULL,1,NULL)"
                    ' Grow-by-one append: the array starts with upper bound -1, which means zero
                    ' elements. ReDim Preserve to the current Length raises the upper bound to the
                    ' old count, and the new last slot is Length - 1. Trace: Length 0, ReDim to
                    ' (0), Length 1, write index 0; after the thirteenth append Length is 13 with
                    ' indices 0 to 12, the count checked after the transaction.
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' DOMICILIATIONS matches the single code '07' on the debit side, with a 10-day
                    ' tolerance and REGROUPE set. The 'Domiciliations effets' group inserted later
                    ' carries the same code.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('DOMICILIATIONS',0.00,10,1,0,'''07''','D',NULL,NULL,'DOMI',NULL,NULL,0,NULL,2,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' This is the first credit ('C') rule. Its stored list reads
                    ' '02','15','16','17', the same four codes as the 'Remises de chèques'
                    ' operation group, with a 3-day tolerance.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('REMISES DE CHEQUES',0.00,3,1,0,'''02'',''15'',''16'',''17''','C',NULL,NULL,'RCHQ',NULL,NULL,0,NULL,3,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' VIREMENTS EMIS is the only rule whose ECART_JOURS is 0. Its codes 41, 42 and
                    ' 43 also belong to VIREMENTS RECUS, so for those codes the two rows differ
                    ' only by DEBIT_CREDIT 'D' versus 'C' and their other settings.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('VIREMENTS EMIS',0.00,0,0,0,'''06'',''14'',''19'',''20'',''21'',''41'',''42'',''43'',''44'',''46'',''50'',''68'',''79''','D',NULL,NULL,'VIRE',NULL,NULL,0,NULL,4,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' Twelve credit codes, each stored as a quoted pair joined by commas; the
                    ' resulting text is 12*4+11 = 59 characters, well inside varchar(255).
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('VIREMENTS RECUS',0.00,5,0,0,'''05'',''13'',''18'',''39'',''40'',''41'',''42'',''43'',''45'',''47'',''69'',''78''','C',NULL,NULL,'VIRR',NULL,NULL,0,NULL,5,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' PRELEVEMENTS DEBIT and the next row form a mirrored pair: both use a 5-day
                    ' tolerance with REGROUPE set. Their code sets do not overlap ('08','22','23'
                    ' here, '09','24','25' there), and their DEBIT_CREDIT is opposite.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('PRELEVEMENTS DEBIT',0.00,5,1,0,'''08'',''22'',''23''','D',NULL,NULL,'PRED',NULL,NULL,0,NULL,6,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('PRELEVEMENTS CREDIT',0.00,5,1,0,'''09'',''24'',''25''','C',NULL,NULL,'PREC',NULL,NULL,0,NULL,7,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' CARTES DEBIT and CARTES CREDIT both list code '11', and both use a 2-day
                    ' tolerance, the smallest non-zero one in the table. Only the debit row has
                    ' REGROUPE set.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('CARTES DEBIT',0.00,2,1,0,'''11'',''28'',''29''','D',NULL,NULL,'CARD',NULL,NULL,0,NULL,8,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('CARTES CREDIT',0.00,2,0,0,'''11'',''30''','C',NULL,NULL,'CARC',NULL,NULL,0,NULL,9,NULL)"
                    ' Closes the card pair: with '11' on both rows, DEBIT_CREDIT and REGROUPE are
                    ' what separate them.
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' The six codes here are exactly those of the 'LCR \ BOR' operation group
                    ' inserted later, which uses '35' as its default type.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('EFFETS ENCAIS OU ESCOMPTE',0.00,5,0,0,'''31'',''32'',''35'',''36'',''37'',''38''','C',NULL,NULL,'EFFE',NULL,NULL,0,NULL,10,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' DIVERS DEBIT lists 28 codes, stored as 28*4 characters plus 27 commas = 139
                    ' characters. Ten of them (51, 52, 55, 82, 83, 86, 91, 92, 93, 99) also appear
                    ' in DIVERS CREDIT, and 91 appears in ECHEANCE DE PRET as well.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('DIVERS DEBIT',0.00,10,0,0,'''48'',''51'',''52'',''53'',''55'',''56'',''58'',''61'',''62'',''64'',''65'',''66'',''67'',''70'',''75'',''76'',''80'',''82'',''83'',''84'',''86'',''88'',''91'',''92'',''93'',''95'',''96'',''99''','D',NULL,NULL,'DIVD',NULL,NULL,0,NULL,11,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' DIVERS CREDIT also holds 28 codes, 139 characters stored. It shares code
                    ' '34' with the Impayés group and the ten codes noted above with DIVERS DEBIT.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('DIVERS CREDIT',0.00,10,0,0,'''04'',''12'',''34'',''49'',''51'',''52'',''54'',''55'',''57'',''59'',''63'',''71'',''73'',''74'',''77'',''81'',''82'',''83'',''85'',''86'',''87'',''89'',''91'',''92'',''93'',''94'',''97'',''99''','C',NULL,NULL,'DIVC',NULL,NULL,0,NULL,12,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' Last rule, priority 13. Its code '91' also sits in both DIVERS rules, so the
                    ' same operation code can match three rule rows that differ in direction and
                    ' tolerance.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('ECHEANCE DE PRET',0.00,3,0,0,'''72'',''91''','D',NULL,NULL,'PRET',NULL,NULL,0,NULL,13,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' All 13 inserts are handed over in one call. A result below 13 makes the
                    ' method return False at once, before RAPPRO_ECRITURES, GROUPE_OPERATION,
                    ' PARAM_DIVERS and the ECRITURE columns are handled and before the version is
                    ' stamped. A later run finds RAPPRO_REGLES already present and does not retry
                    ' these inserts.
                    If BaseDeDonnees.ExecuterTransaction(strTblSql, AccesModules.ListeModule.ModuleReleve.BDD()) < 13 Then
                        Return False
                    End If
                End If

                ' RAPPRO_ECRITURES holds an entry number in ECR_NUM_REALISEE next to a set of
                ' ECR_PREV_* columns. ECR_PREV_CODEOPE is varchar(2), the width of the codes
                ' listed in the rules, and the text columns are capped at 31, 16, 7 and 70
                ' characters.
                If RechercherTable("RAPPRO_ECRITURES", intBDD) = False Then
                    'Créer la table RAPPRO_ECRITURES
                    strRequete = _
                        "CREATE TABLE RAPPRO_ECRITURES " & _
                        " ( ECR_NUM_REALISEE int NOT NULL , " & _
                        " ECR_PREV_NUM int, " & _
                        " ECR_PREV_DOS_CODE int, " & _
                        "ECR_PREV_DATE_OPE datetime, " & _
                        " ECR_PREV_DATE_VAL datetime, " & _
                        " ECR_PREV_CODEOPE varchar(2), " & _
                        " ECR_PREV_MONTANT_TRANSMIS float, " & _
                        " ECR_PREV_LIBELLE varchar(31), " & _
                        " ECR_PREV_REF varchar(16), " & _
                        " ECR_PREV_NUMPIECE varchar(7), " & _
                        " ECR_PREV_COMPL varchar(70) )"

                    ' The result is not checked here. ECR_NUM_REALISEE is NOT NULL but has no key,
                    ' so the same number may occur on several rows.
                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                    ' A plain, non-unique index on ECR_NUM_REALISEE; it does not enforce one row
                    ' per number.
                    strRequete = _
                        "CREATE INDEX indexECR_NUM_REALISEE  ON RAPPRO_ECRITURES " & _
                        " (ECR_NUM_REALISEE)"

                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)
                End If

                ' CODE_GROUPE_OPE is a plain int primary key whose constraint is named
                ' indexCODE_GROUPE_OPE, with no generation, so every insert below supplies its own
                ' code from 1 to 14. DEBIT_CREDIT is a bit here, unlike the 'D'/'C' text column of
                ' RAPPRO_REGLES.
                If RechercherTable("GROUPE_OPERATION", intBDD) = False Then
                    'Créer la table GROUPE_OPERATION
                    strRequete = _
                        "CREATE TABLE GROUPE_OPERATION " & _
                        " ( CODE_GROUPE_OPE int CONSTRAINT indexCODE_GROUPE_OPE PRIMARY KEY, " & _
                        " LIB_GROUPE_OPE varchar(250), " & _
                        " ECR_CODEOPE varchar(250)," & _
                        " DEBIT_CREDIT bit, " & _
                        " TYPE_OPE_DEFAUT varchar(2) )"

                    ' The creation result is ignored in this branch; only the seed transaction
                    ' further down can make the method return False.
                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                    ' Two secondary, non-unique indexes follow, one on the default operation type
                    ' and one on the group label.
                    strRequete = _
                        "CREATE INDEX indexTYPE_OPE_DEFAUT  ON GROUPE_OPERATION " & _
                        " (TYPE_OPE_DEFAUT)"

                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                    strRequete = _
                        "CREATE INDEX indexLIB_GROUPE_OPE  ON GROUPE_OPERATION " & _
                        " (LIB_GROUPE_OPE)"

                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)
                    'Insérer 14 enregistrements
                    Dim strTblSql(13) As String 'tableau de requêtes à exécuter en transaction
                    ' Fourteen fixed slots (0 to 13) filled by position. Rows 1 to 8 carry
                    ' DEBIT_CREDIT 1 and rows 9 to 14 carry 0. ECR_CODEOPE uses the same
                    ' doubled-quote list form as the rules, and each non-null TYPE_OPE_DEFAUT is
                    ' one of its own row's codes, e.g. '06' is in group 1's list. Group 1 lists
                    ' the same 13 codes as the VIREMENTS EMIS rule, in a different order.
                    strTblSql(0) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 1, 'Virements émis', '''06'',''21'',''19'',''20'',''44'',''46'',''41'',''42'',''43'',''50'',''14'',''79'',''68''', 1, '06'  )"

                    ' Same three codes as the PRELEVEMENTS DEBIT rule, with the first of them,
                    ' '08', as the default type.
                    strTblSql(1) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 2, 'Prélèvements débit', '''08'',''22'',''23''', 1, '08'  )"

                    ' Impayés has no counterpart among the 13 rules. Its codes '03', '10', '26',
                    ' '27', '33' and '98' appear in no rule, while '34' is also listed by DIVERS
                    ' CREDIT. The default type '98' is the sixth code of the list, not the first.
                    strTblSql(2) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 3, 'Impayés', '''03'',''10'',''26'',''27'',''34'',''98'',''33''', 1, '98' )"

                    ' Single-code groups like this one store a list with one quoted element, '01',
                    ' and use that same code as the default type.
                    strTblSql(3) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 4, 'Chèques paiement', '''01''', 1, '01'  )"

                    strTblSql(4) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 5, 'Domiciliations effets', '''07''', 1, '07'  )"

                    ' The default type '11' is also the default of group 13, 'Cartes crédit'; the
                    ' two rows differ only in label, code list and DEBIT_CREDIT.
                    strTblSql(5) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 6, 'Cartes débit', '''11'',''28'',''29''', 1, '11'  )"

                    ' Group 7 lists only '72', while the ECHEANCE DE PRET rule lists '72' and
                    ' '91'.
                    strTblSql(6) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 7, 'Echéance de prêt', '''72''', 1, '72'  )"

                    ' 'Divers débit' and row 14, 'Divers crédit', have a NULL code list and a NULL
                    ' default type, unlike the DIVERS rules, which list 28 codes each.
                    strTblSql(7) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 8, 'Divers débit', NULL, 1, NULL  )"

                    ' First row with DEBIT_CREDIT 0. It holds the same 12 codes as the VIREMENTS
                    ' RECUS rule, so 41, 42 and 43 appear in both transfer groups, separated only
                    ' by the bit.
                    strTblSql(8) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 9, 'Virements reçus', '''05'',''18'',''45'',''40'',''41'',''42'',''43'',''47'',''13'',''39'',''78'',''69''', 0, '05'  )"

                    ' Same three codes as the PRELEVEMENTS CREDIT rule, with default '09'.
                    strTblSql(9) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 10, 'Prélèvements crédit', '''09'',''24'',''25''', 0, '09'  )"

                    strTblSql(NUM_VERSION_SEPA_DD) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 11, 'LCR \ BOR', '''31'',''32'',''35'',''36'',''37'',''38''', 0, '35'  )"

                    strTblSql(NUM_VERSION_LOGW) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 12, 'Remises de chèques', '''02'',''15'',''16'',''17''', 0, '02'  )"

                    ' Shares both its first code and its default type '11' with group 6, 'Cartes
                    ' débit'.
                    strTblSql(12) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 13, 'Cartes crédit', '''11'',''30''', 0, '11'  )"

                    ' Last slot (index 13). Once this row is set, all fourteen slots with literal
                    ' indices are filled.
                    strTblSql(13) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 14, 'Divers crédit', NULL, 0, NULL  )"

                    ' This batch fails only on a -1 result, a looser test than the at-least-13
                    ' check applied to the rule batch.
                    If BaseDeDonnees.ExecuterTransaction(strTblSql, intBDD) = -1 Then

                        Return False
                    End If

                End If

                ' PARAM_DIVERS is a one-column table holding a single text value. In this branch
                ' the CREATE result is not checked, but the seed insert below is.
                If RechercherTable("PARAM_DIVERS", intBDD) = False Then
                    'Créer la table PARAM_DIVERS
                    strRequete = _
                        "CREATE TABLE PARAM_DIVERS " & _
                        " ( PARAM_DIVERS text )"

                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                    ' The seed packs settings as KEY=VALUE pairs joined by '|':
                    ' REPOSITIONNEMENT_A_J=1 and REGROUPEMENT_CHEQUES=0. Adding a setting means
                    ' extending this one string, since the table has no column per setting.
                    strRequete = _
                        "INSERT INTO PARAM_DIVERS " & _
                        "( PARAM_DIVERS  ) " & _
                        " VALUES (  'REPOSITIONNEMENT_A_J=1|REGROUPEMENT_CHEQUES=0'  )"

                    ' Only a -1 from the insert aborts here, and a later run will not reseed,
                    ' because the table then already exists.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If
                End If

                ' The column test guards both the ALTER and the index, so an existing
                ' PASSE_DANS_RAPPRO column is left as it is, whether or not it has an index.
                If RechercherColonne("ECRITURE", "PASSE_DANS_RAPPRO", intBDD) = False Then
                    'Créer le champ PASSE_DANS_RAPPRO dans la table ECRITURE
                    strRequete = _
                        "ALTER TABLE ECRITURE " & _
                        "ADD COLUMN PASSE_DANS_RAPPRO bit; "

                    ' Neither the ALTER nor the index creation below has its result checked in
                    ' this branch.
                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                    strRequete = _
                    "CREATE INDEX indexPASSE_DANS_RAPPRO  ON ECRITURE " & _
                    " (PASSE_DANS_RAPPRO)"

                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                End If

                ' RAPPROCHE is added without an index, unlike PASSE_DANS_RAPPRO just above.
                If RechercherColonne("ECRITURE", "RAPPROCHE", intBDD) = False Then
                    'Créer le champ RAPPROCHE dans la table ECRITURE
                    strRequete = _
                        "ALTER TABLE ECRITURE " & _
                        "ADD COLUMN RAPPROCHE bit; "

                    BaseDeDonnees.ExecuterRequete(strRequete, intBDD)

                End If

            Else '--------------------------------ACCESS------------------------------------------------------------------

                ' Same RAPPRO_REGLES layout in Access types: autoincrement for the key, double for
                ' float, YesNo for bit, memo for text and integer for int. In this branch every
                ' DDL result is checked, and -1 returns False at once.
                If RechercherTable("RAPPRO_REGLES", intBDD) = False Then
                    'Créer la table RAPPRO_REGLES
                    strRequete = _
                        "CREATE TABLE RAPPRO_REGLES " & _
                        "( ID_REGLE autoincrement PRIMARY KEY, " & _
                        " LIBELLE_REGLE varchar(255), " & _
                        " ECART_MONTANT double, " & _
                        " ECART_JOURS integer, " & _
                        " REGROUPE YesNo, " & _
                        " NUMERO_DE_PIECE YesNo, " & _
                        " ECR_CODEOPE varchar(255), " & _
                        " DEBIT_CREDIT varchar(1), " & _
                        " MONTANT_MIN double, " & _
                        " MONTANT_MAX double, " & _
                        " LETTRAGE varchar(4), " & _
                        " LIBELLE varchar(255), " & _
                        " DEVISE varchar(3), " & _
                        " NOMBRE_REGROUPEMENTS YesNo, " & _
                        " DOS_CODE integer, " & _
                        " INDICE_PRIORITE integer NOT NULL, " & _
                        " PARAM_DIVERS memo " & _
                        ")"


                    ' Stopping here leaves no table behind, so a later run retries the whole
                    ' block, including the seeding.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    strRequete = _
                        "CREATE INDEX indexLIBELLE_REGLE  ON RAPPRO_REGLES " & _
                        " (LIBELLE_REGLE)"

                    ' If the index fails, the table already exists, so a later run skips this
                    ' block and neither the index nor the 13 rule rows are created then.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    'Insérer 13 enregistrements
                    Dim strTblSql(-1) As String 'tableau de requêtes à exécuter en transaction
                    ' The 13 rows are identical to those of the first branch; a change to any rule
                    ' has to be made in both copies to keep the two dialects consistent.
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('CHEQUES PAIEMENT',0.00,30,1,0,'''01''','D',NULL,NULL,'CHPA',NULL,NULL,0,NULL,1,NULL)"
                    ' Same grow-by-one append as in the first branch, ending with 13 elements at
                    ' indices 0 to 12.
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('DOMICILIATIONS',0.00,10,1,0,'''07''','D',NULL,NULL,'DOMI',NULL,NULL,0,NULL,2,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('REMISES DE CHEQUES',0.00,3,1,0,'''02'',''15'',''16'',''17''','C',NULL,NULL,'RCHQ',NULL,NULL,0,NULL,3,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('VIREMENTS EMIS',0.00,0,0,0,'''06'',''14'',''19'',''20'',''21'',''41'',''42'',''43'',''44'',''46'',''50'',''68'',''79''','D',NULL,NULL,'VIRE',NULL,NULL,0,NULL,4,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('VIREMENTS RECUS',0.00,5,0,0,'''05'',''13'',''18'',''39'',''40'',''41'',''42'',''43'',''45'',''47'',''69'',''78''','C',NULL,NULL,'VIRR',NULL,NULL,0,NULL,5,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('PRELEVEMENTS DEBIT',0.00,5,1,0,'''08'',''22'',''23''','D',NULL,NULL,'PRED',NULL,NULL,0,NULL,6,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('PRELEVEMENTS CREDIT',0.00,5,1,0,'''09'',''24'',''25''','C',NULL,NULL,'PREC',NULL,NULL,0,NULL,7,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('CARTES DEBIT',0.00,2,1,0,'''11'',''28'',''29''','D',NULL,NULL,'CARD',NULL,NULL,0,NULL,8,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete
                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('CARTES CREDIT',0.00,2,0,0,'''11'',''30''','C',NULL,NULL,'CARC',NULL,NULL,0,NULL,9,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('EFFETS ENCAIS OU ESCOMPTE',0.00,5,0,0,'''31'',''32'',''35'',''36'',''37'',''38''','C',NULL,NULL,'EFFE',NULL,NULL,0,NULL,10,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('DIVERS DEBIT',0.00,10,0,0,'''48'',''51'',''52'',''53'',''55'',''56'',''58'',''61'',''62'',''64'',''65'',''66'',''67'',''70'',''75'',''76'',''80'',''82'',''83'',''84'',''86'',''88'',''91'',''92'',''93'',''95'',''96'',''99''','D',NULL,NULL,'DIVD',NULL,NULL,0,NULL,11,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('DIVERS CREDIT',0.00,10,0,0,'''04'',''12'',''34'',''49'',''51'',''52'',''54'',''55'',''57'',''59'',''63'',''71'',''73'',''74'',''77'',''81'',''82'',''83'',''85'',''86'',''87'',''89'',''91'',''92'',''93'',''94'',''97'',''99''','C',NULL,NULL,'DIVC',NULL,NULL,0,NULL,12,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    strRequete = _
                        "INSERT INTO RAPPRO_REGLES (LIBELLE_REGLE,ECART_MONTANT,ECART_JOURS," & _
                        "REGROUPE,NUMERO_DE_PIECE,ECR_CODEOPE,DEBIT_CREDIT,MONTANT_MIN,MONTANT_MAX," & _
                        "LETTRAGE,LIBELLE,DEVISE,NOMBRE_REGROUPEMENTS,DOS_CODE,INDICE_PRIORITE,PARAM_DIVERS) " & _
                        "VALUES ('ECHEANCE DE PRET',0.00,3,0,0,'''72'',''91''','D',NULL,NULL,'PRET',NULL,NULL,0,NULL,13,NULL)"
                    ReDim Preserve strTblSql(strTblSql.Length)
                    strTblSql(strTblSql.Length - 1) = strRequete

                    ' Same threshold as in the first branch: fewer than 13 reported makes the
                    ' method return False before any later table is handled.
                    If BaseDeDonnees.ExecuterTransaction(strTblSql, AccesModules.ListeModule.ModuleReleve.BDD()) < 13 Then
                        Return False
                    End If
                End If

                ' Access mapping of RAPPRO_ECRITURES: integer for the entry numbers and double for
                ' the amount, with the same text widths as in the first branch.
                If RechercherTable("RAPPRO_ECRITURES", intBDD) = False Then
                    'Créer la table RAPPRO_ECRITURES
                    strRequete = _
                        "CREATE TABLE RAPPRO_ECRITURES " & _
                        " ( ECR_NUM_REALISEE integer NOT NULL , " & _
                        " ECR_PREV_NUM integer, " & _
                        " ECR_PREV_DOS_CODE integer, " & _
                        "ECR_PREV_DATE_OPE datetime, " & _
                        " ECR_PREV_DATE_VAL datetime, " & _
                        " ECR_PREV_CODEOPE varchar(2), " & _
                        " ECR_PREV_MONTANT_TRANSMIS double, " & _
                        " ECR_PREV_LIBELLE varchar(31), " & _
                        " ECR_PREV_REF varchar(16), " & _
                        " ECR_PREV_NUMPIECE varchar(7), " & _
                        " ECR_PREV_COMPL varchar(70) )"

                    ' A failed creation returns before the index is attempted, so the next run
                    ' retries both statements.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    strRequete = _
                        "CREATE INDEX indexECR_NUM_REALISEE  ON RAPPRO_ECRITURES " & _
                        " (ECR_NUM_REALISEE)"

                    ' If only the index fails, the table exists and a later run will not create
                    ' the index.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                End If

                ' Access mapping of GROUPE_OPERATION: the code stays an explicit integer key, and
                ' DEBIT_CREDIT becomes YesNo; the inserts below still write 1 or 0 into it.
                If RechercherTable("GROUPE_OPERATION", intBDD) = False Then
                    'Créer la table GROUPE_OPERATION
                    strRequete = _
                        "CREATE TABLE GROUPE_OPERATION " & _
                        " ( CODE_GROUPE_OPE integer CONSTRAINT indexCODE_GROUPE_OPE PRIMARY KEY, " & _
                        " LIB_GROUPE_OPE varchar(250), " & _
                        " ECR_CODEOPE varchar(250)," & _
                        " DEBIT_CREDIT YesNo, " & _
                        " TYPE_OPE_DEFAUT varchar(2) )"

                    ' Each of the three DDL statements for this table is checked separately. Any
                    ' -1 aborts before the 14 rows are inserted.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    strRequete = _
                        "CREATE INDEX indexTYPE_OPE_DEFAUT  ON GROUPE_OPERATION " & _
                        " (TYPE_OPE_DEFAUT)"

                    ' A failure here leaves the table without its indexes or rows, and the
                    ' existence check then skips this block on later runs.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    strRequete = _
                        "CREATE INDEX indexLIB_GROUPE_OPE  ON GROUPE_OPERATION " & _
                        " (LIB_GROUPE_OPE)"

                    ' Last DDL step for the table; only after it succeeds is the 14-row batch
                    ' built.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    'Insérer 14 enregistrements
                    Dim strTblSql(13) As String 'tableau de requêtes à exécuter en transaction
                    ' Same 14 rows as in the first branch, with the same positional slots and the
                    ' same 1/0 split between rows 1–8 and 9–14.
                    strTblSql(0) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 1, 'Virements émis', '''06'',''21'',''19'',''20'',''44'',''46'',''41'',''42'',''43'',''50'',''14'',''79'',''68''', 1, '06'  )"

                    strTblSql(1) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 2, 'Prélèvements débit', '''08'',''22'',''23''', 1, '08'  )"

                    strTblSql(2) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 3, 'Impayés', '''03'',''10'',''26'',''27'',''34'',''98'',''33''', 1, '98' )"

                    strTblSql(3) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 4, 'Chèques paiement', '''01''', 1, '01'  )"

                    strTblSql(4) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 5, 'Domiciliations effets', '''07''', 1, '07'  )"

                    strTblSql(5) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 6, 'Cartes débit', '''11'',''28'',''29''', 1, '11'  )"

                    strTblSql(6) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 7, 'Echéance de prêt', '''72''', 1, '72'  )"

                    strTblSql(7) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 8, 'Divers débit', NULL, 1, NULL  )"

                    strTblSql(8) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 9, 'Virements reçus', '''05'',''18'',''45'',''40'',''41'',''42'',''43'',''47'',''13'',''39'',''78'',''69''', 0, '05'  )"

                    strTblSql(9) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 10, 'Prélèvements crédit', '''09'',''24'',''25''', 0, '09'  )"

                    strTblSql(NUM_VERSION_SEPA_DD) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 11, 'LCR \ BOR', '''31'',''32'',''35'',''36'',''37'',''38''', 0, '35'  )"

                    strTblSql(NUM_VERSION_LOGW) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 12, 'Remises de chèques', '''02'',''15'',''16'',''17''', 0, '02'  )"

                    strTblSql(12) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 13, 'Cartes crédit', '''11'',''30''', 0, '11'  )"

                    strTblSql(13) = _
                    "INSERT INTO GROUPE_OPERATION " & _
                    "( CODE_GROUPE_OPE, " & _
                    " LIB_GROUPE_OPE, " & _
                    " ECR_CODEOPE, " & _
                    " DEBIT_CREDIT, " & _
                    " TYPE_OPE_DEFAUT) " & _
                    " VALUES ( 14, 'Divers crédit', NULL, 0, NULL  )"

                    ' As in the first branch, only a -1 result counts as failure for this batch.
                    If BaseDeDonnees.ExecuterTransaction(strTblSql, intBDD) = -1 Then

                        Return False
                    End If

                End If

                ' Unlike the first branch, here the single memo column is declared a primary key
                ' (constraint prim1), so two identical setting strings cannot coexist in the
                ' table.
                If RechercherTable("PARAM_DIVERS", intBDD) = False Then
                    'Créer la table PARAM_DIVERS
                    strRequete = _
                        "CREATE TABLE PARAM_DIVERS " & _
                        " ( PARAM_DIVERS memo CONSTRAINT prim1 PRIMARY KEY )"

                    ' Returning here leaves no table, so the next run repeats both creation and
                    ' seeding.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    ' Same seed string as in the first branch: pairs joined by '|', each written
                    ' as KEY=VALUE.
                    strRequete = _
                        "INSERT INTO PARAM_DIVERS " & _
                        "( PARAM_DIVERS  ) " & _
                        " VALUES (  'REPOSITIONNEMENT_A_J=1|REGROUPEMENT_CHEQUES=0'  )"

                    ' If this insert fails, the table exists but stays empty, and later runs will
                    ' not insert the row.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If
                End If

                ' YesNo column plus index. Each statement is checked, so a failed ALTER returns
                ' before the index is attempted.
                If RechercherColonne("ECRITURE", "PASSE_DANS_RAPPRO", intBDD) = False Then
                    'Créer le champ PASSE_DANS_RAPPRO dans la table ECRITURE
                    strRequete = _
                        "ALTER TABLE ECRITURE " & _
                        "ADD COLUMN PASSE_DANS_RAPPRO YesNo; "

                    ' On failure nothing was added, and the next run's column test retries both
                    ' statements.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                    strRequete = _
                        "CREATE INDEX indexPASSE_DANS_RAPPRO  ON ECRITURE " & _
                        " (PASSE_DANS_RAPPRO)"

                    ' A failed index leaves the column in place, so later runs skip this block and
                    ' the index is never created by this method.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If

                End If

                ' RAPPROCHE is added as YesNo with no index, and -1 aborts before the version is
                ' stamped.
                If RechercherColonne("ECRITURE", "RAPPROCHE", intBDD) = False Then
                    'Créer le champ RAPPROCHE dans la table ECRITURE
                    strRequete = _
                        "ALTER TABLE ECRITURE " & _
                        "ADD COLUMN RAPPROCHE YesNo; "

                    ' Last checked step of the Access branch; after it, both branches meet at the
                    ' version stamp.
                    If BaseDeDonnees.ExecuterRequete(strRequete, intBDD) = -1 Then

                        Return False
                    End If
                End If
            End If

            'Mise à jour du numéro de version de la base
            MajNumVersion(intBDD, 4)

        Catch Ex As System.Exception
            ' Any exception from either branch or from MajNumVersion ends here with False.
            ' Statements that already ran are not undone in this method.
            Return False
        End Try

        ' Reached only after MajNumVersion(intBDD, 4) has run, and its result is not checked, so
        ' True means only that no step returned False and nothing threw.
        Return True

    End Function
#End Region
End Module

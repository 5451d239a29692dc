' Decides which application modules a user may open, from three sources: one character of a serial
' number, a user profile and a company. Each class derived from clsBaseModule keeps its own code
' in a private field. ValeurModule returns that code, BDD returns a code that is sometimes
' borrowed from another module, and public String fields hold sub-entry codes that ListeNoeuds
' collects by reflection. The singleton clsListeModule holds one instance of each module, and the
' singleton clsAccessModule holds three access objects whose AccesAutoriser looks a ValeurModule
' key up in a keyed Collection. Those access objects read ListeModule while they are being built,
' so ListeModule must exist before them.
Imports System.Reflection
Public Module AccesModules

    ''' <summary>
    ''' Module fields initialize in declaration order, and the constructors reached through
    ''' clsAccessModule.getInstance on the next line read ListeModule.ModuleXxx.ValeurModule. With
    ''' the two lines swapped, ListeModule would still be Nothing during that construction and the
    ''' first access would throw.
    ''' </summary>
    Public ListeModule As clsListeModule = clsListeModule.getInstance
    Public AccesModule As clsAccessModule = clsAccessModule.getInstance

    ''' <summary>
    ''' Character positions in the string checked by Controle_Habilitation, counted from 0, so
    ''' Index_Virement tests the second character and no name here uses the first. These are mutable
    ''' Public fields rather than constants, so any code can move a position.
    ''' </summary>
    Public Index_Virement As Integer = 1
    Public Index_Virement_Europeen As Integer = 2
    Public Index_Effet As Integer = 3
    Public Index_Prelevement As Integer = 4
    Public Index_releve As Integer = 5
    Public Index_teletransmission As Integer = 6
    Public Index_TurboUpdate As Integer = 7
    Public Index_TeleMaintenance As Integer = 8
    Public Index_Fonctionnement_Reseau As Integer = 9
    Public Index_RTC As Integer = 10
    Public Index_Numeris As Integer = 11
    Public Index_IP As Integer = 12
    Public Index_IP_multibancaire As Integer = 13
    Public Index_Virement_International As Integer = 14
    Public Index_RLC As Integer = 15
    Public Index_MODE_VIDEO_COFACE As Integer = 16
    Public Index_MODE_PHOTO_COFACE As Integer = 17
    Public Index_ACTIFLOW As Integer = 18
    Public Index_SWIFT As Integer = 19
    Public Index_SCT As Integer = 20
    Public Index_SDD As Integer = 21
    Public Index_EBICS As Integer = 22
    Public Index_Parapheur As Integer = 23
    Public Index_SDD_B2B As Integer = 24
    Public index_Rapprochement As Integer = 25
    Public index_SWIFTNet As Integer = 26
    Public index_Convertisseur_SCT As Integer = 27
    Public index_Smartphone As Integer = 28
    Public index_Virements_Equilibrage As Integer = 29
    Public index_Placement_OPCVM As Integer = 30
    Public index_Pivot_BP As Integer = 31
    Public index_Restitution_SEPA As Integer = 32
    Public index_Convertisseur_SDD As Integer = 33
    Public index_Archivage_Mandats_Demat As Integer = 34
    Public Index_SMR As Integer = 35
    Public index_VirementInstantane As Integer = 36

    'Methode qui verifie si un utilisateur a un module au prealable à partir d'un numéro de serie et de l'index du module 
    ' Index_module : position du module dans le numéro de série  
    Public Function Controle_Habilitation(ByVal Numero_Serie As String, ByVal Index_Module As Integer) As Boolean
        Try
            ' Only the text before the first "-" is used, and a number with no "-" is used whole.
            ' A Nothing Numero_Serie throws here, and the Catch turns that into False, as it does
            ' for any exception raised by DecToBin.
            Dim Serie As String() = Numero_Serie.Split(CChar("-"))
            Dim Valeur As String = Serie(0)
            Dim Valeur_Bin As String = DecToBin(Valeur)
            ' Mid is 1-based, hence Index_Module + 1. If DecToBin returned "0110", Index_Virement
            ' (1) reads character 2, "1", giving True, while Index_Prelevement (4) asks for
            ' character 5, for which Mid returns "", giving False. A negative index makes Mid
            ' throw, which the Catch turns into False.
            If Mid(Valeur_Bin, Index_Module + 1, 1) = "1" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Base of every module definition. A subclass keeps its own code private, exposes sub-entry
    ''' codes as public String fields, and implements ValeurModule and BDD.
    ''' </summary>
    Public MustInherit Class clsBaseModule

        Public ReadOnly Property ListeNoeuds() As String()
            Get
                Try
                    Dim arrListeKey As String() = Nothing
                    ' GetFields with no binding flags returns only public fields, so the private
                    ' module code is left out. clsModulePortefeuille yields the six values "11",
                    ' "12", "131", "132", "14" and "15", but not "1". Reflection does not
                    ' guarantee field order, so callers should not rely on positions.
                    For Each field As FieldInfo In Me.GetType.GetFields

                        If IsNothing(arrListeKey) Then
                            ReDim arrListeKey(0)
                        Else
                            ' Grows the array by one slot for each field, and ReDim Preserve
                            ' copies the earlier elements into it.
                            ReDim Preserve arrListeKey(arrListeKey.Length)
                        End If
                        ' A public field that is not a String is converted by CStr. One that
                        ' cannot be converted throws and reaches the Catch.
                        arrListeKey(arrListeKey.Length - 1) = CStr(field.GetValue(Me))
                    Next
                    ' A type with no public fields, such as clsModuleZALVINIA, clsModuleActiflow or
                    ' clsModulePageDemarrage, never enters the loop. The result is then Nothing,
                    ' not an empty array.
                    Return arrListeKey
                Catch ex As Exception
                    ' After the modal box, execution falls through to Return Nothing, so the
                    ' caller sees the same result as for a type with no public fields.
                    MsgBox("Problème lors de l'execution de ListeNoeuds()." & vbCrLf & "Détail : " & ex.Message, MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
                End Try
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Several modules share a BDD value. VIREUR and MT101 return clsModuleVIRINT's "8",
        ''' Trésorerie returns clsModuleReleve's "5", and Parapheur returns clsModuleTransmission's
        ''' "6".
        ''' </summary>
        Public MustOverride Function BDD() As String
        ''' <summary>
        ''' ValeurModule is the key under which the access classes store and look up a module.
        ''' Collection.Add throws on a duplicate key, so values registered in one Collection must
        ''' differ.
        ''' </summary>
        Public MustOverride Function ValeurModule() As String

    End Class

    ''' <summary>
    ''' Singleton holding one instance of every module class. The private constructor forces callers
    ''' through getInstance.
    ''' </summary>
    Public Class clsListeModule

        Private Shared instance As clsListeModule

        Private Sub New()

        End Sub

        Public Shared Function getInstance() As clsListeModule
            ' The first call creates the object, and each later call returns that same object.
            If IsNothing(instance) Then
                instance = New clsListeModule()
            End If
            Return instance
        End Function

        ''' <summary>
        ''' These initializers run when the singleton is constructed, so all nineteen module objects
        ''' exist once getInstance returns.
        ''' </summary>
        Public ModulePortefeuille As clsModulePortefeuille = New clsModulePortefeuille
        Public ModuleVirement As clsModuleVirement = New clsModuleVirement
        Public ModuleVIREUR As clsModuleVIREUR = New clsModuleVIREUR
        Public ModulePrelevement As clsModulePrelevement = New clsModulePrelevement
        Public ModuleReleve As clsModuleReleve = New clsModuleReleve
        Public ModuleVIRINT As clsModuleVIRINT = New clsModuleVIRINT
        Public ModuleMT101 As clsModuleMT101 = New clsModuleMT101
        Public ModuleTransmission As clsModuleTransmission = New clsModuleTransmission
        Public ModuleSociete As clsModuleSociete = New clsModuleSociete
        Public ModuleActiflow As clsModuleActiflow = New clsModuleActiflow
        Public ModuleOperationSWIFT As clsModuleOperationSwith = New clsModuleOperationSwith
        Public ModuleSEPACreditTransfert As clsModuleSEPACreditTransfert = New clsModuleSEPACreditTransfert
        Public ModuleSEPADebitDirect As clsModuleSEPADebitDirect = New clsModuleSEPADebitDirect
        Public ModuleSEPADebitDirectB2B As clsModuleSEPADebitDirectB2B = New clsModuleSEPADebitDirectB2B
        Public ModulePageDemarrage As clsModulePageDemarrage = New clsModulePageDemarrage
        Public ModuleParapheur As clsModuleParapheur = New clsModuleParapheur
        Public ModuleZALVINIA As clsModuleZALVINIA = New clsModuleZALVINIA
        Public ModuleTresorerie As clsModuleTrésorerie = New clsModuleTrésorerie
        Public ModuleSEPAmailRUBIS As clsModuleSEPAmailRUBIS = New clsModuleSEPAmailRUBIS

        Public ReadOnly Property ListeModule() As clsBaseModule()
            Get
                Try
                    Dim arrListeKey() As clsBaseModule = Nothing
                    ' Every public field of this class is a clsBaseModule, so the result holds all
                    ' nineteen modules. The Shared instance field is private and is not included.
                    ' A public field of any other type would make CType throw, leading to a
                    ' message box and a Nothing result.
                    For Each field As FieldInfo In Me.GetType.GetFields
                        If IsNothing(arrListeKey) Then
                            ReDim arrListeKey(0)
                        Else
                            ReDim Preserve arrListeKey(arrListeKey.Length)
                        End If
                        arrListeKey(arrListeKey.Length - 1) = CType(field.GetValue(Me), clsBaseModule)
                    Next
                    Return arrListeKey
                Catch ex As Exception
                    MsgBox("Problème lors de l'execution de ListeModule()." & vbCrLf & "Détail : " & ex.Message, MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
                End Try
                Return Nothing
            End Get
        End Property

    End Class

#Region "Definition des modules de l'application"

    Public Class clsModulePortefeuille
        Inherits clsBaseModule
        ''' <summary>
        ''' Kept private so that ListeNoeuds lists only sub-entries. "1" is returned by both
        ''' ValeurModule and BDD.
        ''' </summary>
        Private PORT As String = "1"
        Public PORT_PORTEFEUILLE As String = "11"
        Public PORT_CLIENTS As String = "12"
        ''' <summary>
        ''' The two three-character codes sit under "13", and no field holds "13" itself.
        ''' </summary>
        Public PORT_EN_COURS_CC As String = "131"
        Public PORT_EN_COURS_CB As String = "132"
        Public PORT_HISTORIQUE As String = "14"
        Public PORT_RISQUE_CLIENT As String = "15"

        Public Overrides Function ValeurModule() As String
            Return PORT
        End Function
        Public Overrides Function BDD() As String
            Return PORT
        End Function
    End Class

    Public Class clsModuleVirement
        Inherits clsBaseModule
        ''' <summary>
        ''' Same pattern as clsModulePortefeuille: "2" is both the access key and BDD, and the
        ''' public fields "21" to "27" are its sub-entries.
        ''' </summary>
        Private VIR As String = "2"
        Public VIR_VIREMENT_EN_ATTENTE As String = "21"
        Public VIR_BENEFICIAIRES As String = "22"
        Public VIR_GROUPE_BENEF As String = "23"
        Public VIR_VIREMENTS_GROUPES As String = "24"
        Public VIR_EN_COURS As String = "25"
        Public VIR_HISTORIQUE As String = "26"
        Public VIR_GENERATION_AUTOMATIQUE As String = "27"

        Public Overrides Function ValeurModule() As String
            Return VIR
        End Function
        Public Overrides Function BDD() As String
            Return VIR
        End Function
    End Class

    Public Class clsModuleVIREUR
        Inherits clsBaseModule

        Private VIREUR As String = "3"
        Public VIREUR_VIREMENT_EN_ATTENTE As String = "31"
        Public VIREUR_BENEFICIAIRES As String = "32"
        Public VIREUR_BANQUE As String = "33"
        Public VIREUR_GROUPE_BENEF As String = "34"
        Public VIREUR_VIREMENTS_GROUPES As String = "35"
        Public VIREUR_EN_COURS As String = "36"
        Public VIREUR_HISTORIQUE As String = "37"

        Public Overrides Function ValeurModule() As String
            Return VIREUR
        End Function
        Public Overrides Function BDD() As String
            ' Inside this class, ListeModule resolves to the module-level singleton, so this
            ' returns "8", the VIRINT code, while ValeurModule still returns "3".
            Return ListeModule.ModuleVIRINT.BDD
        End Function
    End Class

    Public Class clsModuleVIRINT
        Inherits clsBaseModule
        ''' <summary>
        ''' "8" is both the key and the BDD value, and the VIREUR and MT101 modules borrow it.
        ''' </summary>
        Private VIRINT As String = "8"
        Public VIRINT_VIREMENT_EN_ATTENTE As String = "81"
        Public VIRINT_BENEFICIAIRES As String = "82"
        Public VIRINT_BANQUE As String = "83"
        Public VIRINT_PAYS_DEVISES As String = "84"
        Public VIRINT_GROUPE_BENEF As String = "85"
        Public VIRINT_VIREMENTS_GROUPES As String = "86"
        Public VIRINT_EN_COURS As String = "87"
        Public VIRINT_HISTORIQUE As String = "88"

        Public Overrides Function ValeurModule() As String
            Return VIRINT
        End Function
        Public Overrides Function BDD() As String
            Return VIRINT
        End Function
    End Class

    Public Class clsModuleMT101
        Inherits clsBaseModule
        ''' <summary>
        ''' A letter code rather than a digit: ValeurModule gives "RFT", while BDD returns VIRINT's
        ''' "8".
        ''' </summary>
        Private RFT As String = "RFT"
        Public MT101_VIREMENT_EN_ATTENTE As String = "RFT1"
        Public MT101_BENEFICIAIRES As String = "RFT2"
        Public MT101_BANQUE As String = "RFT3"
        Public MT101_PAYS_DEVISES As String = "RFT4"
        Public MT101_GROUPE_BENEF As String = "RFT5"
        Public MT101_VIREMENTS_GROUPES As String = "RFT6"
        Public MT101_EN_COURS As String = "RFT7"
        Public MT101_HISTORIQUE As String = "RFT8"

        Public Overrides Function ValeurModule() As String
            Return RFT
        End Function

        Public Overrides Function BDD() As String
            Return ListeModule.ModuleVIRINT.BDD
        End Function
    End Class

    Public Class clsModulePrelevement
        Inherits clsBaseModule
        Private PREL As String = "4"
        Public PREL_PRELEVEMENT_EN_ATTENTE As String = "41"
        Public PREL_DESTINATAIRES As String = "42"
        Public PREL_GROUPE_DEST As String = "43"
        Public PREL_GENERATION_AUTOMATIQUE As String = "44"
        Public PREL_PRELEVEMENTS_GROUPES As String = "45"
        Public PREL_EN_COURS As String = "46"
        Public PREL_HISTORIQUE As String = "47"

        Public Overrides Function ValeurModule() As String
            Return PREL
        End Function
        Public Overrides Function BDD() As String
            Return PREL
        End Function
    End Class

    Public Class clsModuleReleve
        Inherits clsBaseModule
        ''' <summary>
        ''' "5" is also returned by clsModuleTrésorerie.BDD.
        ''' </summary>
        Private REL As String = "5"
        Public REL_FICHIERS_A_INTEGRER As String = "51"
        Public REL_RELEVE As String = "52"
        Public REL_ECRITURES As String = "53"
        Public REL_TABLEAU_DE_TRESORERIE As String = "54"
        Public REL_TABLEAU_DE_TRESORERIE_DETAILLE As String = "55"
        Public REL_INFORMATIONS_COMPLEMENTAIRES As String = "56"
        Public REL_REPONSE_AUX_LCR As String = "57"
        Public REL_INTEGRATION_ECRITURES_COMPTABLES As String = "58"


        Public Overrides Function ValeurModule() As String
            Return REL
        End Function
        Public Overrides Function BDD() As String
            Return REL
        End Function
    End Class

    Public Class clsModuleTrésorerie
        Inherits clsBaseModule
        ''' <summary>
        ''' The key "TRESO" is distinct, but BDD returns Relevé's "5". None of the three access
        ''' classes registers "TRESO", so AccesAutoriser("TRESO") returns False in each of them.
        ''' </summary>
        Private TRESO As String = "TRESO"
        Public TRESO_RAPPROCHEMENT As String = "TRESORAPPRO"
        Public TRESO_GROUPE_DE_COMPTE As String = "TRESOGROUPECOMPTE"
        Public TRESO_VIREMENTS_EQUILIBRAGE As String = "TRESOVIREQUI"
        Public TRESO_HISTORIQUE_VIREMENTS_EQUILIBRAGE As String = "TRESOHISTOVIREQUI"
        Public TRESO_PLACEMENT_EXCEDENT As String = "TRESOPLACEMENT"
        Public TRESO_HISTORIQUE_PLACEMENT As String = "TRESOHISTOPLACEMENT"

        Public Overrides Function ValeurModule() As String
            Return TRESO
        End Function
        Public Overrides Function BDD() As String
            Return ListeModule.ModuleReleve.BDD
        End Function
    End Class

    Public Class clsModuleTransmission
        Inherits clsBaseModule
        ''' <summary>
        ''' "6" is also what clsModuleParapheur.BDD returns.
        ''' </summary>
        Private TRANS As String = "6"
        Public TRANS_BOITE_DENVOI As String = "61"
        Public TRANS_SERVEUR As String = "62"
        Public TRANS_OPERATION As String = "63"
        Public TRANS_SCENARIO As String = "64"
        Public TRANS_JOURNAL_ACTION As String = "65"
        Public TRANS_JOURNAL_TELETRANSMISSION As String = "66"

        Public Overrides Function ValeurModule() As String
            Return TRANS
        End Function
        Public Overrides Function BDD() As String
            Return TRANS
        End Function
    End Class

    Public Class clsModuleSociete
        Inherits clsBaseModule
        Private SOC As String = "7"
        Public SOC_DOMICILIATION As String = "71"
        Public SOC_COMPTE_BANCAIRE As String = "72"
        Public SOC_COMPTE_BANCAIRE_DEVISE As String = "73"
        Public SOC_COMPTE_LIBRE As String = "74"

        Public Overrides Function ValeurModule() As String
            Return SOC
        End Function
        Public Overrides Function BDD() As String
            Return SOC
        End Function
    End Class

    Public Class clsModuleParapheur
        Inherits clsBaseModule
        Private PARAPH As String = "PARAPH"
        Public PARAPH_FICHIERS_EN_ATTENTE As String = "PARAPH1"
        Public PARAPH_HISTORIQUE As String = "PARAPH2"

        Public Overrides Function ValeurModule() As String
            Return PARAPH
        End Function
        Public Overrides Function BDD() As String
            ' Builds a fresh clsModuleTransmission instead of using the ListeModule instance. Its
            ' field initializer gives the same "6".
            Dim obj As New clsModuleTransmission
            Return obj.BDD
        End Function
    End Class

    Public Class clsModuleZALVINIA
        Inherits clsBaseModule

        ''' <summary>
        ''' BDD "1300" differs from the access key "ZALVINIA" returned by ValeurModule.
        ''' </summary>
        Public Overrides Function BDD() As String
            Return "1300"
        End Function

        Public Overrides Function ValeurModule() As String
            Return "ZALVINIA"
        End Function
    End Class


    Public Class clsModuleActiflow
        Inherits clsBaseModule
        ''' <summary>
        ''' Like clsModuleOperationSwith below, this class has only a private field, so ListeNoeuds
        ''' finds nothing to list.
        ''' </summary>
        Private AL As String = "AL"
        Public Overrides Function ValeurModule() As String
            Return AL
        End Function
        Public Overrides Function BDD() As String
            Return AL
        End Function
    End Class

    Public Class clsModuleOperationSwith
        Inherits clsBaseModule
        ''' <summary>
        ''' Only a private field, so ListeNoeuds returns Nothing for this module too. The key
        ''' "SWIFT" is registered only in clsAccesModuleNumeroSerie.
        ''' </summary>
        Private OPE_SWIFT As String = "SWIFT"
        Public Overrides Function ValeurModule() As String
            Return OPE_SWIFT
        End Function
        Public Overrides Function BDD() As String
            Return OPE_SWIFT
        End Function
    End Class

    Public Class clsModuleSEPACreditTransfert
        Inherits clsBaseModule
        Private SCT As String = "SCT"
        Public SCT_EN_ATTENTE As String = "SCT1"
        Public SCT_BENEFICIAIRES As String = "SCT2"
        Public SCT_BANQUE As String = "SCT3"
        Public SCT_GROUPE_BENEF As String = "SCT4"
        Public SCT_GROUPES As String = "SCT5"
        Public SCT_EN_COURS As String = "SCT6"
        Public SCT_HISTORIQUE As String = "SCT7"

        Public Overrides Function ValeurModule() As String
            Return SCT
        End Function
        Public Overrides Function BDD() As String
            Return SCT
        End Function


    End Class

    Public Class clsModuleSEPAmailRUBIS
        Inherits clsBaseModule
        ''' <summary>
        ''' "SMR" has no entry in any of the three access classes, so AccesAutoriser("SMR") is False
        ''' even when a SEPAmailRUBIS property is True.
        ''' </summary>
        Private SMR As String = "SMR"
        Public SMR_EN_ATTENTE As String = "SMR1"
        Public SMR_DESTINATAIRES As String = "SMR2"
        Public SMR_GROUPE_DEST As String = "SMR3"
        Public SMR_GENERATION_AUTO As String = "SMR4"
        Public SMR_GROUPES As String = "SMR5"
        Public SMR_EN_COURS As String = "SMR6"
        Public SMR_SUIVI_FLUX As String = "SMR7"
        Public SMR_HISTORIQUE As String = "SMR8"
        Public SMR_INFOS_COMPLEMENTAIRES As String = "SMR9"
        Public Overrides Function ValeurModule() As String
            Return SMR
        End Function
        Public Overrides Function BDD() As String
            Return SMR
        End Function


    End Class

    Public Class clsModuleSEPADebitDirect
        Inherits clsBaseModule
        ''' <summary>
        ''' "SDD" and "B2B" are separate keys, so the two debit modules are granted independently.
        ''' </summary>
        Private SDD As String = "SDD"
        Public SDD_EN_ATTENTE As String = "SDD1"
        Public SDD_DESTINATAIRES As String = "SDD2"
        Public SDD_BANQUE As String = "SDD3"
        Public SDD_GROUPE_DEST As String = "SDD4"
        Public SDD_GENERATION_AUTOMATIQUE As String = "SDD5"
        Public SDD_GROUPES As String = "SDD6"
        Public SDD_EN_COURS As String = "SDD7"
        Public SDD_HISTORIQUE As String = "SDD8"
        Public SDD_GESTION_DES_MANDATS As String = "SDD9"

        Public Overrides Function ValeurModule() As String
            Return SDD
        End Function
        Public Overrides Function BDD() As String
            Return SDD
        End Function
    End Class

    Public Class clsModuleSEPADebitDirectB2B
        Inherits clsBaseModule
        Private SDD_B2B As String = "B2B"
        Public SDD_B2B_EN_ATTENTE As String = "B2B1"
        Public SDD_B2B_DESTINATAIRES As String = "B2B2"
        Public SDD_B2B_BANQUE As String = "B2B3"
        Public SDD_B2B_GROUPE_DEST As String = "B2B4"
        Public SDD_B2B_GENERATION_AUTOMATIQUE As String = "B2B5"
        Public SDD_B2B_GROUPES As String = "B2B6"
        Public SDD_B2B_EN_COURS As String = "B2B7"
        Public SDD_B2B_HISTORIQUE As String = "B2B8"
        Public SDD_B2B_GESTION_DES_MANDATS As String = "B2B9"

        Public Overrides Function ValeurModule() As String
            Return SDD_B2B
        End Function
        Public Overrides Function BDD() As String
            Return SDD_B2B
        End Function
    End Class

    Public Class clsModulePageDemarrage
        Inherits clsBaseModule
        ''' <summary>
        ''' "9" matches no other key. None of the access classes registers this module, so
        ''' AccesAutoriser("9") returns False in each.
        ''' </summary>
        Private ACC As String = "9"

        Public Overrides Function ValeurModule() As String
            Return ACC
        End Function
        Public Overrides Function BDD() As String
            Return ACC
        End Function
    End Class

#End Region

    ''' <summary>
    ''' Singleton grouping three separate ways of granting module access. Each one registers its
    ''' keys when this singleton is first created.
    ''' </summary>
    Public Class clsAccessModule

        Private Shared instance As clsAccessModule

        Private Sub New()

        End Sub

        Public Shared Function getInstance() As clsAccessModule
            If IsNothing(instance) Then
                instance = New clsAccessModule()
            End If
            Return instance
        End Function

        ''' <summary>
        ''' Each of these constructors reads ListeModule, which is why the module-level ListeModule
        ''' field has to be initialized first.
        ''' </summary>
        Public NumeroSerie As clsAccesModuleNumeroSerie = New clsAccesModuleNumeroSerie
        Public Profil As clsAccesModuleProfil = New clsAccesModuleProfil
        Public Societe As clsAccesModuleSociete = New clsAccesModuleSociete

    End Class

    Public MustInherit Class clsBaseTypeAccesModule
        ''' <summary>
        ''' Takes a ValeurModule key. In each subclass shown, any key that subclass did not register
        ''' gives False rather than an exception.
        ''' </summary>
        Public MustOverride Function AccesAutoriser(ByVal strModule As String) As Boolean
        ''' <summary>
        ''' Sets every public Boolean property to False by reflection, and leaves String properties
        ''' such as Numero unchanged. Entries already stored in collectionAcces are not touched, so
        ''' clsAccesModuleNumeroSerie.AccesAutoriser results stay the same.
        ''' </summary>
        Public Sub InitialiserAccesModule()
            Try
                For Each objProperty As PropertyInfo In Me.GetType.GetProperties

                    If objProperty.PropertyType Is GetType(Boolean) Then
                        ' The type check skips String properties such as the read-only Matricule.
                        ' A read-only Boolean property in a subclass would make SetValue throw,
                        ' stopping the loop at that property and showing the message box.
                        Me.GetType.GetProperty(objProperty.Name).SetValue(Me, False, Nothing)
                    End If
                Next

            Catch ex As Exception
                MsgBox("Problème lors de l'execution de InitialiserAccesModule()." & vbCrLf & "Détail : " & ex.Message, MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Module rights taken from a serial number. Boolean properties sit beside a Collection of
    ''' entries keyed by ValeurModule.
    ''' </summary>
    Public Class clsAccesModuleNumeroSerie
        Inherits clsBaseTypeAccesModule
        Friend collectionAcces As Collection = New Collection
        Public Overrides Function AccesAutoriser(ByVal strModule As String) As Boolean
            Try
                ' Collection string keys are matched without regard to case, and a missing key
                ' throws here and becomes False. The stored object is the Boolean captured in the
                ' constructor, which CType unboxes.
                Return CType(collectionAcces.Item(strModule), Boolean)
            Catch ex As Exception
                Return False
            End Try
        End Function
        Public Property Portefeuille() As Boolean = False
        Public Property Virement() As Boolean = False
        Public Property VirementEuropeen() As Boolean = False
        Public Property VirementInternational() As Boolean = False
        ''' <summary>
        ''' Reads and writes MT101Value. Because it is a writable Boolean property,
        ''' InitialiserAccesModule resets it through this setter.
        ''' </summary>
        Public Property RFT() As Boolean
            Get
                Return MT101Value
            End Get
            Set(ByVal Value As Boolean)
                MT101Value = Value
            End Set
        End Property
        Public Property ReleveLCR() As Boolean = False
        Public Property Prelevement() As Boolean = False
        Public Property Releve() As Boolean = False
        Public Property Tresorerie() As Boolean = False
        Public Property Transmission() As Boolean = False
        Public Property Societe() As Boolean = False
        Public Property Actiflow() As Boolean = False
        Public Property OperationSwift() As Boolean = False
        Public Property SEPACreditTransfert() As Boolean = False
        Public Property SEPAmailRUBIS() As Boolean = False
        Public Property SEPADebitDirect() As Boolean = False
        Public Property SEPADebitDirectB2b() As Boolean = False
        Private MT101Value As Boolean = False
        Public Property EBICS() As Boolean = False
        Public Property Parapheur() As Boolean = False
        Public Property Rapprochement() As Boolean = False
        Public Property SWIFTNet() As Boolean = False
        Public Property ConvertisseurSCT() As Boolean = False
        Public Property Smartphone() As Boolean = False
        Public Property Virements_Equilibrage() As Boolean = False
        Public Property Placement_OPCVM() As Boolean = False
        Public Property Pivot_BP() As Boolean = False
        Public Property Restitution_SEPA() As Boolean = False
        Public Property ZALVINIA() As Boolean = False
        Public Property ConvertisseurSDD() As Boolean = False
        Public Property ArchivageMandatsDemat() As Boolean = False
        Public Property VirementInstantane() As Boolean = False


        ''' <summary>
        ''' Starts as "" so that the Trim in Matricule has a value to work on. Matricule needs
        ''' Numero to be non-Nothing.
        ''' </summary>
        Private strNumero As String = ""
        Public Property Numero() As String
            Get
                Return strNumero
            End Get
            Set(ByVal Value As String)
                strNumero = Value
            End Set
        End Property

        Public ReadOnly Property Matricule() As String
            Get
                ' Blank numbers and numbers without "-" give "".
                If strNumero.Trim = "" OrElse Not strNumero.Contains("-") Then Return ""
                ' Takes the text between the second "-" and the last "-". For "A-B-CD-E", the
                ' dashes sit at 1, 3 and 6, so the start is 4 and the length is 6 - 3 - 1 = 2,
                ' giving "CD". For "A-B" the second search returns -1, so the start is 0 and the
                ' length is 1, giving "A". Numbers with three or more dashes give the middle
                ' segment or segments.
                Return strNumero.Substring(strNumero.IndexOf("-", strNumero.IndexOf("-") + 1) + 1, strNumero.LastIndexOfAny(CType("-", Char())) - strNumero.IndexOf("-", strNumero.IndexOf("-") + 1) - 1)
            End Get
        End Property

        Public Sub New()
            ' Each Add boxes the property's value at this moment, which is False from its
            ' initializer, under the module's ValeurModule key. Setting the property later does
            ' not change the stored entry.
            Me.collectionAcces.Add(Me.Portefeuille, ListeModule.ModulePortefeuille.ValeurModule)
            Me.collectionAcces.Add(Me.Virement, ListeModule.ModuleVirement.ValeurModule)
            Me.collectionAcces.Add(Me.VirementEuropeen, ListeModule.ModuleVIREUR.ValeurModule)
            Me.collectionAcces.Add(Me.VirementInternational, ListeModule.ModuleVIRINT.ValeurModule)
            ' ReleveLCR is stored under clsModuleMT101's key "RFT", so AccesAutoriser("RFT") reads
            ' this entry. The RFT property has no entry of its own.
            Me.collectionAcces.Add(Me.ReleveLCR, ListeModule.ModuleMT101.ValeurModule)
            Me.collectionAcces.Add(Me.Prelevement, ListeModule.ModulePrelevement.ValeurModule)
            Me.collectionAcces.Add(Me.Releve, ListeModule.ModuleReleve.ValeurModule)
            Me.collectionAcces.Add(Me.Transmission, ListeModule.ModuleTransmission.ValeurModule)
            Me.collectionAcces.Add(Me.Societe, ListeModule.ModuleSociete.ValeurModule)
            Me.collectionAcces.Add(Me.Actiflow, ListeModule.ModuleActiflow.ValeurModule)
            Me.collectionAcces.Add(Me.OperationSwift, ListeModule.ModuleOperationSWIFT.ValeurModule)
            Me.collectionAcces.Add(Me.SEPACreditTransfert, ListeModule.ModuleSEPACreditTransfert.ValeurModule)
            Me.collectionAcces.Add(Me.SEPADebitDirect, ListeModule.ModuleSEPADebitDirect.ValeurModule)
            Me.collectionAcces.Add(Me.SEPADebitDirectB2b, ListeModule.ModuleSEPADebitDirectB2B.ValeurModule)
            Me.collectionAcces.Add(Me.Parapheur, ListeModule.ModuleParapheur.ValeurModule)
            ' Sixteen keys are registered, and properties such as Tresorerie, EBICS and
            ' SEPAmailRUBIS have none, so their keys give False. Adding a module whose
            ' ValeurModule repeats a key already added makes Collection.Add throw here, during the
            ' construction of the AccesModule singleton.
            Me.collectionAcces.Add(Me.ZALVINIA, ListeModule.ModuleZALVINIA.ValeurModule)
        End Sub

    End Class

    ''' <summary>
    ''' Profile rights: AccesAutoriser returns the current value of the property registered for a
    ''' key.
    ''' </summary>
    Public Class clsAccesModuleProfil
        Inherits clsBaseTypeAccesModule
        Private collectionAcces As Collection = New Collection
        Public Overrides Function AccesAutoriser(ByVal strModule As String) As Boolean
            Try
                ' The entry is cast to Func(Of Boolean) and invoked, so it reads the property at
                ' call time. An unregistered key such as "TRESO", "SMR" or "9" throws on lookup
                ' and returns False, even if the matching property is True.
                Return CType(Me.collectionAcces.Item(strModule), Func(Of Boolean)).Invoke()
            Catch ex As Exception
                Return False
            End Try
        End Function
        Public Property Portefeuille() As Boolean = False
        Public Property Virement() As Boolean = False
        Public Property VirementEuropeen() As Boolean = False
        Public Property VirementInternational() As Boolean = False
        Public Property MT101() As Boolean = False
        Public Property Prelevement() As Boolean = False
        Private SCTValue As Boolean = False
        Public Property Releve() As Boolean = False
        Public Property Tresorerie() As Boolean = False
        Public Property Transmission() As Boolean = False
        Public Property Societe() As Boolean = False
        Public Property SEPACreditTransfert() As Boolean = False
        Public Property SEPADebitDirect() As Boolean = False
        Public Property SEPADebitDirectB2b() As Boolean = False
        Public Property SEPAmailRUBIS() As Boolean = False

        ''' <summary>
        ''' Unlike clsAccesModuleNumeroSerie, each entry reads its property's current value when
        ''' AccesAutoriser is called. collectionAcces is private and filled only in this constructor.
        ''' </summary>
        Public Sub New()
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Portefeuille), ListeModule.ModulePortefeuille.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Virement), ListeModule.ModuleVirement.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.VirementEuropeen), ListeModule.ModuleVIREUR.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.VirementInternational), ListeModule.ModuleVIRINT.ValeurModule)
            ' The MT101 property answers for the key "RFT".
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.MT101), ListeModule.ModuleMT101.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Prelevement), ListeModule.ModulePrelevement.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Releve), ListeModule.ModuleReleve.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Transmission), ListeModule.ModuleTransmission.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Societe), ListeModule.ModuleSociete.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.SEPACreditTransfert), ListeModule.ModuleSEPACreditTransfert.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.SEPADebitDirect), ListeModule.ModuleSEPADebitDirect.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.SEPADebitDirectB2b), ListeModule.ModuleSEPADebitDirectB2B.ValeurModule)
        End Sub
    End Class

    ''' <summary>
    ''' Company rights. Works like clsAccesModuleProfil, with lambdas that read each property when
    ''' AccesAutoriser is called.
    ''' </summary>
    Public Class clsAccesModuleSociete
        Inherits clsBaseTypeAccesModule
        Private collectionAcces As Collection = New Collection
        Public Overrides Function AccesAutoriser(ByVal strModule As String) As Boolean
            Try
                ' Tresorerie has no entry, so AccesAutoriser("TRESO") returns False here whatever
                ' Tresorerie holds.
                Return CType(Me.collectionAcces.Item(strModule), Func(Of Boolean)).Invoke()
            Catch ex As Exception
                Return False
            End Try
        End Function
        Public Property Portefeuille() As Boolean = False
        Public Property Virement() As Boolean = False
        Public Property VirementEuropeen() As Boolean = False
        Public Property VirementInternational() As Boolean = False
        Public Property MT101() As Boolean = False
        Public Property Prelevement() As Boolean = False
        Public Property SCT() As Boolean = False
        Public Property Releve() As Boolean = False
        Public Property Tresorerie() As Boolean = False

        Public Sub New()
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Portefeuille), ListeModule.ModulePortefeuille.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Virement), ListeModule.ModuleVirement.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.VirementEuropeen), ListeModule.ModuleVIREUR.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.VirementInternational), ListeModule.ModuleVIRINT.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.MT101), ListeModule.ModuleMT101.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Prelevement), ListeModule.ModulePrelevement.ValeurModule)
            ' The SCT property answers for clsModuleSEPACreditTransfert's key "SCT", so setting
            ' SCT to True grants AccesAutoriser("SCT") from then on.
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.SCT), ListeModule.ModuleSEPACreditTransfert.ValeurModule)
            Me.collectionAcces.Add(New Func(Of Boolean)(Function() Me.Releve), ListeModule.ModuleReleve.ValeurModule)
        End Sub
    End Class

End Module

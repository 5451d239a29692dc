Imports System.Runtime.InteropServices
Imports System.Data
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports Proxy

Partial Public Module BaseDeDonnees


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'MEMOIRE
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''' <summary>
    ''' Récupère une valeur dans une base de données
    ''' </summary>
    ''' <param name="strBase">La base où récupérer cette valeur</param>
    ''' <param name="strChamp">Le nom du champ ou est stocke cette valeur</param>
    ''' <param name="conditions">Les conditions de récupération</param>
    ''' <param name="linkedColumn">Les champs a comparer</param>
    ''' <returns>Une valeur typee</returns>
    Public Function RecupererDonneeChampMemoire(ByVal strBase As String, ByVal strChamp As String, Optional ByVal conditions As Object() = Nothing, Optional ByVal linkedColumn As String() = Nothing) As Object

        Try
            Dim dvs() As DataRowView
            dvs = RecupererDonneesBaseMemoire(conditions, linkedColumn, strBase, True, Nothing)
            ' A Nothing result from the lookup throws on Length here and is caught below, so it
            ' also returns Nothing.
            If dvs.Length > 0 Then
                ' Only the first match is read. A null field comes back as DBNull.Value, not
                ' Nothing, so callers must test for both.
                Return dvs(0).Item(strChamp)
            End If
        Catch ex As Exception
            ' Every error, including an unknown field name, is swallowed, so callers cannot tell a
            ' failure from no match.
            Return Nothing
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Retourne le premier dataRowView sur lequel on a applique le filtre
    ''' </summary>
    ''' <param name="conditions">Les valeurs premieres du premier champ</param>
    ''' <param name="linkedColumn">Les champs a comparer</param>
    ''' <param name="strBase">La base sur laquelle on effectue l'action</param>
    Public Function RecupererDonneesDataRowMemoire(ByVal conditions As Object(), ByVal linkedColumn As String(), _
         ByVal strBase As String) As DataRowView
        Try
            Dim dvs() As DataRowView
            dvs = RecupererDonneesBaseMemoire(conditions, linkedColumn, strBase, True, Nothing)
            If dvs.Length > 0 Then
                ' Any further matches are ignored.
                Return dvs(0)
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Retourne les dataRowView sur lesquels on a applique le filtre
    ''' </summary>
    ''' <param name="conditions">Les valeurs premieres du premier champ</param>
    ''' <param name="linkedColumn">Les champs a comparer</param>
    ''' <param name="strBase">La base sur laquelle on effectue l'action</param>
    Public Function RecupererDonneesTabDataRowMemoire(ByVal conditions As Object(), ByVal linkedColumn As String(), _
         ByVal strBase As String) As DataRowView()
        Try
            Dim dvs() As DataRowView
            dvs = RecupererDonneesBaseMemoire(conditions, linkedColumn, strBase, True, Nothing)
            ' No match gives Nothing rather than an empty array, so callers must check for Nothing
            ' before reading Length.
            If dvs.Length > 0 Then
                Return dvs
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'FIN MEMOIRE
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

End Module

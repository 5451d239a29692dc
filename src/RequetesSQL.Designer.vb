Namespace My.Resources

    ''' <summary>
    ''' Scripts de création des bases SQL Server (RequetesSQL.resx) : une entrée par base, au nom
    ''' de la base (SE_SOCW, SE_LOGW...), lue par SQLHelper.GetChaineInsertionTablesFromResources.
    ''' </summary>
    Friend Module RequetesSQL

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SoldeLia.RequetesSQL", GetType(RequetesSQL).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

    End Module

End Namespace

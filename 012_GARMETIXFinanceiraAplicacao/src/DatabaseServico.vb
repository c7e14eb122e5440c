' Wraps a single Shared database DAO with schema-maintenance operations: checking for tables,
' columns, constraints and indexes, and adding, altering or dropping them. Each operation returns
' True on success or when there is nothing to do. The provider name, the factory and the DAO are
' Shared fields, so a constructor call with the mock flag replaces them for every instance. Column
' changes run between DisabilitaConstraints and a Finally that calls HabilitaConstraints.
' AlteraColunaDropandoConstraints places AlteraColuna between dropping and recreating all
' constraints of the table.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class DatabaseServico
    Implements IDatabaseServico

    ''' <summary>
    ''' Shared fields are initialised once, on first use of the class; the constructor may overwrite
    ''' all three, and the new values then hold for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared databaseDao As IDatabaseDAO = factory.DatabaseDAO

    ''' <summary>
    ''' With dataProviderMock set, the DataProviderMock entry is read from the configuration file of
    ''' the executing assembly, and that provider name rebuilds factory and DAO. Otherwise the
    ''' Shared ado.net DAO stays as it is. The AutoMapper setup runs on every construction either
    ''' way.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' Instancia o mock apenas para testes
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                            System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            databaseDao = factory.DatabaseDAO
        End If
        AutoMapperConfig.InicializarAutoMapperComplementoFonte()
    End Sub

    Public Shadows Sub Dispose() Implements IDatabaseServico.Dispose

        ' databaseDao is Shared, so this disposes the DAO that every instance of the class uses,
        ' not one owned by this instance alone.
        databaseDao.Dispose()
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterConstraintsBase(ByVal parDataBase As DAODatabase) As System.Collections.Generic.List(Of ConstraintsDTO) Implements IDatabaseServico.ObterConstraintsBase
        Return databaseDao.ObterConstraintsBase(parDataBase)
    End Function

    Public Function ObterInformacaoTabelaColunaBase(ByVal parDataBase As DAODatabase) As System.Collections.Generic.List(Of TabelaColunaDTO) Implements IDatabaseServico.ObterInformacaoTabelaColunaBase
        Return databaseDao.ObterInformacaoTabelaColunaBase(parDataBase)
    End Function

    Private Function CriaForeignKey(parNomeConstraint As String, parTabela As String, parColuna As String, parTabelaDestina As String, parColunaDestina As String, parComandoCascade As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.CriaForeignKey
        ' A missing source table counts as success, since there is nothing to attach the key to.
        If Not databaseDao.ExisteTabela(parTabela, parDatabase) Then Return True
        ' An existing constraint with the same name is dropped first, so the key is always rebuilt
        ' from the given columns and cascade command; a failed drop stops with False.
        If databaseDao.ExisteConstraint(parNomeConstraint, parDatabase) Then
            If Not databaseDao.DropConstraint(parTabela, parNomeConstraint, parDatabase) Then Return False
        End If
        ' The key is created only when VerificaForeignKeyQuebrada returns False. When it returns
        ' True, creation is skipped and True is still returned, so the result alone does not tell
        ' a created key from a skipped one.
        If Not databaseDao.VerificaForeignKeyQuebrada(parTabela, parColuna, parTabelaDestina, parColunaDestina, parDatabase) Then
            Return databaseDao.CriaForeignKey(parNomeConstraint, parTabela, parColuna, parTabelaDestina, parColunaDestina, parComandoCascade, parDatabase)
        End If
        Return True
    End Function

    Private Function CriaIndex(parTabela As String, parNomeConstraint As String, parCondicao As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.CriaIndex
        ' The check is by name only: an existing index is kept as it is, even if its table or
        ' condition differ from the arguments.
        If Not databaseDao.ExisteIndex(parNomeConstraint, parDatabase) Then
            If Not databaseDao.AdicionaIndex(parTabela, parNomeConstraint, parCondicao, parDatabase) Then Return False
        End If
        Return True
    End Function

    Private Function AdicionaConstraint(parTabela As String, parNomeConstraint As String, parCondicao As String, parTipo As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.AdicionaConstraint
        If databaseDao.ExisteConstraint(parNomeConstraint, parDatabase) Then
            If Not databaseDao.DropConstraint(parTabela, parNomeConstraint, parDatabase) Then Return False
        End If
        ' For a UNIQUE constraint, an index with the same name is dropped as well before adding;
        ' other types leave indexes untouched.
        If parTipo = "UNIQUE" AndAlso databaseDao.ExisteIndex(parNomeConstraint, parDatabase) Then
            If Not databaseDao.DropIndex(parTabela, parNomeConstraint, parDatabase) Then Return False
        End If
        ' As in CriaForeignKey, the constraint is added only when VerificaConstraintQuebrada
        ' returns False; otherwise the method reports True without adding it.
        If Not databaseDao.VerificaConstraintQuebrada(parTabela, parCondicao, parTipo, parDatabase) Then
            Return databaseDao.AdicionaConstraint(parTabela, parNomeConstraint, parCondicao, parTipo, parDatabase)
        End If
        Return True
    End Function

    Public Function DropColumn(parTabela As String, parColuna As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.DropColumn
        ' Goes through this class's ExisteColuna, which wraps the DAO's ExisteColumn; an absent
        ' column returns True without calling the drop.
        If Not ExisteColuna(parTabela, parColuna, parDatabase) Then Return True
        Return databaseDao.DropColumn(parTabela, parColuna, parDatabase)
    End Function

    Private Function DropTable(parTabela As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.DropTable
        If Not databaseDao.ExisteTabela(parTabela, parDatabase) Then Return True
        Return databaseDao.DropTable(parTabela, parDatabase)
    End Function

    Public Function AlteraColuna(ByVal parTabela As String, parColuna As String, parAtribuiValorANulo As Boolean, parValorPadrao As String, parTipoColuna As String, parAceitaNull As Boolean, parAlteraValorDefault As Boolean, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.AlteraColuna
        ' This check sits outside the Try, so a missing column returns True without constraints
        ' ever being disabled or re-enabled.
        If Not databaseDao.ExisteColumn(parTabela, parColuna, parDatabase) Then Return True

        Try
            ' Constraint checking on the table stays off for all following steps; the Finally
            ' turns it back on whichever way the Try is left, including every early Return False.
            If Not databaseDao.DisabilitaConstraints(parTabela, parDatabase) Then Return False

            If parAlteraValorDefault Then
                ' The old default is dropped before AlteraColumn and the new one is attached only
                ' after it, so the type change runs with no default bound to the column; an empty
                ' name skips the drop.
                Dim vlConstrDefault As String = databaseDao.BuscaConstraintValorDefault(parTabela, parColuna, parDatabase)
                If vlConstrDefault <> "" Then
                    If Not databaseDao.DropConstraint(parTabela, vlConstrDefault, parDatabase) Then
                        Return False
                    End If
                End If
            End If

            ' Nulls are filled with parValorPadrao before AlteraColumn, so existing rows hold a
            ' value by the time the column may become non-nullable.
            If parAtribuiValorANulo Then
                If Not databaseDao.AtribuiValorACampoNulo(parTabela, parColuna, parValorPadrao, parDatabase) Then Return False
            End If

            If Not databaseDao.AlteraColumn(parTabela, parColuna, parTipoColuna, parAceitaNull, parDatabase) Then Return False

            ' Example: parAlteraValorDefault True with parValorPadrao "0" drops the old default
            ' and attaches 0; True with "" only drops it, leaving the column with no default.
            If parAlteraValorDefault AndAlso parValorPadrao <> "" Then
                If Not databaseDao.AtribuiValorDefaultAColumn(parTabela, parColuna, parValorPadrao, parDatabase) Then Return False
            End If

            Return True
        Catch ex As Exception
            ' Any exception from the DAO becomes False with no message passed on; the Finally
            ' still runs first.
            Return False
        Finally
            ' The result of re-enabling is not checked and does not change the returned value.
            databaseDao.HabilitaConstraints(parTabela, parDatabase)
        End Try
    End Function

    Public Function InsereColuna(parTabela As String, parColuna As String, parAtribuiValorANulo As Boolean, parValorPadrao As String, parTipoColuna As String, parAceitaNull As Boolean, parIncluiValorDefault As Boolean, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.InsereColuna
        ' An existing column is reported as success and left untouched, even if its type or
        ' nullability differ from the arguments.
        If databaseDao.ExisteColumn(parTabela, parColuna, parDatabase) Then Return True

        Try
            If Not databaseDao.DisabilitaConstraints(parTabela, parDatabase) Then Return False

            ' The column is added with its type only; nullability is applied afterwards in a
            ' separate AlteraColumn, so existing rows already hold parValorPadrao when the column
            ' turns non-nullable.
            If Not databaseDao.InsereColumn(parTabela, parColuna, parTipoColuna, parDatabase) Then Return False

            If parAtribuiValorANulo Then
                If Not databaseDao.AtribuiValorACampoNulo(parTabela, parColuna, parValorPadrao, parDatabase) Then Return False
            End If

            If Not parAceitaNull Then
                If Not databaseDao.AlteraColumn(parTabela, parColuna, parTipoColuna, False, parDatabase) Then Return False
            End If

            ' The default is attached last and only when requested with a non-empty value; rows
            ' filled above are not affected by it.
            If parIncluiValorDefault Then
                If parValorPadrao <> "" Then
                    If Not databaseDao.AtribuiValorDefaultAColumn(parTabela, parColuna, parValorPadrao, parDatabase) Then Return False
                End If
            End If

            Return True
        Catch ex As Exception
            Return False
        Finally
            databaseDao.HabilitaConstraints(parTabela, parDatabase)
        End Try
    End Function

    Public Function AlteraColunaDropandoConstraints(parTabela As String, parColuna As String, parAtribuiValorANulo As Boolean, parValorPadrao As String, parTipoColuna As String, parAceitaNull As Boolean, parAlteraValorDefault As Boolean, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.AlteraColunaDropandoConstraints
        ' vlRS goes to DropConstraintsTable and then to RecriaConstraintsTable, carrying whatever
        ' the drop step left in it, so the Finally can rebuild the table's constraints even when
        ' AlteraColuna fails or throws.
        Dim vlRS As DAORecordset = Nothing
        Try

            If Not databaseDao.DropConstraintsTable(parTabela, parDatabase, vlRS) Then Return False
            ' AlteraColuna adds its own disable/enable of constraints inside this drop/recreate
            ' pair.
            Return AlteraColuna(parTabela, parColuna, parAtribuiValorANulo, parValorPadrao, parTipoColuna, parAceitaNull, parAlteraValorDefault, parDatabase)
        Catch ex As Exception
            Return False
        Finally
            ' This also runs after a failed drop; its result is ignored, so the return value
            ' reflects only the drop and the alteration.
            databaseDao.RecriaConstraintsTable(parTabela, parDatabase, vlRS)
        End Try
    End Function

    Public Function DropConstraint(parTabela As String, parNomeConstraint As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.DropConstraint
        ' A missing constraint counts as success, the same rule DropIndex follows.
        If databaseDao.ExisteConstraint(parNomeConstraint, parDatabase) Then
            If Not databaseDao.DropConstraint(parTabela, parNomeConstraint, parDatabase) Then Return False
        End If
        Return True
    End Function

    Public Function DropIndex(parTabela As String, parNomeIndice As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.DropIndex
        If databaseDao.ExisteIndex(parNomeIndice, parDatabase) Then
            If Not databaseDao.DropIndex(parTabela, parNomeIndice, parDatabase) Then Return False
        End If
        Return True
    End Function

    Public Function DropTodosConstraintsTabela(parTabela As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.DropTodosConstraintsTabela
        Dim vlRS As DAORecordset = Nothing
        Try
            ' Unlike AlteraColunaDropandoConstraints, nothing is recreated. The recordset is only
            ' closed, and with no Catch, DAO exceptions reach the caller after the Finally.
            Return databaseDao.DropConstraintsTable(parTabela, parDatabase, vlRS)
        Finally
            If vlRS IsNot Nothing Then vlRS.Close()
        End Try
    End Function

    Public Function ExisteConstraint(parNome As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.ExisteConstraint
        Return databaseDao.ExisteConstraint(parNome, parDatabase)
    End Function

    Public Function ExisteTabela(parnmTabela As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.ExisteTabela
        Return databaseDao.ExisteTabela(parnmTabela, parDatabase)
    End Function

    Public Function ExisteColuna(parnmTabela As String, parnmColuna As String, parDatabase As DAODatabase) As Boolean Implements IDatabaseServico.ExisteColuna
        Return databaseDao.ExisteColumn(parnmTabela, parnmColuna, parDatabase)
    End Function

End Class

' Grants one user exclusive access by creating a SQL Server global temporary table, whose ## name
' is visible to every session and can exist only once at a time. The table is named from
' glbPrefixoPPA without underscores, e.g. AB_CD gives ##UnicoUsuarioSQL_ABCD. FugCriaUnicoUsuario
' creates the table and records the current user, FugLiberaUnicoUsuario drops it, and
' FugBaseAcessoExclusivo uses the pair as a probe.
Imports System

Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Module modControleAcessoExclusivo

    Private Function ObterNomeTabela() As String
        Return $"##UnicoUsuarioSQL_{glbPrefixoPPA.Replace("_", "")}"
    End Function

    Public Function FugCriaUnicoUsuario() As Boolean
        Dim lSQL As String
        lSQL = $"CREATE TABLE {ObterNomeTabela()} (nmUsuario VARCHAR(50))"

        ' A failed CREATE, as when the global table already exists, is treated as another user
        ' holding exclusive access.
        If Not modSUSQL.supExecutaSQL(lSQL, 640, glbDataBasePAODBC) Then
            Return False
        End If

        lSQL = $"INSERT INTO {ObterNomeTabela()} VALUES ({glbnmUsuario.ToSqlComString()})"

        If Not modSUSQL.supExecutaSQL(lSQL, 640, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    Public Function FugLiberaUnicoUsuario() As Boolean
        Dim lSQL As String
        lSQL = $"DROP TABLE {ObterNomeTabela()}"

        Return modSUSQL.supExecutaSQL(lSQL, 640, glbDataBasePAODBC)
    End Function

    Public Function FugBaseAcessoExclusivo() As Boolean
        Dim lSQL As String

        Try
            If Not FugCriaUnicoUsuario() Then
                Dim lnmUsuario As String

                ' NOLOCK reads the holder's name without waiting on that session's locks.
                lSQL = $"SELECT nmUsuario FROM {ObterNomeTabela()} (NOLOCK)"

                lnmUsuario = modSUSQL.supValorSQL(lSQL, 512, glbDataBasePAODBC, "nmUsuario", "").ToString()
                TratamentoExcecoes.sugRepassaMensagemExcecao($"Não é possível acessar o sistema neste momento, está sendo executado um procedimento pelo usuário {lnmUsuario} que exige exclusividade de acesso.")
            End If

            If Not FugLiberaUnicoUsuario() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao($"Não é possível acessar o sistema neste momento, está sendo executado um procedimento que exige exclusividade ao usuário.")
            End If

            ' Returns False when no exception escapes the steps above; an exception is reported,
            ' the SQL connection is closed and the function returns True.
            Return False
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            modFuncoesGerais.sugFechaConexaoBancoDadosSQL()
            Return True
        End Try
    End Function

    Public Sub SugBloqueiaAcessoMultiUsuario()

        ''** Apesar de ser temporária, é 'gravada' na base automaticamente e por isso a tentativa de gravar
        ''** automaticamente, isso ocorre em uma transação aberta 
        If modSUSQL.glbInTransacao Then
            ' The CTRLMULTIUSUARIO table is locked only inside an open transaction; outside one
            ' this does nothing.
            If Not modSUSQL.supBloqueiaTabela(glbDataBasePAODBC, "CTRLMULTIUSUARIO", modSUSQL.glbPlataforma) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao($"Não foi possível criar o acesso exclusivo do usuário.")
            End If
        End If

    End Sub

End Module

' Reads suspension parametrizations from PARAMETRIZACAO_LEI_173_20 and maintains the salary band
' links in PARAMETRIZACAO_LEI_173_20_ATS. It also looks up band descriptions in FaixaTempo. Each
' link row ties a cd_faixa to a parametrization through fk_parametrizacao and is addressed by its
' own pk_id. Reads rename columns with aliases before mapping them to models. Writes turn a False
' result from supExecutaSQL into an exception carrying glbMensagemErroODBC.
Imports GP.Dominio
Imports GP.Dominio.Contracts.DAO
Imports VBLibrary
Imports SULibrary

Public Class TempoServicoDAO
    Private ReadOnly _conexao As DAODatabase

    Public Sub New(conexao As DAODatabase)
        _conexao = conexao
    End Sub

    ''' <summary>
    ''' Every parametrization row is returned, with no filter; an empty table gives an empty list.
    ''' </summary>
    Public Function ObterParametrizacoes() As List(Of ParametrizaoSuspensaoAts)
        Dim parametrizao As IEnumerable(Of ParametrizaoSuspensaoAts)
        Try
            parametrizao =
                    supEnumeraSQL(Of ParametrizaoSuspensaoAts)(
                        "SELECT PK_ID as id,  DT_INICIO_SUSPENSAO as dataInicio, DT_FIM_SUSPENSAO as dataFim, DT_EXEC_DESFAZER_HISTORICO_SALARIAL as dataExecucaoDesfazerHistorico FROM PARAMETRIZACAO_LEI_173_20 ", 0, _conexao)
        Catch ex As Exception
            Throw ex

        End Try
        Return parametrizao.ToList()
    End Function



    ''' <summary>
    ''' The id is matched against cdFaixa, which comes back as item, with dsFaixa as valor. Returns
    ''' the first row by description, or Nothing when the band is absent.
    ''' </summary>
    Public Function ObterFaixaSalarial(id As Integer) As ItemValor
        Dim faixa As IEnumerable(Of ItemValor)
        Try
            faixa = supEnumeraSQL(Of ItemValor)($"SELECT cdFaixa item, dsFaixa valor from FaixaTempo where cdFaixa = {id} ORDER BY dsFaixa ", 0, _conexao)
        Catch ex As Exception
            Throw ex
        End Try
        Return faixa.FirstOrDefault()
    End Function


    ''' <summary>
    ''' fk is the parametrization's PK_ID and cd_faixa is the band code. No existing link is
    ''' checked, so a repeated call stores the same pair twice.
    ''' </summary>
    Public Sub InserirFaixaSalarial(fk As Integer, cd_faixa As Integer)
        Dim sql As String = $"insert into PARAMETRIZACAO_LEI_173_20_ATS (cd_faixa, fk_parametrizacao ) values ({cd_faixa},{fk})"

        Try
            If Not supExecutaSQL(sql, 0, _conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Changes the band of a single link row, chosen by its pk_id rather than by band code.
    ''' </summary>
    Public Sub AlterarFaixaSalarial(id As Integer, cd_faixa As Integer)
        Dim sql As String = $"update PARAMETRIZACAO_LEI_173_20_ATS set cd_faixa = {cd_faixa} where pk_id = {id}"

        Try
            If Not supExecutaSQL(sql, 0, _conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' fk_parametrizacao is not filtered, so this removes the links for that band code under every
    ''' parametrization.
    ''' </summary>
    Public Sub ExcluirFaixaSalarial(cd_faixa As Integer)
        Dim sql As String = $"delete from PARAMETRIZACAO_LEI_173_20_ATS where cd_faixa = {cd_faixa}"

        Try
            If Not supExecutaSQL(sql, 0, _conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' The parameterless overload empties the whole link table.
    ''' </summary>
    Public Sub ExcluirFaixaSalarial()
        Dim sql As String = "delete from PARAMETRIZACAO_LEI_173_20_ATS"

        Try
            If Not supExecutaSQL(sql, 0, _conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns every link ordered by band code, with pk_id mapped as id.
    ''' </summary>
    Public Function ObterFaixasSalariasParametrizacao() As List(Of ParametrizaoFaixaAts)
        Dim faixas As IEnumerable(Of ParametrizaoFaixaAts)
        Dim sql As String = "select cd_faixa, pk_id as id from PARAMETRIZACAO_LEI_173_20_ATS order by cd_faixa"

        Try
            faixas = supEnumeraSQL(Of ParametrizaoFaixaAts)(sql, 0, _conexao)
        Catch ex As Exception
            Throw ex
        End Try
        Return faixas.ToList()
    End Function


    ''' <summary>
    ''' Fetches a single link by pk_id; returns Nothing when no such row exists.
    ''' </summary>
    Public Function ObterFaixasSalariasParametrizacao(id As Integer) As ParametrizaoFaixaAts
        Dim faixas As IEnumerable(Of ParametrizaoFaixaAts)
        Dim sql As String = $"select cd_faixa, pk_id as id from PARAMETRIZACAO_LEI_173_20_ATS  where pk_id = {id}"

        Try
            faixas = supEnumeraSQL(Of ParametrizaoFaixaAts)(sql, 0, _conexao)
        Catch ex As Exception
            Throw ex
        End Try
        Return faixas.FirstOrDefault()
    End Function
End Class

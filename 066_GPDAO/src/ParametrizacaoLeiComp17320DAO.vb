' Reads and writes one parameter row in PARAMETRIZACAO_LEI_173_20, holding the suspension period,
' a salary-progression suspension flag and timestamps of two executed routines. Salvar calls Obter
' first and inserts when no row exists, otherwise updates. Each write checks supExecutaSQL's
' result and throws glbMensagemErroODBC when it fails; Update, Delete, Obter and Insert wrap
' failures in an exception with their own message. The flag is also copied into HABILITACAOCALCULO
' rows and queried there.
Imports GP.Dominio.DataModels
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class ParametrizacaoLeiComp17320DAO
    Inherits BaseDAO

    Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Writes the three editable fields to the row whose PK_ID is the model's Pk_Id; dates go as
    ''' yyyy-MM-dd text.
    ''' </summary>
    Private Sub Update(parametrizacaoLei As ParametrizacaoLeiComp17320Model)
        Try
            If Not supExecutaSQL(
                $"UPDATE PARAMETRIZACAO_LEI_173_20 SET 
                                   DT_INICIO_SUSPENSAO = '{parametrizacaoLei.Dt_Inicio_Suspensao.ToString("yyyy-MM-dd")}'
	                              ,DT_FIM_SUSPENSAO = '{parametrizacaoLei.Dt_Fim_Suspensao.ToString("yyyy-MM-dd")}'
                                  ,SUSPENDER_PROGRESSAO_SALARIAL = {parametrizacaoLei.Suspender_Progressao_Salarial}
                            WHERE PK_ID = {parametrizacaoLei.Pk_Id} ", 0,
                Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw New Exception("Não foi possível atualizar a parametrização lei 173/20", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the server time from GetDate() as the moment the undo ran; no other column changes.
    ''' </summary>
    Public Sub DesfazerHistoricoSalarialExecutado(parametrizacaoLei As ParametrizacaoLeiComp17320Model)
        Try
            If Not supExecutaSQL($"
UPDATE PARAMETRIZACAO_LEI_173_20 SET 
  DT_EXEC_DESFAZER_HISTORICO_SALARIAL = GetDate()
WHERE PK_ID = {parametrizacaoLei.Pk_Id}", 0,
                Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub SuspensaoBeneficioTempoServicoExecutado(parametrizacaoLei As ParametrizacaoLeiComp17320Model)
        Try
            If Not supExecutaSQL($"
UPDATE PARAMETRIZACAO_LEI_173_20 SET 
  DT_EXEC_SUSPENSAO_BENEF_TEMPO_SERVICO = GetDate()
WHERE PK_ID = {parametrizacaoLei.Pk_Id}", 0,
                Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Copies the flag from the first parameter row (TOP 1 with no ORDER BY) into the
    ''' HABILITACAOCALCULO rows for that competence and sequence; an empty parameter table makes the
    ''' subquery NULL.
    ''' </summary>
    Public Sub AtualizarSuspensaoSalarialHabilitacaoCalculo(competencia As Date, seqHabilitacao As Integer)
        Try
            If Not supExecutaSQL($"
UPDATE HABILITACAOCALCULO SET
  SUSPENDER_PROGRESSAO_SALARIAL = (SELECT TOP 1 SUSPENDER_PROGRESSAO_SALARIAL FROM PARAMETRIZACAO_LEI_173_20)
WHERE dtCompetencia = '{competencia.ToString("yyyy-MM-dd")}'
  AND sqHabilitacao = {seqHabilitacao}
", 512, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' True when any HABILITACAOCALCULO row has the flag equal to -1, whatever its competence.
    ''' </summary>
    Public Function ExisteCalculoFechadoComSuspensaoSalarial() As Boolean
        Try
            Return supExisteSQL($"
SELECT TOP 1 1 FROM HABILITACAOCALCULO 
WHERE SUSPENDER_PROGRESSAO_SALARIAL = -1
", 512, Conexao)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Sub Delete(id As Integer)
        Try
            If Not supExecutaSQL(
                $"DELETE FROM PARAMETRIZACAO_LEI_173_20
                            WHERE PK_ID = {id}", 0,
                Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw New Exception("Não foi possível excluir a parametrização lei 173/20", ex)
        End Try
    End Sub

    ''' <summary>
    ''' FirstOrDefault yields Nothing on an empty table, which is the signal Salvar uses to choose
    ''' Insert.
    ''' </summary>
    Public Function Obter() As ParametrizacaoLeiComp17320Model
        Try
            Return supEnumeraSQL(Of ParametrizacaoLeiComp17320Model)(
$"
SELECT 
    PK_ID,
    DT_INICIO_SUSPENSAO,
    DT_FIM_SUSPENSAO, 
    DT_EXEC_DESFAZER_HISTORICO_SALARIAL, 
    DT_EXEC_SUSPENSAO_BENEF_TEMPO_SERVICO, 
    SUSPENDER_PROGRESSAO_SALARIAL 
FROM PARAMETRIZACAO_LEI_173_20", 0,
                Conexao).FirstOrDefault

        Catch ex As Exception
            Throw New Exception("Não foi possível obter a parametrização lei 173/20", ex)
        End Try

    End Function

    ''' <summary>
    ''' Update filters on the Pk_Id carried by the model, so when a row exists the caller must pass
    ''' that row's id.
    ''' </summary>
    Public Sub Salvar(ParametrizacaoLei As ParametrizacaoLeiComp17320Model)
        If Obter() Is Nothing Then
            Insert(ParametrizacaoLei)
        Else
            Update(ParametrizacaoLei)
        End If
    End Sub

    ''' <summary>
    ''' PK_ID and both execution timestamps are left out of the column list.
    ''' </summary>
    Private Sub Insert(parametrizacaoLei As ParametrizacaoLeiComp17320Model)
        Try
            If Not supExecutaSQL(
                $"INSERT INTO dbo.PARAMETRIZACAO_LEI_173_20
                           (DT_INICIO_SUSPENSAO
                           ,DT_FIM_SUSPENSAO
                           ,SUSPENDER_PROGRESSAO_SALARIAL)
                          VALUES
                         ('{parametrizacaoLei.Dt_Inicio_Suspensao.ToString("yyyy-MM-dd")}',
                          '{parametrizacaoLei.Dt_Fim_Suspensao.ToString("yyyy-MM-dd")}',
                           {parametrizacaoLei.Suspender_Progressao_Salarial})", 0,
                Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

        Catch ex As Exception
            Throw New Exception("Não foi possível inserir a parametrização lei 173/20", ex)
        End Try

    End Sub

End Class

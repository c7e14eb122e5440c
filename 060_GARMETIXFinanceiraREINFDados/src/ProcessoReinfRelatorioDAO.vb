' Runs the read-only queries for a REINF process report: the process with its municipality name
' and text labels, its contributors, and its suspension indicatives, plus the image path stored
' for a report code. The three process queries share one pattern. Each has a fixed SELECT, an
' optional filter on NR_PROCESSO and ordering by DATA_CADASTRO, and is loaded into a new
' clsContainer that the caller receives. No state is kept between calls, so they can run in any
' order against the database handle the caller passes.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class ProcessoReinfRelatorioDAO : Implements IProcessoReinfRelatorioDAO : Implements IDisposable

    ''' <summary>
    ''' The class has no fields, so this overridable disposal hook has nothing to release.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Obtém os dados do cadastro do processo
    ''' </summary>
    ''' <returns>Um objeto container contendo os dados do processo</returns>
    Public Function ObterDadosProcesso(ByVal parNrProcesso As String, parDatabasePPA As DAODatabase) As clsContainer Implements IProcessoReinfRelatorioDAO.ObterDadosProcesso
        Dim objContainer As New clsContainer
        ' The LEFT JOIN keeps processes whose CD_MUNICIPIO has no IBGE match, with a null
        ' municipality name. The CASE labels turn only tipo_processo 1 into Administrativo and
        ' only ID_AUTORIA 1 into Próprio Contribuinte, and every other value, NULL included, gets
        ' the other label.
        Dim sql As AutoStringBuilder = "SELECT PROCESSO_REINF.*,              
                          PPAMUNICIPIOIBGE.dsNomeMunicipio,
                          CASE WHEN tipo_processo = 1 then 'Administrativo' else 'Judicial' end DS_TIPO_PROCESSO,
                          CASE WHEN ID_AUTORIA = 1 then 'Próprio Contribuinte' else 'Terceiro' end DS_AUTORIA
                     FROM PROCESSO_REINF
                     LEFT JOIN PPAMUNICIPIOIBGE
                            ON PROCESSO_REINF.CD_MUNICIPIO = PPAMUNICIPIOIBGE.cdMunicipioIBGECompleto"

        ' An empty string, or Nothing (which VB compares equal to ""), adds no WHERE, so every
        ' process is returned. Otherwise the trimmed number has each single quote doubled, e.g. "
        ' 12'3 " becomes '12''3'.
        If parNrProcesso <> "" Then
            sql &= " WHERE PROCESSO_REINF.NR_PROCESSO = '" & Replace(Trim(parNrProcesso), "'", "''") & "'"
        End If

        sql &= " ORDER BY PROCESSO_REINF.DATA_CADASTRO"

        objContainer.LoadFromSQL(sql, parDatabasePPA, 0, False)

        Return objContainer
    End Function

    Public Function ObterDadosContribuinte(ByVal parNrProcesso As String, parDatabasePPA As DAODatabase) As clsContainer Implements IProcessoReinfRelatorioDAO.ObterDadosContribuinte
        Dim objContainer As New clsContainer
        ' The inner joins give one row per contributor whose CD_CREDOR exists as a supplier in
        ' unit ParametrosSistema.UGCriacao, and processes without such a contributor are left out.
        Dim sql As AutoStringBuilder = String.Format("SELECT PROCESSO_REINF.ID AS ID_PROCESSO,
	                      PPAFORNECEDOR.cdFornecedor,
                          PPAFORNECEDOR.nmFornecedor
                     FROM PROCESSO_REINF
                    INNER JOIN PROCESSO_CONTRIBUINTE_REINF
                            ON PROCESSO_CONTRIBUINTE_REINF.ID_PROCESSO = PROCESSO_REINF.ID
                    INNER JOIN PPAFornecedor
		                    ON PPAFornecedor.cdFornecedor = PROCESSO_CONTRIBUINTE_REINF.CD_CREDOR AND
                               PPAFornecedor.cdUnidadeGestora = {0}", ParametrosSistema.UGCriacao)

        If parNrProcesso <> "" Then
            sql &= " WHERE PROCESSO_REINF.NR_PROCESSO = '" & Replace(Trim(parNrProcesso), "'", "''") & "'"
        End If

        sql &= " ORDER BY PROCESSO_REINF.DATA_CADASTRO"

        objContainer.LoadFromSQL(sql, parDatabasePPA, 0, False)

        Return objContainer
    End Function

    Public Function ObterDadosIndicativos(ByVal parNrProcesso As String, parDatabasePPA As DAODatabase) As clsContainer Implements IProcessoReinfRelatorioDAO.ObterDadosIndicativos
        Dim objContainer As New clsContainer
        ' Gives one row per suspension record. ID_SITUACAO 'I' and 'A' get their own labels and
        ' any other value reads as Exclusão, while only ID_STATUS 1 reads as Enviado.
        Dim sql As AutoStringBuilder = "SELECT PROCESSO_REINF.ID AS ID_PROCESSO,
                          INDICATIVO_SUSPENSAO_REINF.DESCRICAO,
                          PROCESSO_SUSPENSAO_REINF.CD_INDICATIVO,
                          PROCESSO_SUSPENSAO_REINF.ID_SUSPENSAO,
                          PROCESSO_SUSPENSAO_REINF.DATA_DECISAO,
                          PROCESSO_SUSPENSAO_REINF.DATA_ALTERACAO,
	                      CASE WHEN ID_DEPOSITO = 'S' THEN 'Sim' ELSE 'Não' END DS_DEPOSITO,
                          CASE WHEN ID_SITUACAO = 'I' THEN 'Inclusão' WHEN ID_SITUACAO = 'A' THEN 'Alteração' ELSE 'Exclusão' END DS_SITUACAO,
	                      CASE WHEN ID_STATUS = 1 THEN 'Enviado' ELSE 'Não enviado' END DS_STATUS
                     FROM PROCESSO_REINF
                    INNER JOIN PROCESSO_SUSPENSAO_REINF 
		                    ON PROCESSO_SUSPENSAO_REINF.ID_PROCESSO = PROCESSO_REINF.ID
                    INNER JOIN INDICATIVO_SUSPENSAO_REINF
                            ON INDICATIVO_SUSPENSAO_REINF.ID_SUSPENSAO = PROCESSO_SUSPENSAO_REINF.ID_SUSPENSAO"

        If parNrProcesso <> "" Then
            sql &= " WHERE PROCESSO_REINF.NR_PROCESSO = '" & Replace(Trim(parNrProcesso), "'", "''") & "'"
        End If

        sql &= " ORDER BY PROCESSO_REINF.DATA_CADASTRO"

        objContainer.LoadFromSQL(sql, parDatabasePPA, 0, False)

        Return objContainer
    End Function

    Public Function ObterCaminhoFigura(cdRelatorio As Integer, parDatabase As DAODatabase) As String Implements IProcessoReinfRelatorioDAO.ObterCaminhoFigura
        Dim dsSQL As AutoStringBuilder

        dsSQL = ""
        ' cdRelatorio is an Integer, so it is concatenated without quotes.
        dsSQL &= "SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO WHERE cdRelatorio = " & cdRelatorio

        ObterCaminhoFigura = CStr(supValorSQL(dsSQL, 512, parDatabase, "dsCaminhoFigura", ""))

    End Function

End Class

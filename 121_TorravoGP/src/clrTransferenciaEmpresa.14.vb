Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
	Inherits SUControlador
	
	'********************************************************************************
	' SUBROTINA....: ExcluiDestino
	' OBJETIVO.....: Deleta toda a ficha financeira no Banco de Dados de Destino.
	'********************************************************************************
	Private Sub ExcluiDestino(PMat As Integer, PCon As Short, pPessoa As Double)
		
        ' Any runtime error is swallowed and execution continues with the next statement. A
        ' failing or False-returning table therefore never stops the run, and every later table is
        ' still attempted.
        On Error Resume Next
        '-----------------------------------------------------------------------------
        ' Processo de exclusão da Pessoa.
        '-----------------------------------------------------------------------------
        If glfInNovaPessoa Then
            ' Reached only when glfInNovaPessoa is nonzero. Otherwise the Pessoa, EnderecoPessoa,
            ' Dependente and Foto rows in the destination are kept, and only the contract-level
            ' records below are removed.
            If Not LimpaDestino("Pessoa", PMat, CShort(PCon), CDbl(pPessoa)) Then
                Resume Next
            End If
            ' End of inline IF
            If Not LimpaDestino("EnderecoPessoa", PMat, CShort(PCon), CDbl(pPessoa)) Then
                Resume Next
            End If
            ' End of inline IF
            If Not LimpaDestino("Dependente", PMat, CShort(PCon), CDbl(pPessoa)) Then
                Resume Next
            End If
            ' End of inline IF
            If Not LimpaDestino("Foto", PMat, CShort(PCon), CDbl(pPessoa)) Then
                Resume Next
            End If
            ' End of inline IF
        End If
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Processo de exclusão do Funcionario, Historicos, Periodos, Movimentos,
        'Beneficiarios e Lancamentos na ficha Financeira.
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("EventoFuncional", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("BaseEncargos", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("Beneficiario", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("DependenteVerba", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("FichaFinanceira", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("Fgts", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("Funcionario", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("FuncionarioLinha", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa todos as Historicos.
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("HistoricoAfastamento", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoAfastamentoIntervalo", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoAgenteNocivo", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoBancario", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoCargo", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoSalarial", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoCedencia", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoFaixaTempo", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoFaixaTempoConcessao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoFaixaTempoPagto", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoFuncionario", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoFundoPrevidencia", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoIndicadorFuncional", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoLotacao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoSindicato", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoVinculo", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa todos as Movimentos.
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("MovimentoAtoLegal", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("MovimentoFaixaTempo", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("MovimentoFixo", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("MovimentoFrequencia", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("MovimentoFuncao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("MovimentoTransporte", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa todos os Periodos.
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("Periodo13SAquisicao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("Periodo13SAquisicaoMesesTrab", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("Periodo13SParcelas", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("PeriodoAquisicao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("PeriodoConcessao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa todos os Periodos de Provisao.
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("Periodo13SAquisicaoProvisao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("PeriodoAquisicaoProvisao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa os eventos do funcionário e histórico
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("EventoFuncional", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HistoricoRescisao", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa o Header Sistema
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("FichaFinanceiraHeader", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("FichaFinanceiraHeaderSistema", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa o Movimento Funcao Sistema
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("MovimentoFuncaoSistema", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa o Movimento de Geração de Benefício
        '-----------------------------------------------------------------------------
        If Not LimpaDestino2("MOVIMENTO_GERACAO_BENEFICIO", PMat, CShort(PCon), 0) Then
            Resume Next
        End If
        ' End of inline IF
        '-----------------------------------------------------------------------------

        '-----------------------------------------------------------------------------
        ' Limpa o Histórico de Tempo de Serviço
        '-----------------------------------------------------------------------------
        If Not LimpaDestino("HISTORICOTEMPOSERVICO", PMat, CShort(PCon), CDbl(pPessoa)) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino("HISTORICOTEMPOSERVICOCONTR", PMat, CShort(PCon), 0) Then
            Resume Next
        End If
        ' End of inline IF
        If Not LimpaDestino2("HISTORICO_TEMPO_SERVICO_CONTR_FAIXA", PMat, CShort(PCon), 0) Then
            Resume Next
        End If
        ' End of inline IF

        If Not LimpaDestino2("HIST_TEMPO_SERVICO_PARCELA", PMat, CShort(PCon), 0) Then
            Resume Next
        End If

        ' End of inline IF
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        ' Limpa o Histórico de Tempo de Serviço Reversão
        '-----------------------------------------------------------------------------
        If Not LimpaDestino2("HISTORICO_TEMPO_SERVICO_REVERSAO", PMat, CShort(PCon), 0) Then
            Resume Next
        End If
        ' End of inline IF
        Dim glbsql As String
        ' Removes every HISTORICO_TEMPO_SERVICO_REV_FAIXA row whose reversão parent no longer
        ' exists. There is no matricula or contract filter, so orphans left by any employee in the
        ' destination are removed, not only this one's. TOP 1 PKID only tests that a parent
        ' exists; the value selected is not used.
        glbsql = "DELETE"
        glbsql = glbsql & vbNewLine & "FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA"
        glbsql = glbsql & vbNewLine & "WHERE NOT EXISTS ("
        glbsql = glbsql & vbNewLine & "		SELECT TOP 1 PKID"
        glbsql = glbsql & vbNewLine & "		FROM HISTORICO_TEMPO_SERVICO_REVERSAO"
        glbsql = glbsql & vbNewLine & "		WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.PKID = HISTORICO_TEMPO_SERVICO_REV_FAIXA.FK_HISTORICO_TEMPO_SERVICO_REVERSAO"
        glbsql = glbsql & vbNewLine & "		)"

        ' Runs only against the destination connection, with no primary database object.
        If Not supCreateRecordset(glbsql, 0, Nothing, glfDataBaseEmpresaDestinoODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Resume Next
        End If

        ' End of inline IF
        '-----------------------------------------------------------------------------
        ' Replicar para a tabela ODBC.
        '-----------------------------------------------------------------------------
        If OptAtualizar.Value And OptLegal.Value Then
            '-----------------------------------------------------------------------------
            '-----------------------------------------------------------------------------
            ' Limpa a variável da transferência do funcionário por Mudança Legal.
            '-----------------------------------------------------------------------------
            glbsql = "UPDATE Funcionario" & vbNewLine & _
                    "SET DtRescisao = NULL" & vbNewLine & _
                    "	,dtCalcRescisao = NULL" & vbNewLine & _
                    "	,CdDesligamento = 0" & vbNewLine & _
                    "	,dtTransfDestino = NULL" & vbNewLine & _
                    "	,inServicoDestino = """ & supDuplicaAspas(Space(1)) & """" & vbNewLine & _
                    "	,cdEmpresaDestino = 0" & vbNewLine & _
                    "	,cdMatriculaDestino = 0" & vbNewLine & _
                    "	,sqContratoDestino = 0" & vbNewLine & _
                    "WHERE cdMatricula = " & glfCdMatricula & vbNewLine & _
                    "	AND sqContrato = " & glfSqContrato & ""
            ' The result of this update is not tested. The HistoricoLotacao delete below runs
            ' whether it succeeded or not.
            supCreateRecordset(glbsql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)
            '-----------------------------------------------------------------------------
            '-----------------------------------------------------------------------------
            ' Limpa a variável da transferência do funcionário por Mudança Legal.
            '-----------------------------------------------------------------------------
            glbsql = "DELETE" & vbNewLine & _
                    "FROM HistoricoLotacao" & vbNewLine & _
                    "WHERE CdMatricula = " & glfCdMatricula & vbNewLine & _
                    "	AND sqContrato = " & glfSqContrato & vbNewLine & _
                    "	And DtTransferencia = '" & VB6Methods.Format6(glfDtTrans, "mm/dd/yyyy", 0, 0) & "'"
            If Not supCreateRecordset(glbsql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                Resume Next
            End If
            ' End of inline IF
            '-----------------------------------------------------------------------------
        End If
        ' Deleta o filtro utilizado para transferência.
        DeletaFiltroResultadoCod(glfCdMatricula, glfSqContrato, 0)
        '----
    End Sub
End Class

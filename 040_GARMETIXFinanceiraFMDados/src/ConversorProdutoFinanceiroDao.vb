' Reads accounting-plan accounts from the PPA database together with their checking-account, bank
' and agency data, and links those accounts to financial products. ObterContasContabeis builds one
' SQL query, runs it and passes each recordset row to ConverterSQLParaObjeto, which turns it into
' a ConversorProdutoFinanceiroDTO. AtualizarPlanoContaOcorrenciaComProdutoFinanceiro writes a
' product ID onto an account's occurrence rows. After that update the account drops out of later
' ObterContasContabeis results, because that query keeps only occurrences whose
' ID_PRODUTO_FINANCEIRO is null. ObterPorContaBancariaDoTipoMovimento finds the open product of
' TIPO 2 for a given bank, agency and account number.
Imports System.Text.RegularExpressions
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils


Public Class ConversorProdutoFinanceiroDao : Implements IConversorProdutoFinanceiroDao

#Region "Construtor(es)"
    Public Sub New()
    End Sub

#End Region

#Region "Metodo(s) Padrão"
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Metodo(s) Privado(s)"
    ''' <summary>
    ''' Maps the row the recordset currently points at and does not move it; the caller advances
    ''' with MoveNext. Null numeric columns become 0 through IIf. Columns mapped directly keep
    ''' whatever value the recordset returns.
    ''' </summary>
    Private Function ConverterSQLParaObjeto(dao As VBLibrary.DAORecordset) As ConversorProdutoFinanceiroDTO

        Dim objetivo As ConversorProdutoFinanceiroDTO = New ConversorProdutoFinanceiroDTO With {
            .cdContaContabil = dao("cdContaContabil").Value,
            .cdNivelContabil = dao("cdNivelContabil").Value,
            .cdGrupoAssunto = dao("cdGrupoAssunto").Value,
            .idBanco = IIf(dao("idBanco").Value Is Nothing, 0, dao("idBanco").Value),
            .idAgencia = IIf(dao("idAgencia").Value Is Nothing, 0, dao("idAgencia").Value),
            .cdContaCorrente = String.Join(Nothing, Regex.Split(dao("cdContaCorrente").Value, "[^\d]")),
            .dgContaCorrente = dao("dgContaCorrente").Value,
            .cdAgenciaTC = dao("cdAgenciaTC").Value,
            .cdContaCorrenteTC = dao("cdContaCorrenteTC").Value,
            .cdFormularioCheque = IIf(dao("cdFormularioCheque").Value Is Nothing, 0, dao("cdFormularioCheque").Value),
            .idNumCheque = IIf(dao("idNumCheque").Value Is Nothing, 0, dao("idNumCheque").Value),
            .nrProximoCheque = IIf(dao("nrProximoCheque").Value Is Nothing, 0, dao("nrProximoCheque").Value),
            .idContaConvenio = IIf(dao("idContaConvenio").Value Is Nothing, 0, dao("idContaConvenio").Value),
            .nrConvenio = dao("nrConvenio").Value,
            .ehContaRecursoFederal = dao("ehContaRecursoFederal").Value = 1,
            .idTipoContaCorrente = IIf(dao("idTipoContaCorrente").Value Is Nothing, 0, dao("idTipoContaCorrente").Value),
            .ID_TIPO_COMPLEMENTO_BANCARIO = IIf(dao("ID_TIPO_COMPLEMENTO_BANCARIO").Value Is Nothing, 0, dao("ID_TIPO_COMPLEMENTO_BANCARIO").Value),
            .ID_TIPO_APLICACAO_FINANCEIRA = IIf(dao("ID_TIPO_APLICACAO_FINANCEIRA").Value Is Nothing, 0, dao("ID_TIPO_APLICACAO_FINANCEIRA").Value),
            .ID_FUNDO_INVESTIMENTO = IIf(dao("ID_FUNDO_INVESTIMENTO").Value Is Nothing, 0, dao("ID_FUNDO_INVESTIMENTO").Value),
            .Ativada = dao("idSituacao").Value = 0,
            .dtInicial = dao("dtInicial").Value,
            .dtFinal = dao("dtFinal").Value,
            .idOrigemConta = dao("idOrigemConta").Value,
            .cdFonteRecurso = dao("cdFonteRecurso").Value,
            .cdAplicacao = dao("cdAplicacao").Value,
            .dsConta = dao("dsConta").Value
            }
        With objetivo
            ' An opening date that IsDate rejects, including a null one, is stored as an empty
            ' Nullable DateTime instead of failing in CDate.
            .dtAberturaContaBancaria = If(IsDate(dao("dtAberturaContaBancaria").Value), CDate(dao("dtAberturaContaBancaria").Value), CType(Nothing, DateTime?))
            .idTipoContaBancariaTCE = dao("idTipoContaBancariaTCE").Value
            .idTipoContaTC = dao("idTipoContaTC").Value
        End With

        Return objetivo
    End Function

#End Region

#Region "Metodo(s) Publico(s)"
    Public Function ObterContasContabeis(parNomeTabelaContaCorrente As String, ByVal parDatabasePPA As VBLibrary.DAODatabase) _
        As ICollection(Of ConversorProdutoFinanceiroDTO) Implements IConversorProdutoFinanceiroDao.ObterContasContabeis

        Dim strSQL As VBLibrary.AutoStringBuilder = ""
        Dim dao As VBLibrary.DAORecordset = Nothing

        Dim resultado As List(Of ConversorProdutoFinanceiroDTO) = New List(Of ConversorProdutoFinanceiroDTO)()

        strSQL += "SELECT"
        strSQL += " PC.cdContaContabil, PC.cdNivelContabil, GA.cdGrupoAssunto, PCO.idTipoConta,"

        strSQL += " BC.ID AS idBanco, AG.ID AS idAgencia, CC.cdContaCorrente, CC.dgContaCorrente,"
        strSQL += " CC.cdAgenciaTC, CC.cdContaCorrenteTC, CC.cdFormularioCheque,"
        strSQL += " CC.idNumCheque, CC.nrProximoCheque, CC.idContaConvenio, CC.nrConvenio, CC.ehContaRecursoFederal,"
        strSQL += " CC.idTipoContaCorrente, CC.ID_TIPO_COMPLEMENTO_BANCARIO,"
        strSQL += " CC.ID_TIPO_APLICACAO_FINANCEIRA, CC.ID_FUNDO_INVESTIMENTO, PCO.idSituacao,"
        strSQL += " PCO.idOrigemConta, PCO.cdFonteRecurso, CA.cdAplicacao, PCO.dsConta, CC.dtAberturaContaBancaria,"

        ' dtFinal is the change date of the occurrence that was chosen. dtInicial is the earliest
        ' change date across all occurrences of the same account.
        strSQL += " PCO.dtAlteracao AS dtFinal, (SELECT MIN(B.dtAlteracao) FROM PPAPlanoContaOcorrencia AS B WHERE B.cdContaContabil = PC.cdContaContabil) AS dtInicial"
        strSQL += " , PCO.idTipoContaBancariaTCE"
        strSQL += " , PCO.idTipoContaTC"
        strSQL += " FROM PPAPlanoConta AS PC"
        strSQL += " JOIN PPAPlanoContaOcorrencia AS PCO ON PCO.cdContaContabil = PC.cdContaContabil"
        strSQL += " JOIN PPAPlanoContaGruposContas AS PCGC ON PCGC.cdContaContabil = PC.cdContaContabil"
        strSQL += " JOIN PPAPlanoContaGrupos AS PCG ON PCG.idPlanoContaGrupos = PCGC.idPlanoContaGrupos AND PCG.idSituacao = 0"
        strSQL += " JOIN PPAGrupoAssunto AS GA ON GA.idGrupoAssunto = PCG.idGrupoAssunto"
        strSQL += "  LEFT JOIN PPACodigoAplicacao AS CA ON CA.idCodigoAplicacao = PCO.cdAplicacao"

        ' The caller supplies the checking-account table name. The LEFT JOIN keeps accounts that
        ' have no checking account, leaving their CC, bank and agency columns null, and rows with
        ' cdbanco 8888 or 9999 are never joined.
        strSQL += $" LEFT JOIN {parNomeTabelaContaCorrente} AS CC ON CC.cdContaContabil = PC.cdContaContabil AND CC.cdbanco NOT IN (8888,9999)"

        strSQL += "  LEFT JOIN PPABANCO AS BC ON BC.cdBanco = CC.cdBanco"
        strSQL += "  LEFT JOIN PPAAGENCIA AS AG ON AG.cdAgencia = CC.cdAgencia AND AG.cdBanco = CC.cdBanco"
        strSQL += " WHERE GA.cdGrupoAssunto IN (1,2,13)"
        strSQL += " AND PCO.idTipoConta = 'A'"
        'Ter o último inclusão para não da contas duplicados
        strSQL += " AND PCO.dtAlteracao = (SELECT MAX(PCO.dtAlteracao) FROM PPAPlanoContaOcorrencia AS PCO WHERE PCO.cdContaContabil = PC.cdContaContabil)"
        ' Only occurrences not yet linked to a financial product are returned.
        strSQL += " AND PCO.ID_PRODUTO_FINANCEIRO IS NULL"
        ' The group row must be the latest version of that subject group dated on or before the
        ' chosen occurrence, so that each account matches one group version.
        strSQL += vbTab & "AND PCG.dtAlteracao = ("
        strSQL += "                           SELECT MAX(dtAlteracao) from PPAPlanoContaGrupos Grupo"
        strSQL += "                            WHERE Grupo.idGrupoAssunto = PCG.idGrupoAssunto"
        strSQL += "                              AND Grupo.dtAlteracao <= PCO.dtAlteracao"
        strSQL += "                       )"
        'ORDER BY
        strSQL += " ORDER BY PC.cdContaContabil"

        Try

            ' When the query reports failure, the message is passed to sugRepassaMensagemExcecao
            ' before the loop is reached.
            If Not SULibrary.modSUSQL.supConsultaSQL(strSQL, 512, parDatabasePPA, dao) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter a lista de Contas Contábeis.")
            End If

            ' Each row produces one DTO, in the query's cdContaContabil order.
            Do Until dao.EOF
                resultado.Add(ConverterSQLParaObjeto(dao))
                dao.MoveNext()
            Loop

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        Finally
            ' The recordset is closed whether the loop finished or an exception was caught.
            dao.Close()
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' The WHERE clause has only the account code, so every occurrence row of the account is
    ''' stamped, not only the latest one. The result is the Boolean that supExecutaSQL returns.
    ''' </summary>
    Public Function AtualizarPlanoContaOcorrenciaComProdutoFinanceiro(parIdProdutoFinanceiro As Integer, parCdContaContabil As Integer, ByVal parDatabasePPA As VBLibrary.DAODatabase) _
        As Boolean Implements IConversorProdutoFinanceiroDao.AtualizarPlanoContaOcorrenciaComProdutoFinanceiro

        Dim strSQL As New VBLibrary.AutoStringBuilder

        strSQL += "UPDATE PPAPlanoContaOcorrencia SET"
        strSQL += " ID_PRODUTO_FINANCEIRO = " & CStr(parIdProdutoFinanceiro)
        strSQL += " WHERE cdContaContabil = " & CStr(parCdContaContabil)

        Return SULibrary.modSUSQL.supExecutaSQL(strSQL, 0, parDatabasePPA)

    End Function

    ''' <summary>
    ''' Obtém o Produto Financeiro de Manutenção relacionado à Conta Bancária indicada.
    ''' </summary>
    ''' <param name="parBancoId">Identificador do banco da Conta Bancária no CAIXA.</param>
    ''' <param name="parAgenciaId">Identificador da agência da Conta Bancária no CAIXA.</param>
    ''' <param name="parContaCorrente">Identificador da conta corrente (sem dígito verificador) a identificar a Conta Bancária.</param>
    Public Function ObterPorContaBancariaDoTipoMovimento(parBancoId As Integer, parAgenciaId As Integer, parContaCorrente As String, ByVal parDatabasePPA As VBLibrary.DAODatabase _
                                                        ) As Integer Implements IConversorProdutoFinanceiroDao.ObterPorContaBancariaDoTipoMovimento
        ' Single quotes in the account number are doubled so the value stays inside one SQL
        ' literal. Only products of TIPO 2 whose DT_ENCERRAMENTO is null can match. The ID column
        ' is read, and 0 is passed to supValorSQL together with the column name.
        Return SULibrary.modSUSQL.supValorSQL("" _
            & "SELECT PF.ID" _
            & " FROM PRODUTO_FINANCEIRO AS PF" _
            & " JOIN CONTA_BANCARIA AS CB ON CB.ID = PF.ID_CONTA_BANCARIA" _
            & " AND CB.ID_BANCO = " & CStr(parBancoId) _
            & " AND CB.ID_AGENCIA = " & CStr(parAgenciaId) _
            & " AND CB.CONTA_CORRENTE = '" & Replace(parContaCorrente, "'", "''") & "'" _
            & " AND PF.TIPO = " & CStr(2) _
            & " AND DT_ENCERRAMENTO IS NULL" _
            , 512, parDatabasePPA, "ID", 0)
    End Function

#End Region
End Class

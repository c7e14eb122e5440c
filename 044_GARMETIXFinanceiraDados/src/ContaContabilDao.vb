' Reads accounting accounts (ContaContabil) and writes their TCE type codes back, building every
' statement as text from the arguments and running it on the DAODatabase passed to each call.
' Lookups either hand the SQL to supEnumeraSQL for automatic mapping, or open a DAORecordset
' through supConsultaSQL, walk it to EOF and map each row with ConverterRecordSetEmViewModel.
' Queries over PPAPlanoContaOcorrencia keep only the occurrence whose dtAlteracao equals that
' account's latest one. Unit-filtered queries also accept rows whose cdUGVinculada is 9999. The
' class keeps no state between calls.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class ContaContabilDao : Implements IContaContabilDao

#Region "IDisposable Support"

    ''' <summary>
    ''' No fields or connections are held, because each method receives its DAODatabase as an
    ''' argument, so there is nothing to release here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' Code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Interface Property IContaContabilDao"

    ''' <summary>
    ''' Reads the current row of an open recordset without advancing it, so the caller's loop must
    ''' call MoveNext. The query must select every column read below, and CType cannot convert
    ''' DBNull, so a null in any of them raises InvalidCastException.
    ''' </summary>
    Private Function ConverterRecordSetEmViewModel(snpConsulta As DAORecordset) As ContaContabil

        Return New ContaContabil With
            {
                .Codigo = CType(snpConsulta("cdContaContabil").Value, Int32),
                .Descricao = CType(snpConsulta("dsConta").Value, String),
                .TipoConta = CType(snpConsulta("idTipoConta").Value, Char),
                .NivelContabil = CType(snpConsulta("cdNivelContabil").Value, String),
                .CodigoUnidadeGestoraVinculada = CType(snpConsulta("cdUGVinculada").Value, Int32),
                .Situacao = CType(snpConsulta("idSituacao").Value, Int32),
                .IdProdutoFinanceiro = CType(snpConsulta("ID_PRODUTO_FINANCEIRO").Value, Int32),
                .DataAlteracao = CType(snpConsulta("dtAlteracao").Value, Date)
            }
    End Function

    ''' <summary>
    ''' Finds the account with this code that is bound either to the given unit or to 9999.
    ''' FirstOrDefault returns Nothing when no row matches and takes the first row returned when
    ''' more than one matches.
    ''' </summary>
    Public Function Obter(parCodigoUnidadeGestora As Integer, parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabil _
        Implements IContaContabilDao.Obter

        Dim varSQL As String =
            "SELECT *" &
            " FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO" &
            $" WHERE cdContaContabil = {parCodigoContaContabil}" &
            $" AND (cdUGVinculada = 9999 OR cdUGVinculada = {parCodigoUnidadeGestora})"

        Return supEnumeraSQL(Of ContaContabil)(varSQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    ''' <summary>
    ''' This is the same lookup with no unit filter, so the code is accepted whatever unit it is
    ''' bound to.
    ''' </summary>
    Public Function Obter(parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabil Implements IContaContabilDao.Obter
        Dim varSQL As String =
            "SELECT *" &
            "   FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO" &
            $" WHERE cdContaContabil = {parCodigoContaContabil}"

        Return supEnumeraSQL(Of ContaContabil)(varSQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    ''' <summary>
    ''' Works like the single-unit overload, but parListaUnidadeGestora is a comma-separated list
    ''' that MontarListaCodigos turns into an SQL IN list before it is embedded.
    ''' </summary>
    Public Function Obter(parListaUnidadeGestora As String, parCodigoContaContabil As Integer, parDataBaseMovto As DAODatabase) As ContaContabil _
       Implements IContaContabilDao.Obter

        Dim varSQL As String =
            "SELECT *" &
            " FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO" &
            $" WHERE cdContaContabil = {parCodigoContaContabil}" &
            $" AND (cdUGVinculada = 9999 OR cdUGVinculada IN {MontarListaCodigos(parListaUnidadeGestora)})"


        Return supEnumeraSQL(Of ContaContabil)(varSQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns accounts whose financial product points to a bank account at the given bank. The
    ''' correlated subquery keeps only each account's most recent occurrence row.
    ''' </summary>
    Public Function ObterPorAgencia(parCodigoBanco As Integer, parCodigoAgencia As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabil) _
        Implements IContaContabilDao.ObterPorAgencia

        Dim varSQL As AutoStringBuilder = "SELECT Conta.* "
        varSQL &= " FROM PPAPlanoConta Conta "
        varSQL &= " INNER JOIN PPAPlanoContaOcorrencia PCO ON (Conta.cdContaContabil = PCO.cdContaContabil) "
        varSQL &= " INNER JOIN PRODUTO_FINANCEIRO PF ON (PCO.ID_PRODUTO_FINANCEIRO = PF.ID) "
        varSQL &= " INNER JOIN CONTA_BANCARIA CB ON (PF.ID_CONTA_BANCARIA = CB.ID) "
        varSQL &= " INNER JOIN PPABANCO Banco ON (CB.ID_BANCO = Banco.ID) "
        varSQL &= " LEFT JOIN PPAAgencia Agencia ON (CB.ID_AGENCIA = Agencia.ID) "
        varSQL &= " WHERE "
        varSQL &= $" Banco.cdBanco = {parCodigoBanco} "

        ' A zero or negative agency code skips the agency filter and returns accounts from every
        ' agency of the bank. When the filter is applied, rows from the LEFT JOIN that have no
        ' agency drop out because their cdAgencia is NULL.
        If (parCodigoAgencia > 0) Then
            varSQL &= $" AND Agencia.cdAgencia = {parCodigoAgencia} "
        End If
        varSQL &= " AND PCO.dtAlteracao = ( "
        varSQL &= " SELECT MAX(A.dtAlteracao) FROM PPAPlanoContaOcorrencia A WHERE A.cdContaContabil = PCO.cdContaContabil) "

        Return supEnumeraSQL(Of ContaContabil)(varSQL, 512, parDataBasePPA).ToList()
    End Function

    ''' <summary>
    ''' Rows are mapped by hand through ConverterRecordSetEmViewModel, so this SELECT list must keep
    ''' every column that method reads.
    ''' </summary>
    Public Function ObterPorContaBancariaETipoProdutoFinanceiro(parIdContaBancaria As Integer, parTipoProdutoFinanceiro As Integer,
        parSomenteAtivos As Boolean, parDataBasePPA As DAODatabase) _
        As ICollection(Of ContaContabil) Implements IContaContabilDao.ObterPorContaBancariaETipoProdutoFinanceiro

        Dim varSQL As AutoStringBuilder = ""
        Dim varRecordSet As DAORecordset = Nothing
        Dim varListaContaContabil As New List(Of ContaContabil)

        varSQL &= "   SELECT PC.cdContaContabil, PCO.dsConta, PCO.idTipoConta, PC.cdNivelContabil, PCO.cdUGVinculada, PCO.idSituacao, PCO.ID_PRODUTO_FINANCEIRO , PCO.dtAlteracao"
        varSQL &= "     FROM PPAPlanoConta PC"
        varSQL &= "     JOIN PPAPlanoContaOcorrencia PCO ON (PC.cdContaContabil = PCO.cdContaContabil)"
        varSQL &= "     JOIN PRODUTO_FINANCEIRO PF ON (PCO.ID_PRODUTO_FINANCEIRO = PF.ID)"
        varSQL &= "     JOIN CONTA_BANCARIA CB ON (PF.ID_CONTA_BANCARIA = CB.ID)"
        varSQL &= "    WHERE CB.ID = " & parIdContaBancaria
        varSQL &= "      AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPlanoContaOcorrencia WHERE cdContaContabil = PCO.cdContaContabil)"

        ' When parSomenteAtivos is set, only occurrences with idSituacao 0 are kept. Otherwise
        ' every situation is returned.
        If parSomenteAtivos Then
            varSQL &= "  AND PCO.idSituacao = 0"
        End If
        ' A zero or negative type code leaves the product type unfiltered.
        If (parTipoProdutoFinanceiro > 0) Then
            varSQL &= $" AND PF.TIPO = {parTipoProdutoFinanceiro}"
        End If

        ' Rows are read only when supConsultaSQL reports success.
        If supConsultaSQL(varSQL, 512, parDataBasePPA, varRecordSet) Then
            Do Until varRecordSet.EOF
                varListaContaContabil.Add(ConverterRecordSetEmViewModel(varRecordSet))
                varRecordSet.MoveNext()
            Loop
        End If
        varRecordSet.Close()

        Return varListaContaContabil
    End Function

    ''' <summary>
    ''' Builds the query but does not run it; the caller executes it. Each row gives the account
    ''' number, check digit, linked unit and account code, ordered by account number. Unlike
    ''' ObterPorAgencia, the agency join is inner and always filtered, so an agency code of 0
    ''' matches only agencies coded 0.
    ''' </summary>
    Public Function ObterSQLContaBancaria(parCodigoBanco As Integer, parCodigoAgencia As Integer, parListaUGs As String) As String Implements IContaContabilDao.ObterSQLContaBancaria
        Dim varSQL As String =
            "SELECT" &
            " CB.CONTA_CORRENTE AS ContaCorrente, CB.CONTA_CORRENTE_DIGITO AS DigitoContaCorrente," &
            " PCO.cdUGVinculada, PCO.cdContaContabil" &
            " FROM CONTA_BANCARIA AS CB" &
            " JOIN PRODUTO_FINANCEIRO AS PF ON (PF.ID_CONTA_BANCARIA = CB.ID)" &
            " JOIN PPAPlanoContaOcorrencia AS PCO ON (PCO.ID_PRODUTO_FINANCEIRO = PF.ID)" &
            " JOIN PPABANCO BANCO ON (CB.ID_BANCO = BANCO.ID)" &
            " JOIN PPAAgencia AGENCIA ON (CB.ID_AGENCIA = AGENCIA.ID)" &
            $" WHERE BANCO.cdBanco = {parCodigoBanco}" &
            $" AND AGENCIA.cdAgencia = {parCodigoAgencia}" &
            $" AND (PCO.cdUGVinculada in {MontarListaCodigos(parListaUGs)} OR PCO.cdUGVinculada = 9999)" &
            " AND PCO.dtAlteracao = (" &
            " SELECT MAX(A.dtAlteracao) FROM PPAPlanoContaOcorrencia A WHERE A.cdContaContabil = PCO.cdContaContabil)" &
            " ORDER BY CB.CONTA_CORRENTE"

        Return varSQL

    End Function

    ''' <summary>
    ''' Turns a textual code list into an SQL IN list. For example, " ('12', 34) " is trimmed and
    ''' stripped of leading and trailing parentheses, split on commas, and each piece is trimmed of
    ''' spaces and single quotes and parsed, giving "(12,34)". Integer.Parse throws FormatException
    ''' for any non-numeric piece, including the single empty piece that an empty string produces.
    ''' </summary>
    Private Shared Function MontarListaCodigos(parLista As String) As String
        Dim varCodigos As IEnumerable(Of String) =
            parLista.Trim().TrimStart("("c).TrimEnd(")"c).Split(","c).
                Select(Function(c) Integer.Parse(c.Trim().Trim("'"c).Trim()).ToString())
        Return $"({String.Join(",", varCodigos)})"
    End Function


    ''' <summary>
    ''' Returns a comma-separated code list that starts with parCdContaContabil. Each other active
    ''' account on the same bank account whose latest occurrence differs in source of funds or
    ''' application code is appended. For account 100 with matches 200 and 300 the result is
    ''' "100,200,300".
    ''' </summary>
    Public Function ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao(parContaBancariaId As Int32,
        parCdContaContabil As Int32, parFonteRecurso As String, parCodigoAplicacao As String, parDataAlteracao As Date,
        parDatabasePPA As DAODatabase) As String _
        Implements IContaContabilDao.ObterContasContabeisComMesmaContaBancariaFonteRecursoEAplicacao
        Dim varSQL As AutoStringBuilder = ""
        Dim varRecordSet As DAORecordset = Nothing
        Dim varContasContabeis As AutoStringBuilder = parCdContaContabil
        varSQL &= "SELECT PCO.cdContaContabil"
        varSQL &= " FROM PPAPlanoContaOcorrencia AS PCO"
        varSQL &= " JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID = PCO.ID_PRODUTO_FINANCEIRO"
        varSQL &= " JOIN CONTA_BANCARIA AS CB ON CB.ID = PF.ID_CONTA_BANCARIA"
        ' Because of the LEFT JOIN, an occurrence with no application row has CA.cdAplicacao NULL.
        ' The <> test is then unknown, so such a row qualifies only through the source-of-funds
        ' comparison.
        varSQL &= " LEFT JOIN PPACodigoAplicacao AS CA ON CA.idCodigoAplicacao = PCO.cdAplicacao"
        varSQL &= $" WHERE CB.ID = {parContaBancariaId}"
        varSQL &= $" AND PCO.cdContaContabil <> {parCdContaContabil}"
        varSQL &= $" AND (PCO.cdFonteRecurso <> {parFonteRecurso.ToSqlComString()}"
        varSQL &= $" OR CA.cdAplicacao <> {parCodigoAplicacao.ToSqlComString()})"
        varSQL &= " AND PCO.idSituacao = 0"
        ' The subquery takes each account's latest occurrence no later than parDataAlteracao, so
        ' changes after that moment are ignored.
        varSQL &= " AND PCO.dtAlteracao ="
        varSQL &= "     (SELECT MAX(dtAlteracao) FROM PPAPlanoContaOcorrencia"
        varSQL &= "      WHERE cdContaContabil = PCO.cdContaContabil"
        varSQL &= $"      AND dtAlteracao <= {FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parDataAlteracao)})"
        varSQL &= " ORDER BY PCO.cdContaContabil"
        If (supConsultaSQL(varSQL, 512, parDatabasePPA, varRecordSet)) Then
            Do Until varRecordSet.EOF
                varContasContabeis &= $",{varRecordSet("cdContaContabil").Value.ToString()}"
                varRecordSet.MoveNext()
            Loop
        End If
        varRecordSet.Close()
        Return varContasContabeis
    End Function


    ''' <summary>
    ''' Reads accounts through the FC_PPAContaContabil function for the current
    ''' ParametrosSistema.Exercicio. Rows are mapped with AsEnumerable rather than
    ''' ConverterRecordSetEmViewModel.
    ''' </summary>
    Public Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabil) Implements IContaContabilDao.ObterPorProdutoFinanceiro

        Dim varRecordSet As DAORecordset = Nothing

        Try
            Dim varSQL As String =
            "SELECT Conta.*" &
            $" FROM dbo.FC_PPAContaContabil({ParametrosSistema.Exercicio},1) Conta" &
            "  INNER JOIN PRODUTO_FINANCEIRO PF ON (Conta.ID_PRODUTO_FINANCEIRO = PF.ID)" &
            $" WHERE PF.ID = {parProdutoFinanceiroId}"

            ' On failure, sugRepassaMensagemExcecaoBD is called to pass on the database error
            ' message.
            If False = supConsultaSQL(varSQL, 640, parDataBasePPA, varRecordSet) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
            End If

            Return varRecordSet.AsEnumerable(Of ContaContabil)().ToList()
        Finally
            ' Finally closes the recordset on both the return path and the exception path; ?.
            ' covers the case where it is still Nothing.
            varRecordSet?.Close()
        End Try

    End Function

    ''' <summary>
    ''' Uses the same function source, limited to the given unit or unit 9999. Rows are mapped one
    ''' by one, so this explicit column list must match ConverterRecordSetEmViewModel.
    ''' </summary>
    Public Function ObterPorProdutoFinanceiro(parProdutoFinanceiroId As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaContabil) Implements IContaContabilDao.ObterPorProdutoFinanceiro
        Dim varSQL As AutoStringBuilder = ""
        Dim varRecordSet As DAORecordset = Nothing
        Dim varListaContaContabil As New List(Of ContaContabil)
        varSQL &= "SELECT Conta.cdContaContabil, Conta.dsConta, Conta.idTipoConta, Conta.cdNivelContabil,"
        varSQL &= "       Conta.cdUGVinculada, Conta.idSituacao , Conta.ID_PRODUTO_FINANCEIRO , Conta.dtAlteracao"
        varSQL &= $" FROM FC_PPAContaContabil({ParametrosSistema.Exercicio},1) Conta "
        varSQL &= $" WHERE Conta.ID_PRODUTO_FINANCEIRO = {parProdutoFinanceiroId}"
        varSQL &= $"  AND (Conta.cdUGVinculada = {parCodigoUnidadeGestora} OR Conta.cdUGVinculada = 9999)"
        If supConsultaSQL(varSQL, 512, parDataBasePPA, varRecordSet) Then
            Do Until varRecordSet.EOF
                varListaContaContabil.Add(ConverterRecordSetEmViewModel(varRecordSet))
                varRecordSet.MoveNext()
            Loop
        End If
        varRecordSet.Close()

        Return varListaContaContabil
    End Function


    ''' <summary>
    ''' Atualiza os dados do TCE
    ''' </summary>
    ''' <param name="parContaContabil"></param>
    ''' <returns></returns>
    Public Function AtualizarDadosTCEPorProdutoFinanceiro(parContaContabil As Dominio.ContaContabil, parDataBasePPA As DAODatabase) As Boolean Implements IContaContabilDao.AtualizarDadosTCEPorProdutoFinanceiro
        ' A negative value in either TCE field means that field is left unchanged. When both are
        ' negative, nothing is sent and the method returns False.
        If (parContaContabil.idTipoContaBancariaTCE < 0 AndAlso parContaContabil.idTipoContaTC < 0) Then
            Return False
        Else
            ' dtAuditoria is always set, so the SET clause is never empty. With
            ' idTipoContaBancariaTCE 2 and idTipoContaTC -1, the statement sets dtAuditoria and
            ' idTipoContaBancariaTCE = 2 only.
            Dim varSQL As AutoStringBuilder = " UPDATE PPAPlanoContaOcorrencia"
            varSQL &= $"  SET dtAuditoria = {FormatacaoStrings.fugAjustaConsultaSQLComDataHora(FuncoesCalendario.fugObterDataCorrente())}"
            If (parContaContabil.idTipoContaBancariaTCE >= 0) Then
                varSQL &= $", idTipoContaBancariaTCE = {parContaContabil.idTipoContaBancariaTCE}"
            End If
            If (parContaContabil.idTipoContaTC >= 0) Then
                varSQL &= $", idTipoContaTC = {parContaContabil.idTipoContaTC}"
            End If
            ' The filter is by financial product alone, so every occurrence row of that product is
            ' updated, not only the latest one.
            varSQL &= $" WHERE ID_PRODUTO_FINANCEIRO = {parContaContabil.IdProdutoFinanceiro}"

            Return supExecutaSQL(varSQL, 512, parDataBasePPA)
        End If
    End Function

#End Region

End Class

' Reads and writes PRODUTO_FINANCEIRO rows and the links to account-plan occurrences by building
' SQL text through concatenation and running it with the supConsultaSQL, supExecutaSQL,
' supValorSQL and supExisteSQL helpers against a DAODatabase that the caller passes in. Every
' full-row query selects the column list from CamposProdutoFinanceiro and turns each recordset row
' into a ProdutoFinanceiro through ConverterRecordSetEmViewModel, so those two must name the same
' columns. The ObterSQLConsulta* methods only return SQL text for the caller to run. Queries that
' depend on the fiscal year read ParametrosSistema.Exercicio.
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.SQLStringExtensions
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
''' <summary>
''' Declares no fields, so an instance carries no state between calls and each method works only on
''' the connection it is given.
''' </summary>
Public Class ProdutoFinanceiroDao
    Implements IProdutoFinanceiroDao


    ''' <summary>
    ''' Has an empty body, so disposing releases nothing here; a derived class can override it and
    ''' receives True when the call comes from the public Dispose.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Efetua a chamada do método para realizar a limpeza e a eliminação dos recursos não gerenciados
    ''' que estão sendo usados, e chamar para que não seja chamado o método de finalização para este 
    ''' objeto subsequentemente.
    ''' </summary>
    Public Sub Dispose() Implements IProdutoFinanceiroDao.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Converte instrucoes retornadas do Banco de Dados em objetos da Entidade Produto Financeiro
    ''' </summary>
    ''' <param name="snpConsulta">A instrução SQL retornada do SGBD</param>
    ''' <returns>O objeto Entidade correspondente à pesquisa</returns>
    Private Function ConverterRecordSetEmViewModel(snpConsulta As DAORecordset) As ProdutoFinanceiro
        ' Maps one recordset row by column name. DT_ENCERRAMENTO goes through IsDate, so a NULL or
        ' non-date value becomes Nothing, the default of the property's type, instead of being
        ' assigned raw. SaldoExtratoAplicado is True only when the column holds exactly "S", which
        ' matches the "S"/"N" text that Adicionar and Atualizar write.
        Dim menCodigo As New ProdutoFinanceiro With
            {
                .Id = snpConsulta("ID").Value,
                .Codigo = snpConsulta("CODIGO").Value,
                .Descricao = snpConsulta("DESCRICAO").Value,
                .Tipo = snpConsulta("TIPO").Value,
                .DataAbertura = snpConsulta("DT_ABERTURA").Value,
                .DataEncerramento = If(IsDate(snpConsulta("DT_ENCERRAMENTO").Value), snpConsulta("DT_ENCERRAMENTO").Value, Nothing),
                .TipoContaCorrente = snpConsulta("TIPO_CONTA_CORRENTE").Value,
                .IdTipoComplementoBancario = snpConsulta("ID_TIPO_COMPLEMENTO_BANCARIO").Value,
                .IdTipoAplicacaoFinanceiro = snpConsulta("ID_TIPO_APLICACAO_FINANCEIRA").Value,
                .CodigoFundoInvestimento = snpConsulta("CD_FUNDO_INVESTIMENTO").Value,
                .IdContaBancaria = snpConsulta("ID_CONTA_BANCARIA").Value,
                .IdTipoContaTCE = snpConsulta("ID_PPATIPOCONTATCE").Value,
                .CodigoTipoContaTC = snpConsulta("CD_TIPOCONTATC").Value,
                .SaldoExtratoAplicado = snpConsulta("SALDO_EXTRATO_APLICADO").Value = "S"
            }

        Return menCodigo
    End Function


    ''' <summary>
    ''' Builds the comma-separated column list used by every full-row SELECT and by the INSERT. The
    ''' order here must match the field order in ConverterRecordSetEmViewModel readers and, above
    ''' all, the VALUES order in Adicionar, because the INSERT pairs values to columns by position.
    ''' </summary>
    Private Function CamposProdutoFinanceiro(parIncluirId As Boolean) As String
        CamposProdutoFinanceiro = ""

        ' Passing True puts ID first, giving "ID, CODIGO, DESCRICAO, ..., SALDO_EXTRATO_APLICADO".
        ' Adicionar passes False, so ID is left out of the INSERT and no ID value is supplied for
        ' it.
        If parIncluirId Then
            CamposProdutoFinanceiro = CamposProdutoFinanceiro & "ID, "
        End If

        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "CODIGO, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "DESCRICAO, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "TIPO, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "DT_ABERTURA, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "DT_ENCERRAMENTO, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "TIPO_CONTA_CORRENTE, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "ID_TIPO_COMPLEMENTO_BANCARIO, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "ID_TIPO_APLICACAO_FINANCEIRA, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "CD_FUNDO_INVESTIMENTO, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "ID_CONTA_BANCARIA, "
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "ID_PPATIPOCONTATCE,"
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "CD_TIPOCONTATC,"
        CamposProdutoFinanceiro = CamposProdutoFinanceiro & "SALDO_EXTRATO_APLICADO"

    End Function

    ''' <summary>
    ''' Obtem os dados da entidade de um determinado codigo
    ''' </summary>
    ''' <param name="parId">O ID do codigo a ser consultado</param>
    ''' <returns>O objeto Entidade correspondente à pesquisa</returns>
    Public Function ObterPorId(parId As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.ObterPorId

        ' This same pattern appears in every single-row reader: build the SELECT, open a
        ' recordset, convert the first row if there is one, and close the recordset in Finally
        ' whichever path returns.
        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing

        menSQL = menSQL & "SELECT "
        menSQL = menSQL & CamposProdutoFinanceiro(True)
        menSQL = menSQL & " FROM PRODUTO_FINANCEIRO "
        menSQL = menSQL & " WHERE ID = " & parId

        Try
            If supConsultaSQL(menSQL, 512, parDataBasePPA, snpConsulta) Then
                If Not snpConsulta.EOF Then
                    ' Only the current (first) row is converted; any further rows returned by the
                    ' filter are ignored.
                    Return ConverterRecordSetEmViewModel(snpConsulta)
                Else
                    ' An empty result gives Nothing rather than an exception, so callers must
                    ' check for Nothing before using the product.
                    Return Nothing
                End If
            End If
        Finally
            snpConsulta.Close()
        End Try

    End Function

    ''' <summary>
    ''' Recupera um produto financeiro por seu código
    ''' </summary>
    ''' <param name="parCodigo">Código do produto financeiro</param>
    ''' <param name="parDataBasePPA">Conexão da database PPA</param>
    ''' <returns>Instância do objeto</returns>
    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.ObterPorCodigo

        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing

        menSQL = menSQL & "SELECT "
        menSQL = menSQL & CamposProdutoFinanceiro(True)
        menSQL = menSQL & " FROM PRODUTO_FINANCEIRO "
        ' Filters on the business CODIGO rather than the ID column; Atualizar also locates rows by
        ' CODIGO.
        menSQL = menSQL & " WHERE CODIGO = " & parCodigo

        Try
            If supConsultaSQL(menSQL, 512, parDataBasePPA, snpConsulta) Then
                If Not snpConsulta.EOF Then
                    Return ConverterRecordSetEmViewModel(snpConsulta)
                Else
                    Return Nothing
                End If
            End If
        Finally
            snpConsulta.Close()
        End Try

    End Function

    Public Function ObterPorContaContabil(parContaContabil As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.ObterPorContaContabil

        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing

        ' Finds the product through the account-plan occurrences of one account, considering only
        ' that account's latest occurrence.
        menSQL = menSQL & "SELECT "
        menSQL = menSQL & CamposProdutoFinanceiro(True)
        menSQL = menSQL & " FROM PRODUTO_FINANCEIRO "
        ' The subquery keeps the occurrence rows of the given account whose dtAlteracao equals the
        ' greatest dtAlteracao recorded for that account. For example, if account 500 has
        ' occurrences dated in March and June that point to products 4 and 9, only the June row
        ' survives and product 9 is read.
        menSQL = menSQL & " WHERE ID IN ("
        menSQL = menSQL & " SELECT PCO.ID_PRODUTO_FINANCEIRO FROM PPAPlanoContaOcorrencia PCO "
        menSQL = menSQL & " WHERE PCO.cdContaContabil = " & parContaContabil
        ' If several occurrences share the latest date and point to different products, IN matches
        ' all of them, and only the first row returned is converted below.
        menSQL = menSQL & "  AND PCO.dtAlteracao = ( "
        menSQL = menSQL & " SELECT MAX(A.dtAlteracao) FROM PPAPlanoContaOcorrencia A WHERE A.cdContaContabil = PCO.cdContaContabil)) "

        Try
            If supConsultaSQL(menSQL, 512, parDataBasePPA, snpConsulta) Then
                If Not snpConsulta.EOF Then
                    Return ConverterRecordSetEmViewModel(snpConsulta)
                Else
                    Return Nothing
                End If
            End If
        Finally
            snpConsulta.Close()
        End Try
    End Function

    ''' <summary>
    ''' Recupera todas os produtos financeiros
    ''' </summary>
    ''' <param name="parDataBasePPA">Conexão da database PPA</param>
    ''' <returns>Coleção de objetos</returns>
    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterTodas

        ' Returns every product without a filter. "WHERE 1 = 1" only keeps the shape shared with
        ' the filtered overload, and with no ORDER BY the row order is whatever the database
        ' returns.
        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim listaProdutos As New List(Of ProdutoFinanceiro)

        menSQL = menSQL & "SELECT "
        menSQL = menSQL & CamposProdutoFinanceiro(True)
        menSQL = menSQL & " FROM PRODUTO_FINANCEIRO "
        menSQL = menSQL & " WHERE 1 = 1"

        Try
            If supConsultaSQL(menSQL, 512, parDataBasePPA, snpConsulta) Then
                ' Converts each row in turn, and MoveNext advances until EOF. When nothing is
                ' found, the list is returned empty, never Nothing.
                Do While Not snpConsulta.EOF
                    listaProdutos.Add(ConverterRecordSetEmViewModel(snpConsulta))
                    snpConsulta.MoveNext()
                Loop
            End If

            Return listaProdutos
        Finally
            snpConsulta.Close()
        End Try
    End Function

    ''' <summary>
    ''' Assembles optional filters after "WHERE 1 = 1" so that each one can be appended as " AND
    ''' ..." regardless of which others are active, and always orders by CODIGO.
    ''' </summary>
    Public Function ObterTodas(parTipo As TipoProdutoFinanceiro, parSituacao As Integer,
                               parPossuiContaBancaria As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterTodas
        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim listaProdutos As New List(Of ProdutoFinanceiro)

        menSQL = menSQL & "SELECT "
        menSQL = menSQL & CamposProdutoFinanceiro(True)
        menSQL = menSQL & " FROM PRODUTO_FINANCEIRO "
        menSQL = menSQL & " WHERE 1 = 1"
        ' The type filter is applied only when parTipo is a defined member of
        ' TipoProdutoFinanceiro; an undefined value such as a cast 0 that is not a member drops
        ' the filter and returns all types. parTipo.GetHashCode supplies the number written into
        ' TIPO.
        If [Enum].IsDefined(GetType(TipoProdutoFinanceiro), parTipo) Then
            menSQL = menSQL & String.Format(" AND TIPO = {0}", parTipo.GetHashCode)
        End If
        ' When True, only rows with a positive ID_CONTA_BANCARIA are kept; a NULL value, which
        ' Adicionar and Atualizar store for account 0, fails the comparison and is excluded.
        If parPossuiContaBancaria Then
            menSQL = menSQL & " AND ID_CONTA_BANCARIA > 0"
        End If
        ' parSituacao 1 keeps open products (no closing date) and 2 keeps closed ones; any other
        ' value, such as 0, applies no situation filter.
        If parSituacao = 1 Then
            menSQL = menSQL & " AND DT_ENCERRAMENTO IS NULL"
        ElseIf parSituacao = 2 Then
            menSQL = menSQL & " AND DT_ENCERRAMENTO IS NOT NULL"
        End If
        menSQL = menSQL & " ORDER BY CODIGO"

        Try
            If supConsultaSQL(menSQL, 512, parDataBasePPA, snpConsulta) Then
                Do While Not snpConsulta.EOF
                    listaProdutos.Add(ConverterRecordSetEmViewModel(snpConsulta))
                    snpConsulta.MoveNext()
                Loop
            End If
            Return listaProdutos
        Finally
            snpConsulta.Close()
        End Try

    End Function

    ''' <summary>
    ''' Adiciona uma nova entidade
    ''' </summary>
    ''' <param name="parProdutoFinanceiro">Instância do objeto</param>
    ''' <param name="parDatabasePPA">Conexão da database PPA</param>
    ''' <returns>Verdadeiro se inserido com sucesso</returns>
    Public Function Adicionar(parProdutoFinanceiro As ProdutoFinanceiro, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.Adicionar

        ' Values are concatenated in the same order as CamposProdutoFinanceiro(False). Text and
        ' dates pass through ToSqlComString and ToSqlComDataHora, while numbers and enums (via
        ' CInt) are written as they are. IdContaBancaria 0 is written as SQL NULL instead of 0,
        ' and SaldoExtratoAplicado becomes the text "S" or "N". The Boolean from supExecutaSQL is
        ' returned unchanged.
        Return supExecutaSQL("INSERT INTO PRODUTO_FINANCEIRO (" & CamposProdutoFinanceiro(False) & ") " &
                    "VALUES (" & parProdutoFinanceiro.Codigo & "," &
                                   parProdutoFinanceiro.Descricao.ToSqlComString & "," &
                                   CInt(parProdutoFinanceiro.Tipo) & "," &
                                   parProdutoFinanceiro.DataAbertura.ToSqlComDataHora & "," &
                                   parProdutoFinanceiro.DataEncerramento.ToSqlComDataHora & "," &
                                   CInt(parProdutoFinanceiro.TipoContaCorrente) & "," &
                                   parProdutoFinanceiro.IdTipoComplementoBancario & "," &
                                   parProdutoFinanceiro.IdTipoAplicacaoFinanceiro & "," &
                                   parProdutoFinanceiro.CodigoFundoInvestimento & "," &
                                   (If(parProdutoFinanceiro.IdContaBancaria = 0, "NULL", parProdutoFinanceiro.IdContaBancaria)) & "," &
                                   parProdutoFinanceiro.IdTipoContaTCE & "," &
                                   parProdutoFinanceiro.CodigoTipoContaTC & "," &
                                   If(parProdutoFinanceiro.SaldoExtratoAplicado, "S".ToSqlComString, "N".ToSqlComString) & ") ", 0, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Atualiza uma entidade existente
    ''' </summary>
    ''' <param name="parProdutoFinanceiro">Objeto de dominio a ser atualizado</param>
    ''' <param name="parDatabasePPA">Conexão da database PPA</param>
    ''' <returns>Verdadeiro se atualizado com sucesso</returns>
    Public Function Atualizar(parProdutoFinanceiro As ProdutoFinanceiro, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.Atualizar

        ' Locates the row by CODIGO, so CODIGO itself and ID are never changed here; every other
        ' column is overwritten from the object, using the same NULL-for-zero rule for
        ' ID_CONTA_BANCARIA and the same "S"/"N" text as Adicionar.
        Return supExecutaSQL("UPDATE PRODUTO_FINANCEIRO SET " &
                             "       DESCRICAO = " & parProdutoFinanceiro.Descricao.ToSqlComString &
                             "     , TIPO = " & CInt(parProdutoFinanceiro.Tipo) &
                             "     , DT_ABERTURA = " & parProdutoFinanceiro.DataAbertura.ToSqlComDataHora &
                             "     , DT_ENCERRAMENTO = " & parProdutoFinanceiro.DataEncerramento.ToSqlComDataHora &
                             "     , TIPO_CONTA_CORRENTE = " & CInt(parProdutoFinanceiro.TipoContaCorrente) &
                             "     , ID_TIPO_COMPLEMENTO_BANCARIO = " & parProdutoFinanceiro.IdTipoComplementoBancario &
                             "     , ID_TIPO_APLICACAO_FINANCEIRA = " & parProdutoFinanceiro.IdTipoAplicacaoFinanceiro &
                             "     , CD_FUNDO_INVESTIMENTO = " & parProdutoFinanceiro.CodigoFundoInvestimento &
                             "     , ID_CONTA_BANCARIA = " & (If(parProdutoFinanceiro.IdContaBancaria = 0, "NULL", parProdutoFinanceiro.IdContaBancaria)) &
                             "     , ID_PPATIPOCONTATCE = " & parProdutoFinanceiro.IdTipoContaTCE &
                             "     , CD_TIPOCONTATC = " & CStr(parProdutoFinanceiro.CodigoTipoContaTC) &
                             "     , SALDO_EXTRATO_APLICADO = " & If(parProdutoFinanceiro.SaldoExtratoAplicado, "S".ToSqlComString, "N".ToSqlComString) &
                             " WHERE CODIGO = " & parProdutoFinanceiro.Codigo, 0, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Remove uma entidade existente
    ''' </summary>
    ''' <param name="parId">Identificador da entidade a ser removida</param>
    ''' <param name="parDatabasePPA">Conexão da database PPA</param>
    ''' <returns>Verdadeiro se removido com sucesso</returns>
    Public Function Remover(parId As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.Remover

        ' Deletes by the ID column, unlike Atualizar, which keys on CODIGO.
        Return supExecutaSQL("DELETE FROM PRODUTO_FINANCEIRO WHERE ID = " & parId, 0, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Only returns SQL text listing CODIGO and DESCRICAO for every product, ordered by
    ''' description; nothing is executed here.
    ''' </summary>
    Public Function ObterSQLConsulta() As String Implements IProdutoFinanceiroDao.ObterSQLConsulta
        ObterSQLConsulta = ""

        ObterSQLConsulta = ObterSQLConsulta & "SELECT CODIGO, DESCRICAO"
        ObterSQLConsulta = ObterSQLConsulta & " FROM PRODUTO_FINANCEIRO"
        ObterSQLConsulta = ObterSQLConsulta & " ORDER BY DESCRICAO"

    End Function

    ''' <summary>
    ''' Produces a derived table with one CODIGO/DESCRICAO row per TipoProdutoFinanceiro member,
    ''' built from literal SELECTs rather than read from a table, and wrapped as "SELECT * FROM
    ''' (...) A".
    ''' </summary>
    Public Function ObterSQLConsultaTipoProdutoFinanceiro() As String Implements IProdutoFinanceiroDao.ObterSQLConsultaTipoProdutoFinanceiro

        Dim menSQL As AutoStringBuilder = ""
        Dim tipos As Array
        Dim tipo As Object

        menSQL = "SELECT * "
        menSQL = menSQL & " FROM "
        menSQL = menSQL & "( "

        ' Enum.GetValues returns the members sorted by value, so the loop emits them in ascending
        ' order.
        tipos = [Enum].GetValues(GetType(TipoProdutoFinanceiro))
        For Each tipo In tipos
            ' A "UNION" is placed before every member whose value is greater than 1. With members
            ' 1 and 2 the text becomes "( SELECT 1 CODIGO, ... DESCRICAO UNION SELECT 2 CODIGO,
            ' ... DESCRICAO ) A", so the list is only well formed when the first member is 1 or
            ' lower and every later one is above 1.
            If tipo > 1 Then
                menSQL = menSQL & "UNION "
            End If
            ' CODIGO is the member's integer value, and DESCRICAO is the text from
            ' FuncoesGerais.FugObterDescricaoEnumerador passed through ToSqlComString.
            menSQL = menSQL & String.Format(" SELECT {0} CODIGO, {1} DESCRICAO ", CInt(tipo), CStr(CStr(FuncoesGerais.FugObterDescricaoEnumerador(tipo)).ToSqlComString))
        Next

        menSQL = menSQL & ") A "

        ObterSQLConsultaTipoProdutoFinanceiro = menSQL
    End Function

    ''' <summary>
    ''' Only returns SQL text. Each filter is added only when its argument is positive, so 0 for any
    ''' argument means "no restriction" on that field.
    ''' </summary>
    Public Function ObterSQLConsultaPorBancoAgenciaContaBancariaTipo(parCodigoBanco As Short, parCodigoAgencia As Short, parIdContaBancaria As Integer, parTipo As TipoProdutoFinanceiro) As String Implements IProdutoFinanceiroDao.ObterSQLConsultaPorBancoAgenciaContaBancariaTipo
        Dim menSQL As AutoStringBuilder = ""

        menSQL = menSQL & "SELECT B.CDBANCO AS BANCO, A.CDAGENCIA AS AGENCIA, CB.CONTA_CORRENTE, PF.TIPO, PF.CODIGO, PF.DESCRICAO"
        menSQL = menSQL & "  FROM PRODUTO_FINANCEIRO AS PF"
        ' LEFT JOINs keep products without a bank account in the result, with NULL bank, agency
        ' and account columns; however, an active bank or agency filter compares against those
        ' NULLs and so drops such products.
        menSQL = menSQL & "  LEFT JOIN CONTA_BANCARIA AS CB ON PF.ID_CONTA_BANCARIA = CB.ID"
        menSQL = menSQL & "  LEFT JOIN PPABANCO AS B ON B.ID = CB.ID_BANCO"
        menSQL = menSQL & "  LEFT JOIN PPAAGENCIA AS A ON A.ID = CB.ID_AGENCIA"
        menSQL = menSQL & " WHERE 1 = 1"

        If parCodigoBanco > 0 Then
            menSQL = menSQL & String.Format(" AND B.CDBANCO = {0}", parCodigoBanco)
        End If

        If parCodigoAgencia > 0 Then
            menSQL = menSQL & String.Format(" AND A.CDAGENCIA = {0}", parCodigoAgencia)
        End If

        If parIdContaBancaria > 0 Then
            menSQL = menSQL & String.Format(" AND PF.ID_CONTA_BANCARIA = {0}", parIdContaBancaria)
        End If

        ' parTipo > 0 turns on the type filter, and its GetHashCode supplies the number compared
        ' with PF.TIPO.
        If parTipo > 0 Then
            menSQL = menSQL & String.Format(" AND PF.TIPO = {0}", parTipo.GetHashCode)
        End If

        menSQL = menSQL & " ORDER BY PF.CODIGO "

        ObterSQLConsultaPorBancoAgenciaContaBancariaTipo = menSQL
    End Function

    ''' <summary>
    ''' Obtém a lista de produtos financeiros para uma determinada conta bancária
    ''' </summary>
    ''' <param name="parIdContaBancaria">Identificador da conta bancária</param>
    Public Function ObterSQLConsultaPorContaBancaria(parIdContaBancaria As Integer) As String Implements IProdutoFinanceiroDao.ObterSQLConsultaPorContaBancaria
        ' Only returns SQL text. Because of the inner JOINs, a product appears only if its bank
        ' account, bank and agency rows all exist.
        Dim menSQL As AutoStringBuilder = ""

        menSQL = menSQL & "  SELECT PF.CODIGO, PF.DESCRICAO, B.CDBANCO AS BANCO, A.CDAGENCIA AS AGENCIA, CB.CONTA_CORRENTE,"
        menSQL = menSQL & "   CASE PF.TIPO"
        ' Builds one CASE branch per TipoProdutoFinanceiro member, so the TIPO column shows the
        ' description from EnumHelper.GetEnumDescription instead of the number; a stored TIPO with
        ' no matching member falls through the CASE, which has no ELSE, and yields NULL.
        For Each enumVls In [Enum].GetValues(GetType(TipoProdutoFinanceiro))
            menSQL = menSQL & String.Format("   WHEN {0} THEN {1}", CInt(enumVls), CStr(GARMETIX.Financeira.Dominio.Core.EnumHelper.GetEnumDescription(enumVls)).fugAjustaConsultaSQLComString)
        Next
        menSQL = menSQL & "    END AS TIPO"
        menSQL = menSQL & "   FROM PRODUTO_FINANCEIRO AS PF"
        menSQL = menSQL & "  JOIN CONTA_BANCARIA AS CB ON PF.ID_CONTA_BANCARIA = CB.ID"
        menSQL = menSQL & "   JOIN PPABANCO AS B ON B.ID = CB.ID_BANCO"
        menSQL = menSQL & "   JOIN PPAAGENCIA AS A ON A.ID = CB.ID_AGENCIA"
        ' The filter is on CB.ID, which the JOIN ties to PF.ID_CONTA_BANCARIA, so the result lists
        ' the products of that one account.
        menSQL = menSQL & String.Format(" WHERE CB.ID = {0}", parIdContaBancaria)
        menSQL = menSQL & "  ORDER BY PF.CODIGO"

        ObterSQLConsultaPorContaBancaria = menSQL
    End Function

    ''' <summary>
    ''' Obtém o último código sequencial disponível
    ''' </summary>
    ''' <returns>Código sequencial</returns>
    Public Function GerarCodigo(parDatabasePPA As DAODatabase) As Integer Implements IProdutoFinanceiroDao.GerarCodigo

        ' Proposes the next code as the current highest CODIGO plus one; with codes 3 and 7 in the
        ' table it returns 8. On an empty table, MAX yields NULL, so the SQL expression is NULL
        ' rather than 1.
        Return supValorSQL("SELECT MAX(CODIGO) + 1 AS CODIGO " &
                           " FROM PRODUTO_FINANCEIRO ", 512, parDatabasePPA, "CODIGO", 1)
    End Function

    ''' <summary>
    ''' Obtém a lista de produtos financeiros para uma determinada conta bancária
    ''' </summary>
    ''' <param name="parIdContaBancaria">Identificador da conta bancária</param>
    ''' <param name="parDataBasePPA">Conexão da database PPA</param>
    ''' <returns>Coleção de objetos</returns>
    Public Function ObterPorContaBancaria(parIdContaBancaria As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterPorContaBancaria

        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim listaProdutos As New List(Of ProdutoFinanceiro)

        ' Lists products bound to one bank account with the same read-all-rows loop as ObterTodas.
        ' An empty result gives an empty list.
        menSQL = menSQL & " SELECT "
        menSQL = menSQL & CamposProdutoFinanceiro(True)
        menSQL = menSQL & "   FROM PRODUTO_FINANCEIRO "
        menSQL = menSQL & String.Format(" WHERE ID_CONTA_BANCARIA = {0}", parIdContaBancaria)

        Try
            If supConsultaSQL(menSQL, 512, parDataBasePPA, snpConsulta) Then
                Do While Not snpConsulta.EOF
                    listaProdutos.Add(ConverterRecordSetEmViewModel(snpConsulta))
                    snpConsulta.MoveNext()
                Loop
            End If

            Return listaProdutos
        Finally
            snpConsulta.Close()
        End Try

    End Function


    ''' <summary>
    ''' Obtém a lista de produtos financeiros para uma determinada conta bancária e determinada unidade gestora
    ''' </summary>
    ''' <param name="parIdContaBancaria">Identificador da conta bancária</param>
    ''' <param name="parCodigoUnidadeGestora">Identificador da unidade gestora</param>
    ''' <param name="parDataBasePPA">Conexão da database PPA</param>
    ''' <returns>Coleção de objetos</returns>
    Public Function ObterPorContaBancaria(parIdContaBancaria As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterPorContaBancaria

        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim listaProdutos As New List(Of ProdutoFinanceiro)

        ' The same as the single-account overload, with an extra requirement that the product is
        ' linked to an account in the given management unit.
        menSQL = menSQL & " SELECT "
        menSQL = menSQL & CamposProdutoFinanceiro(True)
        menSQL = menSQL & "   FROM PRODUTO_FINANCEIRO "
        menSQL = menSQL & String.Format(" WHERE ID_CONTA_BANCARIA = {0}", parIdContaBancaria)
        ' The EXISTS reads dbo.FC_PPAContaContabil called with the current exercise and 1, and
        ' keeps a product when at least one row of that function points to it.
        menSQL = menSQL & " AND EXISTS (SELECT 1 "
        menSQL = menSQL & String.Format("              FROM dbo.FC_PPAContaContabil({0},1) Conta", ParametrosSistema.Exercicio)
        menSQL = menSQL & "             WHERE Conta.ID_PRODUTO_FINANCEIRO = PRODUTO_FINANCEIRO.ID"
        ' A row whose cdUGVinculada is either the given code or 9999 satisfies the condition, so
        ' products linked under 9999 appear for every unit code passed in.
        menSQL = menSQL & String.Format("               AND (Conta.cdUGVinculada = {0} OR Conta.cdUGVinculada = 9999))", parCodigoUnidadeGestora)

        Try
            If supConsultaSQL(menSQL, 512, parDataBasePPA, snpConsulta) Then
                Do While Not snpConsulta.EOF
                    listaProdutos.Add(ConverterRecordSetEmViewModel(snpConsulta))
                    snpConsulta.MoveNext()
                Loop
            End If

            Return listaProdutos
        Finally
            snpConsulta.Close()
        End Try

    End Function

    ''' <summary>
    ''' Realiza a verificação se já possui conta bancária e tipo conta movimento vinculada
    ''' </summary>
    ''' <param name="parCodigo">Código do produto financeiro</param>
    ''' <param name="parIdContaBancaria">Identificador da conta bancária</param>
    ''' <returns>Resultado da consulta</returns>
    Function VerificarSePossuiContaBancariaComTipoContaMovimento(parCodigo As Integer, parIdContaBancaria As Integer, parDatabasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.VerificarSePossuiContaBancariaComTipoContaMovimento
        ' Looks for another product, that is one with a different CODIGO, that uses the same bank
        ' account with TIPO 2. It returns the first one found or Nothing, so a non-Nothing result
        ' means the account is already taken by a TIPO 2 product.
        Dim menSql As AutoStringBuilder = ""
        Dim snpSql As DAORecordset = Nothing

        menSql = menSql & "SELECT "
        menSql = menSql & CamposProdutoFinanceiro(True)
        menSql = menSql & " FROM PRODUTO_FINANCEIRO "
        menSql = menSql & " WHERE CODIGO <> " & parCodigo
        menSql = menSql & " AND ID_CONTA_BANCARIA = " & parIdContaBancaria
        ' TIPO is compared with the literal 2 rather than with an enum member.
        menSql = menSql & " AND TIPO = " & CStr(2)

        Try
            If supConsultaSQL(menSql, 512, parDatabasePPA, snpSql) Then
                If Not snpSql.EOF Then
                    Return ConverterRecordSetEmViewModel(snpSql)
                Else
                    Return Nothing
                End If
            End If
        Finally
            snpSql.Close()
        End Try
    End Function

    ''' <summary>
    ''' Verifica se já existem contas contábeis vinculadas a um determinado produto financeiro
    ''' </summary>
    ''' <param name="parId">Identificador do produto financeiro</param>
    ''' <param name="parDatabasePPA">Conexão da database PPA</param>
    ''' <returns>Verdadeiro/falso</returns>
    Public Function VerificarSePossuiContasContabeisVinculadas(parId As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarSePossuiContasContabeisVinculadas
        ' Returns whether any occurrence in PPAPlanoContaOcorrencia references the product ID;
        ' "TOP 1 1" stops at the first match, since only existence matters.
        Dim menSQL As AutoStringBuilder = ""

        menSQL = menSQL & "SELECT TOP 1 1"
        menSQL = menSQL & "   FROM PPAPlanoContaOcorrencia "
        menSQL = menSQL & String.Format(" WHERE ID_PRODUTO_FINANCEIRO = {0}", parId)

        Return supExisteSQL(menSQL, 512, parDatabasePPA)

    End Function

    ''' <summary>
    ''' Obtém uma segunda conta contábil vinculada a um determinado produto financeiro,
    ''' com fonte recurso ou código de aplicação diferente do parametrizado
    ''' </summary>
    ''' <param name="parId">Identificador do produto financeiro</param>
    ''' <param name="parCdContaContabil">Código da conta contábil</param>
    ''' <param name="parFonteRecurso">Fonte de recurso</param>
    ''' <param name="parDatabasePPA">Conexão da database PPA</param>
    ''' <returns>Verdadeiro se existe outra conta com código do grupo ativo</returns>
    Public Function ObterOutrasContasContabeisVinculadas(parId As Integer, parCdContaContabil As Integer, parFonteRecurso As Integer, parCodigoAplicacao As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.ObterOutrasContasContabeisVinculadas
        ' Checks whether the product is still bound to another account whose latest occurrence is
        ' active and differs in funding source or in application code. The result is True when the
        ' query returns at least one row (RecordCount above zero) and False otherwise, including
        ' when the query call reports failure.
        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim ret As Boolean = False

        menSQL = menSQL & "SELECT PCO.cdContaContabil"
        menSQL = menSQL & " FROM PPAPlanoContaOcorrencia AS PCO"
        ' The LEFT JOIN keeps occurrences without a matching application code; for them
        ' CA.cdAplicacao is NULL, the application comparison is not true, and only a different
        ' cdFonteRecurso can make the row qualify.
        menSQL = menSQL & " LEFT JOIN PPACodigoAplicacao AS CA ON CA.idCodigoAplicacao = PCO.cdAplicacao"
        menSQL = menSQL & " JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID = PCO.ID_PRODUTO_FINANCEIRO"
        menSQL = menSQL & " WHERE PCO.ID_PRODUTO_FINANCEIRO = " & parId
        menSQL = menSQL & " AND PCO.cdContaContabil <> " & parCdContaContabil
        ' The parentheses group the two inequalities, so either a different source or a different
        ' application code is enough, while the remaining conditions still all apply.
        menSQL = menSQL & " AND (PCO.cdFonteRecurso <> " & parFonteRecurso
        menSQL = menSQL & " OR CA.cdAplicacao <> " & parCodigoAplicacao & ")"
        menSQL = menSQL & " AND PF.DT_ENCERRAMENTO IS NULL"
        menSQL = menSQL & " AND PCO.idSituacao = 0"
        ' Restricts each account to its most recent occurrence, so an older active entry does not
        ' count when a newer one exists; it also requires idSituacao 0 and a product with no
        ' closing date.
        menSQL = menSQL & " AND PCO.dtAlteracao = (SELECT MAX(A.dtAlteracao) FROM PPAPlanoContaOcorrencia AS A WHERE A.cdContaContabil = PCO.cdContaContabil)"

        Try
            If supConsultaSQL(menSQL, 512, parDatabasePPA, snpConsulta) Then
                ret = (snpConsulta.RecordCount > 0)
            End If
            Return ret
        Finally
            snpConsulta.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns one text line per other account linked to the product, formatted "account - level"
    ''' and each followed by vbNewLine; for example, account 1010 at level 3 gives "1010 - 3" and a
    ''' line break. With no matches the result is empty text.
    ''' </summary>
    Public Function ObterOutrasContasContabeisVinculadas(parId As Integer, parCdContaContabil As Integer, parSomenteAtivos As Boolean, parDatabasePPA As DAODatabase) As String Implements IProdutoFinanceiroDao.ObterOutrasContasContabeisVinculadas
        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim menRet As AutoStringBuilder = ""

        ' DISTINCT removes the duplicate account/level pairs that arise when one account has
        ' several occurrences for the same product.
        menSQL = menSQL & "SELECT DISTINCT PCO.cdContaContabil, PC.cdNivelContabil"
        menSQL = menSQL & " FROM PPAPlanoContaOcorrencia AS PCO"
        menSQL = menSQL & " JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID = PCO.ID_PRODUTO_FINANCEIRO"
        menSQL = menSQL & " JOIN PPAPlanoConta AS PC ON PC.cdContaContabil = PCO.cdContaContabil"
        menSQL = menSQL & " WHERE PCO.cdContaContabil <> " & parCdContaContabil
        menSQL = menSQL & " AND PF.ID = " & parId
        ' When only active links are wanted, each account must have idSituacao 0 on its latest
        ' occurrence, where "latest" looks only at changes dated in or before the
        ' ParametrosSistema.Exercicio year, so changes made in later years are ignored.
        If parSomenteAtivos Then
            menSQL = menSQL & " AND PCO.idSituacao = 0"
            menSQL = menSQL & " AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao)"
            menSQL = menSQL & "                          FROM PPAPlanoContaOcorrencia"
            menSQL = menSQL & "                         WHERE cdContaContabil = PCO.cdContaContabil"
            menSQL = menSQL & String.Format("                          AND YEAR(dtAlteracao) <= {0})", ParametrosSistema.Exercicio)
        End If
        Try
            ' A failed query call is passed to sugRepassaMensagemExcecaoBD before the reading loop
            ' is reached.
            If Not supConsultaSQL(menSQL, 512, parDatabasePPA, snpConsulta) Then
                sugRepassaMensagemExcecaoBD()
            End If
            Do While Not snpConsulta.EOF
                menRet = menRet & String.Format("{0} - {1}", snpConsulta("cdContaContabil").Value, snpConsulta("cdNivelContabil").Value)
                menRet = menRet & vbNewLine
                snpConsulta.MoveNext()
            Loop
            Return menRet
        Finally
            ' Close runs only when a recordset was actually assigned.
            If snpConsulta IsNot Nothing Then
                snpConsulta.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Verifica se existe a mesma conta contábil, porém com outro produto financeiro alocado com data de vigência maior do que o parâmetro
    ''' </summary>
    ''' <param name="parCdContaContabil">Código da conta contábil</param>
    ''' <param name="parVigencia">Data de vigência</param>
    ''' <param name="parDatabasePPA">Conexão da database PPA</param>
    ''' <returns>Se existe registro de retorno</returns>
    Public Function VerificarAlteracaoDeProdutoFinanceiro(parId As Integer, parCdContaContabil As Integer, parVigencia As Date, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarAlteracaoDeProdutoFinanceiro
        ' Returns whether the same account has any occurrence tied to a different product on a
        ' date other than parVigencia. The test uses inequality, so occurrences dated both before
        ' and after the given date count.
        Dim menSQL As AutoStringBuilder = ""

        menSQL = menSQL & "SELECT TOP 1 1"
        menSQL = menSQL & " FROM PPAPlanoContaOcorrencia AS PCO"
        menSQL = menSQL & " JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID = PCO.ID_PRODUTO_FINANCEIRO"
        menSQL = menSQL & String.Format(" WHERE PCO.cdContaContabil = {0}", parCdContaContabil)
        ' Only the date part of parVigencia is used, formatted by ToSqlComData, so the time of day
        ' does not affect the comparison.
        menSQL = menSQL & String.Format("   AND PCO.dtAlteracao <> {0}", CStr(parVigencia.ToSqlComData))
        menSQL = menSQL & String.Format("   AND PCO.ID_PRODUTO_FINANCEIRO <> {0}", parId)

        Return supExisteSQL(menSQL, 512, parDatabasePPA)
    End Function

#Region "Rotina de Encerramento de Inscrição no Banco"

    ''' <summary>
    ''' Recomputes the closing date of every product from the contábil views of the current exercise
    ''' database, whose name is ParametrosSistema.PrefixoSQL, then "CPE", then the exercise. It
    ''' returns False as soon as either UPDATE reports failure, and the second step is skipped when
    ''' the first fails.
    ''' </summary>
    Public Function AtualizarDataEncerramento(parDataBasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.AtualizarDataEncerramento

        ' First step: reopens every closed product that still appears in DATAVIEW_CONTA_CONTABIL
        ' by clearing its DT_ENCERRAMENTO.
        If Not supExecutaSQL("UPDATE PRODUTO_FINANCEIRO" &
                             "   SET DT_ENCERRAMENTO = NULL" &
                             String.Format(" FROM {0}CPE{1}.dbo.DATAVIEW_CONTA_CONTABIL Conta", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio) &
                             " WHERE Conta.ID_PRODUTO_FINANCEIRO = PRODUTO_FINANCEIRO.ID" &
                             "   AND PRODUTO_FINANCEIRO.DT_ENCERRAMENTO IS NOT NULL", 512, parDataBasePPA) Then
            Return False
        End If

        ' Second step: for products that are still open and have no row in
        ' DATAVIEW_CONTA_CONTABIL, sets DT_ENCERRAMENTO to their latest dtAlteracao within the
        ' exercise year, taken from DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO. A product reopened in
        ' the first step is still in DATAVIEW_CONTA_CONTABIL, so NOT EXISTS keeps it open; running
        ' the steps in the other order would close and then reopen it.
        If Not supExecutaSQL("UPDATE PRODUTO_FINANCEIRO" &
                             "   SET DT_ENCERRAMENTO = Conta.dtAlteracao" &
                             "  FROM " &
                             " (SELECT ID_PRODUTO_FINANCEIRO, MAX(dtAlteracao) dtAlteracao" &
                             String.Format("   FROM {0}CPE{1}.dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO Conta", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio) &
                             String.Format("  WHERE YEAR(dtAlteracao) = {0}", ParametrosSistema.Exercicio) &
                             "   GROUP BY ID_PRODUTO_FINANCEIRO) Conta" &
                             " WHERE Conta.ID_PRODUTO_FINANCEIRO = PRODUTO_FINANCEIRO.ID" &
                             "   AND PRODUTO_FINANCEIRO.DT_ENCERRAMENTO IS NULL" &
                             "   AND NOT EXISTS " &
                             " (SELECT 1" &
                             String.Format("   FROM {0}CPE{1}.dbo.DATAVIEW_CONTA_CONTABIL Conta", ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio) &
                             "  WHERE Conta.ID_PRODUTO_FINANCEIRO = PRODUTO_FINANCEIRO.ID)", 512, parDataBasePPA) Then
            Return False
        End If

        ' Reached only when both UPDATE statements report success.
        Return True
    End Function


    ''' <summary>
    ''' Returns True when occurrences reference the product with this CODIGO while that product's
    ''' bank account differs from the given one. A product whose ID_CONTA_BANCARIA is NULL fails the
    ''' inequality and yields False.
    ''' </summary>
    Public Function VerificarVinculoContaContabil(parCodigo As Integer, parContaBancariaId As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarVinculoContaContabil
        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim ret As Boolean = False

        menSQL = menSQL & "SELECT PCO.ID_PRODUTO_FINANCEIRO"
        menSQL = menSQL & " FROM PPAPlanoContaOcorrencia AS PCO"
        menSQL = menSQL & " JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID = PCO.ID_PRODUTO_FINANCEIRO"
        menSQL = menSQL & String.Format(" WHERE PF.CODIGO = {0}", parCodigo)
        ' Uses inequality against the stored account, so passing the product's own current account
        ' returns False even when occurrences exist.
        menSQL = menSQL & String.Format(" AND PF.ID_CONTA_BANCARIA <> {0}", parContaBancariaId)

        Try
            If supConsultaSQL(menSQL, 512, parDatabasePPA, snpConsulta) Then
                ret = (snpConsulta.RecordCount > 0)
            End If
            Return ret
        Finally
            snpConsulta.Close()
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Runs against parDatabaseMvto, not the PPA connection, and returns True when at least one
    ''' account qualifies (RecordCount above zero).
    ''' </summary>
    Public Function VerificarVinculoGrupoAssunto(parCodigoGrupoAssunto As Integer, parOrigemContaPlano As Integer,
                                                 parDatabaseMvto As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarVinculoGrupoAssunto
        Dim menSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim ret As Boolean = False

        ' Selects accounts with idTipoConta 'S' that are listed under the given group in
        ' DATAVIEW_GRUPO_ASSUNTO.
        menSQL = menSQL & "Select cdContaContabil "
        menSQL = menSQL & "From DATAVIEW_CONTA_CONTABIL PPAOCOR "
        menSQL = menSQL & "Where ( PPAOCOR.idTipoConta = 'S' "
        menSQL = menSQL & "        And ( EXISTS "                           ' vinculada ao grupo
        menSQL = menSQL & "              ( SELECT 1 "
        menSQL = menSQL & "               From DATAVIEW_GRUPO_ASSUNTO Grupo "
        menSQL = menSQL & String.Format("               Where Grupo.cdGrupoAssunto = {0} ", parCodigoGrupoAssunto)
        menSQL = menSQL & "                And Grupo.cdContaContabil = PPAOCOR.cdContaContabil "
        menSQL = menSQL & "              )"
        menSQL = menSQL & "            )"
        menSQL = menSQL & "        And Not EXISTS "                         ' e que a conta não seja pública TCE
        menSQL = menSQL & "        ( SELECT 1 "
        menSQL = menSQL & "         From DATAVIEW_CONTA_CONTABIL ContaOrigemTCE "
        menSQL = menSQL & "          Where ContaOrigemTCE.cdContaContabilPai = PPAOCOR.cdContaContabil "
        ' An account is excluded when any child account (one whose cdContaContabilPai is this
        ' account) has idOrigemConta equal to parOrigemContaPlano.
        menSQL = menSQL & String.Format("         And ContaOrigemTCE.idOrigemConta = {0} ", parOrigemContaPlano)
        menSQL = menSQL & "        )"
        menSQL = menSQL & "      ) "

        Try
            ' The result is False both when no account qualifies and when the query call reports
            ' failure.
            If supConsultaSQL(menSQL, 512, parDatabaseMvto, snpConsulta) Then
                ret = (snpConsulta.RecordCount > 0)
            End If
            Return ret
        Finally
            snpConsulta.Close()
        End Try
    End Function

End Class

' Data access for bank accounts stored in CONTA_BANCARIA, as an implementation of
' IContaBancariaDao. Each method builds SQL text in an AutoStringBuilder and runs it against the
' DAODatabase the caller passes in, through supConsultaSQL for reads or supExecutaSQL for writes.
' Reads share one column list, and each current row is mapped to a ContaBancaria. The class keeps
' no state between calls. The SQLs region returns query text without running it, so callers can
' execute it themselves.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Dados.Interfaces
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL
Public Class ContaBancariaDao
    Implements IContaBancariaDao

#Region " IDisposable Support "

    ''' <summary>
    ''' Empty, so disposing releases nothing here; it is Overridable so a subclass can add cleanup
    ''' that the public Dispose will reach.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Calls the overridable overload with True and then suppresses finalization, following the
        ' standard .NET dispose pattern.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Maps only the recordset's current row and does not move or close the recordset, so callers
    ''' loop with MoveNext and close it themselves. The two flag columns become True only when the
    ''' stored text is exactly "S"; any other value, such as "N" or "s", gives False.
    ''' </summary>
    Private Function ConverterRecordSetEmViewModel(ByVal snpConsulta As DAORecordset) As ContaBancaria
        Dim contaBancaria As New ContaBancaria
        contaBancaria.Id = snpConsulta("ID").Value
        contaBancaria.IdBanco = snpConsulta("ID_BANCO").Value
        contaBancaria.IdAgencia = snpConsulta("ID_AGENCIA").Value
        contaBancaria.ContaCorrente = snpConsulta("CONTA_CORRENTE").Value
        contaBancaria.ContaCorrenteDigito = snpConsulta("CONTA_CORRENTE_DIGITO").Value
        contaBancaria.AgenciaTC = snpConsulta("AGENCIA_TC").Value
        contaBancaria.ContaCorrenteTC = snpConsulta("CONTA_CORRENTE_TC").Value
        contaBancaria.FormularioCheque = snpConsulta("ID_FORMULARIO_CHEQUE").Value
        contaBancaria.CodigoSequenciaCheque = snpConsulta("CODIGO_SEQUENCIA_CHEQUE").Value
        contaBancaria.ProximoCheque = snpConsulta("PROXIMO_CHEQUE").Value
        contaBancaria.ContaConvenio = CStr(snpConsulta("CONTA_CONVENIO").Value) = "S"
        contaBancaria.NumeroConvenio = snpConsulta("NUMERO_CONVENIO").Value
        contaBancaria.ContaRecursoFederal = CStr(snpConsulta("CONTA_RECURSO_FEDERAL").Value) = "S"

        Return contaBancaria
    End Function

    ''' <summary>
    ''' The column order here must match the VALUES order in Adicionar, because the INSERT pairs
    ''' columns with values by position. The last column has no trailing comma, so the list can be
    ''' followed directly by " FROM" or ")". Pass False for the INSERT, since Adicionar supplies no
    ''' ID value.
    ''' </summary>
    Private Function CamposContaBancaria(ByVal parIncluirId As Boolean) As String
        Dim strSQL As AutoStringBuilder
        strSQL = ""
        If parIncluirId Then strSQL += "CONTA_BANCARIA.ID, "
        strSQL += "CONTA_BANCARIA.ID_BANCO, "
        strSQL += "CONTA_BANCARIA.ID_AGENCIA, "
        strSQL += "CONTA_BANCARIA.CONTA_CORRENTE, "
        strSQL += "CONTA_BANCARIA.CONTA_CORRENTE_DIGITO, "
        strSQL += "CONTA_BANCARIA.AGENCIA_TC, "
        strSQL += "CONTA_BANCARIA.CONTA_CORRENTE_TC, "
        strSQL += "CONTA_BANCARIA.ID_FORMULARIO_CHEQUE, "
        strSQL += "CONTA_BANCARIA.CODIGO_SEQUENCIA_CHEQUE, "
        strSQL += "CONTA_BANCARIA.PROXIMO_CHEQUE, "
        strSQL += "CONTA_BANCARIA.CONTA_CONVENIO, "
        strSQL += "CONTA_BANCARIA.NUMERO_CONVENIO, "
        strSQL += "CONTA_BANCARIA.CONTA_RECURSO_FEDERAL"
        Return strSQL
    End Function

#End Region

#Region "Consultar"

    ''' <summary>
    ''' Returns the first matching account, or Nothing when the query returns no row or
    ''' supConsultaSQL returns False.
    ''' </summary>
    Public Function Obter(ByVal parBanco As Integer, _
                          ByVal parAgencia As Integer, _
                          ByVal parContaCorrente As String, _
                          ByVal parDataBasePPA As DAODatabase) As ContaBancaria Implements IContaBancariaDao.Obter
        Dim strSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim contaBancaria As ContaBancaria

        strSQL += "SELECT "
        strSQL += CamposContaBancaria(True)
        strSQL += " FROM CONTA_BANCARIA"
        strSQL += " WHERE ID_BANCO = " & parBanco
        strSQL += " AND ID_AGENCIA = " & parAgencia
        ' The account number is compared numerically on both sides, so leading zeros do not
        ' matter: "000123" matches a stored "123". CLng throws if parContaCorrente is not numeric.
        strSQL += " AND CAST(CONTA_CORRENTE AS BIGINT) = " & CLng(parContaCorrente)

        If supConsultaSQL(strSQL, 512, parDataBasePPA, snpConsulta) AndAlso Not snpConsulta.EOF Then
            contaBancaria = ConverterRecordSetEmViewModel(snpConsulta)
        Else
            snpConsulta.Close()
            contaBancaria = Nothing
        End If

        Return contaBancaria
    End Function

    ''' <summary>
    ''' Looks up a single account by its primary key and returns Nothing when no row comes back.
    ''' </summary>
    Public Function ObterPorId(ByVal parId As Integer, _
                               ByVal parDataBasePPA As DAODatabase) As ContaBancaria Implements IContaBancariaDao.ObterPorId
        Dim strSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim contaBancaria As ContaBancaria

        strSQL += "SELECT "
        strSQL += CamposContaBancaria(True)
        strSQL += " FROM CONTA_BANCARIA"
        strSQL += " WHERE ID = " & parId

        If supConsultaSQL(strSQL, 512, parDataBasePPA, snpConsulta) AndAlso Not snpConsulta.EOF Then
            contaBancaria = ConverterRecordSetEmViewModel(snpConsulta)
        Else
            snpConsulta.Close()
            contaBancaria = Nothing
        End If

        Return contaBancaria
    End Function

    ''' <summary>
    ''' Finds the account through PRODUTO_FINANCEIRO.ID_CONTA_BANCARIA for the given product ID.
    ''' Returns Nothing when the product is missing or has no row.
    ''' </summary>
    Public Function ObterPorProdutoFinanceiro(ByVal parProdutoFinanceiro As Integer, _
                                              ByVal parDataBasePPA As DAODatabase) As ContaBancaria Implements IContaBancariaDao.ObterPorProdutoFinanceiro
        Dim strSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim contaBancaria As ContaBancaria

        strSQL += "SELECT "

        strSQL += CamposContaBancaria(True)
        strSQL += " FROM CONTA_BANCARIA"
        strSQL += " WHERE ID IN ( "
        strSQL += " SELECT ID_CONTA_BANCARIA FROM PRODUTO_FINANCEIRO "
        strSQL += " WHERE ID = " & parProdutoFinanceiro & ")"

        If supConsultaSQL(strSQL, 512, parDataBasePPA, snpConsulta) AndAlso Not snpConsulta.EOF Then
            contaBancaria = ConverterRecordSetEmViewModel(snpConsulta)
        Else
            snpConsulta.Close()
            contaBancaria = Nothing
        End If

        Return contaBancaria
    End Function

    ''' <summary>
    ''' Returns every account with this numeric account number across banks and agencies, and an
    ''' empty list when none match. The inner joins leave out accounts whose bank or agency row is
    ''' missing.
    ''' </summary>
    Public Function ObterPorContaCorrente(ByVal parContaCorrente As String, _
                                          ByVal parAgenciaAtiva As Boolean, _
                                          ByVal parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria) Implements IContaBancariaDao.ObterPorContaCorrente
        Dim strSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim listaContasBancarias As New List(Of ContaBancaria)

        strSQL += "SELECT "
        strSQL += CamposContaBancaria(True)
        strSQL += " FROM CONTA_BANCARIA"
        strSQL += " JOIN PPABANCO ON PPABANCO.ID = CONTA_BANCARIA.ID_BANCO"
        strSQL += " JOIN PPAAGENCIA ON PPAAGENCIA.ID = CONTA_BANCARIA.ID_AGENCIA"
        strSQL += " WHERE CAST(CONTA_CORRENTE AS BIGINT) = " & CLng(parContaCorrente)

        ' When parAgenciaAtiva is True, accounts at agencies not flagged 'S' are excluded.
        If parAgenciaAtiva Then
            strSQL += " AND PPAAGENCIA.ATIVO = 'S'"
        End If

        If supConsultaSQL(strSQL, 512, parDataBasePPA, snpConsulta) Then
            While Not snpConsulta.EOF
                listaContasBancarias.Add(ConverterRecordSetEmViewModel(snpConsulta))
                snpConsulta.MoveNext()
            End While
        End If
        snpConsulta.Close()

        Return listaContasBancarias
    End Function

    ''' <summary>
    ''' Loads every row of CONTA_BANCARIA with no filter; WHERE 1 = 1 adds nothing to the result.
    ''' </summary>
    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria) Implements IContaBancariaDao.ObterTodas
        Dim strSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim listaContasBancarias As New List(Of ContaBancaria)

        strSQL += "SELECT "
        strSQL += CamposContaBancaria(True)
        strSQL += " FROM CONTA_BANCARIA "
        strSQL += " WHERE 1 = 1"

        If supConsultaSQL(strSQL, 512, parDataBasePPA, snpConsulta) Then
            While Not snpConsulta.EOF
                listaContasBancarias.Add(ConverterRecordSetEmViewModel(snpConsulta))
                snpConsulta.MoveNext()
            End While
        End If
        snpConsulta.Close()

        Return listaContasBancarias
    End Function

    ''' <summary>
    ''' Each filter is added only when its argument is set: codes above zero, or a non-blank account
    ''' number. Called as (0, 0, "") it returns all accounts that have a bank and an agency row. The
    ''' bank and agency filters compare the cdBanco and cdAgencia codes, not the ID columns.
    ''' </summary>
    Public Function ObterTodas(parCodigoBanco As Integer, parCodigoAgencia As Integer, parNumeroContaBancaria As String, parDataBasePPA As DAODatabase) As ICollection(Of ContaBancaria) Implements IContaBancariaDao.ObterTodas
        Dim strSQL As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim listaContasBancarias As New List(Of ContaBancaria)

        strSQL += "SELECT "
        strSQL += CamposContaBancaria(True)
        strSQL += " FROM CONTA_BANCARIA "
        strSQL += " INNER JOIN PPABanco ON (PPABanco.ID = CONTA_BANCARIA.ID_BANCO)"
        strSQL += " INNER JOIN PPAAgencia ON (PPAAgencia.ID = CONTA_BANCARIA.ID_AGENCIA)"
        strSQL += " WHERE 1 = 1"

        If (parCodigoBanco > 0) Then
            strSQL += String.Format(" AND PPABanco.cdBanco = {0}", parCodigoBanco)
        End If

        If (parCodigoAgencia > 0) Then
            strSQL += String.Format(" AND PPAAgencia.cdAgencia = {0}", parCodigoAgencia)
        End If

        ' The account number is compared as exact text here rather than cast to BIGINT, so "0123"
        ' does not match a stored "123".
        If (Not String.IsNullOrWhiteSpace(parNumeroContaBancaria)) Then
            strSQL += String.Format(" AND CONTA_BANCARIA.CONTA_CORRENTE = {0}", parNumeroContaBancaria.ToSqlComString)
        End If

        strSQL += " ORDER BY PPAAgencia.cdBanco, PPAAgencia.cdAgencia, CONTA_BANCARIA.CONTA_CORRENTE"

        If supConsultaSQL(strSQL, 512, parDataBasePPA, snpConsulta) Then
            While Not snpConsulta.EOF
                listaContasBancarias.Add(ConverterRecordSetEmViewModel(snpConsulta))
                snpConsulta.MoveNext()
            End While
        End If
        snpConsulta.Close()

        Return listaContasBancarias
    End Function
#End Region

#Region "Manutenção"

    ''' <summary>
    ''' Returns supExecutaSQL's result for the INSERT. The values are written in the same order as
    ''' CamposContaBancaria(False).
    ''' </summary>
    Public Function Adicionar(ByVal parContaBancaria As ContaBancaria, _
                              ByVal parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.Adicionar
        Dim strSQL As AutoStringBuilder

        strSQL = ""
        strSQL += "INSERT INTO CONTA_BANCARIA ("
        strSQL += CamposContaBancaria(False)
        strSQL += ") VALUES ("
        strSQL += parContaBancaria.IdBanco & ","
        strSQL += parContaBancaria.IdAgencia & ","
        strSQL += parContaBancaria.ContaCorrente.ToSqlComString & ","
        strSQL += parContaBancaria.ContaCorrenteDigito.ToSqlComString & ","
        strSQL += parContaBancaria.AgenciaTC.ToSqlComString & ","
        strSQL += parContaBancaria.ContaCorrenteTC.ToSqlComString & ","
        ' A FormularioCheque of 0 is written as NULL, so 0 stands for "no cheque form".
        strSQL += If(parContaBancaria.FormularioCheque = 0, "NULL", parContaBancaria.FormularioCheque) & ","
        strSQL += parContaBancaria.CodigoSequenciaCheque & ","
        strSQL += parContaBancaria.ProximoCheque & ","
        ' Booleans are stored as "S" or "N", which is the reverse of the = "S" test in
        ' ConverterRecordSetEmViewModel.
        strSQL += CStr(If(parContaBancaria.ContaConvenio, "S", "N")).ToSqlComString & ","
        strSQL += parContaBancaria.NumeroConvenio.ToSqlComString & ","
        strSQL += CStr(If(parContaBancaria.ContaRecursoFederal, "S", "N")).ToSqlComString
        strSQL += ") "

        Return supExecutaSQL(strSQL, 512, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Overwrites every column of the row whose ID equals parContaBancaria.Id, so any field left
    ''' unset on the object is written over. It uses the same FormularioCheque 0-to-NULL rule and
    ''' the same S/N encoding as Adicionar.
    ''' </summary>
    Public Function Atualizar(ByVal parContaBancaria As ContaBancaria, _
                              ByVal parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.Atualizar
        Dim strSQL As AutoStringBuilder = ""

        strSQL += "UPDATE CONTA_BANCARIA SET "
        strSQL += "ID_BANCO = " & parContaBancaria.IdBanco & ", "
        strSQL += "ID_AGENCIA = " & parContaBancaria.IdAgencia & ", "
        strSQL += "CONTA_CORRENTE = " & parContaBancaria.ContaCorrente.ToSqlComString & ", "
        strSQL += "CONTA_CORRENTE_DIGITO = " & parContaBancaria.ContaCorrenteDigito.ToSqlComString & ", "
        strSQL += "AGENCIA_TC = " & parContaBancaria.AgenciaTC.ToSqlComString & ", "
        strSQL += "CONTA_CORRENTE_TC = " & parContaBancaria.ContaCorrenteTC.ToSqlComString & ", "
        strSQL += "ID_FORMULARIO_CHEQUE = " & If(parContaBancaria.FormularioCheque = 0, "NULL", parContaBancaria.FormularioCheque) & ", "
        strSQL += "CODIGO_SEQUENCIA_CHEQUE = " & parContaBancaria.CodigoSequenciaCheque & ", "
        strSQL += "PROXIMO_CHEQUE = " & parContaBancaria.ProximoCheque & ", "
        strSQL += "CONTA_CONVENIO = " & CStr(If(parContaBancaria.ContaConvenio, "S", "N")).ToSqlComString & ", "
        strSQL += "NUMERO_CONVENIO = " & parContaBancaria.NumeroConvenio.ToSqlComString & ", "
        strSQL += "CONTA_RECURSO_FEDERAL = " & CStr(If(parContaBancaria.ContaRecursoFederal, "S", "N")).ToSqlComString & " "
        strSQL += "WHERE ID = " & parContaBancaria.Id

        Return supExecutaSQL(strSQL, 512, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Deletes by bank ID, agency ID and account number as exact text, so the stored form,
    ''' including any leading zeros, must be passed in.
    ''' </summary>
    Public Function Remover(ByVal parBanco As Integer, _
                            ByVal parAgencia As Integer, _
                            ByVal parContaCorrente As String, _
                            ByVal parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.Remover
        Dim strSQL As AutoStringBuilder

        strSQL = ""
        strSQL += "DELETE FROM CONTA_BANCARIA"
        strSQL += " WHERE ID_BANCO = " & parBanco
        strSQL += " AND ID_AGENCIA = " & parAgencia
        ' Single quotes are doubled so that a quote in the account number stays inside the SQL
        ' string literal.
        strSQL += " AND CONTA_CORRENTE = '" & Replace(parContaCorrente, "'", "''") & "'"

        Return supExecutaSQL(strSQL, 512, parDatabasePPA)
    End Function

#End Region

#Region "SQLs"

    ''' <summary>
    ''' Base listing query shared by the public builders. The LEFT JOIN keeps accounts that have no
    ''' financial product, and DISTINCT collapses the duplicate rows an account gets when several
    ''' products point to it. It ends with WHERE 1 = 1 and no ORDER BY, so callers can append " AND
    ''' ..." filters and then their own ordering.
    ''' </summary>
    Private Function ObterSQLConsulta() As String
        Dim strSQL As AutoStringBuilder = ""

        strSQL += "SELECT DISTINCT CONTA_BANCARIA.ID,"
        strSQL += " PPABANCO.ID AS IdBanco, PPAAGENCIA.ID AS IdAgencia,"
        strSQL += " PPABANCO.CDBANCO AS CODIGO_BANCO, PPAAGENCIA.CDAGENCIA AS CODIGO_AGENCIA,"
        strSQL += " CONTA_CORRENTE AS CONTACORRENTE, CONTA_CORRENTE_DIGITO AS CONTACORRENTEDIGITO"
        strSQL += " FROM CONTA_BANCARIA"
        strSQL += " LEFT JOIN PRODUTO_FINANCEIRO ON PRODUTO_FINANCEIRO.ID_CONTA_BANCARIA = CONTA_BANCARIA.ID"
        strSQL += " JOIN PPABANCO ON PPABANCO.ID = CONTA_BANCARIA.ID_BANCO"
        strSQL += " JOIN PPAAGENCIA ON PPAAGENCIA.ID = CONTA_BANCARIA.ID_AGENCIA"
        strSQL += " WHERE 1 = 1"

        Return strSQL
    End Function

    ''' <summary>
    ''' Filters with a value of zero or less are skipped. For example, (341, 0, True, 0) appends "
    ''' AND PPABANCO.CDBANCO = 341 AND PPAAGENCIA.ATIVO = 'S'". A TIPO filter on the left-joined
    ''' product table drops accounts that have no product.
    ''' </summary>
    Public Function ObterSQLConsulta(parCodigoBanco As Integer, parCodigoAgencia As Integer, parAgenciaAtiva As Boolean, parTipoProdutoFinanceiro As Integer) As String Implements IContaBancariaDao.ObterSQLConsulta
        Dim strSQL As AutoStringBuilder

        strSQL = ObterSQLConsulta()

        If parTipoProdutoFinanceiro > 0 Then strSQL += " AND PRODUTO_FINANCEIRO.TIPO = " & parTipoProdutoFinanceiro
        If parCodigoBanco > 0 Then strSQL += " AND PPABANCO.CDBANCO = " & parCodigoBanco
        If parCodigoAgencia > 0 Then strSQL += " AND PPAAGENCIA.CDAGENCIA = " & parCodigoAgencia
        If parAgenciaAtiva Then strSQL += " AND PPAAGENCIA.ATIVO = 'S'"

        ' ORDER BY must come last because the base query leaves the WHERE clause open for filters.
        strSQL += " ORDER BY PPABANCO.CDBANCO, PPAAGENCIA.CDAGENCIA, CONTA_CORRENTE"

        Return strSQL
    End Function

    ''' <summary>
    ''' A blank account number returns every account. The active-agency filter is applied only when
    ''' an account number is given, so (" ", True) still includes inactive agencies.
    ''' </summary>
    Public Function ObterSQLConsultaPorContaCorrente(parContaCorrente As String, parAgenciaAtiva As Boolean) As String Implements IContaBancariaDao.ObterSQLConsultaPorContaCorrente
        Dim strSQL As AutoStringBuilder

        strSQL = ObterSQLConsulta()

        If Not String.IsNullOrWhiteSpace(parContaCorrente) Then
            ' Numeric comparison, as in Obter: "00123" becomes 123. CLng throws on non-numeric
            ' text.
            strSQL += " AND CAST(CONTA_CORRENTE AS BIGINT) = " & CLng(parContaCorrente)

            If parAgenciaAtiva Then strSQL += " AND PPAAGENCIA.ATIVO = 'S'"
        End If

        strSQL += " ORDER BY PPABANCO.CDBANCO, PPAAGENCIA.CDAGENCIA, CONTA_CORRENTE"

        Return strSQL
    End Function

    ''' <summary>
    ''' Lists only accounts that have at least one financial product with a row in the
    ''' DATAVIEW_CONTA_CONTABIL view, because every join here is an inner join. The view is read
    ''' from the database name built by fugObterStringNomeBancoOutroExercicio from the system
    ''' parameters.
    ''' </summary>
    Public Function ObterSQLConsultaComContaContabil(parCodigoBanco As Integer, parCodigoAgencia As Integer, parListaUgs As String) As String Implements IContaBancariaDao.ObterSQLConsultaComContaContabil
        Dim strSQL As AutoStringBuilder = ""

        strSQL += "SELECT DISTINCT CB.ID AS Id"
        strSQL += "     , PPABANCO.cdBanco as CODIGO_BANCO"
        strSQL += "     , PPABANCO.ID AS IdBanco"
        strSQL += "     , PPAAgencia.cdAgencia as CODIGO_AGENCIA"
        strSQL += "     , PPAAGENCIA.ID AS IdAgencia"
        strSQL += "     , CB.CONTA_CORRENTE AS CONTACORRENTE"
        strSQL += "     , CB.CONTA_CORRENTE_DIGITO AS CONTACORRENTEDIGITO"
        strSQL += " FROM CONTA_BANCARIA AS CB"
        strSQL += "  INNER JOIN PPABANCO ON PPABANCO.ID = CB.ID_BANCO"
        strSQL += "  INNER JOIN PPAAGENCIA ON PPAAGENCIA.ID = CB.ID_AGENCIA"
        strSQL += "  INNER JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID_CONTA_BANCARIA = CB.ID"
        strSQL += String.Format(" INNER JOIN {0}DATAVIEW_CONTA_CONTABIL Conta ON (Conta.ID_PRODUTO_FINANCEIRO = PF.ID)", FuncoesGerais.fugObterStringNomeBancoOutroExercicio(ParametrosSistema.PrefixoSQL, ParametrosSistema.Exercicio, "CPE"))
        strSQL += "  WHERE 1 = 1"

        If parCodigoBanco > 0 Then
            strSQL += " AND PPABANCO.CDBANCO = " & parCodigoBanco
        End If

        If parCodigoAgencia > 0 Then
            strSQL += " AND PPAAGENCIA.CDAGENCIA = " & parCodigoAgencia
        End If

        ' parListaUgs is inserted right after IN, so it must already include its parentheses, for
        ' example "(10, 20)". Rows with cdUGVinculada = 9999 are kept whatever the list contains.
        If Not String.IsNullOrWhiteSpace(parListaUgs) Then
            strSQL += String.Format(" AND (Conta.cdUGVinculada = 9999 OR Conta.cdUGVinculada IN {0})", parListaUgs)
        End If

        strSQL += " ORDER BY PPABANCO.CDBANCO, PPAAGENCIA.CDAGENCIA, CB.CONTA_CORRENTE"

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns one "CODIGO - DESCRICAO" line per linked product, each ending with a newline. Two
    ''' products give "1 - A" &amp; vbNewLine &amp; "2 - B" &amp; vbNewLine. With none, nothing is
    ''' appended to the builder.
    ''' </summary>
    Public Function ObterProdutoFinanceiroVinculado(ByVal parBanco As Integer, _
                                                    ByVal parAgencia As Integer, _
                                                    ByVal parContaCorrente As String, _
                                                    ByVal parDatabasePPA As DAODatabase) As String Implements IContaBancariaDao.ObterProdutoFinanceiroVinculado
        Dim strProdutos As AutoStringBuilder = ""
        Dim lSql As AutoStringBuilder = ""
        Dim snpConsulta As DAORecordset = Nothing

        lSql = " SELECT PF.CODIGO, PF.DESCRICAO" + _
               "  FROM CONTA_BANCARIA AS CB" + _
               "  JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID_CONTA_BANCARIA = CB.ID" + _
               " WHERE ID_BANCO = " & parBanco & _
               "   AND ID_AGENCIA = " & parAgencia & _
               "   AND CAST(CONTA_CORRENTE AS BIGINT) = " & CLng(parContaCorrente)

        ' When the query fails, no lines are added.
        If supConsultaSQL(lSql, 512, parDatabasePPA, snpConsulta) Then
            While Not snpConsulta.EOF
                strProdutos += String.Format("{0} - {1}", snpConsulta("CODIGO").Value, snpConsulta("DESCRICAO").Value)
                strProdutos += vbNewLine

                snpConsulta.MoveNext()
            End While

        End If

        snpConsulta.Close()

        Return strProdutos
    End Function

    ''' <summary>
    ''' Returns True when no product-linked row for this bank, agency and numeric account number has
    ''' an AGENCIA_TC or CONTA_CORRENTE_TC different from the given values. An account with no
    ''' linked product also yields True. result stays False if supConsultaSQL returns False.
    ''' </summary>
    Public Function VerificarConsistenciaDadosTcDeContaVinculadaProdutoFinanceiro(ByVal parBanco As Integer, _
                                                                                  ByVal parAgencia As Integer, _
                                                                                  ByVal parContaCorrente As String, _
                                                                                  ByVal parAgenciaTC As String, _
                                                                                  ByVal parContaCorrenteTC As String, _
                                                                                  ByVal parDatabasePPA As DAODatabase) As Boolean Implements IContaBancariaDao.VerificarConsistenciaDadosTcDeContaVinculadaProdutoFinanceiro
        Dim result As Boolean
        Dim rst As DAORecordset = Nothing
        Dim lSql As AutoStringBuilder = ""

        ' Under SQL's comparison rules, a row whose TC column is NULL does not satisfy <>, so it
        ' is not counted as a mismatch.
        lSql = "SELECT CB.*" + _
               " FROM CONTA_BANCARIA AS CB" + _
               " JOIN PRODUTO_FINANCEIRO AS PF ON PF.ID_CONTA_BANCARIA = CB.ID" + _
               " WHERE ID_BANCO = " & parBanco & _
               " AND ID_AGENCIA = " & parAgencia & _
               " AND CAST(CONTA_CORRENTE AS BIGINT) = " & CLng(parContaCorrente) & _
               " AND (AGENCIA_TC <> '" & Replace(parAgenciaTC, "'", "''") & "'" & _
               " OR CONTA_CORRENTE_TC <> '" & Replace(parContaCorrenteTC, "'", "''") & "')"

        If supConsultaSQL(lSql, 512, parDatabasePPA, rst) Then
            result = rst.RecordCount = 0
        End If

        rst.Close()

        Return result
    End Function

#End Region

End Class

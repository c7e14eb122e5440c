' Reads and writes bank agency records in the PPAAGENCIA table. Each call runs against the
' DAODatabase passed in, and the class shows no fields, so it holds no connection or other state
' between calls. Every read builds SQL text, runs it with supConsultaSQL into a DAORecordset, and
' turns each row into an Agencia through ConverterRecordSetEmViewModel. Every write builds INSERT,
' UPDATE or DELETE text and returns the Boolean from supExecutaSQL. ObterPorBairroEBanco is the
' exception: it returns its SELECT text without running it.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class AgenciaDAO
    Implements IAgenciaDAO
    ''' <summary>
    ''' Finalization is the only thing suppressed here, because the class declares no fields and
    ''' closes each recordset inside the method that opened it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#Region "Métodos Auxiliares"
    ''' <summary>
    ''' Maps the current row of the recordset without moving the cursor, so callers must call
    ''' MoveNext themselves. Columns are read by name, which means any query passed in must return
    ''' every column listed here; the SELECT * queries in this class do.
    ''' </summary>
    Private Function ConverterRecordSetEmViewModel(ByVal snpConsulta As DAORecordset) As Dominio.Agencia
        Dim AgenciaVM As New Dominio.Agencia With {
            .Id = snpConsulta.Fields("ID").Value,
            .CodigoBacen = snpConsulta.Fields("cdBanco").Value,
            .Codigo = snpConsulta.Fields("cdAgencia").Value,
            .Digito = snpConsulta.Fields("dgAgencia").Value,
            .Ativo = IIf(snpConsulta.Fields("Ativo").Value = StringEnum.GetStringValue(StringEnum.Simples.Sim), True, False),
            .AnoCriacao = snpConsulta.Fields("dtAnoCriacao").Value,
            .Nome = snpConsulta.Fields("nmAgencia").Value,
            .cdAgenciaTC = snpConsulta.Fields("cdAgenciaTC").Value,
            .idOperacao = snpConsulta.Fields("idOperacao").Value,
            .ID_PPABAIRRO = snpConsulta.Fields("ID_PPABAIRRO").Value,
            .ID_PPABANCO = snpConsulta.Fields("ID_PPABANCO").Value,
            .Tipo = snpConsulta.Fields("TIPO").Value,
            .IdAgenciaBacen = If(VB6VariantMethods.IsNull6(snpConsulta.Fields("ID_AGENCIA_BACEN").Value),
                                0,
                                snpConsulta.Fields("ID_AGENCIA_BACEN").Value),
            .IdPostoAtendimentoBacen = If(VB6VariantMethods.IsNull6(snpConsulta.Fields("ID_POSTO_ATENDIMENTO_BACEN").Value),
                                0,
                                snpConsulta.Fields("ID_POSTO_ATENDIMENTO_BACEN").Value)
        }
        Return AgenciaVM
    End Function

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Returns every agency, ordered first by cdBanco and then by cdAgencia. On an exception while
    ''' rows are read, the error goes to sugRepassaMensagemExcecao and the result is Nothing rather
    ''' than a partial list.
    ''' </summary>
    Public Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of Dominio.Agencia) Implements IAgenciaDAO.ObterTodos
        Dim snpConsulta As DAORecordset = Nothing
        Dim ListaAgencias As New List(Of Dominio.Agencia)

        If Not supConsultaSQL("SELECT * FROM PPAAGENCIA" &
                              " ORDER BY cdBanco, cdAgencia", 512, parDataBasePA, snpConsulta) Then
            Call sugRepassaMensagemExcecao("Não foi possível obter a lista de agências.")
        End If
        Try
            ' Walks the recordset from its first row until EOF, adding one mapped Agencia per row.
            ' An empty table gives an empty list, not Nothing.
            Do Until snpConsulta.EOF
                ListaAgencias.Add(ConverterRecordSetEmViewModel(snpConsulta))
                snpConsulta.MoveNext()
            Loop
            Return ListaAgencias
        Catch ex As Exception
            Call sugRepassaMensagemExcecao(ex)
            Return Nothing
        Finally
            ' Closing in Finally runs on both the normal return and the Catch path, so the
            ' recordset is released before the caller sees the list or Nothing.
            snpConsulta.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same loop and error handling as ObterTodos, but keeps only agencies referenced by at least
    ''' one CONTA_BANCARIA row.
    ''' </summary>
    Public Function ObterTodosVinculadosContasBancarias(parDataBasePA As DAODatabase) As ICollection(Of Agencia) Implements IAgenciaDAO.ObterTodosVinculadosContasBancarias
        Dim snpConsulta As DAORecordset = Nothing
        Dim ListaAgencias As New List(Of Agencia)
        ' EXISTS is used instead of a join, so an agency with several accounts still appears once.
        ' For example, three accounts on agency ID 10 still give one entry for it.
        If Not supConsultaSQL("SELECT * FROM PPAAGENCIA" +
                              " WHERE EXISTS (SELECT 1 FROM CONTA_BANCARIA Conta WHERE Conta.ID_AGENCIA = PPAAgencia.ID)" +
                              " ORDER BY cdBanco, cdAgencia", 512, parDataBasePA, snpConsulta) Then
            Call sugRepassaMensagemExcecao("Não foi possível obter a lista de agências.")
        End If
        Try
            Do Until snpConsulta.EOF
                ListaAgencias.Add(ConverterRecordSetEmViewModel(snpConsulta))
                snpConsulta.MoveNext()
            Loop
            Return ListaAgencias
        Catch ex As Exception
            Call sugRepassaMensagemExcecao(ex)
            Return Nothing
        Finally
            snpConsulta.Close()
        End Try
    End Function

    ''' <summary>
    ''' Filters on the cdBanco code column, whereas ObterPorBanco filters on the ID_PPABANCO key.
    ''' The ORDER BY still lists cdBanco, but with one bank it effectively orders by cdAgencia
    ''' alone.
    ''' </summary>
    Function ObterPorCodigoBanco(parCodigoBanco As Short, parDataBasePA As DAODatabase) As ICollection(Of Agencia) Implements IAgenciaDAO.ObterPorCodigoBanco
        Dim snpConsulta As DAORecordset = Nothing
        Dim ListaAgencias As New List(Of Agencia)
        If Not supConsultaSQL("SELECT * FROM PPAAGENCIA" &
                              " WHERE cdBanco = " & CStr(parCodigoBanco) &
                              " ORDER BY cdBanco, cdAgencia", 512, parDataBasePA, snpConsulta) Then
            Call sugRepassaMensagemExcecao("Não foi possível obter a lista de agências.")
        End If
        Try
            Do Until snpConsulta.EOF
                ListaAgencias.Add(ConverterRecordSetEmViewModel(snpConsulta))
                snpConsulta.MoveNext()
            Loop
            Return ListaAgencias
        Catch ex As Exception
            Call sugRepassaMensagemExcecao(ex)
            Return Nothing
        Finally
            snpConsulta.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the agencies whose ID_PPABANCO matches parIdBanco. A bank with no agencies yields an
    ''' empty list.
    ''' </summary>
    Public Function ObterPorBanco(parIdBanco As Integer, parDataBasePA As DAODatabase) As ICollection(Of Agencia) Implements IAgenciaDAO.ObterPorBanco
        Dim snpConsulta As DAORecordset = Nothing
        Dim ListaAgencias As New List(Of Agencia)

        If Not supConsultaSQL("SELECT * FROM PPAAGENCIA" &
                              " WHERE ID_PPABANCO = " & CStr(parIdBanco) &
                              " ORDER BY cdBanco, cdAgencia", 512, parDataBasePA, snpConsulta) Then
            Call sugRepassaMensagemExcecao("Não foi possível obter a lista de agências.")
        End If
        Try
            Do Until snpConsulta.EOF
                ListaAgencias.Add(ConverterRecordSetEmViewModel(snpConsulta))
                snpConsulta.MoveNext()
            Loop
            Return ListaAgencias
        Catch ex As Exception
            Call sugRepassaMensagemExcecao(ex)
            Return Nothing
        Finally
            snpConsulta.Close()
        End Try
    End Function

    ' Retorna uma instância de <Agencia> correspondente aos Códigos passados 
    ' por parâmetro.
    Function ObterAgencia(parCdBanco As Short,
                              parcdAgencia As Short,
                              parDataBasePA As DAODatabase
                              ) As Agencia Implements IAgenciaDAO.ObterAgencia
        ' Returns Nothing both when supConsultaSQL reports failure and when no row matches.
        ' Callers therefore cannot tell those two cases apart from the result.
        Dim snpConsulta As DAORecordset = Nothing
        If Not supConsultaSQL(" SELECT * FROM PPAAgencia" &
                              " WHERE CdBanco = " & CStr(parCdBanco) &
                              "   AND CdAgencia = " & CStr(parcdAgencia),
                              512,
                              parDataBasePA,
                              snpConsulta
                              ) Then
            Return Nothing
        Else
            Try
                ' Only the first row is mapped; if more rows share the same bank and agency codes,
                ' the rest are ignored.
                If Not snpConsulta.EOF Then
                    Return ConverterRecordSetEmViewModel(snpConsulta)
                Else
                    Return Nothing
                End If
            Finally
                If snpConsulta IsNot Nothing Then snpConsulta.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Lookup by primary key ID. It follows the same rules as the code-based overload: Nothing on
    ''' query failure or no match, and the recordset is closed in Finally.
    ''' </summary>
    Function ObterAgencia(parID As Integer,
                              parDataBasePA As DAODatabase
                              ) As Agencia Implements IAgenciaDAO.ObterAgencia
        Dim snpConsulta As DAORecordset = Nothing
        If Not supConsultaSQL(" SELECT * FROM PPAAgencia" &
                              $" WHERE ID = {parID}",
                              512,
                              parDataBasePA,
                              snpConsulta
                              ) Then
            Return Nothing
        Else
            Try
                If Not snpConsulta.EOF Then
                    Return ConverterRecordSetEmViewModel(snpConsulta)
                Else
                    Return Nothing
                End If
            Finally
                If snpConsulta IsNot Nothing Then snpConsulta.Close()
            End Try
        End If
    End Function

    Function ObterPorPostoAtendimento(parIdPostoAtendimento As Integer, parDatabasePA As DAODatabase) As Agencia Implements IAgenciaDAO.ObterPorPostoAtendimento
        Dim snpConsulta As DAORecordset = Nothing
        ' GetHashCode on the TipoAgenciaBancaria value supplies its numeric value for the TIPO
        ' filter. Only rows of the PostoAtendimento type whose ID_POSTO_ATENDIMENTO_BACEN matches
        ' are considered, and the first one is returned.
        If Not supConsultaSQL(" SELECT * FROM PPAAgencia" +
                              $" WHERE TIPO = {TipoAgenciaBancaria.PostoAtendimento.GetHashCode}" +
                              $"   AND ID_POSTO_ATENDIMENTO_BACEN = {parIdPostoAtendimento}",
                              512,
                              parDatabasePA,
                              snpConsulta
                              ) Then
            Return Nothing
        Else
            Try
                If Not snpConsulta.EOF Then
                    Return ConverterRecordSetEmViewModel(snpConsulta)
                Else
                    Return Nothing
                End If
            Finally
                If Not snpConsulta Is Nothing Then snpConsulta.Close()
            End Try
        End If
    End Function

    ' Grava um novo registro de agência no banco de dados.
    Public Function Adicionar(
            parAgencia As Agencia,
            parDataBasePA As DAODatabase
            ) As Boolean Implements IAgenciaDAO.Adicionar
        ' The column list and the VALUES list are built separately and must stay in the same
        ' order. Each optional column is added to both lists under the same > 0 test. Id is not
        ' part of the insert.
        Dim sqlInsert As String
        sqlInsert = "INSERT INTO PPAAGENCIA"
        sqlInsert = sqlInsert & "("
        sqlInsert = sqlInsert & "   ID_PPABANCO"
        sqlInsert = sqlInsert & " , cdBanco"
        sqlInsert = sqlInsert & " , cdAgencia"
        sqlInsert = sqlInsert & " , dgAgencia"
        sqlInsert = sqlInsert & " , nmAgencia"
        sqlInsert = sqlInsert & " , dtAnoCriacao"
        sqlInsert = sqlInsert & " , cdAgenciaTC"
        sqlInsert = sqlInsert & " , idOperacao"
        sqlInsert = sqlInsert & " , ATIVO"
        ' Optional links are written only when positive; otherwise the column is left out of the
        ' statement entirely. For example, with ID_PPABAIRRO 0, IdAgenciaBacen 15 and
        ' IdPostoAtendimentoBacen 0, the column list gets only ", ID_AGENCIA_BACEN" after ATIVO,
        ' and the values get only ", 15" after the Ativo value.
        If parAgencia.ID_PPABAIRRO > 0 Then
            sqlInsert = sqlInsert & " , ID_PPABAIRRO"
        End If
        If parAgencia.IdAgenciaBacen > 0 Then
            sqlInsert = sqlInsert & " , ID_AGENCIA_BACEN"
        End If
        If parAgencia.IdPostoAtendimentoBacen > 0 Then
            sqlInsert = sqlInsert & " , ID_POSTO_ATENDIMENTO_BACEN"
        End If
        sqlInsert = sqlInsert & " , TIPO"
        sqlInsert = sqlInsert & " , DATA_INCLUSAO"
        sqlInsert = sqlInsert & ")"
        sqlInsert = sqlInsert & " VALUES "
        sqlInsert = sqlInsert & "("
        ' Numeric fields go in through CStr unquoted, while text fields go through ToSqlComString.
        sqlInsert = sqlInsert & "   " & CStr(parAgencia.ID_PPABANCO)
        sqlInsert = sqlInsert & " , " & CStr(parAgencia.CodigoBacen)
        sqlInsert = sqlInsert & " , " & CStr(parAgencia.Codigo)
        sqlInsert = sqlInsert & " , " & parAgencia.Digito.ToSqlComString
        sqlInsert = sqlInsert & " , " & parAgencia.Nome.ToSqlComString
        sqlInsert = sqlInsert & " , " & CStr(parAgencia.AnoCriacao)
        sqlInsert = sqlInsert & " , " & parAgencia.cdAgenciaTC.ToSqlComString
        sqlInsert = sqlInsert & " , " & parAgencia.idOperacao.ToSqlComString
        ' Ativo is written here as the literal "S" or "N" passed through ToSqlComString.
        sqlInsert = sqlInsert & " , " & If(parAgencia.Ativo, "S", "N").ToSqlComString
        If parAgencia.ID_PPABAIRRO > 0 Then
            sqlInsert = sqlInsert & " , " & CStr(parAgencia.ID_PPABAIRRO)
        End If
        If parAgencia.IdAgenciaBacen > 0 Then
            sqlInsert = sqlInsert & " , " & CStr(parAgencia.IdAgenciaBacen)
        End If
        If parAgencia.IdPostoAtendimentoBacen > 0 Then
            sqlInsert = sqlInsert & " , " & CStr(parAgencia.IdPostoAtendimentoBacen)
        End If
        sqlInsert = sqlInsert & " , " & CStr(parAgencia.Tipo)
        sqlInsert = sqlInsert & " , " & parAgencia.DataInclusao.ToSqlComDataHora
        sqlInsert = sqlInsert & ")"

        Return supExecutaSQL(sqlInsert, 512, parDataBasePA)

    End Function

    ''' <summary>
    ''' Rewrites every column of the row whose ID equals parAgencia.Id. Returns the Boolean from
    ''' supExecutaSQL; if no row has that ID, nothing is changed.
    ''' </summary>
    Public Function Atualizar(
            parAgencia As Agencia,
            parDataBasePA As DAODatabase
            ) As Boolean Implements IAgenciaDAO.Atualizar
        Dim sqlUpdate As String
        sqlUpdate = "UPDATE PPAAGENCIA"
        sqlUpdate = sqlUpdate & "  SET "
        sqlUpdate = sqlUpdate & "   ID_PPABANCO = " & CStr(parAgencia.ID_PPABANCO)
        sqlUpdate = sqlUpdate & " , cdBanco = " & CStr(parAgencia.CodigoBacen)
        sqlUpdate = sqlUpdate & " , cdAgencia = " & CStr(parAgencia.Codigo)
        sqlUpdate = sqlUpdate & " , dgAgencia = " & parAgencia.Digito.ToSqlComString
        sqlUpdate = sqlUpdate & " , nmAgencia = " & parAgencia.Nome.ToSqlComString
        sqlUpdate = sqlUpdate & " , dtAnoCriacao = " & CStr(parAgencia.AnoCriacao)
        sqlUpdate = sqlUpdate & " , cdAgenciaTC = " & parAgencia.cdAgenciaTC.ToSqlComString
        sqlUpdate = sqlUpdate & " , idOperacao = " & parAgencia.idOperacao.ToSqlComString
        sqlUpdate = sqlUpdate & " , ATIVO = " & If(parAgencia.Ativo, StringEnum.GetStringValue(StringEnum.Simples.Sim), StringEnum.GetStringValue(StringEnum.Simples.Nao)).ToSqlComString
        ' ID_PPABAIRRO is set only when positive, so a 0 leaves the stored bairro as it was rather
        ' than clearing it.
        If parAgencia.ID_PPABAIRRO > 0 Then
            sqlUpdate = sqlUpdate & " , ID_PPABAIRRO = " & CStr(parAgencia.ID_PPABAIRRO)
        End If
        ' GetHashCode supplies the numeric value of Tipo, the same value ObterPorPostoAtendimento
        ' compares against TIPO.
        sqlUpdate = sqlUpdate & " , TIPO = " & CStr(parAgencia.Tipo.GetHashCode)
        ' Unlike ID_PPABAIRRO, both BACEN links are always written: a positive value is stored,
        ' and 0 or less becomes NULL. For example, IdAgenciaBacen 0 produces "ID_AGENCIA_BACEN =
        ' NULL", which ConverterRecordSetEmViewModel later reads back as 0.
        sqlUpdate = sqlUpdate & " , ID_AGENCIA_BACEN = " & If(parAgencia.IdAgenciaBacen > 0, parAgencia.IdAgenciaBacen, "NULL")
        sqlUpdate = sqlUpdate & " , ID_POSTO_ATENDIMENTO_BACEN = " & If(parAgencia.IdPostoAtendimentoBacen > 0, parAgencia.IdPostoAtendimentoBacen, "NULL")
        sqlUpdate = sqlUpdate & " WHERE ID = " & parAgencia.Id
        Return supExecutaSQL(sqlUpdate, 512, parDataBasePA)

    End Function

    Public Function DesativarTodosCadastrosBanco(parcdBanco As Short, parDataBasePPA As DAODatabase) As Boolean Implements IAgenciaDAO.DesativarTodosCadastrosBanco
        ' Sets ATIVO to 'N' on every agency with the given bank code, whatever its current state.
        ' The return value only reports whether the statement ran.
        Return supExecutaSQL($"UPDATE PPAAGENCIA SET ATIVO = 'N' WHERE cdBanco = {parcdBanco}", 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Runs three UPDATEs in a fixed order and returns False as soon as one fails, skipping the
    ''' remaining ones. True is returned only when all three succeed.
    ''' </summary>
    Public Function DesativarTodosCadastrosNaoVinculados(parDataBasePPA As DAODatabase) As Boolean Implements IAgenciaDAO.DesativarTodosCadastrosNaoVinculados
        Dim sqlUpdate As String
        ' First pass: active agencies with neither an AGENCIA_BACEN nor a POSTO_ATENDIMENTO_BACEN
        ' link are deactivated.
        sqlUpdate = " UPDATE PPAAGENCIA SET ATIVO = 'N'" +
                    " WHERE ATIVO = 'S'" +
                    "   AND ID_AGENCIA_BACEN IS NULL" +
                    "   AND ID_POSTO_ATENDIMENTO_BACEN IS NULL"
        If Not supExecutaSQL(sqlUpdate, 512, parDataBasePPA) Then
            Return False
        End If
        ' Second pass: active agencies with no posto link are deactivated unless their
        ' ID_AGENCIA_BACEN points to an AGENCIA_BACEN row whose ATIVO is 'S'. Rows with a NULL
        ' link also match this condition, but the first pass has already set them to 'N'.
        sqlUpdate = " UPDATE PPAAGENCIA SET ATIVO = 'N'" +
                    " WHERE PPAAGENCIA.ATIVO = 'S'" +
                    "   AND ID_POSTO_ATENDIMENTO_BACEN IS NULL" +
                    "   AND NOT EXISTS (SELECT 1 FROM AGENCIA_BACEN" +
                    "                    WHERE AGENCIA_BACEN.ID = PPAAGENCIA.ID_AGENCIA_BACEN" +
                    "                      AND AGENCIA_BACEN.ATIVO = 'S')"
        If Not supExecutaSQL(sqlUpdate, 512, parDataBasePPA) Then
            Return False
        End If
        ' Third pass: active agencies that do have a posto link are deactivated unless that
        ' POSTO_ATENDIMENTO_BACEN row exists with ATIVO = 'S'.
        sqlUpdate = " UPDATE PPAAGENCIA SET ATIVO = 'N'" +
                    " WHERE PPAAGENCIA.ATIVO = 'S'" +
                    "   AND ID_POSTO_ATENDIMENTO_BACEN IS NOT NULL" +
                    "   AND NOT EXISTS (SELECT 1 FROM POSTO_ATENDIMENTO_BACEN" +
                    "                    WHERE POSTO_ATENDIMENTO_BACEN.ID = PPAAGENCIA.ID_POSTO_ATENDIMENTO_BACEN" +
                    "                      AND POSTO_ATENDIMENTO_BACEN.ATIVO = 'S')"
        If Not supExecutaSQL(sqlUpdate, 512, parDataBasePPA) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Deletes by primary key and returns the Boolean from supExecutaSQL.
    ''' </summary>
    Public Function Excluir(parIdAgencia As Integer, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaDAO.Excluir
        Return supExecutaSQL("DELETE FROM PPAAGENCIA" &
                             " WHERE ID = " & parIdAgencia,
                             512,
                             parDataBasePA
                            )
    End Function

    ''' <summary>
    ''' Builds and returns SELECT text for agencies of parBanco without executing it. parBanco is
    ''' dereferenced, so it must not be Nothing. The municipality and bairro filters are optional,
    ''' and the bairro filter takes precedence.
    ''' </summary>
    Public Function ObterPorBairroEBanco(parDataBasePA As DAODatabase,
                                         parBanco As Banco,
                                         Optional parMunicipio As Municipio = Nothing,
                                         Optional parBairro As Bairro = Nothing,
                                         Optional parSomenteCadastrosAtivos As Boolean = False) As String Implements IAgenciaDAO.ObterPorBairroEBanco

        Dim sqlSelect As String = "SELECT cdAgencia, dgAgencia, nmAgencia "
        sqlSelect += "FROM PPAAgencia as agencia "

        ' The PPABairro join is added only when a municipality is given without a bairro. That is
        ' the only case where the WHERE clause refers to bairro.ID_PPAMunicipioIBGE.
        If parBairro Is Nothing AndAlso parMunicipio IsNot Nothing Then
            sqlSelect += " INNER JOIN PPABairro as bairro on agencia.ID_PPABAIRRO = bairro.id "
        End If

        sqlSelect += "WHERE agencia.ID_PPABanco = " & parBanco.Id

        ' For example, bank Id 3 and bairro Id 7 give "... WHERE agencia.ID_PPABanco = 3 AND
        ' agencia.ID_PPABAIRRO = 7", and any municipality passed is ignored. Passing neither
        ' filter leaves only the bank condition.
        If parBairro IsNot Nothing Then
            sqlSelect += " AND agencia.ID_PPABAIRRO = " & parBairro.Id
        ElseIf parMunicipio IsNot Nothing Then
            sqlSelect += " AND bairro.ID_PPAMunicipioIBGE = " & parMunicipio.Id
        End If
        ' The ATIVO filter is appended last, so it combines with whichever location filter was
        ' chosen above.
        If parSomenteCadastrosAtivos Then
            sqlSelect += " AND ATIVO = 'S'"
        End If

        ObterPorBairroEBanco = sqlSelect

    End Function

    ''' <summary>
    ''' Returns one line per bank account linked to the agency, joined on CONTA_BANCARIA.ID_AGENCIA.
    ''' The result is an empty string when the agency has no accounts or the query fails.
    ''' </summary>
    Public Function ObterDadosContaBancariaVinculada(parIdAgencia As Integer, parDataBasePA As DAODatabase) As String Implements IAgenciaDAO.ObterDadosContaBancariaVinculada
        Dim dadosContaBancaria As String = ""
        Dim sqlSelect As String = ""
        Dim snpConsulta As DAORecordset = Nothing
        sqlSelect = sqlSelect & "SELECT CB.CONTA_CORRENTE, CB.CONTA_CORRENTE_DIGITO"
        sqlSelect = sqlSelect & " FROM PPAAgencia AS AG"
        sqlSelect = sqlSelect & " JOIN CONTA_BANCARIA AS CB ON CB.ID_AGENCIA = AG.ID"
        sqlSelect = sqlSelect & " WHERE AG.ID = " & CStr(parIdAgencia)
        If supConsultaSQL(sqlSelect,
                          512,
                          parDataBasePA,
                          snpConsulta) Then
            Do Until snpConsulta.EOF
                dadosContaBancaria = dadosContaBancaria & "Conta: "
                dadosContaBancaria = dadosContaBancaria & CStr(snpConsulta.Fields("CONTA_CORRENTE").Value)
                ' The digit is appended only when it is not blank after trimming. For example,
                ' account 12345 with digit "6" gives "Conta: 12345-6" plus a newline, and with a
                ' blank digit gives "Conta: 12345" plus a newline.
                If Not String.IsNullOrWhiteSpace(CStr(snpConsulta.Fields("CONTA_CORRENTE_DIGITO").Value).Trim()) Then
                    dadosContaBancaria = dadosContaBancaria & "-" & CStr(snpConsulta.Fields("CONTA_CORRENTE_DIGITO").Value)
                End If
                dadosContaBancaria = dadosContaBancaria & vbNewLine
                snpConsulta.MoveNext()
            Loop
        End If
        ' The recordset is closed after the loop, outside any Try.
        snpConsulta.Close()
        Return dadosContaBancaria
    End Function

    ''' <summary>
    ''' Checks whether any financial product with no DT_ENCERRAMENTO is tied, through
    ''' CONTA_BANCARIA, to an account of this agency. The result is False when the query fails.
    ''' </summary>
    Public Function VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado(parIdAgencia As Integer, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaDAO.VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado
        Dim sqlSelect As String = ""
        Dim snpConsulta As DAORecordset = Nothing
        Dim possuiRelacionamentoProdutoFinanceiro As Boolean = False
        sqlSelect = sqlSelect & "SELECT PF.DT_ENCERRAMENTO, CB.ID_AGENCIA"
        sqlSelect = sqlSelect & " FROM PRODUTO_FINANCEIRO AS PF"
        sqlSelect = sqlSelect & " JOIN CONTA_BANCARIA AS CB ON CB.ID = PF.ID_CONTA_BANCARIA "
        sqlSelect = sqlSelect & " WHERE CB.ID_AGENCIA = " & parIdAgencia
        sqlSelect = sqlSelect & " AND PF.DT_ENCERRAMENTO IS NULL"
        If supConsultaSQL(sqlSelect,
                          512,
                          parDataBasePA,
                          snpConsulta) Then
            ' Only the presence of a row matters here; the selected columns themselves are not
            ' read.
            possuiRelacionamentoProdutoFinanceiro = snpConsulta.RecordCount > 0
        End If
        snpConsulta.Close()
        Return possuiRelacionamentoProdutoFinanceiro
    End Function

#End Region

End Class

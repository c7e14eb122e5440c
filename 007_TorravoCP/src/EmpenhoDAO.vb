' Seeds and reads three lookup tables and reads and updates rows of the Empenho table. Each
' seeding method fills a clsContainerDB row by row on ID, queues all but the last row with
' Data.Insert, and returns what Executar reports. The Carrega methods load a whole lookup table
' into a fresh clsContainer. Obter and the two ObterTodos methods all go through
' BuscaEmpenhosSimplificado. It runs the SELECT built by RetornaCamposSelectEmepnhoSimplificado,
' turns each row into an EmpenhoDTO with CriaEmpenhoDTO, and then fills the Despesa either from
' joined columns or through DespesaSRV. Results depend on the shared globals in
' modConstantesGerais, above all glbExercicio.
Imports System.Data.SqlClient
Imports GARMETIX.BancoComum.Core.Servicos
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary

Public Class EmpenhoDAO

    ''' <summary>
    ''' Writes nine rows with IDs 0 through 8, each with CODIGO equal to its ID. The container works
    ''' in update-insert mode, keyed on ID.
    ''' </summary>
    Public Function InsereDadosIniciaisBaseLegal() As Boolean

        Dim Banco As New clsContainerDB
        With Banco
            .Inicializar("BASE_LEGAL_CONTRATACAO", enuBancoFinanceira.enuDatabaseMvto, enuTipoParametro.enuTPAcao)
            .Servico = enumContainerDBServico.enuUpdateInsert
            .CamposChave = "ID"

            .Item("ID").AsInteger = 0
            .Item("CODIGO").AsInteger = 0
            .Item("DESCRICAO").AsString = "Não se aplica"
            .Data.Insert()

            .Item("ID").AsInteger = 1
            .Item("CODIGO").AsInteger = 1
            .Item("DESCRICAO").AsString = "Lei 8.666/93"
            .Data.Insert()

            .Item("ID").AsInteger = 2
            .Item("CODIGO").AsInteger = 2
            .Item("DESCRICAO").AsString = "Lei 12.462/2011"
            .Data.Insert()

            .Item("ID").AsInteger = 3
            .Item("CODIGO").AsInteger = 3
            .Item("DESCRICAO").AsString = "Lei 13.019/2014"
            .Data.Insert()

            .Item("ID").AsInteger = 4
            .Item("CODIGO").AsInteger = 4
            .Item("DESCRICAO").AsString = "Lei 9.637/1998 (O.S)"
            .Data.Insert()

            .Item("ID").AsInteger = 5
            .Item("CODIGO").AsInteger = 5
            .Item("DESCRICAO").AsString = "Lei 9.790/1999 (OSCIP)"
            .Data.Insert()

            .Item("ID").AsInteger = 6
            .Item("CODIGO").AsInteger = 6
            .Item("DESCRICAO").AsString = "Outra"
            .Data.Insert()

            ' Data.Insert follows each row up to ID 7. The ID 8 values are set and then Executar
            ' is called directly, so that row is still the current one when the write runs.
            .Item("ID").AsInteger = 7
            .Item("CODIGO").AsInteger = 7
            .Item("DESCRICAO").AsString = "Lei 10.520 (Pregão)"
            .Data.Insert()

            .Item("ID").AsInteger = 8
            .Item("CODIGO").AsInteger = 8
            .Item("DESCRICAO").AsString = "Lei 14.133/21"
            ' The Boolean from Executar goes to the function name, so it is the method's result.
            InsereDadosIniciaisBaseLegal = .Executar()
        End With
    End Function

    ''' <summary>
    ''' Same pattern as InsereDadosIniciaisBaseLegal, with four rows, IDs 0 to 3. Here CODIGO is a
    ''' one-letter string (X, F, I, O) rather than a number.
    ''' </summary>
    Public Function InsereDadosIniciaisIdentificadorDespesaFuncionario() As Boolean
        Dim Banco As New clsContainerDB
        With Banco
            .Inicializar("IDENTIFICADOR_DESPESA_FUNCIONARIO", enuBancoFinanceira.enuDatabaseMvto, enuTipoParametro.enuTPAcao)
            .Servico = enumContainerDBServico.enuUpdateInsert
            .CamposChave = "ID"

            .Item("ID").AsInteger = 0
            .Item("CODIGO").AsString = "X"
            .Item("DESCRICAO").AsString = "Não se aplica"
            .Data.Insert()

            .Item("ID").AsInteger = 1
            .Item("CODIGO").AsString = "F"
            .Item("DESCRICAO").AsString = "Folha de pagamento"
            .Data.Insert()

            .Item("ID").AsInteger = 2
            .Item("CODIGO").AsString = "I"
            .Item("DESCRICAO").AsString = "Indenizações não inclusas na folha de pagamento"
            .Data.Insert()

            .Item("ID").AsInteger = 3
            .Item("CODIGO").AsString = "O"
            .Item("DESCRICAO").AsString = "Obrigação Patronal"
            InsereDadosIniciaisIdentificadorDespesaFuncionario = .Executar()
        End With
    End Function

    ''' <summary>
    ''' Same pattern again, with seven rows, IDs 0 to 6, and one-letter CODIGO values; row 6 is the
    ''' one passed to Executar without a preceding Insert.
    ''' </summary>
    Public Function InsereDadosIniciaisTipoInstrumentoContratual() As Boolean
        Dim Banco As New clsContainerDB
        With Banco
            .Inicializar("TIPO_INSTRUMENTO_CONTRATUAL", enuBancoFinanceira.enuDatabaseMvto, enuTipoParametro.enuTPAcao)
            .Servico = enumContainerDBServico.enuUpdateInsert
            .CamposChave = "ID"

            .Item("ID").AsInteger = 0
            .Item("CODIGO").AsString = "X"
            .Item("DESCRICAO").AsString = "Não se aplica"
            .Data.Insert()

            .Item("ID").AsInteger = 1
            .Item("CODIGO").AsString = "A"
            .Item("DESCRICAO").AsString = "Termo de Adesão"
            .Data.Insert()

            .Item("ID").AsInteger = 2
            .Item("CODIGO").AsString = "C"
            .Item("DESCRICAO").AsString = "Contrato"
            .Data.Insert()

            .Item("ID").AsInteger = 3
            .Item("CODIGO").AsString = "F"
            .Item("DESCRICAO").AsString = "Termo de Fomento"
            .Data.Insert()

            .Item("ID").AsInteger = 4
            .Item("CODIGO").AsString = "P"
            .Item("DESCRICAO").AsString = "Termo de Parceria"
            .Data.Insert()

            .Item("ID").AsInteger = 5
            .Item("CODIGO").AsString = "R"
            .Item("DESCRICAO").AsString = "Termo de Credenciamento"
            .Data.Insert()

            .Item("ID").AsInteger = 6
            .Item("CODIGO").AsString = "T"
            .Item("DESCRICAO").AsString = "Termo de Colaboração"
            Dim retorno = .Executar()
            Return retorno
        End With
    End Function

    ''' <summary>
    ''' parDados is always replaced by a new, empty container before the query runs. If the query
    ''' fails, the caller gets that empty container and the function's default result, False.
    ''' </summary>
    Public Function CarregaValoresBaseLegalContratacao(ByRef parDados As clsContainer,
                                            ByVal parCampoOrdenacao As String) As Boolean

        parDados = New clsContainer
        ' An empty sort field falls back to CODIGO. Any other value is placed into ORDER BY as
        ' given, so it must be a valid column expression for the table.
        If parCampoOrdenacao = "" Then parCampoOrdenacao = "CODIGO"
        Dim vConsulta As DAORecordset
        If modSUSQL.supConsultaSQL("SELECT * FROM BASE_LEGAL_CONTRATACAO" &
               " ORDER BY " & parCampoOrdenacao, enuTPBanco.enuTPAcaoControladeFluxo, modConstantesGerais.glbDataBasePAODBC, vConsulta) Then

            ' The column layout is loaded before the rows. False is passed for the second argument
            ' of LoadFromRecordset.
            parDados.LoadFieldsFromRecordset(vConsulta)
            parDados.LoadFromRecordset(vConsulta, False)
            vConsulta.Close()
            ' True is set only on this path, after the rows are loaded and the recordset is
            ' closed.
            CarregaValoresBaseLegalContratacao = True
        End If
    End Function

    ''' <summary>
    ''' Same steps as CarregaValoresBaseLegalContratacao, reading IDENTIFICADOR_DESPESA_FUNCIONARIO
    ''' instead.
    ''' </summary>
    Public Function CarregaValoresIdentificadorDespesaFuncionario(ByRef parDados As clsContainer,
                                                      ByVal parCampoOrdenacao As String) As Boolean

        parDados = New clsContainer
        If parCampoOrdenacao = "" Then parCampoOrdenacao = "CODIGO"
        Dim vConsulta As DAORecordset
        If modSUSQL.supConsultaSQL("SELECT * FROM IDENTIFICADOR_DESPESA_FUNCIONARIO" &
               " ORDER BY " & parCampoOrdenacao, enuTPBanco.enuTPAcaoControladeFluxo, modConstantesGerais.glbDataBasePAODBC, vConsulta) Then

            parDados.LoadFieldsFromRecordset(vConsulta)
            parDados.LoadFromRecordset(vConsulta, False)
            vConsulta.Close()
            CarregaValoresIdentificadorDespesaFuncionario = True
        End If
    End Function

    ''' <summary>
    ''' Same steps as CarregaValoresBaseLegalContratacao, reading TIPO_INSTRUMENTO_CONTRATUAL
    ''' instead.
    ''' </summary>
    Public Function CarregaValoresTipoInstrumentoContratual(ByRef parDados As clsContainer,
                                                      ByVal parCampoOrdenacao As String) As Boolean

        parDados = New clsContainer
        If parCampoOrdenacao = "" Then parCampoOrdenacao = "CODIGO"
        Dim vConsulta As DAORecordset
        If modSUSQL.supConsultaSQL("SELECT * FROM TIPO_INSTRUMENTO_CONTRATUAL" &
               " ORDER BY " & parCampoOrdenacao, enuTPBanco.enuTPAcaoControladeFluxo, modConstantesGerais.glbDataBasePAODBC, vConsulta) Then

            parDados.LoadFieldsFromRecordset(vConsulta)
            parDados.LoadFromRecordset(vConsulta, False)
            vConsulta.Close()
            CarregaValoresTipoInstrumentoContratual = True
        End If
    End Function

    ''' <summary>
    ''' Finds one empenho by its key of unit, year and number. If no row matches, FirstOrDefault
    ''' gives Nothing.
    ''' </summary>
    Public Function Obter(ByVal parCdUnidadeGestora As Short, ByVal parDtAnoEmissao As Short, ByVal parNumero As String) As EmpenhoDTO

        Dim where As String
        ' For example, unit 3 and number "00012" give a filter of the form WHERE cdUnidadeGestora
        ' = 3 AND dtAnoEmissao = <year> AND nrEmpenho = <"00012" as rendered by
        ' funSQLAjustaString>.
        where = String.Format(" WHERE cdUnidadeGestora = {0}      ", parCdUnidadeGestora)
        where &= String.Format("   AND dtAnoEmissao = {0}             ", parDtAnoEmissao)
        where &= String.Format("   AND nrEmpenho = {0}  ", modFuncoesString.funSQLAjustaString(parNumero))

        ' No extra columns or join are passed, and the flag is False. A matching current-year row
        ' therefore has its Despesa loaded through DespesaSRV, not from joined columns.
        Return BuscaEmpenhosSimplificado("", "", where, False).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Loads every empenho with no filter and takes the Despesa details from a LEFT JOIN instead of
    ''' one DespesaSRV call per row.
    ''' </summary>
    Public Function ObterTodosSimplificado() As List(Of EmpenhoDTO)
        ' The leading comma lets this text follow the last fixed column of the base select list.
        ' COALESCE turns a missing Despesa match into 0, so the later CInt and CShort calls never
        ' see a NULL from these columns.
        Dim Campos As String = "          , COALESCE(Despesa.idNaturezaDespesa, 0) idNaturezaDespesa       "
        Campos &= "         , COALESCE(Despesa.cdFuncao, 0)          cdFuncao                "
        Campos &= "         , COALESCE(Despesa.cdPrograma, 0)        cdPrograma              "

        ' The join matches on both the expense code and the managing unit. An empenho whose
        ' cdDespesa has no matching Despesa row still appears, carrying the COALESCE zeros.
        Dim tabelas As String = "    LEFT JOIN Despesa ON Despesa.cdDespesa = Empenho.cdDespesa AND Despesa.cdUnidadeGestora = Empenho.cdUnidadeGestora"

        Return BuscaEmpenhosSimplificado(Campos, tabelas, "", True)

    End Function

    ''' <summary>
    ''' Same columns and join as ObterTodosSimplificado, limited to empenhos issued before the
    ''' current fiscal year.
    ''' </summary>
    Public Function ObterTodosRestosSimplificado() As List(Of EmpenhoDTO)
        Dim Campos As String = "          , COALESCE(Despesa.idNaturezaDespesa, 0) idNaturezaDespesa       "
        Campos &= "         , COALESCE(Despesa.cdFuncao, 0)          cdFuncao                "
        Campos &= "         , COALESCE(Despesa.cdPrograma, 0)        cdPrograma              "

        Dim tabelas As String = "    LEFT JOIN Despesa ON Despesa.cdDespesa = Empenho.cdDespesa AND Despesa.cdUnidadeGestora = Empenho.cdUnidadeGestora"

        ' With glbExercicio equal to N, only rows with dtAnoEmissao up to N-1 are returned. None
        ' of them passes the year check in BuscaEmpenhosSimplificado, so each result carries a
        ' new, unfilled DespesaDTO.
        Dim restos = String.Format("     WHERE dtAnoEmissao < {0} ", modConstantesGerais.glbExercicio)
        Return BuscaEmpenhosSimplificado(Campos, tabelas, restos, True)

    End Function

    ''' <summary>
    ''' Shared loader. If the query fails, it returns an empty list. Otherwise it maps every row, in
    ''' recordset order, to an EmpenhoDTO.
    ''' </summary>
    Private Function BuscaEmpenhosSimplificado(ByVal parCampos As String, ByVal parTabelas As String, ByVal parWhere As String, ByVal parBuscaDespesaSimplificada As Boolean) As ICollection(Of EmpenhoDTO)
        Dim despesaDtoSRV As New DespesaSRV
        Dim EmpenhoDTO As EmpenhoDTO
        Dim msgErro As String
        Dim empenhos As New List(Of EmpenhoDTO)
        Dim empenho As DAORecordset

        Try

            ' A Return inside the Try still runs the Finally block, which is why that block checks
            ' whether the recordset was ever assigned.
            If Not modSUSQL.supConsultaSQL(RetornaCamposSelectEmepnhoSimplificado(parCampos, parTabelas, parWhere), enuTPBanco.enuTPAcaoControladeFluxo, modConstantesGerais.glbDatabaseMvtoODBC, empenho) Then
                Return empenhos
            End If

            While Not empenho.EOF

                EmpenhoDTO = CriaEmpenhoDTO(empenho)

                ' The True branch reads cdFuncao, cdPrograma and idNaturezaDespesa, which exist
                ' only when the caller added them through parCampos. Both ObterTodos methods do
                ' this, and Obter passes False.
                If parBuscaDespesaSimplificada Then

                    ' Despesa is created before the year check, so rows from earlier years also
                    ' get a DespesaDTO, left with its defaults.
                    EmpenhoDTO.Despesa = New DespesaDTO()

                    ' Em empenho de restos, a tabela Despesa só terá registros do Exercicio Atual
                    If EmpenhoDTO.dtAnoEmissao = modConstantesGerais.glbExercicio Then
                        ' cdDespesa comes from Empenho's own column in the base select, not from
                        ' the joined Despesa table.
                        EmpenhoDTO.Despesa.cdDespesa = CInt(empenho.Fields("cdDespesa").Value)
                        EmpenhoDTO.Despesa.cdFuncao = CShort(empenho.Fields("cdFuncao").Value)
                        EmpenhoDTO.Despesa.cdPrograma = CShort(empenho.Fields("cdPrograma").Value)
                        EmpenhoDTO.Despesa.NaturezaDespesa.idNatureza = CInt(empenho.Fields("idNaturezaDespesa").Value)

                    End If

                Else
                    ' As in the other branch, a DespesaDTO is created before the year check so
                    ' that Despesa is never left unset.
                    EmpenhoDTO.Despesa = New DespesaDTO()

                    ' Em empenho de restos, a tabela Despesa só terá registros do Exercicio Atual
                    If EmpenhoDTO.dtAnoEmissao = modConstantesGerais.glbExercicio Then
                        ' Makes one DespesaSRV call per current-year row, reusing the single
                        ' service instance, with the DTO's own Despesa passed in to be filled.
                        despesaDtoSRV.ObterDespesa(EmpenhoDTO.cdUnidadeGestora, CType(empenho.Fields("cdDespesa").Value, Integer), EmpenhoDTO.Despesa, msgErro)
                    End If
                End If

                ' The recordset moves forward only after the row has been added, so each row is
                ' read exactly once.
                empenhos.Add(EmpenhoDTO)
                empenho.MoveNext()
            End While

            Return empenhos

        Catch ex As Exception
            ' An exception while querying or mapping any row stops the whole load and reports one
            ' fixed message.
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter os dados do empenho.")

        Finally
            ' Runs on normal completion, on early return and on exception, closing the recordset
            ' whenever it was opened.
            If empenho IsNot Nothing Then empenho.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the SELECT in this order: fixed Empenho columns, then parCampos, FROM Empenho,
    ''' parTabelas and parWhere. parCampos must begin with a comma when it is not empty, and
    ''' parWhere must begin with WHERE.
    ''' </summary>
    Private Function RetornaCamposSelectEmepnhoSimplificado(ByVal parCampos As String, ByVal parTabelas As String, ByVal parWhere As String) As String
        Dim Sql As String = "     Select  Empenho.cdunidadegestora                     "
        Sql &= "          , Empenho.nrEmpenho                            "
        Sql &= "          , Empenho.dtanoemissao                         "
        Sql &= "          , Empenho.cdFuncaoRestos                       "
        Sql &= "          , Empenho.cdProgramaRestos                     "
        Sql &= "          , Empenho.idNaturezaDespesaRestos              "
        Sql &= "          , Empenho.cdCategoriaRestos                    "
        Sql &= "          , Empenho.idPortaria42Restos                   "
        Sql &= "          , Empenho.cdFonteRecurso                       "
        Sql &= "          , Empenho.cdAplicacao                          "
        Sql &= "          , Empenho.idGastosEducacao                     "
        Sql &= "          , Empenho.idGastosSaude                        "
        Sql &= "          , Empenho.idTipoSaudeSUS                       "
        Sql &= "          , Empenho.cdDespesa                            "
        Sql &= "          , Empenho.ID_COMPLEMENTO_FONTE_RESTOS          "
        Sql &= "          , Empenho.ID_COMPLEMENTO_FONTE_RESTOS_DESPESA  "
        ' The padding spaces separate the pieces, so an empty argument leaves only whitespace. For
        ' example, Obter ends with FROM Empenho followed by its WHERE clause.
        Sql &= String.Format("           {0}                                  ", parCampos)
        Sql &= "    FROM Empenho                                         "
        Sql &= String.Format("        {0}                                    ", parTabelas)
        Sql &= String.Format("        {0}                                      ", parWhere)

        Return Sql

    End Function

    ''' <summary>
    ''' Maps the current recordset row by column name. A NULL in any of these columns makes its
    ''' conversion throw, and BuscaEmpenhosSimplificado catches that for the whole load.
    ''' </summary>
    Private Function CriaEmpenhoDTO(ByVal parConsulta As DAORecordset) As EmpenhoDTO
        Dim EmpenhoDTO As EmpenhoDTO
        EmpenhoDTO = New EmpenhoDTO
        ' Each padded name is trimmed before lookup, so this line reads the column
        ' cdUnidadeGestora.
        EmpenhoDTO.cdUnidadeGestora = CShort(parConsulta.Fields("                     cdUnidadeGestora                    ".Trim).Value)
        EmpenhoDTO.nrEmpenho = CStr(parConsulta.Fields("                            nrEmpenho                           ".Trim).Value)
        EmpenhoDTO.dtAnoEmissao = CShort(parConsulta.Fields("                         dtAnoEmissao                        ".Trim).Value)
        EmpenhoDTO.cdFuncaoRestos = CInt(parConsulta.Fields("                       cdFuncaoRestos                      ".Trim).Value)
        EmpenhoDTO.cdProgramaRestos = CInt(parConsulta.Fields("                     cdProgramaRestos                    ".Trim).Value)
        EmpenhoDTO.idNaturezaDespesaRestos = CInt(parConsulta.Fields("              idNaturezaDespesaRestos             ".Trim).Value)
        EmpenhoDTO.cdCategoriaRestos = CStr(parConsulta.Fields("                    cdCategoriaRestos                   ".Trim).Value)
        EmpenhoDTO.idPortaria42Restos = CInt(parConsulta.Fields("                   idPortaria42Restos                  ".Trim).Value)
        EmpenhoDTO.cdFonteRecurso = CInt(parConsulta.Fields("                       cdFonteRecurso                      ".Trim).Value)
        EmpenhoDTO.cdAplicacao = CInt(parConsulta.Fields("                          cdAplicacao                         ".Trim).Value)
        EmpenhoDTO.idGastosEducacao = CShort(parConsulta.Fields("                     idGastosEducacao                    ".Trim).Value)
        EmpenhoDTO.idGastosSaude = CShort(parConsulta.Fields("                        idGastosSaude                       ".Trim).Value)
        EmpenhoDTO.idTipoSaudeSUS = CShort(parConsulta.Fields("                       idTipoSaudeSUS                      ".Trim).Value)
        EmpenhoDTO.ID_COMPLEMENTO_FONTE_RESTOS = CShort(parConsulta.Fields("          ID_COMPLEMENTO_FONTE_RESTOS         ".Trim).Value)
        EmpenhoDTO.ID_COMPLEMENTO_FONTE_RESTOS_DESPESA = CShort(parConsulta.Fields("  ID_COMPLEMENTO_FONTE_RESTOS_DESPESA ".Trim).Value)
        Return EmpenhoDTO
    End Function

    ''' <summary>
    ''' Changes only ID_COMPLEMENTO_FONTE_RESTOS on the row keyed by unit, year and number; the
    ''' DTO's other fields are not written.
    ''' </summary>
    Public Function AtualizaCoEmpenho(ByVal parEmpenho As EmpenhoDTO) As Boolean
        Dim sql As String
        ' For example, a complement of 2 on unit 1 with number "15" gives UPDATE Empenho SET
        ' ID_COMPLEMENTO_FONTE_RESTOS = 2 WHERE cdUnidadeGestora = 1 AND dtAnoEmissao = <year> AND
        ' nrEmpenho = <"15" as rendered by ToSqlComString>.
        sql = String.Format(" UPDATE Empenho SET ID_COMPLEMENTO_FONTE_RESTOS = {0}", parEmpenho.ID_COMPLEMENTO_FONTE_RESTOS) _
                & String.Format(" WHERE cdUnidadeGestora = {0}", parEmpenho.cdUnidadeGestora) _
                & String.Format("   AND dtAnoEmissao = {0}", parEmpenho.dtAnoEmissao) _
                & String.Format("   AND nrEmpenho = {0}", parEmpenho.nrEmpenho.ToSqlComString)

        ' Returns what supExecutaSQL reports for the statement.
        Return modSUSQL.supExecutaSQL(sql, enuTPBanco.enuTPAcao, modConstantesGerais.glbDatabaseMvtoODBC)
    End Function

End Class

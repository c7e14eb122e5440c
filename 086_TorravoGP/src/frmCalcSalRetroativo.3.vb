' Loads and reshapes the data for a calculation screen. Each Buscar* query helper walks a
' container of calculation rows, runs one SQL query per row against glbDatabaseEmpresaODBC into a
' single shared container, and hands that container to a matching Inserir* routine. That routine
' copies the rows into a new container with a fixed, typed field list. BuscarCalculoRetroativo
' supplies those calculation rows: it selects confirmed calculations for one competence date,
' optionally narrowed to one employee and to the general employee selection. Form_Load creates the
' DAOs and the employee selector, which CarregarFuncionario later uses to choose between a
' read-only summary and the full editing view.
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmCalcSalRetroativo
    Inherits frmBase


    ''' <summary>
    ''' Collects the payment installments for every calculation row passed in, matching each on its
    ''' id, registration and contract together, and returns them in the typed layout built by
    ''' InserirDadosNoConteinerDadosParcelas.
    ''' </summary>
    Private Function BuscarDadosParcelas(locDadosCalculo As clsContainer) As clsContainer
        Dim lcsql As String = ""
        Dim locContainerAux As New clsContainer
        ' Rewinds first so that every row is visited even if the caller left the cursor elsewhere;
        ' the caller's cursor ends at EOF afterwards.
        locDadosCalculo.MoveFirst()
        Do Until locDadosCalculo.EOF()
            lcsql = "  Select crf.cdMatricula as CdMatricula, crf.sqContrato as SqContrato, crfp.Competencia as Competencia, crfp.Parcela as Parcela, crfp.Valor as Valor,  crf.id as Id  "
            lcsql = lcsql & "    from CALCULO_RETRO_FUNCIONARIO_PARCELAS crfp "
            lcsql = lcsql & "    Join CALCULO_RETRO_FUNCIONARIO_PAGTO crfpg On crfpg.Id = crfp.IdCalculoRetroFuncionarioPagto"
            lcsql = lcsql & "    Join CALCULO_RETRO_FUNCIONARIO crf On crfpg.IdCalculoRetroFuncionario = crf.id"
            ' The id, cdMatricula and sqContrato values are concatenated without quotes, so they
            ' must hold numeric text for the WHERE clause to be valid SQL.
            lcsql = lcsql & "   WHERE crf.id =  " & locDadosCalculo.Fields("id").asString
            lcsql = lcsql & "     And CRF.cdMatricula =  " & locDadosCalculo.Fields("cdMatricula").asString
            lcsql = lcsql & "     And crf.sqContrato =  " & locDadosCalculo.Fields("sqContrato").asString

            ' Every iteration loads into the one container created before the loop, so what it
            ' holds at the end depends on how LoadFromSQL treats a container that already has
            ' rows.
            locContainerAux.LoadFromSQL(lcsql, glbDatabaseEmpresaODBC, 512, True)

            locDadosCalculo.MoveNext()
        Loop

        ' If locDadosCalculo is empty the loop never runs, and an empty container that still has
        ' the full field list is returned.
        Return InserirDadosNoConteinerDadosParcelas(locContainerAux)
    End Function
    ''' <summary>
    ''' Copies CdMatricula, SqContrato, Competencia, Parcela, Valor and Id from the query result
    ''' into a new container with explicit integer, date and currency types, so callers always get
    ''' the same schema whatever the query returned.
    ''' </summary>
    Private Function InserirDadosNoConteinerDadosParcelas(locContainerAux As clsContainer) As clsContainer
        Dim locDados As New clsContainer
        locDados.AddField("CdMatricula", enuContainerDataType.InttX04)
        locDados.AddField("SqContrato", enuContainerDataType.InttX04)
        locDados.AddField("Competencia", enuContainerDataType.DattX08)
        locDados.AddField("Parcela", enuContainerDataType.InttX04)
        locDados.AddField("Valor", enuContainerDataType.CurrX12)
        locDados.AddField("Id", enuContainerDataType.InttX04)

        ' Each source row becomes exactly one inserted row, in source order, and no filtering or
        ' merging happens here.
        locContainerAux.MoveFirst()
        Do Until locContainerAux.EOF()
            locDados.Insert()
            locDados.FieldByName("CdMatricula").AsInteger = locContainerAux.Fields("CdMatricula").AsInteger
            locDados.FieldByName("SqContrato").AsInteger = locContainerAux.Fields("SqContrato").AsInteger
            locDados.FieldByName("Competencia").AsDate = locContainerAux.Fields("Competencia").AsDate
            locDados.FieldByName("Parcela").AsInteger = locContainerAux.Fields("Parcela").AsInteger
            locDados.FieldByName("Valor").AsCurrency = locContainerAux.Fields("Valor").AsCurrency
            locDados.FieldByName("Id").AsInteger = locContainerAux.Fields("Id").AsInteger

            locContainerAux.MoveNext()
        Loop

        Return locDados
    End Function
    ''' <summary>
    ''' Loads the monthly values of the pay items for each employee in the calculation rows,
    ''' matching only on registration and contract, not on the calculation id.
    ''' </summary>
    Private Function BuscarDadosVerbas(locDadosCalculo As clsContainer) As clsContainer
        Dim lcsql As String = ""
        Dim locContainerAux As New clsContainer
        locDadosCalculo.MoveFirst()
        Do Until locDadosCalculo.EOF()
            ' dtPagamento is the only column without a table qualifier, so it must exist in just
            ' one of the joined tables.
            lcsql =  " SELECT 
                            ffc.cdMatricula as CdMatricula, 
                            ffc.sqContrato as SqContrato,  
                            ffc.cdverba as CdVerba, 
                            v.DsVerba as DsVerba, 
                            ffc.dtCompetencia as DtCompetencia, 
                            dtPagamento as DtPagamento, 
                            ffc.vlMensal as VlMensal "
            lcsql = lcsql & " FROM FICHAFINANCEIRACALCULO ffc"
            lcsql = lcsql & " INNER Join VERBA v On v.CdVerba = ffc.cdVerba"
            lcsql = lcsql & "	WHERE ffc.cdMatricula = " & locDadosCalculo.Fields("cdMatricula").asString
            lcsql = lcsql & "	    And ffc.sqContrato = " & locDadosCalculo.Fields("sqContrato").asString
            ' Rows are limited to TpCalculo 10 and to items whose VERBA category is 'P'. The
            ' ordering by item code and then competence date means each item's months come out as
            ' a consecutive run.
            lcsql = lcsql & "	    And ffc.TpCalculo = 10"
            lcsql = lcsql & "	    And v.TpCategoria = 'P'"
            lcsql = lcsql & "	ORDER BY ffc.cdverba, ffc.dtCompetencia"

            ' Same shared-container load as in BuscarDadosParcelas; two calculation rows for the
            ' same employee run the identical query twice.
            locContainerAux.LoadFromSQL(lcsql, glbDatabaseEmpresaODBC, 512, True)

            locDadosCalculo.MoveNext()
        Loop
        Return InserirDadosNoConteinerDadosVerbas(locContainerAux)
    End Function

    ''' <summary>
    ''' Rebuilds the pay item rows with typed fields. DsVerba is declared StrgX50, and the monthly
    ''' value is read as vlMensal and written as VlMensal.
    ''' </summary>
    Private Function InserirDadosNoConteinerDadosVerbas(locContainerAux As clsContainer) As clsContainer
        Dim locDados As New clsContainer
        locDados.AddField("CdMatricula", enuContainerDataType.InttX04)
        locDados.AddField("SqContrato", enuContainerDataType.InttX04)
        locDados.AddField("Cdverba", enuContainerDataType.InttX04)
        locDados.AddField("DsVerba", enuContainerDataType.StrgX50)
        locDados.AddField("DtCompetencia", enuContainerDataType.DattX08)
        locDados.AddField("DtPagamento", enuContainerDataType.DattX08)
        locDados.AddField("VlMensal", enuContainerDataType.CurrX12)


        locContainerAux.MoveFirst()
        Do Until locContainerAux.EOF()
            locDados.Insert()
            locDados.FieldByName("CdMatricula").AsInteger = locContainerAux.Fields("CdMatricula").AsInteger
            locDados.FieldByName("SqContrato").AsInteger = locContainerAux.Fields("SqContrato").AsInteger
            locDados.FieldByName("Cdverba").AsInteger = locContainerAux.Fields("Cdverba").AsInteger
            locDados.FieldByName("DsVerba").AsString = locContainerAux.Fields("DsVerba").AsString
            locDados.FieldByName("DtCompetencia").AsDate = locContainerAux.Fields("DtCompetencia").AsDate
            locDados.FieldByName("DtPagamento").AsDate = locContainerAux.Fields("DtPagamento").AsDate
            locDados.FieldByName("VlMensal").AsCurrency = locContainerAux.Fields("vlMensal").AsCurrency

            locContainerAux.MoveNext()
        Loop

        Return locDados
    End Function

    ''' <summary>
    ''' Reads the salary band history recorded for each calculation row, keyed only by the row's
    ''' "Id" field, together with the band value taken from SalarioFaixa.
    ''' </summary>
    Private Function BuscarDadosFaixaSalarial( locDadosCalculo As clsContainer) As clsContainer
        Dim lcsql As String = ""
        Dim locContainerAux As New clsContainer
        locDadosCalculo.MoveFirst()
        Do Until locDadosCalculo.EOF()
            ' DISTINCT removes rows duplicated by the joins through CargoSalarioFaixa, which can
            ' match the same band through more than one job entry.
            lcsql =  "            Select DISTINCT hf.id as Id"
            lcsql = lcsql & "	,hf.fkIdCalculoRetroFuncionario as FkIdCalculoRetroFuncionario"
            lcsql = lcsql & "	,hf.cdEstrutura as CdEstrutura"
            lcsql = lcsql & "	,hf.cdGrupo as CdGrupo"
            lcsql = lcsql & "	,hf.cdFaixa as CdFaixa"
            lcsql = lcsql & "	,hf.dtInicio as DtInicio"
            lcsql = lcsql & " ,hf.dtFim as DtFim"
            lcsql = lcsql & "	,SF.vlFaixaSalarial as VlFaixaSalarial"
            lcsql = lcsql & "	,crf.cdMatricula as CdMatricula"
            lcsql = lcsql & "	,crf.sqContrato as SqContrato"
            lcsql = lcsql & " From CargoSalarioFaixa CSF"
            lcsql = lcsql & " INNER Join SalarioFaixa SF ON SF.cdEstruturaSalarial = CSF.cdEstruturaSalarial"
            lcsql = lcsql & "	 And SF.cdGrupoFaixaSalarial = CSF.cdGrupoFaixaSalarial"
            lcsql = lcsql & "	 And sf.nrSequenciaFaixa = csf.nrSequenciaFaixa"
            lcsql = lcsql & " INNER Join HISTORICO_FAIXASAL_FUNCIONARIO hf ON hf.cdEstrutura = CSF.cdEstruturaSalarial"
            lcsql = lcsql & " 	And hf.cdGrupo = CSF.cdGrupoFaixaSalarial"
            lcsql = lcsql & "  And hf.cdFaixa = CSF.nrSequenciaFaixa"
            lcsql = lcsql & " INNER JOIN CALCULO_RETRO_FUNCIONARIO crf on crf.id  = hf.fkIdCalculoRetroFuncionario"
            ' Only the calculation id filters here; registration and contract come back through
            ' the CALCULO_RETRO_FUNCIONARIO join rather than being compared.
            lcsql = lcsql & " Where hf.fkIdCalculoRetroFuncionario = " & locDadosCalculo.Fields("Id").asString
            lcsql = lcsql & " ORDER BY hf.id"
            lcsql = lcsql & ",hf.fkIdCalculoRetroFuncionario"
            lcsql = lcsql & ",hf.cdEstrutura"
            lcsql = lcsql & ",hf.cdGrupo"
            lcsql = lcsql & ",hf.cdFaixa"
            lcsql = lcsql & ",hf.dtInicio"
            lcsql = lcsql & "	,hf.dtFim"
            lcsql = lcsql & ",SF.vlFaixaSalarial"
            locContainerAux.LoadFromSQL(lcsql, glbDatabaseEmpresaODBC, 512, True)
            locDadosCalculo.MoveNext()
        Loop

        Return InserirDadosNoConteinerFaixaSalarial(locContainerAux)
    End Function
    ''' <summary>
    ''' Copies the band history into a typed container whose Id is the history row id and whose
    ''' FkIdCalculoRetroFuncionario links back to the calculation row.
    ''' </summary>
    Private Function InserirDadosNoConteinerFaixaSalarial(locContainerAux As clsContainer) As clsContainer
        ' The rewind happens before the schema is built, which works because locDados is new and
        ' independent of the source cursor.
        locContainerAux.MoveFirst()
        Dim locDados As New clsContainer
        locDados.AddField("Id", enuContainerDataType.InttX04)
        locDados.AddField("CdMatricula", enuContainerDataType.InttX04)
        locDados.AddField("SqContrato", enuContainerDataType.InttX04)
        locDados.AddField("FkIdCalculoRetroFuncionario", enuContainerDataType.InttX04)
        locDados.AddField("CdEstrutura", enuContainerDataType.InttX04)
        locDados.AddField("CdGrupo", enuContainerDataType.InttX04)
        locDados.AddField("CdFaixa", enuContainerDataType.InttX04)
        locDados.AddField("DtInicio", enuContainerDataType.DattX08)
        locDados.AddField("DtFim", enuContainerDataType.DattX08)
        locDados.AddField("VlFaixaSalarial", enuContainerDataType.CurrX12)
        Do Until locContainerAux.EOF()
            locDados.Insert()
            locDados.FieldByName("Id").AsInteger = locContainerAux.Fields("Id").AsInteger
            locDados.FieldByName("CdMatricula").AsInteger = locContainerAux.Fields("CdMatricula").AsInteger
            locDados.FieldByName("SqContrato").AsInteger = locContainerAux.Fields("SqContrato").AsInteger
            locDados.FieldByName("FkIdCalculoRetroFuncionario").AsInteger = locContainerAux.Fields("FkIdCalculoRetroFuncionario").AsInteger
            locDados.FieldByName("CdEstrutura").AsInteger = locContainerAux.Fields("CdEstrutura").AsInteger
            locDados.FieldByName("CdGrupo").AsInteger = locContainerAux.Fields("CdGrupo").AsInteger
            locDados.FieldByName("CdFaixa").AsInteger = locContainerAux.Fields("CdFaixa").AsInteger
            locDados.FieldByName("DtInicio").AsDate = locContainerAux.Fields("DtInicio").AsDate
            locDados.FieldByName("DtFim").AsDate = locContainerAux.Fields("DtFim").AsDate
            locDados.FieldByName("VlFaixaSalarial").AsCurrency = locContainerAux.Fields("VlFaixaSalarial").AsCurrency
            locContainerAux.MoveNext()
        Loop

        Return locDados
    End Function

    ''' <summary>
    ''' Returns the confirmed calculations for one competence date, joined with the employee's job,
    ''' person name and current salary band. The date is given as text and is also compared
    ''' month/year against glbDtRef.
    ''' </summary>
    Private Function BuscarCalculoRetroativo(dataCompetencia As String) As clsContainer
        Dim lcsql As String = ""
        Dim locContainerAux As clsContainer
        ' This flag is set on the shared selection settings before funSQLSelecao reads them
        ' further down.
        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True
        ' The name is "WorkFuncion" plus the Timer6 value formatted as six digits, so two calls in
        ' the same timer tick produce the same name.
        LocTabWorkFuncionario = "WorkFuncion" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        locTabelaWork = "Funcionario"
        ' The live Funcionario table is used only when the competence month/year equals the
        ' reference month/year and neither the inCedencia nor the inFuncao option is on. In every
        ' other case a work table with a timer-based name is built first and the query is pointed
        ' at it.
        If VB6Methods.Format6(dataCompetencia, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        ' The date is wrapped in # so it becomes a date literal in the SQL text; from here on
        ' dataCompetencia is no longer a plain date string.
        dataCompetencia = "#" & dataCompetencia & "#"

        lcsql = "Select crf.id as Id"
        lcsql = lcsql & "     ,crf.dtCompetencia as DtCompetencia "
        lcsql = lcsql & "     ,p.nmPessoa as NmPessoa "
        lcsql = lcsql & "     ,crf.cdMatricula as CdMatricula "
        lcsql = lcsql & "     ,crf.sqContrato as SqContrato "
        lcsql = lcsql & "     ,crf.dtOperacao as DtOperacao "
        lcsql = lcsql & "     ,crf.CalculoConfirmado as CalculoConfirmado "
        lcsql = lcsql & "     ,f.CdCargo as CdCargo "
        lcsql = lcsql & "     ,C.DsCargo as DsCargo "
        lcsql = lcsql & "     ,f.DtAdmissao as DtAdmissao "
        lcsql = lcsql & "     ,f.CdLocal as CdLocal "
        lcsql = lcsql & "   	,f.cdEstruturaSalarial as CdEstrutura "
        lcsql = lcsql & "     ,f.cdGrupoFaixaSalarial as CdGrupo "
        lcsql = lcsql & "     ,sf.nrSequenciaFaixa as CdFaixa "
        lcsql = lcsql & "     ,sf.vlFaixaSalarial as Valor "
        lcsql = lcsql & "     ,1 as OrganogramaLotacao "
        lcsql = lcsql & "     ,f.dtInicioFaixa as DtInicioAtual "
        lcsql = lcsql & " FROM funcionario f "
        lcsql = lcsql & "   INNER JOIN CALCULO_RETRO_FUNCIONARIO crf On (f.cdMatricula = crf.cdMatricula And f.SqContrato = crf.sqContrato) "
        lcsql = lcsql & "   INNER JOIN CARGO c On c.CdCargo = f.CdCargo "
        lcsql = lcsql & "   INNER JOIN PESSOA p on P.CdPessoa = F.CdPessoa "
        lcsql = lcsql & "   INNER JOIN SalarioFaixa sf ON (sf.cdEstruturaSalarial = f.cdEstruturaSalarial) "
        lcsql = lcsql & "                              And sf.cdGrupoFaixaSalarial = f.cdGrupoFaixaSalarial "
        lcsql = lcsql & "                              And f.nrSequenciaFaixa = sf.nrSequenciaFaixa "
        ' Only calculations with CalculoConfirmado = 1 are listed, so saved but unconfirmed
        ' calculations never appear here.
        lcsql = lcsql & " WHERE CalculoConfirmado = 1 AND "
        lcsql = lcsql & "   dtCompetencia = " & CStr(dataCompetencia)

        ' The single-employee filter applies only when both the registration and contract boxes
        ' are filled; with either one empty, every confirmed calculation for the date is returned.
        If txtCdMatricula.Text <> String.Empty And mskSqContrato.Text <> String.Empty Then
            lcsql = lcsql & " AND crf.cdMatricula = " & selecaoFuncionario.Matricula
            lcsql = lcsql & " AND crf.sqContrato = " & selecaoFuncionario.Contrato
        End If

        ' The condition text from funSQLSelecao is appended as is, so it must start with its own
        ' connector (for example AND) to follow the WHERE clause above.
        Dim condicaoFunc = funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        lcsql = lcsql & condicaoFunc
        ' With "N" the list is ordered by registration and contract, and otherwise by name first.
        ' In both branches desc applies only to the last column listed.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
            lcsql = lcsql & " ORDER BY F.cdMatricula, F.sqContrato, p.nmPessoa desc"
        Else
            lcsql = lcsql & " ORDER BY p.nmPessoa, F.cdMatricula, F.sqContrato desc"
        End If

        ' First the text " Funcionario" is replaced with the chosen table name, then every
        ' "<table>." qualifier is rewritten to the alias F. For example, "Work123456.cdLocal" ends
        ' up as "F.cdLocal", so qualified columns from the selection condition resolve against the
        ' aliased table.
        lcsql = Replace(Replace(lcsql, " Funcionario", locTabelaWork), locTabelaWork & ".", "F.")
        locContainerAux = New clsContainer
        locContainerAux.LoadFromSQL(lcsql, glbDatabaseEmpresaODBC, 0, True)

        Return InserirDadosNoConteinerFuncionarios(locContainerAux)
    End Function

    ''' <summary>
    ''' Builds the employee list used by the screen. The query's CdEstrutura, CdGrupo and CdFaixa
    ''' are stored as the *Atual fields, and OrganogramaLotacao is recomputed per row.
    ''' </summary>
    Private Function InserirDadosNoConteinerFuncionarios(locContainerAux As clsContainer) As clsContainer
        locContainerAux.MoveFirst()

        Dim locDados As New clsContainer
        locDados.AddField("Id", enuContainerDataType.InttX04)
        locDados.AddField("CdMatricula", enuContainerDataType.InttX04)
        locDados.AddField("SqContrato", enuContainerDataType.InttX04)
        locDados.AddField("OrganogramaLotacao", enuContainerDataType.StrgX50)
        locDados.AddField("NmPessoa", enuContainerDataType.StrgX50)
        locDados.AddField("CdCargo", enuContainerDataType.InttX04)
        locDados.AddField("DsCargo", enuContainerDataType.StrgX50)
        locDados.AddField("DtAdmissao", enuContainerDataType.DattX08)
        locDados.AddField("CdEstruturaAtual", enuContainerDataType.InttX04)
        locDados.AddField("CdGrupoAtual", enuContainerDataType.InttX04)
        locDados.AddField("CdFaixaAtual", enuContainerDataType.InttX04)
        locDados.AddField("Valor", enuContainerDataType.CurrX12)
        locDados.AddField("DtInicioAtual", enuContainerDataType.DattX08)
        locDados.AddField("DtCompetencia", enuContainerDataType.DattX08)
        locDados.AddField("DtOperacao", enuContainerDataType.DattX08)
        locDados.AddField("CalculoConfirmado", enuContainerDataType.InttX04)
        locDados.AddField("CdLocal", enuContainerDataType.InttX04)

        Do Until locContainerAux.EOF()
            locDados.Insert()
            locDados.FieldByName("Id").AsInteger = locContainerAux.Fields("Id").AsInteger
            locDados.FieldByName("CdMatricula").AsInteger = locContainerAux.Fields("CdMatricula").AsInteger
            locDados.FieldByName("SqContrato").AsInteger = locContainerAux.Fields("SqContrato").AsInteger
            ' The constant 1 selected as OrganogramaLotacao is ignored; the text comes from
            ' LeituraLotacaoLocal applied to the row's CdLocal.
            locDados.FieldByName("OrganogramaLotacao").AsString = LeituraLotacaoLocal(locContainerAux.Fields("CdLocal").AsString)
            locDados.FieldByName("NmPessoa").AsString = locContainerAux.Fields("NmPessoa").AsString
            locDados.FieldByName("CdCargo").AsInteger = locContainerAux.Fields("CdCargo").AsInteger
            locDados.FieldByName("DsCargo").AsString = locContainerAux.Fields("DsCargo").AsString
            locDados.FieldByName("DtAdmissao").AsDate = locContainerAux.Fields("DtAdmissao").AsDate
            locDados.FieldByName("CdEstruturaAtual").AsInteger = locContainerAux.Fields("CdEstrutura").AsInteger
            locDados.FieldByName("CdGrupoAtual").AsInteger = locContainerAux.Fields("CdGrupo").AsInteger
            locDados.FieldByName("CdFaixaAtual").AsInteger = locContainerAux.Fields("CdFaixa").AsInteger
            locDados.FieldByName("Valor").AsCurrency = locContainerAux.Fields("Valor").AsCurrency
            locDados.FieldByName("DtInicioAtual").AsDate = locContainerAux.Fields("DtInicioAtual").AsDate
            locDados.FieldByName("DtCompetencia").AsDate = locContainerAux.Fields("DtCompetencia").AsDate
            locDados.FieldByName("DtOperacao").AsDate = locContainerAux.Fields("DtOperacao").AsDate
            locDados.FieldByName("CalculoConfirmado").AsInteger = locContainerAux.Fields("CalculoConfirmado").AsInteger
            locDados.FieldByName("CdLocal").AsInteger = locContainerAux.Fields("CdLocal").AsInteger

            locContainerAux.MoveNext()
        Loop

        Return locDados
    End Function

    ''' <summary>
    ''' Sets up the form: creates all DAOs on the same ODBC connection and builds the employee
    ''' selector before the clearing, configuration and security calls run. Any exception goes to
    ''' supTrataErro, and the Finally block restores the cursor on both success and failure.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Cursor.Current = Cursors.WaitCursor
            ajustaPropriedadesPadrao(Me)

            funcionarioDAO = New FuncionarioDAO(glbDatabaseEmpresaODBC)
            salarioFaixaDao = New SalarioFaixaDAO(glbDatabaseEmpresaODBC)
            calculoRetroFuncionarioPagtoDao = New CalculoRetroFuncionarioPagtoDAO(glbDatabaseEmpresaODBC)
            calculoRetroFuncionarioParcelaDao = New CalculoRetroFuncionarioParcelaDAO(glbDatabaseEmpresaODBC)
            movimentoVariavelDao = New MovimentoVariavelDAO(glbDatabaseEmpresaODBC)
            fichaFinanceiraCalculoDao = New FichaFinanceiraCalculoDAO(glbDatabaseEmpresaODBC)
            habilitacaoDAO = New HabilitacaoCalculoDAO(glbDatabaseEmpresaODBC)

            ' The selector is tied to the name, registration and contract controls;
            ' CarregarFuncionario and BuscarCalculoRetroativo read its Matricula and Contrato.
            selecaoFuncionario = New clsSelecionarFuncionario(Me, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            GerarCampoGridComCheckBox()

            LimparForm()
            ConfigurarFormCasoCalculoFechado()
            ConfigurarFormAusenciaHabilitacaoCalculoFolhaMensal()
            SegurancaCalculo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub GerarCampoGridComCheckBox()
        gridVerbas.VListColumn = 1
        ' The value list on column 1 maps index 1 to False with the unchecked picture and index 2
        ' to True with the checked picture, so the column shows as a checkbox that starts
        ' unchecked (VListDefault 1).
        gridVerbas.VListStyle = 16 ' ogLIST_STYLE_PICTURE
        gridVerbas.VListDefault = 1
        gridVerbas.VListData(1) = False
        gridVerbas.VListData(2) = True
        gridVerbas.VListPicture(1) = My.Resources.checkbox_0
        gridVerbas.VListPicture(2) = My.Resources.checkbox_1
        gridVerbas.Column(1).DataType = 1 ' ogDATA_TYPE_STRING
        ' Editing is switched off for the checkbox column, so its values change only through code.
        gridVerbas.Column(1).Editable = False
    End Sub

    ''' <summary>
    ''' Loads the selected employee and any existing calculation, then picks one of three outcomes:
    ''' stop with a message, show the read-only summary, or load the full editing view.
    ''' </summary>
    Private Sub CarregarFuncionario()
        funcionario = funcionarioDAO.ObterFuncionarioParametrizacaoFaixa(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)
        calculoRetroFuncionario = salarioFaixaDao.ObterCalculoRetroFuncionario(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)

        ' A termination date set and no existing calculation means there is nothing to show, so
        ' the user is warned and loading stops. Both sides of And are always evaluated.
        If funcionario.DataRecisao <> Nothing And calculoRetroFuncionario Is Nothing Then
            supSMsgBox("Funcionário Demitido.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' demitido stays False unless the employee has a termination date and an existing
        ' calculation.
        Dim demitido As Boolean
        If funcionario.DataRecisao <> Nothing And calculoRetroFuncionario IsNot Nothing Then
            selecaoFuncionario.MostrarSituacao("", "", 242, 68)
            demitido = True
        End If

        ' glbDtRef is the reference date against which an existing calculation is judged to be
        ' from an earlier competence.
        Dim dataCompetencia = CDate(glbDtRef)
        If calculoRetroFuncionario IsNot Nothing Then
            ' A calculation from a competence before the reference date, or any calculation of a
            ' terminated employee, opens as a summary with printing enabled and skips the editing
            ' setup below.
            If calculoRetroFuncionario.dtCompetencia < dataCompetencia OrElse demitido = True Then
                CarregarDescricoesFuncionarioResumo()
                CarregarInformacaoOperacaoResumo()
                DesabilitarAbasParaResumo()
                CarregarInformacoesPagamentoResumo()
                AjustarTelaResumoCalculo()
                sbbButtonBar.ButtonEnabled("Imprime") = True
                Exit Sub
            End If
        End If

        ' This path runs when there is no calculation yet, or when one exists for the current or a
        ' later competence of an active employee.
        CarregarDescricoesFuncionario()
        CarregarFaixaVerbas()
        CarregarCalculoSalarioRetroativo()
        CarregarInformacoesPagamentoParcelamento()
        HabilitarCampos(False)

        supVoltaCampo(gridFaixas)
        ' Printing is enabled only when a calculation exists and has been confirmed, and stays
        ' disabled for a new calculation.
        sbbButtonBar.ButtonEnabled("Imprime") = If(calculoRetroFuncionario IsNot Nothing, calculoRetroFuncionario.CalculoConfirmado, False)
    End Sub

    ''' <summary>
    ''' Hides the first three tabs and shows only the fourth for the summary view; the indexes
    ''' assume this tab order.
    ''' </summary>
    Private Sub DesabilitarAbasParaResumo()
        suTabCalcSalRetroativo.TabVisible(0) = False
        suTabCalcSalRetroativo.TabVisible(1) = False
        suTabCalcSalRetroativo.TabVisible(2) = False
        suTabCalcSalRetroativo.TabVisible(3) = True
    End Sub

End Class

' Configures and opens a generic lookup grid for one of many reference or personnel tables, chosen
' by the name passed in PTabela. ConsultaTabela fills a shared set of module globals: connection
' string, window title, table name, field list, column headers, column widths, return fields and
' the SELECT text. It then calls supConsultaTabela, which works from those globals. Callers pass
' extra filter values through glbParametro and glbParametro1 beforehand, and both are reset to "0"
' once the lookup has been opened, so each call must set them again. A few branches first run
' their own recordset through supCreateRecordset, either to build the column list from
' configuration rows or to locate a person, before the final query is assembled.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modGPLIB

    ''' <summary>
    ''' Picks the lookup definition whose Case label equals PTabela exactly, including accents,
    ''' spaces and slashes. A name with no matching Case assigns none of the definition globals, so
    ''' supConsultaTabela then runs with whatever an earlier call left in them. PTela names the
    ''' calling screen and changes filters only in the Cargo, Contrato and Pessoa/Contrato branches.
    ''' Besides its two parameters, the routine reads glbParametro, glbParametro1, glbnmFuncionario,
    ''' glbCdPessoa, glbPessoaDuplicada, glbDtRef and glbHabiltaConsultaDemAtivos. The Classificacao
    ''' and Pessoa branches also write glbCdPessoa.
    ''' </summary>
    Public Sub ConsultaTabela(PTabela As String, Optional PTela As String = "")

        ' Used only by the Pessoa branch: nonzero means the final query lists every person from
        ' the typed name onward, and zero means the employment filter is applied instead. It is
        ' declared Short, so assigning True stores -1, which If still treats as true.
        Dim comoPessoa As Short
        ' Used only in the GrupoSalarioFaixa branch, where they hold the numeric values of
        ' characters 5–8 and 9–12 of glbParametro. Those values are passed to
        ' ExisteNivelSalarialCargo.
        Dim cdGrupoFaixaSalarialFilt As Integer
        Dim nrNivelCargoFilt As Integer

        ' Shows the wait cursor while queries are built and run. Within this routine, only the
        ' Pessoa branch sets the pointer back to the default.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Every branch sets glbNomeDatabase to empty and chooses one of two connection strings.
        ' Most use glbDatabaseEmpresaODBC. Tables such as Cotacao, Pais, Municipio, EstadoCivil,
        ' Texto and Moeda use glbDataBaseODBC. The recordsets opened here by the Cargo,
        ' Classificacao, Pessoa and Verba branches always go through glbDataBaseEmpresa and
        ' glbDatabaseEmpresaODBC.
        Select Case PTabela
            Case "Indicador Funcional"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Indicador Funcional"
                glbNomeTabela = "IndicadorFuncional"
                ' glbCampo and glbNomeColunas must list the same number of entries in the same
                ' order, one bracketed header per displayed field. Here two fields are shown and
                ' the two headers match them.
                glbCampo = "[cdIndicador] [dsIndicador]"
                glbNomeColunas = "[Código] [Descrição]"
                ' Holds two space-separated names here. Most branches put a single field name in
                ' glbRetorno.
                glbRetorno = "cdIndicador dsIndicador"
                ' Only indicator codes below 1000 are listed when glbParametro is exactly
                ' "Organograma"; any other value lists the whole table. Because glbParametro is
                ' reset to "0" at the end of every completed call, the restriction applies only
                ' when the caller sets it just before calling.
                If glbParametro = "Organograma" Then
                    glbSQL = "Select * from IndicadorFuncional Where cdIndicador < 1000 order by cdIndicador"
                Else
                    glbSQL = "Select * from IndicadorFuncional order by cdIndicador"
                End If
            Case "Cotação"
                glbNomeDatabase = ""
                ' Cotação reads from the glbDataBaseODBC connection, unlike the indicator lookup
                ' above. Only the date is named in glbRetorno, although both date and value are
                ' displayed.
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Cotação"
                glbNomeTabela = "Cotacao"
                glbCampo = "[dtCotacao] [vlCotacao]"
                glbNomeColunas = "[Data] [Valor]"
                glbRetorno = "dtCotacao"
                glbSQL = "Select * from Cotacao order by dtCotacao"
            Case "Horário"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Horário"
                glbNomeTabela = "Horario"
                ' Field lists can be space separated or bracketed, and one field may carry an @
                ' prefix, as in this list. The same mixed format appears throughout, for example
                ' "[CdMatricula]@[NmPessoa][dsApelido]" further down.
                glbCampo = "@[cdHorario] [hrEntrada] [hrInicioIntervalo] [hrFimIntervalo] [hrSaida]"
                glbNomeColunas = "[Código] [Entrada] [Intervalo de] [Até] [Saída]"
                ' glbTamanhoColunas gives one width per header, separated by spaces: five widths
                ' for the five headers here. Nothing clears this global at the start of the
                ' routine, so a branch that never assigns it keeps the widths left by an earlier
                ' call.
                glbTamanhoColunas = "10 10 10 10 10"
                glbRetorno = "cdHorario"
                glbSQL = "Select * from horario order by cdHorario"
            Case "Beneficiario"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Beneficiário"
                glbNomeTabela = "Beneficiario"
                glbCampo = "[cdBeneficiario][NmBeneficiario]"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdBeneficiario"
                ' glbParametro is inserted as the whole WHERE condition, so the caller must set it
                ' to a complete predicate over Beneficiario columns. If it is left at the reset
                ' value "0", the text becomes "where 0 order by NmBeneficiario".
                glbSQL = "Select * from Beneficiario where " & glbParametro
                glbSQL = glbSQL & " order by NmBeneficiario"
            Case "AgenteNocivo"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Agente Nocivo"
                glbNomeTabela = "AgenteNocivo"
                glbCampo = "[cdAgenteNocivo][dsAgenteNocivo]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdAgenteNocivo"
                glbSQL = "Select * from AgenteNocivo order by dsAgenteNocivo"
            Case "Faixa Salarial"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Faixa Salarial"
                glbNomeTabela = "FaixaSalarial"
                glbCampo = "@[CdFaixaSal][DsFaixaSal][VlFaixaSal]"
                glbNomeColunas = "[Código] [Descrição] [Valor]"
                glbTamanhoColunas = "7 20 10"
                glbRetorno = "CdFaixaSal"
            Case "Recolhimento"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Recolhimento"
                glbNomeTabela = "Recolhimento"
                glbCampo = "[cdRecolhimento][DsRecolhimento]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdRecolhimento"
                glbSQL = "Select * from Recolhimento order by DsRecolhimento"
            Case "Fpas"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "FPAS - Fundo de Previdência e Assistência Social"
                glbNomeTabela = "Fpas"
                glbCampo = "[cdFpas][DsFpas]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdFpas"
                glbSQL = "Select * from FPAS order by dsFpas"
            Case "Terceiros"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Terceiros"
                glbNomeTabela = "Terceiro"
                glbCampo = "[cdTerceiro][DsTerceiro]"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdTerceiro"
                glbSQL = "Select * from Terceiro order by dsTerceiro"
            Case "CategoriaTrabalhador"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Categoria do Trabalhador"
                glbNomeTabela = "CategoriaTrabalhador"
                glbCampo = "[cdCategoria][DsCategoria]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdCategoria"
                glbSQL = "Select * from CategoriaTrabalhador order by DsCategoria"
            Case "Convenios"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Convênios"
                glbNomeTabela = "Convenio"
                glbCampo = "[cdConvenio][DsConvenio]"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdConvenio"
                glbSQL = "Select * from Convenio order by dsConvenio"
            Case "PagamentoGps"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Códigos Pgto GPS"
                glbNomeTabela = "PagamentoGps"
                glbCampo = "[CdPagamentogps][DsPagamentogps]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdPagamentogps"
                glbSQL = "Select * from PagamentoGps order by dsPagamentoGps"
            Case "Tipo de Conta Corrente"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Tipo de Conta Corrente"
                glbNomeTabela = "TipoContaCorrente"
                glbCampo = "[cdTipoContaCorrente][dsTipoContaCorrente]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdTipoContaCorrente"
                glbSQL = "Select * from TipoContaCorrente order by dsTipoContaCorrente"

            Case "Vinculo Empregaticio"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Vínculo Empregatício"
                glbNomeTabela = "VinculoEmpregaticio"
                glbCampo = "[CdVinculoEmpregaticio][DsVinculoEmpregaticio]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdVinculoEmpregaticio"
                glbSQL = "Select * from VinculoEmpregaticio order by DsVinculoEmpregaticio"

            Case "Afastamento"

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Afastamento"
                glbNomeTabela = "MotivoAfastamento"
                glbCampo = "[CdAfastamento][DsAfastamento]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdAfastamento"
                glbSQL = "Select * from MotivoAfastamento order by DsAfastamento"

            Case "Ausencia"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta Ausência"
                glbNomeTabela = "Ausencia"
                glbCampo = "cdAusencia dsAusencia"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdAusencia"
                glbSQL = "SELECT * FROM Ausencia ORDER BY dsAusencia"

            Case "Agência"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Agência"
                glbNomeTabela = "Agencia"
                glbCampo = "[NrAgencia][NmAgencia]"
                glbNomeColunas = "[Número] [Nome]"
                glbRetorno = "NrAgencia"
                ' glbParametro is the bank number, inserted unquoted as a numeric comparison. With
                ' the reset value "0" the condition becomes "NrBanco = 0".
                glbSQL = "SELECT * FROM Agencia WHERE NrBanco = " & glbParametro & " order by NmAgencia"
            Case "Banco"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Banco"
                glbNomeTabela = "Banco"
                glbCampo = "[NrBanco][NmBanco]"
                glbNomeColunas = "[Número] [Nome]"
                glbRetorno = "NrBanco"
                glbSQL = "Select * from Banco order by nmBanco"
            Case "Cargo"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Cargo"
                glbNomeTabela = "Cargo"

                ' These four strings accumulate across the configuration loop below, so they start
                ' empty. locDescColuna collects headers, locTamColuna collects widths,
                ' locSqlAccess collects the comma-separated SELECT columns and locCamposSql
                ' collects the space-separated display fields.
                locCamposSql = ""
                locDescColuna = ""
                locTamColuna = ""
                locSqlAccess = ""

                ' Reads the column layout configured for lookup table code 1. Each row of
                ' ConsultaTabelaCampo joined to ConsultaTabelaInstalacao supplies a header
                ' (dsCampo), a width (nrTamanhoColuna) and a field name (nmCampo).
                glbSQL = "SELECT ConsultaTabelaInstalacao.cdCampo, ConsultaTabelaCampo.nrTamanhoColuna, " & _
                         "ConsultaTabelaCampo.cdCampo, ConsultaTabelaCampo.dsCampo, " & _
                         "ConsultaTabelaCampo.nmCampo, ConsultaTabelaCampo.sqCampo"

                glbSQL = glbSQL & " FROM ConsultaTabelaInstalacao, ConsultaTabelaCampo"
                glbSQL = glbSQL & " WHERE "

                glbSQL = glbSQL & " CoNsultaTabelaInstalacao.cdTabela = ConsultaTabelaCampo.cdTabela"
                glbSQL = glbSQL & " AND ConsultaTabelaInstalacao.cdTabela = 1"
                glbSQL = glbSQL & " AND ConsultaTabelaInstalacao.cdCampo = ConsultaTabelaCampo.cdCampo"
                ' Ordering by sqCampo makes the grid columns, headers and widths follow the
                ' configured sequence, since all three strings are built in loop order.
                glbSQL = glbSQL & " order by ConsultaTabelaCampo.sqCampo"

                ' If the configuration recordset cannot be opened, the routine leaves at once.
                ' That skips supConsultaTabela, the cursor handling and the reset of glbParametro
                ' and glbParametro1 at the end.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpWork) Then Exit Sub

                locSqlAccess = ""
                locCamposSql = ""

                With snpWork

                    ' Each configured row appends one header and one width, whether or not its
                    ' nmCampo matches one of the mapped names below.
                    Do While Not .EOF
                        locDescColuna = locDescColuna & "[" & !dsCampo.Value & "] "
                        ' The SELECT returns cdCampo from both joined tables, and the join
                        ' condition makes them equal, so either copy gives the same value. Field
                        ' code 1 gets one extra width unit: a configured width of 10 is written as
                        ' "11 ".
                        If !cdCampo.Value = 1 Then
                            locTamColuna = locTamColuna & (!nrTamanhoColuna.Value + 1) & " "
                        Else
                            locTamColuna = locTamColuna & !nrTamanhoColuna.Value & " "
                        End If
                        ' Eight nmCampo values are mapped to columns, each qualified with Cargo or
                        ' CargoGrupo so that it resolves under the RIGHT JOIN built below. Only
                        ' dsCargo is given the @ prefix in the display list.
                        If !nmCampo.Value = "dsCargo" Then
                            locSqlAccess = locSqlAccess & "Cargo.dscargo,"
                            locCamposSql = locCamposSql & "@Cargo.dscargo "
                        ElseIf !nmCampo.Value = "cdCargoGrupo" Then
                            locSqlAccess = locSqlAccess & "CargoGrupo.cdCargoGrupo,"
                            locCamposSql = locCamposSql & "CargoGrupo.cdCargoGrupo "
                        ElseIf !nmCampo.Value = "cdCargo" Then
                            locSqlAccess = locSqlAccess & "Cargo.cdCargo,"
                            locCamposSql = locCamposSql & "Cargo.cdCargo "
                        ElseIf !nmCampo.Value = "dsCargoGrupo" Then
                            locSqlAccess = locSqlAccess & "CargoGrupo.dsCargoGrupo,"
                            locCamposSql = locCamposSql & "CargoGrupo.dsCargoGrupo "
                        ElseIf !nmCampo.Value = "cdCboCargo" Then
                            locSqlAccess = locSqlAccess & "Cargo.cdCboCargo,"
                            locCamposSql = locCamposSql & "Cargo.cdCboCargo "
                        ElseIf !nmCampo.Value = "CdCargoPromocao" Then
                            locSqlAccess = locSqlAccess & "Cargo.CdCargoPromocao,"
                            locCamposSql = locCamposSql & "Cargo.CdCargoPromocao "
                        ElseIf !nmCampo.Value = "cdEstruturaSalarialPromocao" Then
                            locSqlAccess = locSqlAccess & "Cargo.cdEstruturaSalarialPromocao,"
                            locCamposSql = locCamposSql & "Cargo.cdEstruturaSalarialPromocao "
                        ElseIf !nmCampo.Value = "TpCargo" Then
                            locSqlAccess = locSqlAccess & "Cargo.TpCargo,"
                            locCamposSql = locCamposSql & "Cargo.TpCargo "
                        End If
                        ' Advances to the next configuration row; the loop ends when EOF is
                        ' reached.
                        .MoveNext()

                    Loop
                    ' The configuration recordset is closed before the lookup query is built, so
                    ' snpWork is free for later use.
                    .Close()

                End With

                ' Removes the trailing comma that each mapped field appended. For example,
                ' "Cargo.cdCargo,Cargo.dscargo," becomes "Cargo.cdCargo,Cargo.dscargo". The SELECT
                ' list is only valid if the loop mapped at least one field.
                locSqlAccess = Mid(locSqlAccess, 1, Len6(locSqlAccess) - 1)

                ' Trim removes the trailing space that every append left, so the lists end on a
                ' field name, a header or a width.
                glbCampo = Trim(locCamposSql)
                glbNomeColunas = Trim(locDescColuna)
                glbTamanhoColunas = Trim(locTamColuna)
                ' The return field is always cdCargo, whichever columns the configuration chose to
                ' display.
                glbRetorno = "cdCargo"
                glbSQL = "select " & locSqlAccess
                ' RIGHT JOIN keeps every Cargo row even when its cdCargoGrupo has no matching
                ' CargoGrupo. In that case the CargoGrupo columns come back Null for that row.
                glbSQL = glbSQL & " FROM CargoGrupo RIGHT JOIN Cargo ON CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo"
                ' Positions deactivated before glbDtRef are hidden, except when the calling screen
                ' is "Aposentados", which lists all positions. The condition keeps a row when
                ' dtDesativacao is Null or falls on or after the reference date.
                If PTela <> "Aposentados" Then
                    ' The date is formatted month first and wrapped in # delimiters, which is the
                    ' Access/Jet date literal form. The same format is used everywhere dates are
                    ' compared in this routine.
                    glbSQL = glbSQL & " where (dtDesativacao is null or dtDesativacao >=" & "#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                End If
                glbSQL = glbSQL & " order by CargoGrupo.dsCargoGrupo, Cargo.dsCargo"

            Case "Contrato"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Contrato"
                glbNomeTabela = "Funcionario"
                ' Several fields carry the Funcionario prefix because cdVinculoEmpregaticio and
                ' cdPessoa exist in more than one table of the FROM list below.
                glbCampo = "@CdMatricula SqContrato DtAdmissao DtRescisao DsLocal funcionario.cdVinculoEmpregaticio dsVinculoEmpregaticio funcionario.cdPessoa"
                glbNomeColunas = "[Matrícula] [Contrato] [Admissão] [Rescisão] [Local de Trabalho] [Código] [Vínculo] [Código da Pessoa]"
                ' Eight widths for the eight headers. "08" stays as text and is passed on
                ' unchanged.
                glbTamanhoColunas = "12 7 15 15 20 08 30 15"
                glbRetorno = "sqContrato"

                glbSQL = ""
                glbSQL = glbSQL & "SELECT distinct Funcionario.cdMatricula, Funcionario.sqContrato, DtAdmissao, DtRescisao, NmFilial, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio, Funcionario.cdPessoa, Local.DsLocal"
                glbSQL = glbSQL & " FROM Pessoa, Filial, VinculoEmpregaticio, Local, Funcionario"
                ' The text returned by LIB_FuncionarioPermissao for the current user is placed
                ' directly after the FROM list and before WHERE. It must therefore be empty or a
                ' fragment that is valid at that point. The same placement is used in every branch
                ' that calls it.
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

                ' Contracts are pinned to a known person when glbCdPessoa is positive and
                ' glbPessoaDuplicada differs from the constant 989898.989898. For example,
                ' glbCdPessoa = 42 gives "WHERE funcionario.cdPessoa = 42". Pessoa is then not
                ' joined by any condition, and the DISTINCT in the SELECT collapses the repeated
                ' rows that result. Otherwise Pessoa is only joined to Funcionario.
                If glbCdPessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = " & glbCdPessoa
                Else
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
                End If

                'prencher data quadno a rescisão complementar
                If PTela <> "Rescisão Complementar" And PTela <> "clsSelecionarFuncionario" Then
                    ' Terminated contracts are hidden unless the caller is "Rescisão Complementar"
                    ' or clsSelecionarFuncionario, or glbHabiltaConsultaDemAtivos is set. A
                    ' contract stays visible while dtRescisao is Null or not earlier than
                    ' glbDtRef.
                    If Not glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=" & "#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                End If

                ' glbParametro must hold the matrícula as a bare number. A call that does not set
                ' it filters on matrícula 0, because of the reset at the end of the previous call.
                glbSQL = glbSQL & " and Filial.CdFilial = funcionario.CdFilial and Funcionario.CdMatricula = " & glbParametro
                glbSQL = glbSQL & " AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
                glbSQL = glbSQL & " AND Funcionario.CdLocal = Local.CdLocal"
                ' The most recent admission comes first, and matrícula and contract sequence break
                ' ties.
                glbSQL = glbSQL & " ORDER BY DtAdmissao DESC, Funcionario.cdMatricula, Funcionario.sqContrato"
            Case "Contracheque"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Contracheque"
                glbNomeTabela = "ContraChequeRelatorio"
                glbCampo = "[cdRelatorio] [nmRelatorio]"
                glbTamanhoColunas = "10 35"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdRelatorio"
                glbSQL = "SELECT * FROM ContraChequeRelatorio"
            Case "Cheque"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Cheque"
                glbNomeTabela = "ParametroRelatorio"
                glbCampo = "[cdRelatorio] [nmRelatorio]"
                glbTamanhoColunas = "10 35"
                glbNomeColunas = "[Código] [Relatório]"
                glbRetorno = "cdRelatorio"
                glbSQL = "SELECT * FROM ParametroRelatorio WHERE cdTipoRelatorio = 4"
            Case "Dependente"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Dependente"
                glbNomeTabela = "Dependente"
                glbCampo = "[CdDependente][nmPessoa]"
                glbNomeColunas = "[Codigo] [Nome]"
                ' Two return fields: the dependent's sequence code and the dependent's own person
                ' code.
                glbRetorno = "CdDependente cdPessoaDependente"
                glbSQL = "SELECT Dependente.CdPessoa, CdDependente, nmPessoa, cdPessoaDependente FROM Dependente, Pessoa"
                ' glbParametro is the holder's person code. Pessoa is joined through
                ' cdPessoaDependente, so the name column shows the dependent and not the holder.
                glbSQL = glbSQL & " WHERE Dependente.CdPessoa = " & glbParametro
                glbSQL = glbSQL & " and Dependente.cdPessoaDependente = Pessoa.cdPessoa"
            Case "eSocialPaíses"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Tabela País do eSocial"
                glbNomeTabela = "eSocial_PAIS"
                glbCampo = "[cd_pais] [DS_PAIS]"
                glbTamanhoColunas = ""
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cd_pais DS_PAIS"
                glbSQL = "Select * from eSocial_Pais order by DS_PAIS,cd_pais"
            Case "Empresas de Transporte"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Empresas de Transporte"
                glbNomeTabela = "EmpresaTransporte"
                glbCampo = "[CdEmpresaTransp] @[DsEmpresaTransp] [cdVerba] [cdVerbaDesconto]"
                glbNomeColunas = "[Código] [Descrição] [Verba] [Verba de Desc. do Func.]"
                glbTamanhoColunas = "6 34 5 10"
                glbRetorno = "CdEmpresaTransp"
                ' Here glbParametro is wrapped in single quotes because CdLotacao is compared as
                ' text, unlike the numeric parameters used by most branches.
                glbSQL = "Select * from EmpresaTransporte where CdLotacao = '" & glbParametro & "'"
            Case "Estado Civil"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Estado Civil"
                glbNomeTabela = "EstadoCivil"
                glbCampo = "[cdEstadoCivil][dsEstadoCivil]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdEstadoCivil"
                glbSQL = "Select * from EstadoCivil order by dsEstadoCivil"
            Case "Regime Casamento"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Regime de Casamento"
                glbNomeTabela = "RegimeCasamento"
                glbCampo = "[cdRegimeCasamento][dsRegimeCasamento]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdRegimeCasamento"
                glbSQL = "Select * from RegimeCasamento order by dsRegimeCasamento"
            Case "Etiqueta"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Etiqueta/Cartão Ponto"
                glbNomeTabela = "ParametroRelatorio"
                glbCampo = "[cdRelatorio] [nmRelatorio]"
                glbTamanhoColunas = "10 35"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdRelatorio"
                glbSQL = "SELECT * FROM ParametroRelatorio WHERE cdTipoRelatorio = 2"
            Case "InstalacaoFerias"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Tipo de Férias"
                glbNomeTabela = "InstalacaoFerias"
                glbCampo = "[cdTipoFerias][dsTipoFerias]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdTipoFerias"
                glbSQL = "Select * from InstalacaoFerias order by dsTipoFerias"
            Case "FaixaTempo"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Faixa Tempo"
                glbNomeTabela = "FaixaTempo"
                glbCampo = "[cdFaixa][dsFaixa]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdFaixa"
                glbSQL = "Select * from FaixaTempo order by dsFaixa"
            Case "Filial"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Filial"
                glbNomeTabela = "Filial"
                glbCampo = "[cdFilial][NmFilial]"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdFilial"
                ' Only branches with no DT_DESATIVACAO value are listed.
                glbSQL = "Select * from Filial Where DT_DESATIVACAO IS NULL order by nmFilial"
            Case "Funcionario/Pessoa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Funcionário"
                glbNomeTabela = "Funcionario"
                ' Brackets and the @ prefix are mixed in one string here; the header string still
                ' lists three entries to match the three fields.
                glbCampo = "[CdMatricula]@[NmPessoa][dsApelido]"
                glbNomeColunas = "[Matrícula] [Nome] [Apelido]"
                glbRetorno = "cdMatricula"

                glbSQL = ""
                glbSQL = glbSQL & "SELECT cdMatricula, nmPessoa, dsApelido"
                glbSQL = glbSQL & "  FROM funcionario, Pessoa"

                ' Same choice between pinning to glbCdPessoa and joining Pessoa as in the Contrato
                ' branch.
                If glbCdPessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = " & glbCdPessoa
                Else
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
                End If
                ' GROUP BY on matrícula and name merges repeated rows, so each matrícula appears
                ' once per name.
                glbSQL = glbSQL & " group by cdMatricula, nmPessoa"
            Case "Formatacao"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Formatação de Arquivos"
                glbNomeTabela = "Formatacao"
                glbCampo = "[cdFormatacao][DsFormatacao]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdFormatacao"
                glbSQL = "select * from Formatacao"
                ' glbTipoFormatacao is a separate global that is not reset by this routine, so its
                ' last value stays in force until it is set again.
                glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacao
            Case "Classificacao/Funcionario/Pessoa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Funcionário"
                glbNomeTabela = "Funcionario"
                ' Ten display fields. The header string and the width string below each hold ten
                ' entries in the same order.
                glbCampo = "@nmPessoa DtAdmissao DtRescisao cdMatricula sqContrato dsCargo cdLotacao funcionario.cdVinculoEmpregaticio dsVinculoEmpregaticio cdPessoa "
                glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Matrícula] [Contr] [Cargo] [Lotação] [Cód.] [Vínculo] [Cód.Pessoa]"
                ' The number 60 is concatenated with the rest, giving "60 12 12 8 5 30 12 04 30
                ' 12": ten widths, with the name column the widest.
                glbTamanhoColunas = 60 & " 12 12 8 5 30 12 04 30 12"
                glbRetorno = "cdMatricula sqContrato cdPessoa"
                glbSQL = ""

                ' glbParametro is cleared because the name and active-contract fragments below are
                ' appended to it. Any value the caller passed is discarded.
                glbParametro = ""

                ' First probe: people whose name starts with glbnmFuncionario. The Jet wildcard *
                ' follows the text, and the text is embedded between Chr(34) double quotes after
                ' passing through supDuplicaAspas.
                glbSQL = "Select Pessoa.cdPessoa as cdPessoa, NmPessoa from Pessoa"
                glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa LIKE " & Chr(34) & supDuplicaAspas(glbnmFuncionario) & "*" & Chr(34) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpWork) Then Exit Sub
                ' Exactly one matching person sets glbCdPessoa to that person's code. With zero or
                ' several matches, glbCdPessoa keeps its previous value.
                If snpWork.RecordCount = 1 Then
                    glbCdPessoa = snpWork("cdPessoa").Value
                End If
                ' An empty name adds no name condition. Otherwise the fragment uses equality when
                ' glbPessoaDuplicada equals 989898.989898, and a ">=" lower bound for any other
                ' value.
                If glbnmFuncionario <> "" Then
                    If glbPessoaDuplicada = 989898.989898 Then
                        glbParametro = " and (Pessoa.NmPessoa = " & Chr(34) & supDuplicaAspas(glbnmFuncionario) & Chr(34) & ")"
                    Else
                        glbParametro = " and (Pessoa.NmPessoa >= " & Chr(34) & supDuplicaAspas(glbnmFuncionario) & Chr(34) & ")"
                    End If
                End If

                ' The same active-contract condition used in the SELECT below is also appended to
                ' the glbParametro fragment when glbHabiltaConsultaDemAtivos is not set.
                If Not glbHabiltaConsultaDemAtivos Then
                    glbParametro = glbParametro & " and (dtrescisao is null"

                    'prencher data quadno a rescisão complementar
                    glbParametro = glbParametro & "  or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                ' The SELECT itself has no name condition, so it covers every permitted employee.
                ' The name-based conditions are kept only in glbParametro.
                glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa as cdPessoa, nmPessoa, dsCargo, dsApelido, cdLotacao, DtAdmissao, DtRescisao, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio"
                glbSQL = glbSQL & " FROM Pessoa, VinculoEmpregaticio, Cargo, Lotacao, Funcionario"
                ' The permission fragment again goes between FROM and WHERE, with the same
                ' requirements as in the Contrato branch.
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa"
                glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"
                glbSQL = glbSQL & " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
                If Not glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " and (dtrescisao is null"

                    'prencher data quadno a rescisão complementar
                    glbSQL = glbSQL & "  or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                End If
                glbSQL = glbSQL & " and Lotacao.cdLocal = Funcionario.CdLocal"
                ' Restricts the Lotacao join to the main organograma in glbcdOrganogramaPrincipal,
                ' so lotações from other organogramas are not paired with the contract.
                glbSQL = glbSQL & " and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & " ORDER BY NmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

            Case "Funcionario/Contrato"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Funcionario/Contrato"
                glbNomeTabela = "Funcionario"
                glbCampo = "@Funcionario.CdMatricula Funcionario.SqContrato DtAdmissao DtRescisao NmFilial Funcionario.cdVinculoEmpregaticio dsVinculoEmpregaticio cdPessoa"
                glbNomeColunas = "[Matrícula] [Contrato] [Data Admissão] [Data Rescisão] [Lotação] [Cód.] [Vínculo] [Cód. Pessoa]"
                glbTamanhoColunas = "9 7 13 13 20 04 30 12"
                glbRetorno = "sqContrato"

                ' Unlike Contrato, this branch applies no rescission-date filter and no ORDER BY,
                ' and it joins Lotacao restricted to the main organograma instead of Local.
                glbSQL = "SELECT distinct Funcionario.cdMatricula, Funcionario.sqContrato, DtAdmissao, DtRescisao, NmFilial, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio, Funcionario.cdPessoa"
                glbSQL = glbSQL & " FROM Pessoa, Filial, VinculoEmpregaticio, Lotacao, Funcionario"
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

                If glbCdPessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = " & glbCdPessoa
                Else
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
                End If

                ' glbParametro is again the numeric matrícula.
                glbSQL = glbSQL & " and Filial.cdFilial = funcionario.CdFilial and Funcionario.CdMatricula = " & glbParametro
                glbSQL = glbSQL & " AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
                glbSQL = glbSQL & " and Lotacao.cdLocal = Funcionario.CdLocal"
                glbSQL = glbSQL & " and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal

            Case "Funcionario/Ferias"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Funcionário/Contrato"
                glbNomeTabela = "Funcionario"
                glbCampo = "CdMatricula SqContrato @NmPessoa DtAdmissao NmFilial Funcionario.cdVinculoEmpregaticio dsVinculoEmpregaticio cdPessoa"
                glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão] [Filial] [Cód.] [Vínculo] [Cód. Pessoa]"
                glbTamanhoColunas = "9 8 " & 60 & " 12 04 30 12"
                glbRetorno = "CdMatricula SqContrato"

                ' Lists contracts together with the person's name, so the grid can show Nome next
                ' to matrícula and contract.
                glbSQL = "SELECT distinct Funcionario.cdMatricula, nmPessoa, Funcionario.sqContrato, DtAdmissao, DtRescisao, NmFilial, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio, Funcionario.cdPessoa"
                glbSQL = glbSQL & "  FROM Pessoa, Filial, VinculoEmpregaticio, Funcionario "
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

                If glbCdPessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = " & glbCdPessoa
                Else
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
                End If

                glbSQL = glbSQL & " and Filial.cdFilial = funcionario.CdFilial "
                ' Keeps only contracts whose InFerias flag is 'S'.
                glbSQL = glbSQL & " and Funcionario.InFerias ='S'"
                glbSQL = glbSQL & " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "

                glbSQL = glbSQL & " ORDER BY nmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato"
            Case "Conselho"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Conselho Regional"
                glbNomeTabela = "ConselhoRegional"
                glbCampo = "[cdConselhoRegional][NmConselhoRegional][Regiao]"
                glbNomeColunas = "[Código] [Nome] [Região]"
                glbRetorno = "cdConselhoRegional"
                glbSQL = "Select * from ConselhoRegional order by cdConselhoRegional, NmConselhoRegional, Regiao"
            Case "Municipio"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Município"
                glbNomeTabela = "Municipio"
                glbCampo = "[cdMunicipio] @[nmMunicipio] [sgMunicipio] [sgUF] [sgPais]"
                glbTamanhoColunas = "7 40 6 4 4"
                glbNomeColunas = "[Código] [Nome] [Sigla] [UF] [País]"
                glbRetorno = "cdMunicipio nmMunicipio cdUF cdPais"
                glbSQL = "SELECT Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Pais.sgPais, sgUF, Municipio.cdUF, Municipio.cdPais "
                glbSQL = glbSQL & " FROM Municipio, Pais, UnidadeFederacao Where Municipio.cdPais = Pais.cdPais and Municipio.cdUF = UnidadeFederacao.cdUF AND Pais.cdPais = UnidadeFederacao.cdPais "
                ' Val turns an empty or non-numeric parameter into 0, and 0 skips the filter. With
                ' the reset value "0", every município is listed.
                If Val(glbParametro) > 0 Then
                    glbSQL = glbSQL & " and Municipio.cdPais=" & glbParametro
                End If
                ' The UF filter needs both parameters to be positive. For example, glbParametro1 =
                ' "35" has no effect unless glbParametro also holds a positive country code.
                If Val(glbParametro) > 0 And Val(glbParametro1) > 0 Then
                    glbSQL = glbSQL & " and Municipio.cdUF=" & glbParametro1
                End If
                glbSQL = glbSQL & " ORDER BY Municipio.nmMunicipio, sgUF"
            Case "Grau Instrucao"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Grau de Instrução"
                glbNomeTabela = "EventoOcorrencia"
                glbCampo = "[cdOcorrencia][dsOcorrencia]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdOcorrencia"
                ' glbcdEventoInstrucao selects which event's occurrences are listed. It is not one
                ' of the globals reset at the end of this routine.
                glbSQL = "Select * from EventoOcorrencia where cdEvento = " & glbcdEventoInstrucao & " order by cdEvento"
            Case "HistoricoAfastamento por Matricula"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Historico Afastamento"
                glbNomeTabela = "HistoricoAfastamento"
                glbCampo = "[DtInicioAfastamento][DtFimAfastamento]"
                glbNomeColunas = "[Data Afastamento] [Data Retorno]"
                glbRetorno = "DtInicioAfastamento"
                ' glbParametro is the matrícula and glbParametro1 the contract sequence. Both are
                ' inserted as bare numbers.
                glbSQL = "Select * from HistoricoAfastamento where cdMatricula = " & glbParametro & " And sqContrato = " & glbParametro1 & " order by DtInicioAfastamento"
            Case "Indicador Economico Mensal"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Indicador Econômico"
                glbNomeTabela = "IndicadorEconomico"
                glbCampo = "[CdIndicador][DsIndicador]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdIndicador"
                glbSQL = "SELECT * FROM IndicadorEconomico where tpIndicador = 'M' ORDER BY DsIndicador"
            Case "Linhas de Transporte"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Linhas de Transporte"
                glbNomeTabela = "LinhaTransporte"
                glbCampo = "[CdLinhaTransp] [DsLinhaTransp]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdLinhaTransp"
                ' The lotação code is compared as quoted text, while the transport company code in
                ' glbParametro1 is compared as a number.
                glbSQL = "Select * from LinhaTransporte where CdLotacao = '" & glbParametro & "' and CdEmpresaTransp = " & glbParametro1 & " order by CdLinhaTransp"
            Case "Local"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Local"
                glbNomeTabela = "Lotacao"
                glbCampo = "Lotacao.cdLocal @dsLocalEstendido cdLotacao nmLotacao"
                glbNomeColunas = "[Local] [Descrição] [Cód.Lotação] [Nome Lotação]"
                glbTamanhoColunas = "6 50 20 40"
                glbRetorno = "cdLocal"

                glbSQL = "Select Lotacao.cdLocal, dsLocalEstendido, cdLotacao, nmLotacao from Local, Lotacao"
                ' LIB_UsuarioLocal is called twice, and both calls must return the same value. The
                ' first call adds UsuarioLocal to FROM, and the second adds the conditions that
                ' join it to the current user and to Local.
                If LIB_UsuarioLocal() Then
                    glbSQL = glbSQL & ", UsuarioLocal"
                End If
                glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
                glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & " And dtDesativacaoLocal is null"
                If LIB_UsuarioLocal() Then
                    glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
                    glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
                End If
                glbSQL = glbSQL & " order by cdLotacao"
            Case "Lotacao"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Lotação"
                glbNomeTabela = "Lotacao"
                glbCampo = "[cdLotacao][nmLotacao]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "30 20"
                glbRetorno = "cdLotacao"
                ' glbParametro holds the organograma code, inserted unquoted.
                glbSQL = "Select * from Lotacao where cdOrganograma = " & glbParametro & " order by CdLotacao"
            Case "Meio de Transporte"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Meios de Transporte"
                glbNomeTabela = "TipoTransporte"
                glbCampo = "[TpTransporte][DsTipoTransporte]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "TpTransporte"
                glbSQL = "Select * from TipoTransporte order by dsTipoTransporte"
            Case "Nacionalidade"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Nacionalidade"
                glbNomeTabela = "Nacionalidade"
                glbCampo = "[cdNacionalidade][dsNacionalidade]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNacionalidade"
                glbSQL = "Select * from Nacionalidade order by dsNacionalidade"
            Case "Nivel"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Nível da Lotação"
                glbNomeTabela = "Nivel"
                glbCampo = "cdNivel @dsNivel"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivel"
                ' glbParametro holds the organograma code. No ORDER BY is added.
                glbSQL = "Select * from Nivel where CdOrganograma = " & glbParametro
            Case "Orgao"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Orgão"
                glbNomeTabela = "Orgao"
                glbCampo = "[cdOrgao][NaOrgao]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdOrgao"
                glbSQL = ""
            Case "Organograma"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Organograma"
                glbNomeTabela = "Organograma"
                glbCampo = "[cdOrganograma][DsOrganograma]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdOrganograma"
                glbSQL = "Select * from Organograma"
                ' Codes from 100 to 199 inclusive are excluded. For example, 150 is left out,
                ' while 99 and 200 are listed.
                glbSQL = glbSQL & " Where cdOrganograma < 100 OR cdOrganograma > 199"
                glbSQL = glbSQL & " order by dsOrganograma"
            Case "Países"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "País"
                glbNomeTabela = "Pais"
                glbCampo = "[cdPais] [nmPais]"
                glbTamanhoColunas = ""
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdPais"
                glbSQL = "Select * from Pais order by nmPais,cdPais"
            Case "Pessoa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                ' First probe: the first people, in name order, whose name sorts at or after the
                ' typed text. Only the first row is examined below.
                glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
                glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa >= " & Chr(34) & supDuplicaAspas(glbnmFuncionario) & Chr(34) & ")"
                glbSQL = glbSQL & " order by NmPessoa"
                ' A failed probe ends the routine without opening any lookup and without resetting
                ' the parameters.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpWork) Then Exit Sub
                ' Both globals are cleared before the probe result is examined, so this branch
                ' always starts from no selected person.
                glbCdPessoa = 0
                glbItemSelect = ""
                ' EOF means no name sorts at or after the typed text. comoPessoa then stays 0 and
                ' the employment-filtered query is built.
                If Not snpWork.EOF Then
                    ' A case-insensitive exact match with the first found name sets the flag.
                    If UCase(glbnmFuncionario) = UCase(snpWork("NmPessoa").Value) Then
                        comoPessoa = True
                    End If
                    ' Assigning the Boolean result of Like to the string glbParametro1 stores
                    ' "True" or "False". Both sides go through funTiraAcentuacaoPessoa and UCase
                    ' before the comparison. For example, a processed found name "ABCDE" against
                    ' processed typed text "ABC" is tested as "ABCDE" Like "ABC*", which gives
                    ' True.
                    glbParametro1 = UCase(funTiraAcentuacaoPessoa(snpWork("NmPessoa").Value)) Like UCase(funTiraAcentuacaoPessoa(glbnmFuncionario)) & "*"

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    ' When the first name at or after the typed text does not start with it, the
                    ' routine returns with the default pointer restored and no lookup opened.
                    If glbParametro1 = "False" Then Exit Sub
                    ' Reached only on a prefix match, so the list then starts from the typed name
                    ' without an employment filter.
                    comoPessoa = True
                End If

                ' The probe recordset is closed before the lookup query is built.
                snpWork.Close()
                ' glbCdPessoa was set to 0 above and has not changed since, so the routine
                ' continues to the full person query.
                If glbCdPessoa > 0 Then Exit Sub
                glbTituloConsulta = "Pessoa"
                glbNomeTabela = "Pessoa"
                ' Eight display fields. dtAdmissao and dtRescisao are aliases for the correlated
                ' subqueries built below, not stored Pessoa columns.
                glbCampo = "@NmPessoa dtAdmissao dtRescisao dsApelido DtNascimento NrIdentidade NrCpf Pessoa.cdPessoa"
                glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Apelido] [Dt Nascimento] [Identidade] [CPF] [Cód. Pessoa]"
                ' Concatenation gives "60 12 12 15 15 13 13 12", one width for each of the eight
                ' headers.
                glbTamanhoColunas = 60 & " 12 12 15 15 13 13 12"
                glbRetorno = "CdPessoa"

                glbSQL = "SELECT  Pessoa.CdPessoa, Pessoa.nmPessoa, dtNascimento, Pessoa.NrIdentidade, Pessoa.dsApelido, Pessoa.NrCpf,"

                ' For each person, the latest admission date among that person's contracts. The
                ' dtRescisao subquery below works the same way with rescission dates.
                glbSQL = glbSQL & "(Select max(dtAdmissao) from Funcionario"
                ' glbCdPessoa is 0 at this point, so the correlated condition funcionario.cdPessoa
                ' = Pessoa.cdPessoa is the one written into both subqueries.
                If glbCdPessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = " & glbCdPessoa
                Else
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
                End If
                glbSQL = glbSQL & ") as dtAdmissao,"

                glbSQL = glbSQL & "(Select max(dtRescisao) from Funcionario"
                If glbCdPessoa > 0 And glbPessoaDuplicada <> 989898.989898 Then
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = " & glbCdPessoa
                Else
                    glbSQL = glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
                End If
                glbSQL = glbSQL & ")"

                glbSQL = glbSQL & " as dtRescisao"
                glbSQL = glbSQL & " FROM Pessoa"
                ' On a name match, the list shows every person whose name sorts at or after the
                ' typed text, employed or not.
                If comoPessoa Then
                    glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa >= " & Chr(34) & supDuplicaAspas(glbnmFuncionario) & Chr(34) & ")"
                    glbSQL = glbSQL & " ORDER BY NmPessoa"
                    ' Exit Select skips the employment filter but still reaches supConsultaTabela
                    ' and the parameter reset after End Select.
                    Exit Select
                End If
                ' Without a name match, the list keeps people who have no contract at all, or who
                ' have at least one contract. When glbHabiltaConsultaDemAtivos is not set, that
                ' contract must also be active on glbDtRef.
                glbSQL = glbSQL & " where (not exists(Select cdPessoa from Funcionario"
                glbSQL = glbSQL & " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
                glbSQL = glbSQL & " or exists(Select cdMatricula from Funcionario"
                glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                If Not glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=" & "#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                End If
                ' Closes both the inner EXISTS subquery and the outer parenthesised OR condition.
                glbSQL = glbSQL & "))"
                ' A non-empty typed name adds a lower bound on NmPessoa on top of the employment
                ' filter.
                If glbnmFuncionario <> "" Then
                    glbSQL = glbSQL & " and (NmPessoa >= " & Chr(34) & supDuplicaAspas(glbnmFuncionario) & Chr(34) & ")"
                End If
                glbSQL = glbSQL & " ORDER BY NmPessoa"
            Case "Pessoa/Contrato"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Pessoa/Contrato"
                glbNomeTabela = "Funcionario"
                glbCampo = "@funcionario.CdMatricula funcionario.SqContrato funcionario.DtAdmissao funcionario.DtRescisao DsLocal funcionario.cdVinculoEmpregaticio dsVinculoEmpregaticio funcionario.cdPessoa"
                glbNomeColunas = "[Matrícula] [Contrato] [Admissão] [Rescisão] [Local de Trabalho] [Código] [Vínculo] [Código da Pessoa]"
                glbTamanhoColunas = "9 7 13 13 20 06 30 15"
                glbRetorno = "cdMatricula sqContrato"
                glbSQL = "SELECT distinct funcionario.cdMatricula, funcionario.sqContrato, funcionario.DtAdmissao, funcionario.DtRescisao, NmFilial, Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio, Funcionario.cdPessoa, Funcionario.cdLocal, Local.DsLocal"
                glbSQL = glbSQL & "  FROM Pessoa, Filial, VinculoEmpregaticio, Lotacao, Local, Funcionario"
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                ' glbParametro holds the person code, so every contract of that person that passes
                ' the filters below is listed.
                glbSQL = glbSQL & " WHERE funcionario.cdPessoa = " & glbParametro

                ' The "Rescisão Complementar" screen sees only terminated contracts. Other screens
                ' see only contracts active on glbDtRef, unless glbHabiltaConsultaDemAtivos is
                ' set.
                If PTela = "Rescisão Complementar" Then
                    glbSQL = glbSQL & " and not(dtRescisao is null) "
                ElseIf Not glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " and (funcionario.dtRescisao is null or funcionario.dtRescisao >=" & "#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                End If

                glbSQL = glbSQL & " and Pessoa.CdPessoa = Funcionario.CdPessoa"
                glbSQL = glbSQL & " and Filial.CdFilial = funcionario.CdFilial"
                glbSQL = glbSQL & " and Funcionario.CdLocal = Local.CdLocal"
                glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
                glbSQL = glbSQL & " and Lotacao.cdLocal = Funcionario.CdLocal"
                ' Lotacao is limited to the main organograma in the same way as the
                ' Funcionario/Contrato branch.
                glbSQL = glbSQL & " and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & " ORDER BY funcionario.DtAdmissao DESC, funcionario.cdMatricula, funcionario.sqContrato"
            Case "Sindicato"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Sindicato"
                glbNomeTabela = "Sindicato"
                glbCampo = "[CdSindicato] [DsSindicato]"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "CdSindicato"
                glbSQL = "Select * from Sindicato order by dsSindicato"
            Case "Tipo Admissao"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Tipo de Admissão"
                glbNomeTabela = "TipoAdmissao"
                glbCampo = "[cdAdmissao][dsAdmissao]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdAdmissao"
                glbSQL = "Select * from TipoAdmissao order by dsAdmissao"
            Case "Tipo Desligamento"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Tipo de Desligamento"
                glbNomeTabela = "TipoDesligamento"
                glbCampo = "[cdDesligamento][dsDesligamento]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdDesligamento"
                glbSQL = "Select * from TipoDesligamento order by dsDesligamento"
            Case "Turno"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Turno"
                glbNomeTabela = "Turno"
                glbCampo = "[CdTurno][DsTurno][horNoturno]"
                glbNomeColunas = "[Código] [Descrição] [Turno]"
                glbRetorno = "CdTurno"
                glbSQL = "Select * from turno order by dsturno"
            Case "Unidade Federação"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Unidade da Federação"
                glbNomeTabela = "UnidadeFederacao"
                glbCampo = "[cdUF] @[nmUF] [sgUF] [sgPais]"
                glbTamanhoColunas = "7 40 6 4"
                glbNomeColunas = "[Código] [Nome] [Sigla] [País]"
                ' Four return fields. The string ends with a trailing space, which no later line
                ' trims.
                glbRetorno = "sgUF nmUF cdUF cdPais "
                glbSQL = "SELECT UnidadeFederacao.cdUF, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, UnidadeFederacao.cdPais, Pais.sgPais"
                glbSQL = glbSQL & " FROM UnidadeFederacao, Pais WHERE UnidadeFederacao.cdPais = Pais.cdPais"
                ' A positive country code in glbParametro restricts the states to that country.
                ' The reset value "0" lists all states.
                If Val(glbParametro) > 0 Then
                    glbSQL = glbSQL & " AND UnidadeFederacao.cdPais = " & glbParametro
                End If
                glbSQL = glbSQL & " ORDER BY UnidadeFederacao.nmUF, sgPais"
            Case "Verba"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                ' These strings start empty because the configuration loop below appends to them.
                glbCampo = ""
                glbNomeColunas = ""
                glbTamanhoColunas = ""
                locSqlAccess = ""

                glbSQL = "SELECT ConsultaTabelaInstalacao.cdCampo, ConsultaTabelaCampo.nrTamanhoColuna, " & _
                         "ConsultaTabelaCampo.cdCampo, ConsultaTabelaCampo.dsCampo, " & _
                         "ConsultaTabelaCampo.nmCampo, ConsultaTabelaCampo.sqCampo"

                glbSQL = glbSQL & " FROM ConsultaTabelaInstalacao, ConsultaTabelaCampo"
                glbSQL = glbSQL & " WHERE "

                glbSQL = glbSQL & " CoNsultaTabelaInstalacao.cdTabela = ConsultaTabelaCampo.cdTabela"
                ' The same configuration tables as the Cargo branch, read here for lookup table
                ' code 2.
                glbSQL = glbSQL & " AND ConsultaTabelaInstalacao.cdTabela = 2"
                glbSQL = glbSQL & " AND ConsultaTabelaInstalacao.cdCampo = ConsultaTabelaCampo.cdCampo"
                glbSQL = glbSQL & " order by ConsultaTabelaCampo.sqCampo"


                ' A failed configuration query ends the routine before the lookup is opened or the
                ' parameters are reset.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapShot, glbPlataforma, snpWork) Then Exit Sub
                locSqlAccess = ""
                With snpWork

                    Do While Not .EOF
                        ' The "Verba" header replaces any headers collected so far with "[Código]
                        ' ". The grid is therefore only consistent when that field comes first in
                        ' sqCampo order.
                        If !dsCampo.Value = "Verba" Then
                            glbNomeColunas = "[Código] "
                        Else
                            glbNomeColunas = glbNomeColunas & "[" & !dsCampo.Value & "] "
                        End If

                        ' Widths are copied as configured, with no extra unit added for any field
                        ' code, unlike the Cargo branch.
                        glbTamanhoColunas = glbTamanhoColunas & !nrTamanhoColuna.Value & " "

                        ' Six nmCampo values are mapped to Verba columns. Only dsVerba gets the @
                        ' prefix in the display list.
                        If !nmCampo.Value = "cdVerba" Then
                            locSqlAccess = locSqlAccess & "Verba.cdVerba,"
                            glbCampo = glbCampo & "Verba.cdVerba "
                        ElseIf !nmCampo.Value = "dsVerba" Then
                            locSqlAccess = locSqlAccess & "Verba.dsVerba,"
                            glbCampo = glbCampo & "@Verba.dsVerba "
                        ElseIf !nmCampo.Value = "tpCategoria" Then
                            locSqlAccess = locSqlAccess & "Verba.tpCategoria,"
                            glbCampo = glbCampo & "Verba.tpCategoria "
                        ElseIf !nmCampo.Value = "tpReferencia" Then
                            locSqlAccess = locSqlAccess & "Verba.tpReferencia,"
                            glbCampo = glbCampo & "Verba.tpReferencia "
                        ElseIf !nmCampo.Value = "dsAbreviada" Then
                            locSqlAccess = locSqlAccess & "Verba.dsAbreviada,"
                            glbCampo = glbCampo & "Verba.dsAbreviada "
                        ElseIf !nmCampo.Value = "tpVerba" Then
                            locSqlAccess = locSqlAccess & "Verba.tpVerba,"
                            glbCampo = glbCampo & "Verba.tpVerba "
                        End If
                        .MoveNext()

                    Loop
                    .Close()

                End With

                ' When at least one field was mapped, the trailing comma is removed, as in the
                ' Cargo branch.
                If locSqlAccess <> "" Then
                    locSqlAccess = Mid(locSqlAccess, 1, Len6(locSqlAccess) - 1)
                Else
                    ' When no configured field was mapped, a fixed four-column layout is used
                    ' instead, with its own headers, widths and field list. This replaces whatever
                    ' headers and widths the loop collected.
                    locSqlAccess = "Verba.cdVerba, Verba.dsVerba, Verba.tpCategoria, Verba.tpReferencia"

                    glbTituloConsulta = "Verba"
                    glbTamanhoColunas = "7 47 4 4"
                    glbNomeTabela = "Verba"
                    glbCampo = "cdVerba dsVerba tpCategoria tpReferencia "
                    glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
                    glbRetorno = "cdVerba"
                    glbCampo = "[cdVerba]@[dsVerba][tpCategoria][tpReferencia]"

                End If

                ' Trims the trailing spaces left by the appends in the loop or by the fallback
                ' strings.
                glbCampo = Trim(glbCampo)
                glbNomeColunas = Trim(glbNomeColunas)
                glbTamanhoColunas = Trim(glbTamanhoColunas)
                ' The return field is always cdVerba, whichever path built the columns.
                glbRetorno = "cdVerba"

                ' The statement ends with ORDER BY, and the Select Case below supplies the sort
                ' column.
                glbSQL = "SELECT " & locSqlAccess & " FROM Verba ORDER BY "

                ' glbParametro chooses the sort order. "Sequência" sorts by sqCalculo, which is
                ' not among the selected columns. Any other value, including the reset value "0",
                ' sorts by cdVerba.
                Select Case glbParametro
                    Case "Código"
                        glbTituloConsulta = "Verba"
                        glbSQL = glbSQL & "cdVerba"
                    Case "Descrição"
                        glbTituloConsulta = "Verba"
                        glbSQL = glbSQL & "dsVerba"
                    Case "Sequência"
                        glbTituloConsulta = "Verba"
                        glbSQL = glbSQL & "sqCalculo"
                    Case "Categoria"
                        glbTituloConsulta = "Verba"
                        glbSQL = glbSQL & "tpCategoria"
                    Case "Referência"
                        glbTituloConsulta = "Verba"
                        glbSQL = glbSQL & "tpReferencia"
                    Case Else
                        glbTituloConsulta = "Verba"
                        glbSQL = glbSQL & "cdVerba"
                End Select
            Case "VerbaMovimento"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbTamanhoColunas = "7 47 4 4"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba @dsVerba tpCategoria tpReferencia "
                glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
                glbRetorno = "cdVerba"
                glbSQL = "SELECT * FROM Verba "
                ' Lists verbas linked to neither of the two tipo processo codes named in the
                ' subquery. The UNION merges both code lists before NOT IN is applied.
                glbSQL = glbSQL & " where cdVerba not in(Select cdVerba from VerbaTipoProcesso where cdTipoProcesso = 21 union Select cdVerba from VerbaTipoProcesso where cdTipoProcesso = 39)"
                glbSQL = glbSQL & " ORDER BY dsVerba"
            Case "VerbaTipoProcesso"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbTamanhoColunas = "6 47 4 4"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba dsVerba tpCategoria tpReferencia "
                glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
                glbRetorno = "cdVerba"
                glbSQL = "SELECT * FROM Verba "
                ' Lists only the verbas linked to the tipo processo code that the caller places in
                ' glbParametro.
                glbSQL = glbSQL & " where cdVerba in(Select cdVerba from VerbaTipoProcesso where cdTipoProcesso = " & glbParametro & ")"
                glbSQL = glbSQL & " ORDER BY dsVerba"
            Case "VerbaMedia"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta de Verbas Média"
                glbNomeTabela = "TipoMediaIncidencia"
                glbCampo = "Verba.cdVerba Verba.dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT Verba.CdVerba, Verba.dsVerba"
                glbSQL = glbSQL & " FROM TipoMediaIncidencia, Verba"
                glbSQL = glbSQL & " Where TipoMediaIncidencia.cdVerba = Verba.CdVerba"
                ' glbParametro holds the tipo de média code. Only verbas registered for it in
                ' TipoMediaIncidencia are listed.
                glbSQL = glbSQL & " and TipoMediaIncidencia.cdTipoMedia = " & glbParametro
                glbSQL = glbSQL & " order by Verba.cdVerba"
            Case "Verba/Ordem numerica"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT * FROM Verba ORDER BY cdVerba"
            Case "Verba/Valor"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "[cdVerba][dsVerba]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                ' Keeps only verbas whose tpReferencia is 'V'.
                glbSQL = "SELECT cdVerba,dsVerba FROM Verba where tpReferencia = 'V' ORDER BY cdVerba"
            Case "Verba Dias/Hora"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta Verba"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                ' Keeps verbas whose tpReferencia is either 'D' or 'H'. The Verba/Hora branch
                ' below keeps only 'H'.
                glbSQL = "SELECT cdVerba,dsVerba FROM Verba where tpReferencia = 'D' or tpReferencia = 'H' ORDER BY cdVerba"
            Case "Verba/Hora"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta Verba"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT cdVerba,dsVerba FROM Verba where tpReferencia = 'H' ORDER BY cdVerba"
            Case "VariavelTipo"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Cadastro Variável"
                glbNomeTabela = "VariavelTipo"
                glbCampo = "[CdVariavelTipo][NmVariavelTipo]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdVariavelTipo"
                glbSQL = "Select * from VariavelTipo order by NmVariavelTipo"

            Case "VariavelCampo"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Campos Cadastro Variável"
                glbNomeTabela = "variavelCampo"
                glbCampo = "[NrVariavelCampo][DsLabelTela]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "NrVariavelCampo"
                glbSQL = "Select * from VariavelCampo where"
                ' glbParametro holds the cdVariavelTipo whose fields are listed.
                glbSQL = glbSQL & " cdVariavelTipo = " & glbParametro

            Case "Texto"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Texto"
                glbNomeTabela = "Texto"
                glbCampo = "[cdTexto][NmTexto]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdTexto"
                glbSQL = "Select * from texto order by nmtexto"
            Case "Texto da Observação"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Texto da Observação"
                glbNomeTabela = "Texto"
                glbCampo = "[cdTexto][NmTexto]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdTexto"
                glbSQL = "Select * from texto order by nmtexto"
            Case "Tipo de Media"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Tipo de Média"
                glbNomeTabela = "TipoMedia"
                glbCampo = "[cdTipoMedia][dsTipoMedia]"
                glbNomeColunas = "[Tipo] [Descrição]"
                glbRetorno = "cdTipoMedia"
                glbSQL = "Select * from TipoMedia order by dsTipoMedia"
            Case "Incidencia de Calculo"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Incidência de Cálculo"
                glbNomeTabela = "IncidenciaCalculo"
                glbCampo = "[cdIncidencia][dsIncidencia]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdIncidencia"
                glbSQL = "Select * from IncidenciaCalculo order by dsIncidencia"
            Case "Incidencia de Calculo Media"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Incidência de Cálculo"
                glbNomeTabela = ""
                glbCampo = "[cdIncidencia][dsIncidencia]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdIncidencia"
                ' The literal S is written between Chr(34) double quotes, which Access accepts as
                ' a string delimiter.
                glbSQL = "select cdIncidencia, dsIncidencia from IncidenciaCalculo where inMedia = " & Chr(34) & "S" & Chr(34) & " "
            Case "Moeda"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Moeda"
                glbNomeTabela = "Moeda"
                glbCampo = "[CdMoeda] [vlMoeda]"
                glbNomeColunas = "[Código] [Valor]"
                glbRetorno = "cdMoeda"
                glbSQL = "Select * from moeda order by cdmoeda"
            Case "TipoCalculo"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Tipo de Cálculo"
                glbNomeTabela = "TipoCalculo"
                glbCampo = "[cdTipoCalculo] [dsTipoCalculo]"
                glbTamanhoColunas = "10 35"
                glbNomeColunas = "[Código] [Tipo de Cálculo]"
                glbRetorno = "cdTipoCalculo"
                glbSQL = "Select * from TipoCalculo order by dsTipoCalculo"
            Case "Entidade Externa Outros"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Entidade Externa Importados do CP"
                glbNomeTabela = "EntidadeExternaOutros"
                glbCampo = "[cdEntidade] [nmEntidade]"
                glbTamanhoColunas = "8 45"
                glbNomeColunas = "[Código] [Nome Entidade]"
                glbRetorno = "cdEntidade"
                glbSQL = "Select * from EntidadeExternaOutros order by nmEntidade"
            Case "Entidade Externa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Entidade Externa"
                glbNomeTabela = "EntidadeExterna"
                glbCampo = "[cdEntidade] [nmEntidade]"
                glbTamanhoColunas = "8 45"
                glbNomeColunas = "[Código] [Nome Entidade]"
                glbRetorno = "cdEntidade"
                glbSQL = "Select cdEntidade, nmEntidade from EntidadeExterna order by nmEntidade"
            Case "Entidade Externa Enducativa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Entidade Externa"
                glbNomeTabela = "EntidadeExterna"
                glbCampo = "[cdEntidade][nmEntidade][tpInscricao][nrInscricao]"
                glbNomeColunas = "[Código] [Nome da Entidade] [Tipo] [Inscrição]"
                glbTamanhoColunas = "7 30 5 15"
                glbRetorno = "cdEntidade"
                glbSQL = ""
                glbSQL = glbSQL & " SELECT EE.cdEntidade, "
                glbSQL = glbSQL & "        EE.nmEntidade, "
                glbSQL = glbSQL & "        EE.tpInscricao, "
                glbSQL = glbSQL & "        EE.nrInscricao "
                glbSQL = glbSQL & "   FROM ENTIDADEEXTERNA EE "
                ' Only entities with tpInscricao 1 and a positive nrInscricao are listed.
                glbSQL = glbSQL & "  WHERE EE.tpInscricao = 1 "
                glbSQL = glbSQL & "    AND EE.nrInscricao > 0 "
                glbSQL = glbSQL & "  ORDER BY EE.tpInscricao, EE.nrInscricao"
            Case "SalarioEstruturaNivel"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Estrutura Nivel"
                glbNomeTabela = "SalarioEstruturaNivel"
                glbCampo = "[cdNivelSalarial][dsNivelSalarial]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivelSalarial"
                ' glbParametro holds the cdEstruturaSalarial whose levels are listed.
                glbSQL = "Select * from SalarioEstruturaNivel where cdEstruturaSalarial = " & glbParametro
            Case "SalarioEstrutura"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Estrutura Salarial"
                glbNomeTabela = "SalarioEstrutura"
                glbCampo = "[cdEstruturaSalarial][dsEstruturaSalarial]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdEstruturaSalarial"
                glbSQL = "Select * from SalarioEstrutura order by dsEstruturaSalarial"
            Case "SalarioFaixa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Salario Faixa"
                glbNomeTabela = "SalarioFaixa"
                glbCampo = "[cdFaixaSalarial][dsFaixaSalarial]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "30 20"
                glbRetorno = "cdFaixaSalarial"
                glbSQL = "Select SalarioFaixa.cdFaixaSalarial, SalarioFaixa.dsFaixaSalarial "
                ' glbParametro again holds the cdEstruturaSalarial, inserted unquoted.
                glbSQL = glbSQL & " From SalarioFaixa where cdEstruturaSalarial = " & glbParametro

            Case "GrupoSalarioFaixa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                ' glbParametro is read as fixed-width blocks: characters 1–4, 5–8 and 9–12. For
                ' example, "000100150002" gives 1, 15 and 2. A zero middle block, as in
                ' "000100000000", selects the plain listing of the structure's salary bands.
                If Val(Mid(glbParametro, 5, 4)) = 0 Then
                    glbTituloConsulta = "Grupo de Faixa Salarial"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = " cdGrupoFaixaSalarial nrSequenciaFaixa @cdFaixaSalarial dsFaixaSalarial valor"
                    glbNomeColunas = "[Grupo][Seq.][Faixa][Descrição][Valor]"
                    glbTamanhoColunas = "5 4 12 35 9"
                    glbRetorno = "cdGrupoFaixaSalarial"
                    glbSQL = "Select cdGrupoFaixaSalarial, nrSequenciaFaixa, cdFaixaSalarial, "
                    glbSQL = glbSQL & " dsFaixaSalarial, SalarioFaixa.vlFaixaSalarial as Valor"
                    glbSQL = glbSQL & " From SalarioFaixa"
                    ' Only bands with a positive vlFaixaSalarial are listed, for the structure
                    ' given in characters 1–4.
                    glbSQL = glbSQL & " Where cdEstruturaSalarial = " & Val(Mid(glbParametro, 1, 4))
                    glbSQL = glbSQL & " and vlFaixaSalarial > 0"
                    glbSQL = glbSQL & " order by cdFaixaSalarial"
                Else
                    glbTituloConsulta = "Grupo de Faixa Salarial"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "SalarioFaixa.cdGrupoFaixaSalarial SalarioFaixa.nrSequenciaFaixa @SalarioFaixa.cdFaixaSalarial SalarioFaixa.dsFaixaSalarial valor"
                    glbNomeColunas = "[Grupo][Seq.][Faixa][Descrição][Valor]"
                    glbTamanhoColunas = "5 4 12 35 9"
                    glbRetorno = "cdGrupoFaixaSalarial"
                    ' The values from characters 5–8 and 9–12 are passed to
                    ' ExisteNivelSalarialCargo. The same characters 5–8 are used as cdCargo in
                    ' both queries below.
                    cdGrupoFaixaSalarialFilt = Val(Mid(glbParametro, 5, 4))
                    nrNivelCargoFilt = Val(Mid(glbParametro, 9, 4))
                    ' VB's Or evaluates both sides, so ExisteNivelSalarialCargo is called even
                    ' when the level block is nonzero.
                    If Val(Mid(glbParametro, 9, 4)) <> 0 Or ExisteNivelSalarialCargo(cdGrupoFaixaSalarialFilt, nrNivelCargoFilt) Then
                        ' Restricts the rows to the given level and keeps only sequences that the
                        ' subquery finds for the same cargo and level.
                        glbSQL = "Select distinct SalarioFaixa.cdGrupoFaixaSalarial, SalarioFaixa.nrSequenciaFaixa, SalarioFaixa.cdFaixaSalarial, "
                        glbSQL = glbSQL & " SalarioFaixa.dsFaixaSalarial, SalarioFaixa.vlFaixaSalarial as Valor"
                        glbSQL = glbSQL & " From CargoSalarioFaixa, SalarioFaixa"
                        glbSQL = glbSQL & " Where cdCargo = " & Val(Mid(glbParametro, 5, 4))
                        glbSQL = glbSQL & " and CargoSalarioFaixa.cdEstruturaSalarial = " & Val(Mid(glbParametro, 1, 4))
                        glbSQL = glbSQL & " and CargoSalarioFaixa.nrNivelCargo = " & Val(Mid(glbParametro, 9, 4))
                        glbSQL = glbSQL & " and SalarioFaixa.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial"
                        glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = CargoSalarioFaixa.cdGrupoFaixaSalarial"
                        glbSQL = glbSQL & " And SalarioFaixa.nrSequenciaFaixa In (Select nrSequenciaFaixa from CargoSalarioFaixa"
                        glbSQL = glbSQL & " Where cdCargo = " & Val(Mid(glbParametro, 5, 4))
                        glbSQL = glbSQL & " and nrNivelCargo = " & Val(Mid(glbParametro, 9, 4))
                        glbSQL = glbSQL & ")"
                        glbSQL = glbSQL & " order by SalarioFaixa.cdFaixaSalarial"
                    Else
                        ' Without a level, each band is paired with CargoSalarioFaixa directly on
                        ' structure, group and sequence.
                        glbSQL = "Select distinct SalarioFaixa.cdGrupoFaixaSalarial, SalarioFaixa.nrSequenciaFaixa, SalarioFaixa.cdFaixaSalarial, "
                        glbSQL = glbSQL & " SalarioFaixa.dsFaixaSalarial, SalarioFaixa.vlFaixaSalarial as Valor"
                        glbSQL = glbSQL & " From CargoSalarioFaixa, SalarioFaixa"
                        glbSQL = glbSQL & " Where cdCargo = " & Val(Mid(glbParametro, 5, 4))
                        glbSQL = glbSQL & " and CargoSalarioFaixa.cdEstruturaSalarial = " & Val(Mid(glbParametro, 1, 4))
                        glbSQL = glbSQL & " and SalarioFaixa.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial"
                        glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = CargoSalarioFaixa.cdGrupoFaixaSalarial"
                        glbSQL = glbSQL & " and SalarioFaixa.nrSequenciaFaixa = CargoSalarioFaixa.nrSequenciaFaixa"
                        glbSQL = glbSQL & " order by SalarioFaixa.cdFaixaSalarial"
                    End If
                End If
            Case "CargoSalarioFaixa"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                ' glbParametro is read as 4-, 5-, 4- and 4-character blocks: structure, group,
                ' level and cargo. For example, "00010000700020015" gives structure 1, group 7,
                ' level 2 and cargo 15. A zero level block selects the plain listing in the Else
                ' part.
                If Val(Mid(glbParametro, 10, 4)) <> 0 Then
                    glbTituloConsulta = "Faixa Salarial"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "SalarioFaixa.cdGrupoFaixaSalarial SalarioFaixa.nrSequenciaFaixa @SalarioFaixa.cdFaixaSalarial SalarioFaixa.dsFaixaSalarial valor"
                    glbNomeColunas = "[Grupo][Seq.][Faixa][Descrição][Valor]"
                    glbTamanhoColunas = "5 4 12 35 12"
                    glbRetorno = "nrSequenciaFaixa"
                    glbSQL = "Select distinct SalarioFaixa.cdGrupoFaixaSalarial, SalarioFaixa.nrSequenciaFaixa, SalarioFaixa.cdFaixaSalarial, "
                    glbSQL = glbSQL & " SalarioFaixa.dsFaixaSalarial, SalarioFaixa.vlFaixaSalarial as Valor"
                    glbSQL = glbSQL & " From CargoSalarioFaixa, SalarioFaixa"
                    glbSQL = glbSQL & " Where cdCargo = " & Val(Mid(glbParametro, 14, 4))
                    glbSQL = glbSQL & " and CargoSalarioFaixa.cdEstruturaSalarial = " & Val(Mid(glbParametro, 1, 4))
                    glbSQL = glbSQL & " and CargoSalarioFaixa.nrNivelCargo = " & Val(Mid(glbParametro, 10, 4))
                    ' The group block is five characters wide (positions 5–9), one more than the
                    ' other blocks.
                    glbSQL = glbSQL & "   AND CargoSalarioFaixa.cdGrupoFaixaSalarial = " & Val(Mid(glbParametro, 5, 5))
                    glbSQL = glbSQL & " and SalarioFaixa.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial"
                    glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = CargoSalarioFaixa.cdGrupoFaixaSalarial"
                    ' Keeps only the sequences that CargoSalarioFaixa defines for the same cargo
                    ' and level.
                    glbSQL = glbSQL & " And SalarioFaixa.nrSequenciaFaixa In (Select nrSequenciaFaixa from CargoSalarioFaixa"
                    glbSQL = glbSQL & " Where cdCargo = " & Val(Mid(glbParametro, 14, 4))
                    glbSQL = glbSQL & " and nrNivelCargo = " & Val(Mid(glbParametro, 10, 4))
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & " order by SalarioFaixa.cdFaixaSalarial"
                Else
                    glbTituloConsulta = "Faixa Salarial"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial nrSequenciaFaixa @cdFaixaSalarial dsFaixaSalarial Valor"
                    glbNomeColunas = "[Grupo][Seq.][Faixa][Descrição][Valor]"
                    glbTamanhoColunas = "5 4 12 35 12"
                    glbRetorno = "nrSequenciaFaixa"
                    ' Without a level, all bands of the structure and group are listed in sequence
                    ' order, with no cargo filter.
                    glbSQL = "         SELECT SalarioFaixa.cdGrupoFaixaSalarial," & _
                             "SalarioFaixa.nrSequenciaFaixa," & _
                             "SalarioFaixa.cdFaixaSalarial, " & _
                             "SalarioFaixa.dsFaixaSalarial, " & _
                             "vlFaixaSalarial as Valor"
                    glbSQL = glbSQL & " From SalarioFaixa"
                    glbSQL = glbSQL & " where SalarioFaixa.cdEstruturaSalarial = " & Val(Mid(glbParametro, 1, 4))
                    glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = " & Val(Mid(glbParametro, 5, 5))
                    glbSQL = glbSQL & " ORDER BY SalarioFaixa.nrSequenciaFaixa"
                End If
            Case "CargoSalarioFaixaLimite"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                ' Uses the same block layout and queries as CargoSalarioFaixa. Only the title of
                ' the Else part differs.
                If Val(Mid(glbParametro, 10, 4)) <> 0 Then
                    glbTituloConsulta = "Faixa Salarial"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "SalarioFaixa.cdGrupoFaixaSalarial SalarioFaixa.nrSequenciaFaixa @SalarioFaixa.cdFaixaSalarial SalarioFaixa.dsFaixaSalarial valor"
                    glbNomeColunas = "[Grupo][Seq.][Faixa][Descrição][Valor]"
                    glbTamanhoColunas = "5 4 12 35 12"
                    glbRetorno = "nrSequenciaFaixa"
                    glbSQL = "Select distinct SalarioFaixa.cdGrupoFaixaSalarial, SalarioFaixa.nrSequenciaFaixa, SalarioFaixa.cdFaixaSalarial, "
                    glbSQL = glbSQL & " SalarioFaixa.dsFaixaSalarial, SalarioFaixa.vlFaixaSalarial as Valor"
                    glbSQL = glbSQL & " From CargoSalarioFaixa, SalarioFaixa"
                    glbSQL = glbSQL & " Where cdCargo = " & Val(Mid(glbParametro, 14, 4))
                    glbSQL = glbSQL & " and CargoSalarioFaixa.cdEstruturaSalarial = " & Val(Mid(glbParametro, 1, 4))
                    glbSQL = glbSQL & " and CargoSalarioFaixa.nrNivelCargo = " & Val(Mid(glbParametro, 10, 4))
                    glbSQL = glbSQL & "   AND CargoSalarioFaixa.cdGrupoFaixaSalarial = " & Val(Mid(glbParametro, 5, 5))
                    glbSQL = glbSQL & " and SalarioFaixa.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial"
                    glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = CargoSalarioFaixa.cdGrupoFaixaSalarial"
                    glbSQL = glbSQL & " And SalarioFaixa.nrSequenciaFaixa In (Select nrSequenciaFaixa from CargoSalarioFaixa"
                    glbSQL = glbSQL & " Where cdCargo = " & Val(Mid(glbParametro, 14, 4))
                    glbSQL = glbSQL & " and nrNivelCargo = " & Val(Mid(glbParametro, 10, 4))
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & " order by SalarioFaixa.cdFaixaSalarial"
                Else
                    glbTituloConsulta = "Sequência da Faixa Limite"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial nrSequenciaFaixa @cdFaixaSalarial dsFaixaSalarial Valor"
                    glbNomeColunas = "[Grupo][Seq.][Faixa][Descrição][Valor]"
                    glbTamanhoColunas = "5 4 12 35 12"
                    glbRetorno = "nrSequenciaFaixa"
                    glbSQL = "         SELECT SalarioFaixa.cdGrupoFaixaSalarial," & _
                             "SalarioFaixa.nrSequenciaFaixa," & _
                             "SalarioFaixa.cdFaixaSalarial, " & _
                             "SalarioFaixa.dsFaixaSalarial, " & _
                             "vlFaixaSalarial as Valor"
                    glbSQL = glbSQL & " From SalarioFaixa"
                    glbSQL = glbSQL & " where SalarioFaixa.cdEstruturaSalarial = " & Val(Mid(glbParametro, 1, 4))
                    glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = " & Val(Mid(glbParametro, 5, 5))
                    glbSQL = glbSQL & " ORDER BY SalarioFaixa.nrSequenciaFaixa"
                End If
            Case "GrupoFuncional"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Grupo Funcional"
                glbNomeTabela = "GrupoFuncional"
                glbCampo = "[CdGrupoFuncional][DsGrupoFuncional]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CdGrupoFuncional"
                glbSQL = "Select * from GrupoFuncional order by dsGrupoFuncional"
            Case "TipoEspecieBeneficioINSS"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Tipo Espécie de Benefício INSS"
                glbNomeTabela = "TipoEspecieBeneficioINSS"
                glbCampo = "[cdEspecieBeneficioINSS][dsEspecieBeneficioINSS]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdEspecieBeneficioINSS"
                glbSQL = "Select * from TipoEspecieBeneficioINSS order by dsEspecieBeneficioINSS"

            Case "ModeloContracheque"
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Modelos de Contracheque"
                glbNomeTabela = "PORTAL_CONTRACHEQUE_MODELOS"
                glbCampo = "[CD_MODELO_CONTRACHEQUE][DS_MODELO_CONTRACHEQUE]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CD_MODELO_CONTRACHEQUE"
                glbSQL = "Select * from PORTAL_CONTRACHEQUE_MODELOS ORDER BY CD_MODELO_CONTRACHEQUE"
        End Select
        ' supConsultaTabela opens the lookup from the globals assigned above. Every branch that
        ' reaches End Select, including those left through Exit Select, ends up here.
        supConsultaTabela("", Nothing)
        ' Both parameters are reset to "0" after each completed lookup, so a caller that does not
        ' set them gets the default filter, such as matrícula 0, or no filter where Val of the
        ' value is tested.
        glbParametro = "0"
        glbParametro1 = "0"

    End Sub

End Module

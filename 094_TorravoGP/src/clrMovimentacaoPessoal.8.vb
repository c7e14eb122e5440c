' Builds a work table named by locNomeTabela from several Jet-style queries against
' glbDataBaseEmpresa, one or more per Inclui_* method. The queries cover MovimentoFrequencia rows
' tagged "S", HistoricoCedencia rows tagged "C" or "R", and Funcionario rescisões tagged "W", all
' limited to the LocDataInicio–LocDataFim window and to one organograma. The methods share glbSQL,
' the selection in dadosSelecaoFuncionario and the locTMPCriado flag. A statement runs as SELECT
' INTO while the flag is 0, which creates the table, and as INSERT INTO once a clean run has set
' it to -1, which appends. Inclui_Demitidos reuses the header level and prefix length computed by
' an earlier pass, so it must run after one of them.
Imports GP.Comum


Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrMovimentacaoPessoal
    Inherits SUControlador
    ''' <summary>
    ''' Read by inclui_Cedidos. A Value of 1 turns on the entity, payment and motive part of the
    ''' filter; any other value leaves only the HistoricoCedencia.cdLocalOrigem &gt; 0 test.
    ''' </summary>
    Public WithEvents chkCedenciaEntidade As ISUCheckBox
    ''' <summary>
    ''' Read only inside the active entity filter. Value 1 selects inPagamento = 0; anything else
    ''' selects inPagamento = 1.
    ''' </summary>
    Public WithEvents chkOnusEmpresa As ISUCheckBox
    ''' <summary>
    ''' Adds MovimentoFrequencia rows whose dtInicio falls in the window, tagged "S". It either
    ''' creates locNomeTabela or appends to it, depending on locTMPCriado.
    ''' </summary>
    Private Sub Inclui_Ausencia()
        '0123456789012345678901234567890123456789012345678901234567890
        '        1         2         3         4         5         6
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' A zero organograma means none was chosen, so the main one is used. It is written
            ' back into dadosSelecaoFuncionario, so later passes find it already set.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the larger of the totalization and page-break levels. For example,
        ' totalization 2 and page break 3 give 3, and 0 at both gives no grouping column.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' The prefix length is the length of the lotação code built up to the header level. If
            ' Monta_Lotacao yields 7 characters, column x becomes left$(cdLotacao, 7), so lotações
            ' sharing those 7 characters group together.
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' From here a failing statement is skipped instead of raising, so a failed Execute shows
        ' only in Err.Number below.
        On Error Resume Next
        glbSQL = ""

        ' At -1 the table already exists, so the SELECT is prefixed with INSERT INTO to append. At
        ' 0 there is no prefix, and the INTO clause below makes the SELECT create the table.
        If locTMPCriado <> 0 Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If

        glbSQL = glbSQL & "SELECT ""S"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " MovimentoFrequencia.DtInicio, MovimentoFrequencia.DtFim,"
        ' Literal zeros fill the cession columns, so these rows carry the same column names as the
        ' other statements writing to locNomeTabela (compare Inclui_Demitidos).
        glbSQL = glbSQL & " 0 as cdLocalOrigem, 0 as cdLocalCedencia, 0 as cdEntidade, "
        glbSQL = glbSQL & " 0 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " 0 As cdMatriculaEntidade, 0 AS sqContratoEntidade,"
        glbSQL = glbSQL & " cdAusencia AS cdAfastamento"
        If locTMPCriado <> -1 Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If
        glbSQL = glbSQL & " FROM MovimentoFrequencia, Funcionario, Pessoa, Local, Lotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND  (MovimentoFrequencia.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   MovimentoFrequencia.SqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND   MovimentoFrequencia.dtInicio"
        ' Dates go in as #mm/dd/yyyy# literals, which Jet reads month first whatever the regional
        ' settings. Between includes both end dates.
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' funSQLSelecao returns further WHERE criteria derived from the work table and the user's
        ' selection, appended after the organograma test.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' When the selection works from a table other than Funcionario, the finished statement
        ' goes through subTabWorkFuncionarioSubstituicao, and its return replaces glbSQL before
        ' execution.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        glbDataBaseEmpresa.Execute(glbSQL, Nothing)
        ' Only a clean execution marks the table as created. After a failure locTMPCriado keeps
        ' its value, and the next statement again chooses between creating and appending from it.
        If Err.Number = 0 Then
            locTMPCriado = -1
        End If

    End Sub


    ''' <summary>
    ''' Runs three passes over HistoricoCedencia in the window. The first gives "C" rows with
    ''' inCedido = 0, placed by the employee's own local. The second gives "R" rows with inCedido =
    ''' 0, placed by the receiving local. The third gives "R" rows with inCedido = 1 and a positive
    ''' cdEntidade.
    ''' </summary>
    Private Sub Inclui_Cedencia_Historico()
        '0123456789012345678901234567890123456789012345678901234567890
        '        1         2         3         4         5         6

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        On Error Resume Next

        ' This first statement never checks locTMPCriado and is always a SELECT INTO, which tries
        ' to create locNomeTabela. Under On Error Resume Next, a failure shows only in Err.Number.
        glbSQL = "SELECT ""C"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        ' HistoricoCedencia.* supplies all remaining columns, so the layout of a table created
        ' here follows that table's columns.
        glbSQL = glbSQL & " HistoricoCedencia.* "
        glbSQL = glbSQL & " INTO " & locNomeTabela
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoCedencia"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoCedencia.sqContrato)"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido=0"
        glbSQL = glbSQL & " AND  HistoricoCedencia.dtInicio"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        glbDataBaseEmpresa.Execute(glbSQL, Nothing)
        If Err.Number = 0 Then
            locTMPCriado = -1
        End If


        glbSQL = ""

        ' The second pass goes back to the flag test, so it appends when the first pass succeeded.
        If locTMPCriado <> 0 Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If

        glbSQL = glbSQL & "SELECT ""R"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " HistoricoCedencia.* "
        If locTMPCriado <> -1 Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoCedencia"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoCedencia.sqContrato)"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        ' Local is reached through HistoricoCedencia.cdLocalCedencia instead of
        ' Funcionario.CdLocal. Lotação, column x and the organograma test therefore follow the
        ' receiving local.
        glbSQL = glbSQL & " AND   HistoricoCedencia.cdLocalCedencia = Local.cdLocal"
        glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 0"
        glbSQL = glbSQL & " AND HistoricoCedencia.dtInicio"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        glbDataBaseEmpresa.Execute(glbSQL, Nothing)
        If Err.Number = 0 Then
            locTMPCriado = -1
        End If

        '0123456789012345678901234567890123456789012345678901234567890
        '        1         2         3         4         5         6

        glbSQL = ""

        If locTMPCriado <> 0 Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If

        glbSQL = glbSQL & "SELECT ""R"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " HistoricoCedencia.* "
        If locTMPCriado <> -1 Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoCedencia"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoCedencia.sqContrato)"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        ' The third pass is also tagged "R" but takes inCedido = 1 with a positive cdEntidade,
        ' placed by the employee's own local.
        glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 1"
        glbSQL = glbSQL & " AND   cdEntidade > 0 "
        glbSQL = glbSQL & " AND HistoricoCedencia.dtInicio"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        glbDataBaseEmpresa.Execute(glbSQL, Nothing)
        If Err.Number = 0 Then
            locTMPCriado = -1
        End If
    End Sub


    ''' <summary>
    ''' Creates the table with "C" rows from HistoricoCedencia where inCedido = 0, narrowed by the
    ''' entity, payment and motive choices on the form. It always uses SELECT INTO.
    ''' </summary>
    Private Sub inclui_Cedidos()
        '0123456789012345678901234567890123456789012345678901234567890
        '        1         2         3         4         5         6

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        On Error Resume Next

        glbSQL = "SELECT ""C"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " HistoricoCedencia.* "
        glbSQL = glbSQL & " INTO " & locNomeTabela
        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoCedencia"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoCedencia.sqContrato)"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        ' The WHERE text ends in AND here, so the branches below must append a condition before
        ' the date range follows.
        glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 0 AND"

        ' With the box at 1 and entities listed, the condition becomes ((cdEntidade > 0 …entities…
        ' AND inPagamento = n and (…motives…)) OR cdLocalOrigem > 0). With the box at 1 and an
        ' empty list, only cdLocalOrigem > 0 is appended.
        If chkCedenciaEntidade.Value = 1 Then
            ''' Primeiro a Selecao das entidades.............:
            If lstEntidades.ListCount > 0 Then

                glbSQL = glbSQL & " ((HistoricoCedencia.cdEntidade > 0 "
                ' The return of IncluiSQLEntidade is not used, so anything it contributes reaches
                ' the query through glbSQL. The same holds for IncluiSQLMotivo.
                IncluiSQLEntidade()

                ''' Segundo ver quais foram selecionados se Com Onus, Sem Onus ou qdo Entidades:
                If chkCedenciaEntidade.Value = 1 Then
                    ' For example, chkOnusEmpresa checked gives inPagamento = 0, and unchecked
                    ' gives inPagamento = 1.
                    glbSQL = glbSQL & " AND inPagamento = " & If(chkOnusEmpresa.Value = 1, 0, 1)
                End If


                ''' Terceiro - ver tipo de cessao
                glbSQL = glbSQL & " and ("
                IncluiSQLMotivo()
                ' This closes the motive and entity groups, then ORs in rows with a positive
                ' cdLocalOrigem. The outer parenthesis keeps that OR inside the surrounding ANDs.
                glbSQL = glbSQL & ")) OR HistoricoCedencia.cdLocalOrigem > 0)"

            Else

                glbSQL = glbSQL & " HistoricoCedencia.cdLocalOrigem > 0"

            End If

        Else
            ''' Primeiro a Selecao das entidades.............:
            If chkCedenciaEntidade.Value = 1 Then
                If lstEntidades.ListCount > 0 Then

                    glbSQL = glbSQL & " (HistoricoCedencia.cdEntidade > 0 "
                    IncluiSQLEntidade()

                    ''' Segundo ver quais foram selecionados se Com Onus, Sem Onus ou qdo Entidades:
                    If chkCedenciaEntidade.Value = 1 Then
                        glbSQL = glbSQL & " AND inPagamento = " & If(chkOnusEmpresa.Value = 1, 0, 1)
                    End If


                    ''' Terceiro - ver tipo de cessao
                    glbSQL = glbSQL & " and ("
                    IncluiSQLMotivo()
                    glbSQL = glbSQL & ")) "

                End If
                ''' Se nao selecionou nenhuma entidade
            Else
                glbSQL = glbSQL & " HistoricoCedencia.cdLocalOrigem > 0"
            End If

        End If

        glbSQL = glbSQL & " AND HistoricoCedencia.dtInicio"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' Success sets locTMPCriado to -1, so later passes such as Inclui_Demitidos append instead
        ' of creating.
        glbDataBaseEmpresa.Execute(glbSQL, Nothing)
        If Err.Number = 0 Then
            locTMPCriado = -1
        End If

    End Sub


    ''' <summary>
    ''' Esta funcao ira inserir os funcionarios demitidos
    ''' no arquivo temporário
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Inclui_Demitidos()

        ' This pass runs without On Error Resume Next, so a failing Execute raises and reaches the
        ' Catch. It sets neither the organograma default nor the header level. It relies on
        ' locNivelCabecalho, LocTamanhoMascara and dadosSelecaoFuncionario.cdOrganograma as an
        ' earlier pass left them.
        Try
            glbSQL = ""

            If locTMPCriado <> 0 Then
                glbSQL = "INSERT INTO " & locNomeTabela & " "
            End If

            ' The same flag test as the other passes chooses between appending and creating.
            glbSQL = glbSQL & "SELECT ""W"" as InTipo, Lotacao.cdLotacao,"

            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
            End If

            glbSQL = glbSQL & " Pessoa.Nmfuncionario,"
            glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.CdMatricula,"
            glbSQL = glbSQL & " Funcionario.SqContrato,"
            ' dtRescisao fills dtInicio, NULL fills dtFim and cdDesligamento fills cdAfastamento.
            ' This keeps the column names used in Inclui_Ausencia.
            glbSQL = glbSQL & " dtRescisao AS dtInicio,"
            glbSQL = glbSQL & " NULL AS dtFim,"
            ' The employee's own local goes into cdLocalOrigem, and every cession column is zero.
            glbSQL = glbSQL & " Funcionario.cdLocal AS cdLocalOrigem,"
            glbSQL = glbSQL & " 0 AS cdLocalCedencia, 0 AS cdEntidade,"
            glbSQL = glbSQL & " 0 AS inCedido, 0 AS inPagamento,"
            glbSQL = glbSQL & " 0 AS CdMatriculaEntidade, 0 AS sqContratoEntidade,"
            glbSQL = glbSQL & " Funcionario.CdDesligamento as cdAfastamento"
            If locTMPCriado <> -1 Then
                glbSQL = glbSQL & " INTO " & locNomeTabela
            End If
            glbSQL = glbSQL & " FROM Funcionario, Local, Lotacao, Pessoa"
            glbSQL = glbSQL & " WHERE Funcionario.CdLocal = Local.cdLocal"
            glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
            ' The window applies to dtRescisao, so only employees whose rescisão date lies between
            ' LocDataInicio and LocDataFim are added.
            glbSQL = glbSQL & " AND   Funcionario.dtRescisao"
            glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
            glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If
            glbDataBaseEmpresa.Execute(glbSQL, Nothing)
            ' Inside the Try this check still marks the table as created after a successful
            ' Execute.
            If Err.Number = 0 Then
                locTMPCriado = -1
            End If

        Catch ex As Exception
            ' Failures go to supTrataErro with the Err object and are not rethrown, so the caller
            ' continues after a failed pass.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

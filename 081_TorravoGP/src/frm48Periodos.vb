' Employee lookup and report screen for the quadrimester periods of the "Prêmio Assiduidade"
' parameters: the user picks a matrícula and contract, the form reads the employee record, then
' lists every ES48 period row with payment data and a discrepancy note in a read-only grid that
' can be printed. Form_Load first checks that the ES48 parameters exist and builds the grid.
' Leaving the contract field is what triggers loading: LeituraFuncionario fills the Loc fields,
' DesabilitaCampos locks the selection controls, and BuscaPeriodos uses those fields to fill the
' grid. sbbButtonBar_Limpa undoes this in two presses: the first unlocks the controls and empties
' the grid, and the second clears the selected employee.
Imports SULibrary
Imports VBLibrary

Friend Class frm48Periodos
    Inherits frmBase

    ''' <summary>
    ''' Matrícula in use, copied from the global glbCdMatricula rather than read from
    ''' txtCdMatricula; it goes into SQL through Val and is reset to "0" by the second stage of
    ''' Limpa.
    ''' </summary>
    Dim LoccdMatricula As String
    ''' <summary>
    ''' Absence days recomputed for each period row in BuscaPeriodos and compared with the row's
    ''' stored nrAusencia to choose the observation text.
    ''' </summary>
    Dim locnrDiasFaltas As Short
    ''' <summary>
    ''' This field and the next two are filled by LeituraFuncionario and passed unchanged to
    ''' VerificaFaltasAfastamentoGrupo for every period row; Limpa zeroes them.
    ''' </summary>
    Dim Loccdpessoa As Double
    Dim locCdFilial As Short
    Dim LoccdEscalaTrabalho As Short
    ''' <summary>
    ''' Created in GradeInicializa before any other use; its Dados collection holds the period rows
    ''' that BuscaPeriodos inserts and sbbButtonBar_Imprime prints.
    ''' </summary>
    Dim WithEvents glfGrid As clsGridData 'Grid de configuração
    ''' <summary>
    ''' Opens a generic search limited to employees who have at least one ES48 period with a
    ''' quadrimester row, then writes the chosen matrícula, contract and name into the key fields.
    ''' It only acts while the name field is enabled, which means no period list is loaded, because
    ''' DesabilitaCampos disables that field.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Dim ErrorCode As Integer
        Dim clsConsulta As Object

        Try

            If txtNmFuncionario.Enabled = True Then
                CmdBotaoConsultaEspecifica.Enabled = False
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


                ' The search runs against the company database through its ODBC connect string,
                ' with no database name set.
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Funcionário"
                glbNomeTabela = "Funcionario"
                ' Column specs, titles, widths and return fields are space-separated lists that
                ' must stay parallel: three displayed columns of widths 12, 5 and 30, and three
                ' returned values.
                glbCampo = "@[CdMatricula] @[sqContrato] @[NmFuncionario]"
                glbNomeColunas = "[Matrícula] [Cont.] [Nome]"
                glbTamanhoColunas = "12 5 30"
                glbRetorno = "CdMatricula SqContrato CdPessoa"

                glbSQL = "SELECT distinct CdMatricula, SqContrato, P.NmFuncionario, F.cdPessoa "
                glbSQL = glbSQL & "FROM PESSOA p, FUNCIONARIO f "
                glbSQL = glbSQL & "WHERE F.CdPessoa = P.CdPessoa and "
                ' Inside the EXISTS subquery, p is ES48_Periodo and shadows the outer PESSOA
                ' alias. The two LEFT JOINs cannot drop rows, so period plus quadrimester
                ' existence alone decides which employees are listed.
                glbSQL = glbSQL & "EXISTS(SELECT p.cdMatricula FROM ES48_Periodo p "
                glbSQL = glbSQL & "JOIN ES48_PeriodoQuadrimestre pq ON (pq.cdMatricula = p.cdMatricula and pq.sqContrato = p.sqContrato) "
                glbSQL = glbSQL & "LEFT JOIN ES48_ParametroParcela pp ON (pp.cdParcela = pq.cdParcela) "
                glbSQL = glbSQL & "LEFT JOIN FICHAFINANCEIRA ff ON (ff.cdMatricula = p.cdMatricula AND ff.sqContrato = p.sqContrato "
                glbSQL = glbSQL & "AND ff.tpCalculo = 9 AND ff.cdverba = pq.cdverba) "
                glbSQL = glbSQL & "WHERE p.cdMatricula = f.cdMatricula and p.sqContrato = f.sqContrato) "
                glbSQL = glbSQL & "ORDER BY P.NmFuncionario, SqContrato"

                Call supConsultaTabela("", Nothing)

                ' Returned values are read in glbRetorno order: two supRetiraRetorno calls take
                ' matrícula and contract, and what is left in glbItemSelect is converted with CDbl
                ' as the person code.
                If glbItemSelect <> "" Then
                    glbCdMatricula = supRetiraRetorno()
                    glbSqContrato = supRetiraRetorno()
                    ' The mask puts a hyphen before the last digit, so matrícula 1234567 is shown
                    ' as 123456-7.
                    txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)

                    LoccdMatricula = glbCdMatricula
                    glbCdPessoa = CDbl(glbItemSelect)

                    mskSqContrato.Text = glbSqContrato

                    glbnmFuncionario = BuscaDescricao("Pessoa", glbCdPessoa, "cdPessoa", "nmFuncionario", "")
                    txtNmFuncionario.Text = glbnmFuncionario
                    If mskSqContrato.Enabled = True Then
                        Call supVoltaCampo(mskSqContrato)
                    End If
                End If
                CmdBotaoConsultaEspecifica.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' Runs the name field's leave logic as if the user had tabbed out; that handler
                ' returns at once when the active control is the search button or the contract
                ' field.
                Call txtNmFuncionario_Leave()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Record navigation buttons hand the form to shared Objeto_ helpers. The four employee buttons
    ''' then return focus to the name field, but the four person buttons below do not.
    ''' </summary>
    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try


            Call Objeto_cmdFuncionarioAnterior(Me, 0)
            Call txtNmFuncionario.SetFocus()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdFuncionarioPrimeiro(Me, 0)
            Call txtNmFuncionario.SetFocus()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdFuncionarioProximo(Me, 0)
            Call txtNmFuncionario.SetFocus()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdFuncionarioUltimo(Me, 0)
            Call txtNmFuncionario.SetFocus()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdPessoaAnterior(Me, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdPessoaPrimeira(Me, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdPessoaProxima(Me, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdPessoaUltima(Me, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When ValidaPermissaoAbrirTela fails, the form shrinks to zero size so it is not seen, and
    ''' Ctrl+F4 is sent to close the child window. Otherwise the default properties are applied and
    ''' the grid is built.
    ''' </summary>
    Private Sub Form_Load()
        Dim ErrorCode As Integer
        Dim ErrorMsg As String
        Try
            If ValidaPermissaoAbrirTela() = False Then
                Me.Width = 0
                Me.Height = 0
                SendKeys("^{F4}", False)
            Else
                Call ajustaPropriedadesPadrao(Me)
                Call GradeInicializa()


            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when both parameter queries succeed and the group query returns a row. An
    ''' empty result gives a warning box of style 48. If supCreateRecordset does not return -1, the
    ''' function returns False with no message.
    ''' </summary>
    Private Function ValidaPermissaoAbrirTela() As Boolean
        Dim viRecordSet As DAORecordset
        Dim ret As Boolean = False

        ' Counts ES48_ParametroParcela rows with a non-blank cdVerba.
        glbSQL = "select COUNT(*) as intTotal from ES48_ParametroParcela where cdVerba <> ''"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, viRecordSet) = -1 Then
            If viRecordSet.EOF = True Then
                supSMsgBox("Falta Parametrização do Prêmio Assiduidade.", 48)
            Else
                ' Requires an ES48_Parametro row whose cdGrupoFaltaAfast matches an existing
                ' GRUPOFALTAAFAST group.
                glbSQL = "select gf.nmGrupo from GRUPOFALTAAFAST gf join ES48_Parametro p on (p.cdGrupoFaltaAfast = gf.cdGrupo)"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, viRecordSet) = -1 Then
                    If viRecordSet.EOF = True Then
                        supSMsgBox("Falta Parametrização de Grupo de Faltas/Afastamentos do Prêmio Assiduidade.", 48)
                    Else
                        ret = True
                    End If
                End If
            End If

        End If
        Return ret
    End Function

    ''' <summary>
    ''' Reads the Funcionario row joined to Pessoa for the current matrícula and contract into the
    ''' shared sncFuncionario recordset. It copies admission and birth dates to the masked fields
    ''' and scale, branch and person codes to the Loc fields.
    ''' </summary>
    Private Sub LeituraFuncionario()

        'Le tabela de funcionário/cargo
        glbSQL = "Select Funcionario.*,Pessoa.dtNascimento "
        glbSQL = glbSQL & " from Funcionario,Pessoa "
        ' Val turns the text into a number, so an empty or non-numeric value becomes 0 and
        ' normally matches no row.
        glbSQL = glbSQL & " where cdMatricula = " & Val(LoccdMatricula)
        glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, sncFuncionario) = -1 Then
            ' With no row, nothing is written, so mskDataAdmissao keeps whatever it held.
            ' mskSqContrato_Leave treats a blank admission date here as "not registered", which
            ' relies on Limpa having blanked it.
            If sncFuncionario.EOF = False Then

                mskDataAdmissao.Text = sncFuncionario("dtAdmissao").Value
                mskDataNascimento.Text = sncFuncionario("dtNascimento").Value
                LoccdEscalaTrabalho = sncFuncionario("cdEscalaTrabalho").Value
                locCdFilial = sncFuncionario("cdFilial").Value
                Loccdpessoa = sncFuncionario("cdPessoa").Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns cdGrupoFaltaAfast from the first ES48_Parametro row, or 0 when the table is empty or
    ''' the query fails. BuscaPeriodos calls it once per period row, so the table is queried again
    ''' on every iteration.
    ''' </summary>
    Private Function GrupoAfastamentoParametro() As Short
        Dim rtnValue As Short = 0
        glbSQL = "SELECT * FROM ES48_Parametro"
        Dim rsRecordset As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsRecordset) = -1 Then
            If rsRecordset.EOF = False Then
                rtnValue = CShort(rsRecordset("cdGrupoFaltaAfast").Value)
            End If
            rsRecordset.Close()
        End If
        GrupoAfastamentoParametro = rtnValue
    End Function
    ''' <summary>
    ''' Loads every quadrimester of the current matrícula and contract into the grid, ordered by
    ''' year and quadrimester, and writes one observation per row. When a row matches several rules,
    ''' the first rule in the ElseIf chain wins. It needs LeituraFuncionario to have run first,
    ''' because it uses the Loc fields and the date fields that method filled.
    ''' </summary>
    Private Sub BuscaPeriodos()

        Dim rsRecordset As DAORecordset
        Dim rsTabela As DAORecordset = Nothing
        Dim dtInicioQ As DateTime

        ' The period's own dtAdmissao and dtNascimento are selected so they can be compared with
        ' the employee's current dates.
        glbSQL = "select p.nrAno, p.dtAdmissao, p.dtNascimento, pq.cdQuadrimestre, "
        ' A quadrimester with cdParcela 0 shows 'Perdido' instead of a parcel description.
        glbSQL = glbSQL & "(CASE WHEN pq.cdParcela <> 0 THEN pp.dsParcela else 'Perdido' END) as dsParcela, "
        glbSQL = glbSQL & "pq.dtPagamento, COALESCE(ff.vlMensal, 0) as vlMensal, ff.cdVerba, "
        glbSQL = glbSQL & "pq.nrAusencia, pq.dtInicioQuadrimestre, pq.dtFimQuadrimestre "
        glbSQL = glbSQL & "FROM ES48_Periodo p "
        ' Quadrimesters are matched to the period by matrícula, contract and year, so each year's
        ' period only brings in its own quadrimesters.
        glbSQL = glbSQL & "JOIN ES48_PeriodoQuadrimestre pq ON (pq.cdMatricula = p.cdMatricula AND pq.sqContrato = p.sqContrato and p.nrAno=pq.nrAno) "
        glbSQL = glbSQL & "LEFT JOIN ES48_ParametroParcela pp ON (pp.cdParcela = pq.cdParcela) "
        ' The payment value comes from a FICHAFINANCEIRA entry of tpCalculo 9 with the
        ' quadrimester's verba, in the same month and year as dtPagamento. Without such an entry,
        ' COALESCE gives 0.
        glbSQL = glbSQL & "LEFT JOIN FICHAFINANCEIRA ff ON (ff.cdMatricula = p.cdMatricula AND ff.sqContrato = p.sqContrato "
        glbSQL = glbSQL & "AND ff.tpCalculo = 9 AND ff.cdverba = pq.cdverba "
        glbSQL = glbSQL & "AND DATEPart(MONTH, pq.dtPagamento) =  DATEPart(MONTH, ff.dtCompetencia) "
        glbSQL = glbSQL & "AND DATEPart(YEAR, pq.dtPagamento) = DATEPart(YEAR, ff.dtCompetencia)) "
        glbSQL = glbSQL & "WHERE p.cdMatricula = " & Val(LoccdMatricula) & " "
        glbSQL = glbSQL & "AND p.sqContrato = " & Val(mskSqContrato.Text) & " "
        glbSQL = glbSQL & "ORDER BY p.nrAno , pq.cdQuadrimestre"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsTabela) = -1 Then

            If rsTabela.EOF = False Then
                While Not rsTabela.EOF
                    ' Absence days are counted for this quadrimester's start and end dates, using
                    ' the parameter's absence group and the employee's branch and work scale.
                    locnrDiasFaltas = modES48.VerificaFaltasAfastamentoGrupo(Loccdpessoa, LoccdMatricula, mskSqContrato.Text, GrupoAfastamentoParametro, rsTabela("dtInicioQuadrimestre").Value, rsTabela("dtFimQuadrimestre").Value, locCdFilial, LoccdEscalaTrabalho)
                    With glfGrid.Dados
                        .Insert()
                        .FieldByName("nrAno").AsString = rsTabela("nrAno").Value
                        ' Quadrimester codes 1 and 2 get their names, and any other code is shown
                        ' as "Terceiro".
                        If rsTabela("cdQuadrimestre").Value = 1 Then
                            .FieldByName("dsQuadrimestre").AsString = "Primeiro"
                        ElseIf rsTabela("cdQuadrimestre").Value = 2 Then
                            .FieldByName("dsQuadrimestre").AsString = "Segundo"
                        Else
                            .FieldByName("dsQuadrimestre").AsString = "Terceiro"
                        End If
                        .FieldByName("dsParcela").AsString = rsTabela("dsParcela").Value
                        .FieldByName("dtPagamento").AsDate = rsTabela("DtPagamento").Value
                        .FieldByName("vlValorPago").AsString = rsTabela("VlMensal").Value

                        ' Both sides are formatted as dd/mm/yyyy before comparing, so only the
                        ' calendar day counts and any time part is ignored.
                        If VB6Methods.Format6(mskDataAdmissao.Text, "dd/mm/yyyy", 0, 0) <> VB6Methods.Format6(rsTabela("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) Then
                            .FieldByName("dsObs").AsString = "Data de admissão alterada"
                        ElseIf VB6Methods.Format6(mskDataNascimento.Text, "dd/mm/yyyy", 0, 0) <> VB6Methods.Format6(rsTabela("dtNascimento").Value, "dd/mm/yyyy", 0, 0) Then
                            .FieldByName("dsObs").AsString = "Data de nascimento alterada"
                        ElseIf locnrDiasFaltas = 0 And rsTabela("nrAusencia").Value > 0 Then
                            .FieldByName("dsObs").AsString = "Ausência indevida"
                        ElseIf locnrDiasFaltas > 0 And rsTabela("nrAusencia").Value = 0 Then
                            .FieldByName("dsObs").AsString = "Ausência existente"
                        ElseIf rsTabela("cdQuadrimestre").Value > 1 Then
                            ' Rebuilt from year, month and day to drop any time part, then moved
                            ' back one day. A quadrimester starting on day D looks for
                            ' quadrimester code minus 1 with dtFimQuadrimestre equal to D minus
                            ' one, written as yyyy-MM-dd.
                            dtInicioQ = New DateTime(Year(rsTabela("dtInicioQuadrimestre").Value), Month(rsTabela("dtInicioQuadrimestre").Value), Day(rsTabela("dtInicioQuadrimestre").Value))
                            dtInicioQ = dtInicioQ.AddDays(-1)
                            glbSQL = "select cdQuadrimestre as qdrAnterior "
                            glbSQL = glbSQL & "from ES48_PeriodoQuadrimestre "
                            glbSQL = glbSQL & "WHERE cdMatricula = " & Val(LoccdMatricula) & " "
                            glbSQL = glbSQL & "AND sqContrato = " & Val(mskSqContrato.Text) & " "
                            glbSQL = glbSQL & "AND cdQuadrimestre = " & rsTabela("cdQuadrimestre").Value - 1
                            glbSQL = glbSQL & "and dtFimQuadrimestre = '" & dtInicioQ.ToString("yyyy-MM-dd") & "'"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsRecordset) = -1 Then
                                If rsRecordset.EOF = True Then
                                    .FieldByName("dsObs").AsString = "Quadrimestre anterior inexistente"
                                ElseIf rsRecordset("qdrAnterior").Value = False Then
                                    .FieldByName("dsObs").AsString = "Quadrimestre anterior inexistente"
                                End If
                            Else
                                ' A failed check query leaves the method at once. Rows already
                                ' inserted stay in Dados, but MontaGrid is not called and printing
                                ' stays disabled.
                                Exit Sub
                            End If


                        End If
                    End With

                    rsTabela.MoveNext()
                End While
                ' Printing is enabled and the grid redrawn only after the whole recordset has been
                ' inserted.
                sbbButtonBar.ButtonEnabled("Imprime") = True
                glfGrid.MontaGrid()
            Else
                ' With no periods, Limpa runs while the fields are still disabled, so it takes its
                ' first stage: it unlocks the selection controls and keeps the chosen employee.
                supSMsgBox("Não há períodos de quadrimestre gerados para esta Matrícula/Contrato.", 48)
                Call sbbButtonBar_Limpa()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Locks every selection control once a contract is loaded. Limpa's first stage re-enables
    ''' exactly this set, and the search button and Limpa both use txtNmFuncionario.Enabled to tell
    ''' whether a list is loaded.
    ''' </summary>
    Private Sub DesabilitaCampos()
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        cmdFuncionarioAnterior.Enabled = False
        cmdFuncionarioPrimeiro.Enabled = False
        cmdFuncionarioProximo.Enabled = False
        cmdFuncionarioUltimo.Enabled = False
        cmdPessoaAnterior.Enabled = False
        cmdPessoaPrimeira.Enabled = False
        cmdPessoaProxima.Enabled = False
        cmdPessoaUltima.Enabled = False
        CmdBotaoConsultaEspecifica.Enabled = False
    End Sub

    ''' <summary>
    ''' Defines twelve columns, and only the first six are visible. BuscaPeriodos fills only nrAno,
    ''' dsQuadrimestre, dsParcela, dtPagamento, vlValorPago and dsObs, so the hidden columns stay
    ''' empty.
    ''' </summary>
    Private Sub GradeInicializa()
        trgGrade.Clear()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        ' Users cannot add rows, and no empty row is removed on exit, so the grid acts as a
        ' read-only list filled only by code.
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False

        'Configurando quais colunas serão exibidas
        glfGrid.AdicionaColuna("nrAno", enuGridColumnType.GridNumber, "Ano")                  '0
        glfGrid.AdicionaColuna("dsQuadrimestre", enuGridColumnType.GridText, "Quadrimestre") '1
        glfGrid.AdicionaColuna("dsParcela", enuGridColumnType.GridText, "Parcela")           '2
        glfGrid.AdicionaColuna("dtPagamento", enuGridColumnType.GridDate, "Data de Pagamento")           '3
        ' The GridDate type given here is replaced by the later TipoColuna setting, which makes
        ' the column GridCurrency.
        glfGrid.AdicionaColuna("vlValorPago", enuGridColumnType.GridDate, "Valor Pago")  '4
        glfGrid.AdicionaColuna("dsObs", enuGridColumnType.GridText, "Observação")            '5
        glfGrid.AdicionaColuna("cdQuadrimestre", enuGridColumnType.GridNumber, "cdQuadrimestre")
        glfGrid.AdicionaColuna("cdParcela", enuGridColumnType.GridNumber, "cdParcela")
        glfGrid.AdicionaColuna("cdVerba", enuGridColumnType.GridNumber, "cdVerba")
        glfGrid.AdicionaColuna("dtAdmissao", enuGridColumnType.GridDate, "dtInicioQuadrimestre")
        glfGrid.AdicionaColuna("dtNascimento", enuGridColumnType.GridDate, "dtFimQuadrimestre")
        glfGrid.AdicionaColuna("Faltou", enuGridColumnType.GridNumber, "Faltou")


        With glfGrid

            .ColunaPorNome("nrAno").Editavel = False
            .ColunaPorNome("nrAno").ExibirBotaoConsulta = False
            .ColunaPorNome("nrAno").Obrigatorio = False
            .ColunaPorNome("nrAno").Tamanho = 6
            .ColunaPorNome("nrAno").TipoColuna = enuGridColumnType.GridNumber
            .ColunaPorNome("nrAno").Mascara = "####"
            .ColunaPorNome("nrAno").AlinhamentoTitulo = SUControls.SUGridAlignment.GridRight
            .ColunaPorNome("nrAno").AlinhamentoConteudo = SUControls.SUGridAlignment.GridRight

            .ColunaPorNome("dsQuadrimestre").Editavel = False
            .ColunaPorNome("dsQuadrimestre").ExibirBotaoConsulta = False
            .ColunaPorNome("dsQuadrimestre").Obrigatorio = False
            .ColunaPorNome("dsQuadrimestre").Tamanho = 15
            .ColunaPorNome("dsQuadrimestre").TipoColuna = enuGridColumnType.GridText
            .ColunaPorNome("dsQuadrimestre").AlinhamentoTitulo = SUControls.SUGridAlignment.GridLeft
            .ColunaPorNome("dsQuadrimestre").AlinhamentoConteudo = SUControls.SUGridAlignment.GridLeft

            .ColunaPorNome("dsParcela").Editavel = False
            .ColunaPorNome("dsParcela").ExibirBotaoConsulta = False
            .ColunaPorNome("dsParcela").Obrigatorio = False
            .ColunaPorNome("dsParcela").Tamanho = 20
            .ColunaPorNome("dsParcela").TipoColuna = enuGridColumnType.GridText
            .ColunaPorNome("dsParcela").AlinhamentoTitulo = SUControls.SUGridAlignment.GridLeft
            .ColunaPorNome("dsParcela").AlinhamentoConteudo = SUControls.SUGridAlignment.GridLeft

            .ColunaPorNome("dtPagamento").Editavel = False
            .ColunaPorNome("dtPagamento").ExibirBotaoConsulta = False
            .ColunaPorNome("dtPagamento").Obrigatorio = False
            .ColunaPorNome("dtPagamento").TipoColuna = enuGridColumnType.GridDate
            .ColunaPorNome("dtPagamento").Tamanho = 20
            .ColunaPorNome("dtPagamento").AlinhamentoTitulo = SUControls.SUGridAlignment.GridCenter
            .ColunaPorNome("dtPagamento").AlinhamentoConteudo = SUControls.SUGridAlignment.GridCenter

            .ColunaPorNome("vlValorPago").Editavel = False
            .ColunaPorNome("vlValorPago").ExibirBotaoConsulta = False
            .ColunaPorNome("vlValorPago").Obrigatorio = False
            .ColunaPorNome("vlValorPago").Tamanho = 20
            .ColunaPorNome("vlValorPago").TipoColuna = enuGridColumnType.GridCurrency
            ' With this mask, a value of 1234.5 is shown with two decimals and a thousands
            ' separator, as 1,234.50.
            .ColunaPorNome("vlValorPago").Mascara = "###,###,##0.00"
            .ColunaPorNome("vlValorPago").AlinhamentoTitulo = SUControls.SUGridAlignment.GridRight
            .ColunaPorNome("vlValorPago").AlinhamentoConteudo = SUControls.SUGridAlignment.GridRight

            .ColunaPorNome("dsObs").Editavel = False
            .ColunaPorNome("dsObs").ExibirBotaoConsulta = False
            .ColunaPorNome("dsObs").Obrigatorio = False
            .ColunaPorNome("dsObs").Tamanho = 30
            .ColunaPorNome("dsObs").TipoColuna = enuGridColumnType.GridText
            .ColunaPorNome("dsObs").AlinhamentoTitulo = SUControls.SUGridAlignment.GridLeft
            .ColunaPorNome("dsObs").AlinhamentoConteudo = SUControls.SUGridAlignment.GridLeft

            .ColunaPorNome("cdQuadrimestre").Editavel = False
            .ColunaPorNome("cdQuadrimestre").Visivel = False
            .ColunaPorNome("cdQuadrimestre").ExibirBotaoConsulta = False
            .ColunaPorNome("cdQuadrimestre").Obrigatorio = False
            .ColunaPorNome("cdQuadrimestre").TipoColuna = enuGridColumnType.GridNumber
            .ColunaPorNome("cdParcela").Editavel = False
            .ColunaPorNome("cdParcela").Visivel = False
            .ColunaPorNome("cdParcela").ExibirBotaoConsulta = False
            .ColunaPorNome("cdParcela").Obrigatorio = False
            .ColunaPorNome("cdParcela").TipoColuna = enuGridColumnType.GridNumber
            .ColunaPorNome("cdVerba").Editavel = False
            .ColunaPorNome("cdVerba").Visivel = False
            .ColunaPorNome("cdVerba").ExibirBotaoConsulta = False
            .ColunaPorNome("cdVerba").Obrigatorio = False
            .ColunaPorNome("cdVerba").TipoColuna = enuGridColumnType.GridNumber
            .ColunaPorNome("dtAdmissao").Editavel = False
            .ColunaPorNome("dtAdmissao").Visivel = False
            .ColunaPorNome("dtAdmissao").ExibirBotaoConsulta = False
            .ColunaPorNome("dtAdmissao").Obrigatorio = False
            .ColunaPorNome("dtAdmissao").TipoColuna = enuGridColumnType.GridDate
            .ColunaPorNome("dtNascimento").Editavel = False
            .ColunaPorNome("dtNascimento").Visivel = False
            .ColunaPorNome("dtNascimento").ExibirBotaoConsulta = False
            .ColunaPorNome("dtNascimento").Obrigatorio = False
            .ColunaPorNome("dtNascimento").TipoColuna = enuGridColumnType.GridDate
            .ColunaPorNome("Faltou").Editavel = False
            .ColunaPorNome("Faltou").Visivel = False
            .ColunaPorNome("Faltou").ExibirBotaoConsulta = False
            .ColunaPorNome("Faltou").Obrigatorio = False
            .ColunaPorNome("Faltou").TipoColuna = enuGridColumnType.GridNumber

            ' Builds the empty grid at load time. BuscaPeriodos and Limpa call MontaGrid again
            ' after changing Dados.
            .MontaGrid()

        End With

    End Sub

    ''' <summary>
    ''' The contract field's button, entry and key handlers pass straight to shared Objeto_ helpers.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdBotaoConsultaContrato(Me)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_mskSqContrato_Enter(Me)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskSqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_msksqContrato_KeyDown(Me, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the period list when focus leaves the contract field for a control outside the three
    ''' key fields. Moving between matrícula, name and contract does nothing here.
    ''' </summary>
    Private Sub mskSqContrato_Leave() Handles mskSqContrato.Leave

        If ActiveControl6 IsNot txtNmFuncionario AndAlso ActiveControl6 IsNot txtCdMatricula AndAlso ActiveControl6 IsNot mskSqContrato Then

            ' A blank matrícula clears the contract so the two cannot disagree.
            If supCampoPreenchido(txtCdMatricula) = False Then
                mskSqContrato.Text = ""

            ElseIf supCampoPreenchido(mskSqContrato) = True Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                On Error GoTo Trata_Erro
                ' The matrícula comes from glbCdMatricula, which the search and the shared field
                ' helpers set, not from the text of txtCdMatricula.
                LoccdMatricula = glbCdMatricula
                If LoccdMatricula = "" Then
                    supSMsgBox("Matrícula/Contrato não cadastrado.", 48)
                    supVoltaCampo(txtCdMatricula)
                    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Else
                    Call LeituraFuncionario()
                    ' A blank admission date after LeituraFuncionario is taken to mean that no
                    ' Funcionario row matched this matrícula and contract.
                    If mskDataAdmissao.Text = "" Then
                        supSMsgBox("Matrícula/Contrato não cadastrado.", 48)
                        supVoltaCampo(mskSqContrato)
                        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Else
                        ' Fields are locked before the grid is filled, so the key values cannot
                        ' change while BuscaPeriodos reads them.
                        DesabilitaCampos()
                        BuscaPeriodos()
                    End If

                End If

            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

' Reached only through On Error, and it shows the translated error in a style 16 box. The normal
' path leaves the method through the Exit Sub above.
Trata_Erro:
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid rows as a report of width 179. It walks Dados from its first row, so it must
    ''' run after BuscaPeriodos has filled the grid.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim strLinha As String = ""

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The header is a sequence of sections each wrapped in <@ and @>: company name, report
            ' title, the reference month as mm/yyyy, and the column titles of the employee line.
            If supInicializaRelatorio(179, _
                   "<@" & glbNomeEmpresa & "@>" & _
                   "<@" & "Períodos do Prêmio Assiduidade" & "@>" & _
                   "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                   "<@Matricula Seq. Nome                           Data de Nascimento Data de Admissão@>", Nothing) Then
                glfGrid.Dados.MoveFirst()
                Do While glfGrid.Dados.EOF = False

                    ' When glbSaltouPagina is set, the employee line, a blank line and the period
                    ' column titles are printed before the next row, so each page repeats them.
                    If glbSaltouPagina Then
                        strLinha = Space(132)
                        supMontaLinha(strLinha, VB6Methods.Format6(LoccdMatricula, "@@@@@@-@", 0, 0), 8, "d", 2)
                        supMontaLinha(strLinha, VB6Methods.Format6(mskSqContrato.Text, "@@", 0, 0), 2, "d", 12)

                        supMontaLinha(strLinha, txtNmFuncionario.Text, 30, "E", 16)
                        supMontaLinha(strLinha, VB6Methods.Format6(mskDataNascimento.Text, "dd/mm/yyyy", 0, 0), 10, "d", 51)
                        supMontaLinha(strLinha, VB6Methods.Format6(mskDataAdmissao.Text, "dd/mm/yyyy", 0, 0), 10, "d", 69)

                        supImprimeLinha(strLinha, "")

                        strLinha = Space(132)
                        supImprimeLinha(strLinha, "")

                        strLinha = Space(132)
                        strLinha = " Ano  Quadrimestre Parcela Data de Pagamento Valor Pago Observação"
                        supImprimeLinha(strLinha, "")

                    End If

                    strLinha = Space(132)

                    ' Each field is placed with a width and a start column. For example, the year
                    ' takes 4 characters from column 1 and the date 10 characters from column 32,
                    ' matching the column-title line above.
                    supMontaLinha(strLinha, VB6Methods.Format6(glfGrid.Dados.FieldByName("nrAno").AsInteger, "####", 0, 0), 4, "d", 1)
                    supMontaLinha(strLinha, glfGrid.Dados.FieldByName("dsQuadrimestre").AsString, 8, "E", 7)
                    supMontaLinha(strLinha, glfGrid.Dados.FieldByName("dsParcela").AsString, 3, "E", 20)
                    supMontaLinha(strLinha, VB6Methods.Format6(glfGrid.Dados.FieldByName("dtPagamento").AsDate, "dd/mm/yyyy", 0, 0), 10, "d", 32)
                    supMontaLinha(strLinha, VB6Methods.Format6(glfGrid.Dados.FieldByName("vlValorPago").AsCurrency, "###,##0.00", 0, 0), 10, "d", 46)
                    supMontaLinha(strLinha, glfGrid.Dados.FieldByName("dsObs").AsString, 50, "E", 57)

                    supImprimeLinha(strLinha, "")

                    glfGrid.Dados.MoveNext()
                Loop

                supFinalizaRelatorio(Nothing)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works in two stages. If the grid has rows or the fields are locked, it empties the grid,
    ''' disables printing and unlocks the selection controls, but keeps the chosen employee.
    ''' Otherwise it clears the key fields, dates and Loc state, so pressing it twice resets the
    ''' form completely.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            ' Because of Or, a locked form with an empty grid, such as after BuscaPeriodos found
            ' nothing, also takes the unlock stage.
            If glfGrid.Dados.EOF = False Or txtNmFuncionario.Enabled = False Then
                sbbButtonBar.ButtonEnabled("Imprime") = False
                glfGrid.Dados.DeleteAll()
                glfGrid.MontaGrid()
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                mskSqContrato.Enabled = True
                cmdFuncionarioAnterior.Enabled = True
                cmdFuncionarioPrimeiro.Enabled = True
                cmdFuncionarioProximo.Enabled = True
                cmdFuncionarioUltimo.Enabled = True
                cmdPessoaAnterior.Enabled = True
                cmdPessoaPrimeira.Enabled = True
                cmdPessoaProxima.Enabled = True
                cmdPessoaUltima.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
            Else
                ' Reached only when nothing is loaded and the fields are already enabled.
                txtCdMatricula.Clear()
                txtNmFuncionario.Clear()
                mskSqContrato.Clear()
                mskDataAdmissao.Clear()
                mskDataNascimento.Clear()
                ' The admission date must end blank, because mskSqContrato_Leave reads a blank
                ' value after LeituraFuncionario as "not registered".
                mskDataAdmissao.Text = ""
                mskDataNascimento.Text = ""
                LoccdEscalaTrabalho = 0
                locCdFilial = 0
                Loccdpessoa = 0
                ' Set to "0", not left empty, so the empty check in mskSqContrato_Leave does not
                ' fire on this value; only the global glbCdMatricula feeds that check.
                LoccdMatricula = "0"
            End If
            ' Both stages end with focus in the name field, ready for a new selection.
            txtNmFuncionario.SetFocus()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared matrícula search with the hourglass shown while it runs.
    ''' </summary>
    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call Objeto_cmdBotaoConsultaMatricula(Me, 0, "")

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try


            Call Objeto_txtCdMatricula_Enter(Me)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try


            Call Objeto_txtCdMatricula_KeyDown(Me, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only backspace (8) and the digits 0 to 9. Any other key is dropped by setting the
    ''' ByRef KeyAscii to 0, so typing "A" (65) never reaches the field.
    ''' </summary>
    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            If KeyAscii = 8 Then Exit Sub

            If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation through Objeto_Consistir_Campo_TxtCdMatricula is skipped when focus went to the
    ''' search button, so the search can open without the field being checked first.
    ''' </summary>
    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            If ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                Exit Sub
            End If
            Call Objeto_Consistir_Campo_TxtCdMatricula(Me)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared person search.
    ''' </summary>
    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try

            Call Objeto_cmdBotaoConsultaPessoa(Me, False, -1, "")
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try
            Call Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any key typed into the name, backspace included, blanks the matrícula and contract so old
    ''' identifiers are not kept with a new name.
    ''' </summary>
    Private Sub txtNmFuncionario_KeyPress(ByRef KeyAscii As Short) Handles txtNmFuncionario.KeyPress
        Dim ErrorCode As Integer
        Dim ErrorMsg As String

        Try
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the typed name through the shared Objeto_TxtNmFuncionario helper. It skips this
    ''' when focus went to the search button or the contract field, because those paths fill or
    ''' check the key fields themselves.
    ''' </summary>
    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave

        Try
            If ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                Exit Sub
            End If
            If ActiveControl6 Is mskSqContrato Then
                Exit Sub
            End If
            Call Objeto_TxtNmFuncionario(Me, 0, "")

            ' Keeps the three key fields in step: if the helper left matrícula and contract
            ' disabled, the name field is disabled as well.
            If txtNmFuncionario.Enabled = True And txtCdMatricula.Enabled = False And mskSqContrato.Enabled = False Then
                txtNmFuncionario.Enabled = False
            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class

' Prints a report of employee transfer history (HistoricoLotacao rows) for a date range picked in
' a selection dialog, and looks up a person by name prefix. Form_Load links the name, registration
' and contract masks to an employee-selection helper and sets selection defaults. The Imprime
' handler reopens that selection and builds a SQL query, which may run against a temporary work
' table. It then calls Cabecalho and Impressao for each row. Data moves between methods through
' shared module and global variables such as glbSQL, dadosSelecaoFuncionario and snpRelatorio
' rather than through parameters.
Imports SUControls
Imports SULibrary
Imports VBLibrary


Partial Public Class clrTransferenciaHistorico
    Inherits SUControlador


    ''' <summary>
    ''' These three masks are handed to clsSelecionarFuncionario in Form_Load; WithEvents lets the
    ''' form handle their events.
    ''' </summary>
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents txtCdMatricula As ISUMask

    Public Sub sbbButtonBar_Imprime()
        ' Unlike the Form_Load defaults, dismissed employees are included here, and the cedencia
        ' and funcao options are hidden.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        ' The hourglass and the disabled Imprime button are restored in the Fim block.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.Buttons("Imprime").Enabled = False

        ' An organogram code of 0 means none was chosen, so the main organogram is used.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization and page-break levels: with 2 and 3
        ' it is 3. A level of 0 means the report is not grouped by lotacao.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                            dadosSelecaoFuncionario.nrNivelTotalizacao,
                            dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0

        ' The mask length is the length of the lotacao code built down to the header level. It
        ' later truncates cdLotacao into the grouping column x.
        If (locNivelCabecalho > 0) Then LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        Dim workFuncionario = "Funcionario"

        ' A temporary table is needed when the end month differs from the reference month or when
        ' the cedencia or funcao filters are set.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The table is named from the seconds since midnight as six digits: Timer 3725.4 gives
            ' "Work003725".
            workFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(workFuncionario, dadosSelecaoFuncionario, False, False, False)
        End If


        glbSQL = "SELECT DISTINCT Pessoa.CdPessoa, Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.CdMatricula as matricula,"
        glbSQL = glbSQL & " Funcionario.SqContrato as contrato, Funcionario.CdFilial, "
        glbSQL = glbSQL & " Funcionario.CdLocal, Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.dtRescisao, Lotacao.cdLotacao, HistoricoLotacao.* "

        If (locNivelCabecalho > 0) Then
            glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, HistoricoLotacao "
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   Funcionario.CdMatricula = HistoricoLotacao.CdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoLotacao.SqContrato"
        ' Dates use Jet-style #mm/dd/yyyy# literals, and BETWEEN includes both ends.
        glbSQL = glbSQL & " AND   HistoricoLotacao.DtTransferencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' funSQLSelecao appends the remaining selection filters for the table named in
        ' workFuncionario.
        glbSQL = glbSQL & funSQLSelecao(workFuncionario, dadosSelecaoFuncionario)
        glbSQL = glbSQL & " ORDER BY "

        ' Ordering by cdLotacao first keeps each lotacao group together for its headers.
        If (locNivelCabecalho > 0) Then
            glbSQL = glbSQL & " Lotacao.cdLotacao, "
        End If

        ' With "A" rows sort by name, otherwise by registration. In both cases an employee's
        ' transfers follow date, then type.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato, HistoricoLotacao.DtTransferencia, HistoricoLotacao.TpTransferencia "
        Else
            glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, HistoricoLotacao.DtTransferencia, HistoricoLotacao.TpTransferencia "
        End If

        If workFuncionario <> "Funcionario" Then
            ' The finished SQL passes through the work-table substitution so that it reads from
            ' the temporary table.
            glbSQL = subTabWorkFuncionarioSubstituicao(workFuncionario, glbSQL)
        End If

        ' Prepara o ambiente para impressao
        '-----------------------------------------------------------------------
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                     dbOpenDynaset, glbPlataforma, snpRelatorio) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Verifica se retornou alguma informacao para ser impressa
        '-----------------------------------------------------------------------
        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
        Else
            snpRelatorio.MoveFirst()

            ' The report is 179 wide. The title has three parts, each wrapped in <@ @>: company
            ' name, period in dd/mm/yyyy and reference month. If setup fails, control jumps to Fim
            ' for cleanup.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Histórico Transferência entre " & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0) & " e " & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0) & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                GoTo Fim
            End If
            ' The transfer-type combo, disabled in Form_Load, is enabled once a report starts.
            cboTpTransferencia.Enabled = True
            Call Cabecalho()

            ' The user may cancel while the first header prints, before any row is written.
            If glbRelatorioCancelado Then GoTo Fim

            locLinha = Space(132)
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                ' glbSaltouPagina marks a page break, so the header is printed again before the
                ' next row.
                If glbSaltouPagina Then Call Cabecalho()

                Call Impressao()

                snpRelatorio.MoveNext()
            End While

            supFinalizaRelatorio(Nothing)
        End If

' Fim is reached after printing, after the empty-result message, and when report setup fails.
Fim:
        snpRelatorio.Close()
        ' Errors while dropping the work table are ignored so that the button and pointer are
        ' still restored.
        On Error Resume Next

        If workFuncionario <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(workFuncionario)
        End If
        On Error GoTo 0

        sbbButtonBar.Buttons("Imprime").Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Me.Form)
        supLimpaForm(Me.Form)

    End Sub

    ''' <summary>
    ''' Resets the fields and clears glbCdAtivo; any error goes to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Call Inicializacao_de_Campos()
            glbCdAtivo = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds a person whose name starts with glbnmFuncionario and fills glbCdPessoa and
    ''' glbnmFuncionario. GlbDarExitSub = "S" tells the caller to stop when the query fails, nothing
    ''' matches or nothing is chosen.
    ''' </summary>
    Private Sub Consultar_Pelo_txtNmFuncionario(parTela As VB6Form)
        '----------- Como nao tem o codigo da pessoa --> procura na tabela PESSOA pelo nome
        '-----------------------------------------

        glbSQL = "SELECT * FROM Pessoa "
        glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"
        ' Single quotes are doubled for the SQL literal, and % makes this a prefix match.
        glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%'"   'esse % eh inclusive <> DE *
        glbSQL = glbSQL & " ORDER BY Nmfuncionario"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            dbOpenDynaset, glbPlataforma,
            GlbSnpPessoa) Then
            GlbDarExitSub = "S"
            Exit Sub
        End If

        If GlbSnpPessoa.EOF Then
            GlbDarExitSub = "S"
            GlbSnpPessoa.Close()
            Exit Sub
        End If

        ' Moving to the last row first makes the DAO RecordCount cover all rows, not only those
        ' already visited.
        GlbSnpPessoa.MoveLast(0)
        GlbSnpPessoa.MoveFirst()

        '--------- Se achou 1 linha, traz o codigo da pessoa
        '-------------------------------------------------

        If GlbSnpPessoa.RecordCount = 1 Then
            ' With exactly one match the person is taken directly, and GlbSnpPessoa stays open on
            ' that row.
            glbCdPessoa = GlbSnpPessoa!cdPessoa.Value
            glbnmFuncionario = GlbSnpPessoa!nmFuncionario.Value
            Exit Sub
        End If
        GlbSnpPessoa.Close()

        '-------------------- Se achou mais de uma linha --> Consulta
        '-----------------------------------------------------------

        glbTituloConsulta = "Pessoa"
        ' These globals configure the generic lookup dialog: its title, columns, widths and the
        ' fields returned in glbRetorno.
        glbNomeTabela = "Pessoa"
        glbCampo = "[Nmfuncionario][DtNascimento][NrIdentidade][NrCpf]"
        glbNomeColunas = "[Nome] [Dt Nascimento] [Identidade] [CPF]"
        glbTamanhoColunas = "20 12 15 13"
        glbRetorno = "CdPessoa NmFuncionario"

        glbMensagemConsulta = " "

        glbSQL = "SELECT CdPessoa, Nmfuncionario, DtNascimento, NrIdentidade, "
        glbSQL = glbSQL & "NrCpf FROM Pessoa "
        glbSQL = glbSQL & "WHERE Nmfuncionario LIKE '"

        glbNomeDatabase = ""
        ' The lookup uses the company's ODBC connect string instead of a database name.
        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbSQL = glbSQL & Replace(glbnmFuncionario, "'", "''") & "%'"
        glbSQL = glbSQL & " ORDER BY Nmfuncionario"

        ' supConsultaTabela reads the globals set above and leaves the chosen item in
        ' glbItemSelect.
        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            ' supRetiraRetorno yields the code part of the selection; Val turns non-numeric text
            ' into 0.
            glbCdPessoa = Val(supRetiraRetorno())
            glbnmFuncionario = glbItemSelect
            Call Ler_Pessoa(parTela)
        Else
            glbCdPessoa = 0
            glbnmFuncionario = ""
            GlbDarExitSub = "S"
        End If

    End Sub

    ''' <summary>
    ''' Reports whether the current contract has any entry transfer ('E', inServico 'L') dated after
    ''' locDtCompetencia. The result is a Short, so True becomes -1 and False 0. If the query fails,
    ''' the result stays False.
    ''' </summary>
    Private Function ExisteHistorico() As Short

        ExisteHistorico = False

        locDtAux = locDtCompetencia

        glbSQL = "Select TOP 1 * from HistoricoLotacao where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato & " and inServico = 'L' and TpTransferencia = 'E' And DtTransferencia > #" & VB6Methods.Format6(locDtAux, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                dbOpenDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' The query's rows are read from glbSnapShot.
        If Not glbSnapShot.EOF Then
            ExisteHistorico = True
            glbSnapShot.Close()
        End If

    End Function

    Public Sub Form_Load()
        Try
            ' The helper ties the name, registration and contract masks together for employee
            ' selection.
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ' This flag lets Form_Paint clear the form only on the first paint.
            LocPrimeiraVez = True

            ajustaPropriedadesPadrao(Me.Form)
            lofEmpresaDB = glbCdEmpresa

            cboTpTransferencia.AddItem("Empresa", True)
            cboTpTransferencia.AddItem("Filial", True)
            cboTpTransferencia.AddItem("Local", True)
            ' ListIndex -1 leaves no transfer type selected.
            cboTpTransferencia.ListIndex = -1

            LimpaFormNovo(Me.Form)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            ' By default the dismissed-employee option is shown but switched off; Imprime
            ' overrides these values.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            glbCdAtivo = 0
            cboTpTransferencia.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' Paint fires repeatedly, so the flag is reset before clearing so that it happens only
            ' once.
            If LocPrimeiraVez = True Then
                LocPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            ' Errors are swallowed so that unloading goes on even if closing or finalizing fails.
            snpEmpresa.Close()

            SelecaoFuncionario.Finalize()
        Catch
        End Try

    End Sub

End Class

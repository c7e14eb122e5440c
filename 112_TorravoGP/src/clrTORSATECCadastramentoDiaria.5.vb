' Prints a report of per-diem movements from TORSATECMovimentoDiaria for the selected employees,
' grouped by organisational unit (lotação) and, optionally, by job (cargo). cmdOK_Click first
' works out the selection parameters. It then opens an ordered recordset of employees who have at
' least one matching movement, plus a second recordset of Lotacao rows that is walked in step with
' it to trigger level breaks. For each employee a third query reads the movements, and each
' movement is printed as two lines. Class fields such as locTabNiveis, ArrayValorVerbas,
' snpControleQuebra and the loc* flags are set up here before Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo run against them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUFORMS
Imports TORRAVO.ControlesVB

Imports VBLibrary.VB6ArrayExtensions
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The labels fim, fechar and cancelar form a cleanup chain, and a jump enters it at a
    ''' different depth. fim finalises the report. fechar only closes the recordsets. cancelar only
    ''' restores the screen and removes the work table.
    ''' </summary>
    Public Sub cmdOK_Click()

        If optMatricula.Value Then
            'Código da Matricula:
            If Trim(txtCdMatricula.Text) = "" Then
                ' A blank registration becomes 0. If only a name was typed, the exact-match filter
                ' further down then compares against matrícula 0.
                LoccdMatricula = 0
            Else
                LoccdMatricula = TxtMatriculaSemHifen(txtCdMatricula.Text)
            End If
        End If

        'Obtém o organograma principal selecionado no cadastro de ORGANOGRAMA
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        ' The mask is looked up for the organograma in effect, which is the one already chosen or
        ' else the main one found just above.
        LocMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'Níveis da ESTRUTURA
        'Pega o nível superior entre o salto de pág ou o nível de totalização
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            ' The header level is the larger of the two level numbers. For example, totalisation 3
            ' and page break 2 give 3.
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        'Tamanho da lotação no último nível do relatório
        LocTamanhoMascara = 0
        ' This length is the size of a lotação code built down to the header level. It is later
        ' used as the prefix length when matching employee lotações against control rows. It stays
        ' 0 when there is no header level.
        If locNivelCabecalho > 0 Then LocTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))


        Dim locSqContrato As Short
        Dim x As Short
        Dim snpFuncionario As VBLibrary.DAORecordset
        Dim snpMovimentoDia As VBLibrary.DAORecordset

        'Tabela de trabalho a ser utilizada
        Dim locTabWork As Object = "Funcionario"
        ' A temporary work table is needed when the end date falls in a different month/year than
        ' glbDtRef, or when the cession or function options are set. For example, dtAte in 03/yyyy
        ' against a reference of 04/yyyy triggers it.
        If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The table name uses the seconds since midnight formatted to six digits. For example,
            ' a timer of 3723.4 gives "Work003723".
            locTabWork = "Work" + VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6, "000000")
            subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario)
        End If


        ' CdCargo and CdLotacao are selected because the break logic and the ORDER BY below rely
        ' on them.
        glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario,"
        glbSQL += "Funcionario.CdMatricula, Funcionario.SqContrato, "
        glbSQL += " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, "
        glbSQL += " Lotacao.CdLotacao "
        glbSQL += " FROM Funcionario, Pessoa , Lotacao "
        glbSQL += " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL += " AND Funcionario.CdLocal = Lotacao.cdLocal"

        'Organograma
        glbSQL += " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If optMatricula.Value Then
            ' With the registration option on, a blank name and registration fall back to the
            ' general selection. Otherwise the query matches the exact registration and contract,
            ' and Val turns an empty contract into 0.
            If txtNmFuncionario.Text = "" And txtCdMatricula.Text = "" Then
                glbSQL += funSQLSelecao(locTabWork, dadosSelecaoFuncionario)
            Else
                glbSQL += " AND (Funcionario.cdMatricula = " & LoccdMatricula
                glbSQL += " AND Funcionario.sqContrato = " & Val(mskSqContrato.Text) & ")"
            End If
        Else
            glbSQL += funSQLSelecao(locTabWork, dadosSelecaoFuncionario)
        End If

        'Busca os funcionário que contém movimentação em diária
        glbSQL += " and exists (SELECT TORSATECMovimentoDiaria.*"
        ' The EXISTS subquery keeps only employees with at least one movement that passes the same
        ' date filters. The per-employee query later repeats these filters.
        glbSQL += " FROM TORSATECMovimentoDiaria"
        glbSQL += " WHERE (TORSATECMovimentoDiaria.SqContrato = Funcionario.sqContrato"
        glbSQL += " AND TORSATECMovimentoDiaria.Cdmatricula = Funcionario.cdMatricula)"
        ' Here both option branches append identical filters. Only the per-employee movement query
        ' further down behaves differently by option.
        If optDiaria.Value Then
            'Período da Pesquisa
            If IsDate(mskDtpagamento2.Text) Then
                'Período da pesquisa
                glbSQL += " AND TORSATECMovimentoDiaria.dtpagamento = #" & VBLibrary.VB6Methods.Format6(mskDtpagamento2.Text, "mm/dd/yyyy") & "#"
            End If
            ' A movement is kept when its start date or its end date falls inside From–To. For
            ' example, a 01/03–31/03 filter keeps a per-diem from 25/02 to 02/03 because of its
            ' end date.
            If IsDate(mskDtInicioDe.Text) Then
                'Período da Pesquisa - Data Inicial
                glbSQL += " AND (TORSATECMovimentoDiaria.dtInicioDiaria Between #" & VBLibrary.VB6Methods.Format6(mskDtInicioDe.Text, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(mskDtFimAte.Text, "mm/dd/yyyy") & "#"
                glbSQL += "  OR  TORSATECMovimentoDiaria.dtFimDiaria Between #" & VBLibrary.VB6Methods.Format6(mskDtInicioDe.Text, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(mskDtFimAte.Text, "mm/dd/yyyy") & "#)"
            End If
        Else
            'Período da Pesquisa
            If IsDate(mskDtpagamento2.Text) Then
                'Período da pesquisa
                glbSQL += " AND TORSATECMovimentoDiaria.dtpagamento = #" & VBLibrary.VB6Methods.Format6(mskDtpagamento2.Text, "mm/dd/yyyy") & "#"
            End If
            If IsDate(mskDtInicioDe.Text) Then
                'Período da Pesquisa - Data Inicial
                glbSQL += " AND (TORSATECMovimentoDiaria.dtInicioDiaria Between #" & VBLibrary.VB6Methods.Format6(mskDtInicioDe.Text, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(mskDtFimAte.Text, "mm/dd/yyyy") & "#"
                glbSQL += "  OR  TORSATECMovimentoDiaria.dtFimDiaria Between #" & VBLibrary.VB6Methods.Format6(mskDtInicioDe.Text, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(mskDtFimAte.Text, "mm/dd/yyyy") & "#)"
            End If

        End If

        ' Closes the parenthesis opened by "and exists (".
        glbSQL += ")"

        ' The sort order must match the order in which snpControleQuebra is walked. Otherwise the
        ' prefix matching in the main loop would skip lotações. The order is cargo first
        ' (cargo-then-lotação sequence), then lotação, then cargo (lotação-then-cargo sequence),
        ' then name or registration.
        glbSQL += " ORDER BY "
        ' This is a bitwise And of the flags. It is nonzero when they share a set bit, for example
        ' when both are True (-1).
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
            glbSQL += "Funcionario.CdCargo,"
        End If
        If locNivelCabecalho > 0 Then
            ' Rows are ordered by the full lotação code, and then by its prefix at the
            ' header-level length.
            glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then glbSQL += "Funcionario.CdCargo,"
        If (dadosSelecaoFuncionario.inOrdemClass.Value) = "A" Then
            glbSQL += " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
        Else
            glbSQL += " Funcionario.cdmatricula, Funcionario.SqContrato "
        End If

        ' Every reference to Funcionario in the finished SQL is redirected to the work table.
        If locTabWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabWork, glbSQL)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RsSnapShot, glbPlataforma, snpFuncionario) Then Exit Sub
        ' When no employee qualifies, the recordset is closed and the method leaves before the
        ' report is started.
        If snpFuncionario.EOF Then
            snpFuncionario.Close()
            supSMsgBox("Não foram selecionados registros.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        'Para controlar o cabeçalho do relatório
        glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' The control recordset holds the organograma's lotações down to the header level. It is
        ' ordered by code so that it advances in the same order as the employee recordset.
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If
        glbSQL += " order by Lotacao.CdLotacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RsSnapShot, glbPlataforma, snpControleQuebra) Then Exit Sub
        If snpControleQuebra.EOF Then
            supSMsgBox("Não existe lotação para classificação.", vbExclamation + vbOKOnly)
            ' fechar skips supFinalizaRelatorio, because the report has not been initialised yet.
            GoTo fechar
        End If

        ' Resetting these makes the first movement print the employee name and registration.
        LoccdMatricula = 0
        locSqContrato = 0

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        supParametrosConfiguracaoRelatorio("C", 0, "MovDi@@@.rel", -1, -1, 1)
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        ' The header fields carry the company name and the reference month/year. If initialisation
        ' fails, the code goes to fim so the report is finalised.
        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@ @><@" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@><@ @>") Then GoTo fim

        'Limpa o array que guarda a descrição da verba do último cargo listado
        VBLibrary.VB6ArrayMethods.ReDim6(ArrayDescricaoVerbas, 0, 9999)
        ' Entries 1 to 9999 are cleared. Index 0 is left as ReDim6 produced it.
        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayDescricaoVerbas)
            ArrayDescricaoVerbas(x).Value = ""
        Next

        'Redimenciona o array de totais de nível
        If locNivelCabecalho > 0 Then
            ' Rows run from 0 to the header level. Row 0 is the grand total. With no header level,
            ' rows 0 and 1 are kept.
            VBLibrary.VB6ArrayMethods.ReDim6(locTabNiveis, 0, locNivelCabecalho)
            ReDim ArrayValorVerbas(locNivelCabecalho, 9999)
        Else
            VBLibrary.VB6ArrayMethods.ReDim6(locTabNiveis, 0, 1)
            ReDim ArrayValorVerbas(1, 9999)
        End If
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"

        'Inicializa as variáveis de controle
        locCdCargoAnterior = 0      'Para forçar a quebra de cargo quando mudar o cargo
        locVlrTotalCargo = 0
        ' The first break uses the level of the first Lotacao row, so the first unit opens with a
        ' page break.
        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value) 'Para forçar o salto de página no primeiro cargo selecionado

        ' Only the grand-total row (level 0) has its five fields set to the string "0" here.
        For x = 1 To 9999
            ArrayValorVerbas(0, x).campo1 = "0"
            ArrayValorVerbas(0, x).campo2 = "0"
            ArrayValorVerbas(0, x).campo3 = "0"
            ArrayValorVerbas(0, x).campo4 = "0"
            ArrayValorVerbas(0, x).campo5 = "0"
        Next

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
            ' This runs once before the loop, so the first cargo's name is available before any
            ' movement is printed.
            Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value) 'Para imprimir o nome do primeiro cargo
        End If

        While Not snpFuncionario.EOF
            ' In the cargo-then-lotação sequence, a new cargo rewinds the control recordset and
            ' forces a level-1 break. The lotação walk then restarts for each cargo.
            If locCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                    snpControleQuebra.MoveFirst()   'Para voltar para o primeiro nível para mostrar o primeiro cargo
                    Analisar_Quebra_De_Nivel(1) 'Para forçar o salto de página no cargo
                End If
            End If
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)   'Faz quebra de cargo e busca o novo cargo
            End If

            ' The control cursor advances until its code prefix matches the employee's, and each
            ' step reports the new row's level as a break. For example, with a length of 4, an
            ' employee in "0102007" stops the cursor at the first row starting "0102". With header
            ' level 0 the loop does not run.
            While Not (Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) = Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value) 'Faz quebra de nível
            End While

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)   'Faz quebra de cargo e busca o novo cargo
            End If

            'Se estiver listando lotação, força a quebra de página na lotação
            If locNivelCabecalho > 0 Then
                ' A pending page jump prints a form feed (Chr 12), sets glbSaltouPagina and
                ' reprints the header. locImprimeCabecalho is set so the first movement also
                ' prints the unit and cargo names.
                If locSaltarDePagina Then
                    supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                    glbSaltouPagina = True
                    locSaltarDePagina = False
                    locImprimeCabecalho = True
                    Cabecalho()
                End If
            End If

            ' Per-employee movement query. When optDiaria is off, only the payment-date filter
            ' applies here, with no period filter.
            glbSQL = "SELECT TORSATECMovimentoDiaria.*"
            glbSQL += " FROM TORSATECMovimentoDiaria"
            glbSQL = glbSQL & " WHERE (TORSATECMovimentoDiaria.SqContrato = " & snpFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " AND TORSATECMovimentoDiaria.Cdmatricula = " & snpFuncionario("cdMatricula").Value & ")"
            'Data Pagamento
            If optDiaria.Value Then
                If IsDate(mskDtpagamento2.Text) Then
                    'Período da pesquisa
                    glbSQL += " AND TORSATECMovimentoDiaria.dtPagamento = #" & VBLibrary.VB6Methods.Format6(mskDtpagamento2.Text, "mm/dd/yyyy") & "#"
                End If
                If IsDate(mskDtInicioDe.Text) Then
                    'Período da Pesquisa - Data Inicial
                    glbSQL += " AND (TORSATECMovimentoDiaria.dtInicioDiaria Between #" & VBLibrary.VB6Methods.Format6(mskDtInicioDe.Text, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(mskDtFimAte.Text, "mm/dd/yyyy") & "#"
                    glbSQL += "  OR  TORSATECMovimentoDiaria.dtFimDiaria Between #" & VBLibrary.VB6Methods.Format6(mskDtInicioDe.Text, "mm/dd/yyyy") & "# and #" & VBLibrary.VB6Methods.Format6(mskDtFimAte.Text, "mm/dd/yyyy") & "#)"
                End If
            Else
                If IsDate(mskDtpagamento2.Text) Then
                    'Período da pesquisa
                    glbSQL += " AND TORSATECMovimentoDiaria.dtPagamento = #" & VBLibrary.VB6Methods.Format6(mskDtpagamento2.Text, "mm/dd/yyyy") & "#"
                End If
            End If

            glbSQL = glbSQL & " Order By cdMatricula, sqContrato, dtPagamento, sqMovimento, dtInicioDiaria, dtFimDiaria"

            ' A failure jumps to cancelar. That skips finalising the report and closing the
            ' recordsets.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RsSnapShot, glbPlataforma, snpMovimentoDia) Then GoTo cancelar
            While Not snpMovimentoDia.EOF

                ' The cancel flag is checked per movement. The check after the inner loop then
                ' propagates the exit to the employee loop.
                If glbRelatorioCancelado Then Exit While
                ' After a page jump only the header is printed. Otherwise two blank lines separate
                ' this block from the previous one before the header and names.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    locImprimeCabecalho = False
                    If Not glbSaltouPagina Then
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                    End If

                    Cabecalho()
                    ' In the lotação-then-cargo sequence only the lotação names are printed.
                    ' Otherwise the cargo name comes first, followed by the lotações.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        Else
                            ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo"))
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If

                Else
                    ' A cargo break flagged in locQuebrouCargo prints the cargo name before the
                    ' movement, even when no header is due.
                    If locQuebrouCargo <> 0 Then
                        ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo"))
                    End If
                End If

                ' The name and registration appear only on the first movement of each
                ' registration/contract. Later movements are blanked for the same 41 columns.
                If LoccdMatricula <> snpMovimentoDia("cdMatricula").Value Or locSqContrato <> snpMovimentoDia("Sqcontrato").Value Then
                    LoccdMatricula = snpMovimentoDia("cdMatricula").Value
                    locSqContrato = snpMovimentoDia("Sqcontrato").Value
                    locLinha = Mid(snpFuncionario("nmFuncionario").Value, 1, 30) + Space(30 - VBLibrary.VB6Methods.Len6(Mid(snpFuncionario("nmFuncionario").Value, 1, 30))) & " "
                    ' The registration is shown as its first six right-aligned characters plus the
                    ' 7th digit of the zero-padded form. For example, 123456 with contract 1 gives
                    ' " 123456/1 ". Thirty name columns plus this makes 41 when the contract has
                    ' one digit.
                    locLinha += Mid(VBLibrary.VB6Methods.Format6(snpMovimentoDia("cdMatricula").Value, "@@@@@@@"), 1, 6) & Mid(VBLibrary.VB6Methods.Format6(snpMovimentoDia("cdMatricula").Value, "0000000"), 7, 1) & "/" & snpMovimentoDia("Sqcontrato").Value & " "
                Else
                    locLinha = Space(41)
                End If
                ' The value is right-aligned in 9 columns. For example, 1234.5 formats to 8
                ' characters and gets one leading space.
                locLinha += Space(9 - VBLibrary.VB6Methods.Len6(VBLibrary.VB6Methods.Format6(snpMovimentoDia("vlMovimento").Value, "##,##0.00"))) & VBLibrary.VB6Methods.Format6(snpMovimentoDia("vlMovimento").Value, "##,##0.00") & " "
                locLinha += VBLibrary.VB6Methods.Format6(snpMovimentoDia("DtPagamento").Value, "dd/mm/yyyy") & " "
                locLinha += VBLibrary.VB6Methods.Format6(snpMovimentoDia("DtInicioDiaria").Value, "dd/mm/yyyy") & " "
                locLinha += VBLibrary.VB6Methods.Format6(snpMovimentoDia("dtFimDiaria").Value, "dd/mm/yyyy") & " "

                glbItemSelect = LeituraMunicipio(snpMovimentoDia("cdPais").Value, snpMovimentoDia("cdUF").Value, snpMovimentoDia("cdMunicipio").Value)
                ' The municipality code and the name returned by LeituraMunicipio are cut or
                ' padded to 42 columns.
                locLinha += Mid(snpMovimentoDia("cdMunicipio").Value & "-" & glbItemSelect, 1, 42) + Space(42 - VBLibrary.VB6Methods.Len6(Mid(snpMovimentoDia("cdMunicipio").Value & "-" & glbItemSelect, 1, 42))) & " "

                ' locUtilizaAtoLegal selects the document column. It shows either the act number
                ' or the legal document number with its year, right-aligned in 15 columns.
                If Not locUtilizaAtoLegal Then
                    locLinha += Space(15 - VBLibrary.VB6Methods.Len6(Mid(snpMovimentoDia("NrDocumentoAto").Value, 1, 15))) & Mid(snpMovimentoDia("NrDocumentoAto").Value, 1, 15) & " "
                Else
                    locLinha = locLinha + Space(15 - VBLibrary.VB6Methods.Len6(Mid(snpMovimentoDia("nrDocumentoLegal").Value & " " & snpMovimentoDia("dtAnoDocumentoLegal").Value, 1, 15))) & Mid(snpMovimentoDia("nrDocumentoLegal").Value & " " & snpMovimentoDia("dtAnoDocumentoLegal").Value, 1, 15) & " "
                End If
                supImprimeLinha(locLinha, "")
                ' The second line starts at column 52 and carries up to 100 characters of the
                ' reason.
                locLinha = Space(51)
                locLinha += Mid(snpMovimentoDia("DsMotivo").Value, 1, 100)
                supImprimeLinha(locLinha, "")
                snpMovimentoDia.MoveNext()
            End While
            If glbRelatorioCancelado Then Exit While
            snpMovimentoDia.Close()
            snpFuncionario.MoveNext()
        End While
        ' On cancel the closing totals are skipped, but fim still finalises the report.
        If glbRelatorioCancelado Then GoTo fim
        'Encerra as duas pilhas com totais discriminados com o total do último cargo
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
            ' When cargo breaks are on, the remaining levels, cargo and grand total are closed in
            ' this order: level 1, cargo 0, level 0.
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            'pra avisar que acabaram as impressões dos funcionários
            Analisar_Quebra_De_Nivel(0)
        End If
fim:
        supFinalizaRelatorio()
' Reached directly when no lotação exists, in which case the report was never started.
fechar:
        snpFuncionario.Close()
        snpControleQuebra.Close()

cancelar:
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' From here errors are ignored, so the work table removal and form reset still run.
        On Error Resume Next

        'Exclui temporário utilizado para os indivíduos cedidos e em função
        If locTabWork <> "Funcionario" Then
            ' The temporary table is removed only when it was created above.
            subTabWorkFuncionarioDelecao(locTabWork)
        End If

        pnlImprime.Visible = False

        fraInformar.Visible = True
        fraDados.Visible = True
        trgMovimento.Visible = True

        ' The form is cleared after the selection frames are shown again, ready for a new request.
        supLimpaForm(Me.Form)
    End Sub

End Class

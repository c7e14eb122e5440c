' Prints a report of fixed payroll movements (MovimentoFixo rows), grouped by lotação level and
' optionally by cargo. cmdOK_Click first fills in default filter values. It then builds a query
' for the employees of one organogram that have at least one movement passing those filters, and
' may redirect that query to a temporary work table. It walks the employees in step with a
' recordset of lotações (snpControleQuebra) so that level and cargo breaks fire in order. For each
' employee it queries the matching movements again, prints detail lines and adds the values into
' per-level, per-verba totals. The report must be opened with supInicializaRelatorio before any
' line is printed and closed with supFinalizaRelatorio. The cleanup at Finalizar restores the
' cursor and drops any work table.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SulLibrary.clsControlTexto
Imports SulLibrary.clsDataGrid
Imports SulLibrary.SUTexto
Imports GrupoTorravoLibrary.modFixedString
Imports SulLibrary.SULib
Imports SulLibrary.SUDialogs
Imports SulLibrary.SUForm
Imports SulLibrary.SUControls
Imports GrupoTorravoDAO
Imports GrupoTorravoDAO.Tabelas
Imports GrupoTorravoDAO.GPDAO
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods


Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Filters are applied twice: once inside the Exists clause that picks employees, and again in
    ''' the per-employee movement query. Both copies must be kept identical. Otherwise employees
    ''' appear with no detail lines, or movements that should print are never reached.
    ''' </summary>
    Sub cmdOK_Click()
        Dim AA As Short
        Dim locSqContrato As Short
        Dim recMovimentoFixo As DAORecordset
        Dim recWork As DAORecordset
        Dim nmWork As Object


        ' With the value or verba option on, empty range boxes get the widest possible range in
        ' comma-decimal form. These strings later pass through supConverteNumeroFormatoAmericano
        ' before they reach the Between clause.
        If optValor.Value = True Or optVerba.Value = True Then
            If txtIntervaloDe.Text = "" Then
                txtIntervaloDe.Text = "0,00"
            End If

            If txtIntervaloAte.Text = "" Then
                txtIntervaloAte.Text = "999999999,99"
            End If
        End If


        ' An empty date, or one that is not a valid date once formatted as dd/mm/yyyy, falls back
        ' to the reference date. The end date is one day before the same day of the next month.
        ' When glbDtRef is the first of a month, that is the last day of the same month.
        If chkDataInicio.Value = System.Windows.Forms.CheckState.Checked Then


            If mskDataDe.Text = "" Then
                mskDataDe.Text = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ElseIf IsDate6(Format6(mskDataDe.Text, "dd/mm/yyyy", 0, 0)) = False Then
                mskDataDe.Text = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

            If mskDataAte.Text = "" Then
                mskDataAte.Text = Format6(DateAdd6("d", -1, DateAdd6("m", +1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            ElseIf IsDate6(Format6(mskDataAte.Text, "dd/mm/yyyy", 0, 0)) = False Then
                mskDataAte.Text = Format6(DateAdd6("d", -1, DateAdd6("m", +1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

        End If


        ' An organogram code of 0 means none was chosen, so the main organogram is used. The mask,
        ' both SQL queries and the lotação recordset all depend on this value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If


        LocMascara.Value = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' Breaks are tracked down to the deeper of the totalization level and the page-skip level.
        ' For example, totalization 2 and page skip 3 give a header level of 3.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        ' LocTamanhoMascara is the length of the lotação code prefix for the header level, as
        ' returned by Monta_Lotacao. It stays 0 when no levels are used, and then the lotação loop
        ' below never advances.
        LocTamanhoMascara = 0

        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(modGPLIB.Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If


        'se uma das variáveis abaixo está diferente de false, 
        'então é necessário utilizar o work
        'Ativando o Cursor do mouse para ampulheta
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The plain Funcionario table is used unless the end month differs from the reference
        ' month, or cedência or função is selected. In those cases a work table named from Timer6
        ' is built here, and it is dropped in the cleanup at Finalizar.
        nmWork = "Funcionario"

        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) _
                Or (dadosSelecaoFuncionario.inCedencia) _
                Or (dadosSelecaoFuncionario.inFuncao) Then

            nmWork = "Work" & Format6(Timer6(), "000000", 0, 0)

            Call modGPLIB.subTabWorkFuncionarioCriacao(nmWork, _
                                                    dadosSelecaoFuncionario, False, False, False)

        End If

        ' The base query joins employee, person and lotação, limited to the selected organogram.
        ' The selection clauses that follow are appended with leading AND.
        glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario,"
        glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, "
        glbSQL = glbSQL & " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' A single employee is selected only when the matrícula option is on and both
        ' LoccdMatricula and the contract box are filled. Every other case uses the general clause
        ' from funSQLSelecao.
        If optMatricula.Value = True Then

            If txtNmFuncionario.Text = "" And txtCdMatricula.Text = "" Then
                glbSQL = glbSQL & funSQLSelecao(nmWork, dadosSelecaoFuncionario)
            ElseIf CStr(LoccdMatricula) <> "" And mskSqContrato.Text <> "" Then
                glbSQL = glbSQL & " AND (Funcionario.cdMatricula = " & LoccdMatricula
                glbSQL = glbSQL & " AND Funcionario.sqContrato = " & Val(mskSqContrato.Text) & ")"
            Else
                glbSQL = glbSQL & funSQLSelecao(nmWork, dadosSelecaoFuncionario)
            End If

        Else

            glbSQL = glbSQL & funSQLSelecao(nmWork, dadosSelecaoFuncionario)

        End If

        ' The Exists subquery keeps only employees with at least one movement passing the same
        ' filters that are applied per employee further down.
        glbSQL = glbSQL & " and Exists(SELECT MovimentoFixo.*"
        glbSQL = glbSQL & " FROM  MovimentoFixo"
        glbSQL = glbSQL & " WHERE MovimentoFixo.SqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " AND   MovimentoFixo.Cdmatricula = Funcionario.cdMatricula"

        If optValor.Value = True Or optVerba.Value = True Then


            ' Verba codes come from row 1 of locVerbas, and the list is used only when its first
            ' entry is filled. Blank entries are skipped. For example, codes 10, blank, 25 produce
            ' "in ( 10, 25 )". Without a list, the single code box is used if it is filled.
            If UBound6(locVerbas, 2) > 0 Then
                If locVerbas(1, 1) <> "" Then
                    glbSQL = glbSQL & " AND MovimentoFixo.cdVerba in ( "

                    For AA = 1 To UBound6(locVerbas, 2)
                        If locVerbas(1, AA) <> "" Then
                            If AA > 1 Then
                                glbSQL = glbSQL & ", " & locVerbas(1, AA)
                            Else
                                glbSQL = glbSQL & locVerbas(1, AA)
                            End If
                        End If
                    Next AA

                    glbSQL = glbSQL & " )"
                End If
            ElseIf mskcdVerba.Text <> "" Then
                glbSQL = glbSQL & " AND MovimentoFixo.cdVerba = " & Val(mskcdVerba.Text)
            End If

            If chkDataInicio.Value = System.Windows.Forms.CheckState.Checked Then
                ' Dates are reformatted month-first between # delimiters, which is the Access/Jet
                ' date literal syntax.
                glbSQL = glbSQL & " AND MovimentoFixo.dtInicioValidade Between #" & Format6(mskDataDe.Text, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' The suspended checkbox limits rows to 'S'. Otherwise the flag comes from the
            ' situation combo, and 'N' is used when funRetornaSituacao returns blank.
            If chkSuspenso.Value = System.Windows.Forms.CheckState.Checked Then
                glbSQL = glbSQL & " AND MovimentoFixo.InSuspenso = 'S'"
            Else
                glbSQL = glbSQL & " AND MovimentoFixo.InSuspenso = '" & If(Trim(funRetornaSituacao(CType(cboSituacao.ListIndex, enumSituacao))) = "", "N", funRetornaSituacao(CType(cboSituacao.ListIndex, enumSituacao))) & "'"
            End If
        End If

        ' The value range is applied whenever its checkbox is on, regardless of the value or verba
        ' options.
        If chkConsideraValor.Value = System.Windows.Forms.CheckState.Checked Then
            glbSQL = glbSQL & " AND MovimentoFixo.vlMovimento Between " & supConverteNumeroFormatoAmericano(txtIntervaloDe.Text) & " and " & supConverteNumeroFormatoAmericano(txtIntervaloAte.Text)
        End If


        ' Closes the Exists subquery opened above.
        glbSQL = glbSQL & ")"

        ' The sort order drives the break logic, because lotações are only ever walked forward.
        ' Cargo comes first when the sequence is cargo-then-lotação, then lotação code and its
        ' header prefix, then cargo for lotação-then-cargo. The last keys are name or matrícula.
        glbSQL = glbSQL & " ORDER BY "


        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
            glbSQL = glbSQL & "Funcionario.CdCargo,"

        End If

        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
            glbSQL = glbSQL & "Funcionario.CdCargo,"

        End If

        ' "A" sorts by employee name. Any other value sorts by matrícula and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"

        Else
            glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "

        End If

        ' When a work table was created, its name replaces Funcionario in the finished SQL text.
        If nmWork <> "Funcionario" Then
            'muda a glbsql
            glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(nmWork, glbSQL)

        End If

        ' If the recordset cannot be opened, the routine returns at once.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, recMovimentoFixo) Then Exit Sub

        ' No employees matched, so the user is told and the recordset is closed.
        If recMovimentoFixo.EOF Then
            Call recMovimentoFixo.Close()
            Call supSMsgBox("Não foram selecionados registros!",
                                    vbExclamation + vbOKOnly)

        Else

            'Guardando as informações que serão usadas pra o controle de quebra
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


            ' snpControleQuebra holds the organogram's lotações down to the header level, ordered
            ' by code. This lets it be walked in step with employees sorted by lotação.
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
            End If
            glbSQL = glbSQL & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpControleQuebra) Then Exit Sub

            ' Without any lotação there is nothing to group by, so nothing is printed.
            If snpControleQuebra.EOF Then
                Call supSMsgBox("Não existe lotação para classificação!",
                                      vbExclamation + vbOKOnly)

            Else
                ' LoccdMatricula and locSqContrato now act as the previous employee key at the
                ' name-printing check. Starting at 0 makes the first movement always print the
                ' name columns.
                LoccdMatricula = 0

                'Iniciar processamento do Relatório
                locSqContrato = 0
                ' If the report cannot be opened, the loop is skipped, but the lotação recordset
                ' is still closed.
                If Not supInicializaRelatorio(109,
            "<@" & glbNomeEmpresa & "@>" & "<@" & glbDtRef & "@>", Nothing) Then
                Else


                    'Inicializando o Arrays com os totais por verba

                    Redim6(ArrayDescricaoVerbas, 0, 9999)

                    ' ArrayDescricaoVerbas is indexed directly by verba code (0 to 9999). Entries
                    ' from 1 upward are cleared here so that descriptions can be filled in on
                    ' first use while looping.
                    For AA = 1 To UBound6(ArrayDescricaoVerbas, 1)
                        ArrayDescricaoVerbas(AA).Value = ""
                    Next AA


                    ' locTabNiveis covers levels 0 through the header level, with at least levels
                    ' 0 and 1. ArrayValorVerbas is indexed by level and verba code, so totals can
                    ' be added at the level of the current lotação row.
                    If locNivelCabecalho > 0 Then
                        Redim6(locTabNiveis, 0, locNivelCabecalho)
                        ReDim ArrayValorVerbas(locNivelCabecalho, 9999)
                    Else
                        Redim6(locTabNiveis, 0, 1)
                        ReDim ArrayValorVerbas(1, 9999)
                    End If

                    'inicializando a tabela com os niveis
                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).nome = "Total Geral"

                    ' Cargo tracking starts at 0, and the running cargo total is cleared.
                    locCdCargoAnterior = 0


                    locVlrTotalCargo = 0


                    ' Before the loop, the level break is primed with the first lotação's level,
                    ' and the cargo break is primed with the first employee's cargo when cargo
                    ' grouping is on.
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                        Analisar_Quebra_De_Cargo(recMovimentoFixo("cdCargo").Value)

                    End If


                    While recMovimentoFixo.EOF = False


                        ' With cargo-then-lotação ordering, lotação codes start again under each
                        ' new cargo. The lotação recordset is therefore rewound and broken at
                        ' level 1 so the hierarchy restarts for the new cargo.
                        If locCdCargoAnterior <> recMovimentoFixo("cdCargo").Value Then
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then

                                snpControleQuebra.MoveFirst()

                                Analisar_Quebra_De_Nivel(1)

                            End If
                        End If

                        ' With lotação-then-cargo ordering, the cargo break is checked before
                        ' lotações advance.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            Analisar_Quebra_De_Cargo(recMovimentoFixo("cdCargo").Value)

                        End If

                        ' Advances the lotação recordset until its first LocTamanhoMascara
                        ' characters match the employee's lotação, firing a level break for each
                        ' row passed. For example, with length 4 and employee lotação 010203, rows
                        ' 0101 and then 0102 stop the loop after one move. This relies on both
                        ' recordsets being sorted by lotação.
                        While Not (Left(recMovimentoFixo("cdLotacao").Value, LocTamanhoMascara) = Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) _
                                Or locNivelCabecalho = 0)
                            snpControleQuebra.MoveNext()
                            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        End While

                        ' With cargo-then-lotação ordering, the cargo break is checked after
                        ' lotações advance.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                            Analisar_Quebra_De_Cargo(recMovimentoFixo("cdCargo").Value)

                        End If

                        ' A pending page skip prints the form-feed character (code 12), marks that
                        ' a page was just started and requests headers before the next detail
                        ' line.
                        If locNivelCabecalho > 0 Then
                            If locSaltarDePagina Then

                                Call supImprimeLinha(Chr6(CShort(12)), "")
                                glbSaltouPagina = True

                                locSaltarDePagina = False
                                locImprimeCabecalho = True
                            End If
                        End If

                        ' montando a string sql que ira selecionar as movimentacoes fixa do mês em questão
                        glbSQL = "SELECT MovimentoFixo.*"
                        ' This is the per-employee movement query. The filter block below repeats
                        ' the one inside the Exists clause.
                        glbSQL = glbSQL & " FROM  MovimentoFixo"
                        glbSQL = glbSQL & " WHERE MovimentoFixo.SqContrato = " & recMovimentoFixo("sqContrato").Value
                        glbSQL = glbSQL & " AND   MovimentoFixo.Cdmatricula = " & recMovimentoFixo("cdMatricula").Value

                        If optValor.Value = True Or optVerba.Value = True Then

                            If UBound6(locVerbas, 2) > 0 Then
                                If locVerbas(1, 1) <> "" Then
                                    glbSQL = glbSQL & " AND MovimentoFixo.cdVerba in ( "

                                    For AA = 1 To UBound6(locVerbas, 2)
                                        If locVerbas(1, AA) <> "" Then
                                            If AA > 1 Then
                                                glbSQL = glbSQL & ", " & locVerbas(1, AA)
                                            Else
                                                glbSQL = glbSQL & locVerbas(1, AA)
                                            End If
                                        End If
                                    Next AA

                                    glbSQL = glbSQL & " )"
                                End If
                            ElseIf mskcdVerba.Text <> "" Then
                                glbSQL = glbSQL & " AND MovimentoFixo.cdVerba = " & Val(mskcdVerba.Text)
                            End If

                            If chkDataInicio.Value = System.Windows.Forms.CheckState.Checked Then
                                glbSQL = glbSQL & " AND MovimentoFixo.dtInicioValidade Between #" & Format6(mskDataDe.Text, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                            End If

                            If chkSuspenso.Value = System.Windows.Forms.CheckState.Checked Then
                                glbSQL = glbSQL & " AND MovimentoFixo.InSuspenso = 'S'"
                            Else
                                glbSQL = glbSQL & " AND MovimentoFixo.InSuspenso = '" & If(Trim(funRetornaSituacao(CType(cboSituacao.ListIndex, enumSituacao))) = "", "N", funRetornaSituacao(CType(cboSituacao.ListIndex, enumSituacao))) & "'"
                            End If
                        End If

                        If chkConsideraValor.Value = System.Windows.Forms.CheckState.Checked Then
                            glbSQL = glbSQL & " AND MovimentoFixo.vlMovimento Between " & supConverteNumeroFormatoAmericano(txtIntervaloDe.Text) & " and " & supConverteNumeroFormatoAmericano(txtIntervaloAte.Text)
                        End If

                        ' If the movement query fails, control jumps to the cleanup at Finalizar.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, recWork) Then GoTo Finalizar

                        While recWork.EOF = False

                            ' A cancelled report stops the inner loop, and the outer loop stops
                            ' after it.
                            If glbRelatorioCancelado Then Exit While
                            ' After a new page or a forced header, the headers are printed first.
                            ' Two blank lines separate them unless the page has just changed.
                            ' Cargo names are printed before the lotação names unless the order is
                            ' lotação-then-cargo. Without a header, a cargo break alone reprints
                            ' the cargo name.
                            If glbSaltouPagina Or locImprimeCabecalho Then
                                locImprimeCabecalho = False
                                If glbSaltouPagina = False Then
                                    Call supImprimeLinha("", "")
                                    Call supImprimeLinha("", "")
                                End If
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        ImprimeNomeLotacoes(locNivelCabecalho)
                                    Else
                                        ImprimeNomeCargo(CType(recMovimentoFixo("cdCargo").Value, Short),
                                        BuscaDescricao("Cargo", recMovimentoFixo("cdCargo").Value, "cdCargo", "dsCargo", ""))

                                        ImprimeNomeLotacoes(locNivelCabecalho)

                                    End If

                                Else
                                    'Efetuando a impressão dos nomes das lotações
                                    '   para o funcionário em questão.
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                End If

                            ElseIf locQuebrouCargo Then
                                ImprimeNomeCargo(CType(recMovimentoFixo("cdCargo").Value, Short),
                                    BuscaDescricao("Cargo", recMovimentoFixo("cdCargo").Value, "cdCargo", "dsCargo", ""))

                            End If

                            'Imprimir a linha resumo do campo

                            If LoccdMatricula <> recWork("cdMatricula").Value Or locSqContrato <> recWork("sqContrato").Value Then
                                LoccdMatricula = recWork("cdMatricula").Value
                                locSqContrato = recWork("sqContrato").Value
                                If dadosSelecaoFuncionario.inAnalitico Then
                                    Call supImprimeLinha("", "")
                                End If

                                glbColunas(1).dsTexto = recMovimentoFixo("nmFuncionario").Value
                                glbColunas(2).dsTexto = " "
                                glbColunas(3).dsTexto = Format6(recWork("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & recWork("sqContrato").Value
                                glbColunas(4).dsTexto = " "
                            End If

                            ' Column 5 holds the verba code padded to three digits followed by its
                            ' description.
                            glbColunas(5).dsTexto = Format6(recWork("cdVerba").Value, "000", 0, 0) & "-" & _
                                    Procuraverba(recWork("cdVerba").Value, "A")

                            glbColunas(6).dsTexto = " "


                            glbColunas(7).dsTexto = Format6(recWork("vlMovimento").Value, "###,##0.00", 0, 0)

                            glbColunas(8).dsTexto = " "

                            glbColunas(9).dsTexto = Format6(recWork("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)
                            glbColunas(10).dsTexto = " "
                            glbColunas(11).dsTexto = Format6(recWork("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
                            glbColunas(12).dsTexto = " "
                            glbColunas(13).dsTexto = Format6(recWork("nrOcorrencia").Value, "##0", 0, 0)

                            glbColunas(14).dsTexto = " "
                            glbColunas(15).dsTexto = Format6(recWork("NrOcorrido").Value, "##0", 0, 0)
                            glbColunas(16).dsTexto = " "
                            If recWork("inSuspenso").Value = "S" Then
                                glbColunas(17).dsTexto = "Sim"
                            ElseIf recWork("inSuspenso").Value = "I" Then
                                glbColunas(17).dsTexto = "(I)"
                            Else
                                glbColunas(17).dsTexto = "   "
                            End If

                            ' Detail lines print only in analytic mode. The totals and observation
                            ' lines below are produced in both modes.
                            If dadosSelecaoFuncionario.inAnalitico Then
                                Call supMontaImprimeLinhaDetalhe()
                            End If


                            ' A verba description is looked up only while its slot is still in the
                            ' cleared state, so each code is looked up once per run.
                            If ArrayDescricaoVerbas(recWork("cdVerba").Value).Value = Space(26) Then
                                ArrayDescricaoVerbas(recWork("cdVerba").Value).Value = Procuraverba(recWork("cdVerba").Value, "A")
                            End If

                            ' The movement value is added at the level of the lotação row
                            ' currently matched, under its verba code.
                            ArrayValorVerbas(snpControleQuebra("nrNivel").Value, recWork("cdVerba").Value) = ArrayValorVerbas(snpControleQuebra("nrNivel").Value, recWork("cdVerba").Value) + recWork("vlMovimento").Value

                            'Imprimira Coluna de Observação se houver observação para esta lotação

                            If Trim(recWork("DsObservacoes").Value) <> "" Then
                                Call supImprimeLinha("Observação: " & recWork("DsObservacoes").Value,
                                            "")
                            End If


                            recWork.MoveNext()



                        End While

                        ' A cancellation ends the employee loop as well.
                        If glbRelatorioCancelado Then Exit While

                        Call recWork.Close()

                        recMovimentoFixo.MoveNext()

                    End While

                    ' Closing breaks at the end. With cargo grouping, level 1 is broken, then the
                    ' cargo with 0, then level 0, the "Total Geral" entry in locTabNiveis(0).
                    ' Without cargo grouping, only level 0 is broken.
                    If glbRelatorioCancelado <> True Then
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            Analisar_Quebra_De_Nivel(1)

                            Call Analisar_Quebra_De_Cargo(0)
                            Analisar_Quebra_De_Nivel(0)
                        Else
                            Analisar_Quebra_De_Nivel(0)
                        End If

                    End If

                    ' The level index is reset before the report is finished.
                    locIndNivel = 0


                    Call supFinalizaRelatorio(Nothing)

                End If
            End If
            ' The lotação recordset is closed on both the empty and the printed paths.
            Call snpControleQuebra.Close()
        End If

' Cleanup runs under On Error Resume Next. A second Close on a recordset already closed in the
' no-rows path, or any other cleanup error, therefore does not stop the remaining steps.
Finalizar:
        'Ativando o Cursor do mouse para default
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        'Liberando memória do objeto recMovimentoFixo
        On Error Resume Next
        Call recMovimentoFixo.Close()


        ' The work table is dropped only if one was created above.
        If nmWork <> "Funcionario" Then

            Call modGPLIB.subTabWorkFuncionarioDelecao(nmWork)

        End If

        ' Desabilitando a moldura de impressão
        Call Ativa_pnlImprime(False)


    End Sub


End Class

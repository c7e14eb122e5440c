' Prints parts of a personnel movement report and fills the temporary table the report reads.
' Inclui_Afastamentos and Inclui_Admitidos add rows of type A (absences whose motive generates
' vacancy) and type M (admissions) to the table named in locNomeTabela. The first successful run
' creates that table with SELECT INTO, and later runs append with INSERT INTO, as tracked by
' locTMPCriado. The printing routines share the line buffer locLinha, the scratch string glbSQL
' and the per-level totals in locTabNiveis, and they write through supMontaLinha and
' supImprimeLinha. The checkbox values decide which columns and totals appear.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each checkbox counts as ticked only when its Value is 1. The header and totals routines
    ''' switch columns and sections on these three.
    ''' </summary>
    Public WithEvents chkFaltas As SUControls.ISUCheckBox
    Public WithEvents chkFerias As SUControls.ISUCheckBox
    Public WithEvents chkTransferencia As SUControls.ISUCheckBox

    ''' <summary>
    ''' Prints one line of counts for one time range (faixa) of one employee contract, broken down
    ''' by situation.
    ''' </summary>
    Private Sub ImpressaoTotaisFxaTempo(ByVal PFxaTempo As Integer, ByVal Pindice As Integer, ByVal pcdMatricula As Integer, ByVal psqContrato As Integer)
        Dim sncAux3 As VBLibrary.DAORecordset
        Dim totFaixaTempoA As Double 'Total Aberto
        Dim totFaixaTempoF As Double 'Total Fechado sem Portaria
        Dim totFaixaTempoC As Double 'Total Liberado para Pagamento
        Dim totFaixaTempoP As Double 'Total Perdido
        totFaixaTempoA = 0
        totFaixaTempoF = 0
        totFaixaTempoC = 0
        totFaixaTempoP = 0
        ' Counts the joined history rows per situation, keeping only movements that overlap the
        ' report period. A movement overlaps when it started on or before LocDataFim and is either
        ' open-ended or ends on or after LocDataInicio.
        glbSQL = "Select HistoricoFaixaTempo.inSituacao,Count(HistoricoFaixaTempo.inSituacao)as Total from HistoricoFaixaTempo, MovimentoFaixaTempo"
        glbSQL = glbSQL & " where (HistoricoFaixaTempo.cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & " and HistoricoFaixaTempo.sqContrato = " & psqContrato & ")"
        ' Dates are written as mm/dd/yyyy between # signs, the Access SQL date literal, so the
        ' month comes first whatever the machine locale.
        glbSQL = glbSQL & " and (MovimentoFaixaTempo.dtInicioMovto <= #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and (MovimentoFaixaTempo.dtFimMovto is null or MovimentoFaixaTempo.dtFimMovto >= #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and (MovimentoFaixaTempo.cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & " and MovimentoFaixaTempo.sqContrato = " & psqContrato & ")"
        glbSQL = glbSQL & " and HistoricoFaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa"
        glbSQL = glbSQL & " and HistoricoFaixaTempo.cdFaixa = " & PFxaTempo
        glbSQL = glbSQL & " group by HistoricoFaixaTempo.inSituacao"
        ' If the query cannot be opened or returns no rows, nothing is printed for this range.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, sncAux3) = True Then
            If sncAux3.EOF Then
                sncAux3.Close()
                Exit Sub
            Else
                ' Each grouped row carries one situation. Situations other than A, C, F and P are
                ' ignored, and a situation with no row keeps its zero.
                Do While Not sncAux3.EOF
                    'Imprimir no TEXTO
                    If sncAux3("INSITUACAO").Value = "A" Then
                        totFaixaTempoA = sncAux3("Total").Value
                    ElseIf sncAux3("INSITUACAO").Value = "C" Then
                        totFaixaTempoC = sncAux3("Total").Value
                    ElseIf sncAux3("INSITUACAO").Value = "F" Then
                        totFaixaTempoF = sncAux3("Total").Value
                    ElseIf sncAux3("INSITUACAO").Value = "P" Then
                        totFaixaTempoP = sncAux3("Total").Value
                    End If
                    sncAux3.MoveNext()
                Loop
                sncAux3.Close()
                ' Without period listing, the line starts with the first 23 characters of the
                ' movement's campo9, but only when Pindice is within locMovimentos. The totals sit
                ' at columns 25, 43, 72 and 102. Format "000" pads the counts, so 7 prints as 007.
                If chkImprimePeriodos.Value <> 1 Then
                    If Pindice <= locMovimentos.Count Then
                        supMontaLinha(locLinha, Mid(locMovimentos(Pindice).campo9, 1, 23), 23, "E", 1)
                    End If
                    supMontaLinha(locLinha, "Tot Abertos:" & VB6Methods.Format6(totFaixaTempoA, "000", 0, 0), 20, "E", 25)
                    supMontaLinha(locLinha, "Tot Liberados p/ Pagto:" & VB6Methods.Format6(totFaixaTempoC, "000", 0, 0), 31, "E", 43)
                    supMontaLinha(locLinha, "Tot Fechado s/ Portaria:" & VB6Methods.Format6(totFaixaTempoF, "000", 0, 0), 32, "E", 72)
                    supMontaLinha(locLinha, "Tot Perdido/Suspenso:" & VB6Methods.Format6(totFaixaTempoP, "000", 0, 0), 29, "E", 102)
                    supImprimeLinha(locLinha, "")
                Else
                    ' With period listing, the movement text is left out and the totals move left
                    ' to columns 13, 34, 66 and 99.
                    supMontaLinha(locLinha, "Tot Abertos(A):" & VB6Methods.Format6(totFaixaTempoA, "000", 0, 0), 20, "E", 13)
                    supMontaLinha(locLinha, "Tot Liberados p/ Pagto(C):" & VB6Methods.Format6(totFaixaTempoC, "000", 0, 0), 31, "E", 34)
                    supMontaLinha(locLinha, "Tot Fechado s/ Portaria(P):" & VB6Methods.Format6(totFaixaTempoF, "000", 0, 0), 32, "E", 66)
                    supMontaLinha(locLinha, "Tot Perdido/Suspenso(A):" & VB6Methods.Format6(totFaixaTempoP, "000", 0, 0), 29, "E", 99)
                    supImprimeLinha(locLinha, "")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the column titles only right after a page break (glbSaltouPagina), so calling it for
    ''' every record does not repeat the header. Each title line starts as 132 blanks, and labels
    ''' are placed at fixed columns.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        If glbSaltouPagina Then

            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, "Matrícula    Funcionário", 24, "E", 1)
            supMontaLinha(locLinha, "Admissão  Dt.Inicio     Dt.Fim", 32, "E", 48)
            ' The third-column label depends on the selection: none for vacation, Motivo for
            ' absences, and Tipo plus Local/Entidade otherwise.
            If chkFerias.Value <> 1 Then ' Central de Férias
                If chkFaltas.Value = 1 Then
                    supMontaLinha(locLinha, "Motivo", 6, "E", 82)
                Else
                    supMontaLinha(locLinha, "Tipo", 4, "E", 82)
                    supMontaLinha(locLinha, "Local/Entidade", 14, "E", 92)
                End If
            End If
            supImprimeLinha(locLinha, "")

            locLinha = VB6Methods.String6(132, " ")
            ' The second title line appears only when neither absences nor vacation is selected,
            ' and Ônus is left out for transfers.
            If Not chkFaltas.Value = 1 And Not chkFerias.Value = 1 Then
                ' Central de Férias
                If chkTransferencia.Value <> 1 Then
                    supMontaLinha(locLinha, "Ônus", 4, "E", 58)
                End If
                supMontaLinha(locLinha, "Motivo", 6, "E", 99)
                supImprimeLinha(locLinha, "")
            End If

            supImprimeLinha("", "")
        End If

    End Sub

    ''' <summary>
    ''' Prints "code - description" with the &lt;N&gt; option, then a blank line, and clears
    ''' locQuebrouCargo. Here glbSQL is used only as a text buffer and its previous content is
    ''' overwritten.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints the names of levels 1 to parNivel, each indented by as many spaces as its Nivel
    ''' value, then a blank line. With parNivel 0 only the blank line is printed.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim locRepete As Short

        For locRepete = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(locRepete).Nivel, " ") & locTabNiveis(locRepete).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints the totals block for one organogram level. It does so only when the level is within
    ''' the chosen totalizing depth and has read records.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then
                ' Requests a page jump when the current break level is at or above the page-jump
                ' level (a number no greater than nrNivelSaltoPagina). No jump is requested if a
                ' page was just started.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If
                ' Forces a new header after these totals, and prints any pending blank line first.
                ' The level name is then padded to 70 characters and followed by its record count.
                ' For example, a 10-character name gets 60 spaces, while a name longer than 70 is
                ' printed whole with no padding.
                locImprimeCabecalho = True
                If locImprimeTotal Then
                    supImprimeLinha("", "")
                    locImprimeTotal = False
                End If
                'O código da lotação não é impresso, a pedido do cliente
                supImprimeLinha(locTabNiveis(Nivel).nome & Space(70 - VB6Methods.Len6(Mid(locTabNiveis(Nivel).nome, 1, 70))) & " (" & locTabNiveis(Nivel).reglidos & ")", "")
                supImprimeLinha("", "")

                ' With absences selected, the per-absence day totals take the place of the type
                ' and motive lists.
                If chkFaltas.Value = 1 Then
                    Call Imprimir_TotalGeral_Faltas(locTabNiveis(Nivel).cdLotacao, Nivel)
                End If

                If chkFaltas.Value <> 1 Then
                    ' Central de Férias
                    For locIndTipo = 1 To 18
                        ' Only the 18 movement types with a positive count are listed, each
                        ' indented 12 spaces.
                        If locTabNiveis(Nivel).Valor(locIndTipo) > 0 Then
                            supImprimeLinha(Space(12) & LocdsTipo(locIndTipo) & " " & VB6Methods.Format6(locTabNiveis(Nivel).Valor(locIndTipo), "###0", 0, 0), "")
                        End If
                    Next
                    supImprimeLinha("", "")

                    'Imprimindo os motivos das faltas com seus respectivos totais
                    If Nivel > 0 Then
                        ' Motive counts are printed only at level 1 (from locqtMotivoAfast) and
                        ' level 0 (from the grand totals in locqtMotivoAfastTT). Deeper levels
                        ' print none.
                        If Nivel = 1 Then
                            For locIndTipo = 1 To VB6ArrayMethods.UBound6(locqtMotivoAfast, 1)
                                If locqtMotivoAfast(locIndTipo) > 0 Then
                                    ' The label is the three-digit motive code, a dash and the
                                    ' description, uppercased and cut to 41 characters. It is then
                                    ' padded to 45 so the counts line up; code 5 yields a label
                                    ' starting "005-".
                                    glbItemSelect = UCase(Mid(VB6Methods.Format6(locIndTipo, "000", 0, 0) & "-" & BuscaDescricao("MotivoAfastamento", (locIndTipo), "CdAfastamento", "DsAfastamento", ""), 1, 41))
                                    glbSQL = glbItemSelect
                                    glbSQL = glbItemSelect & Space(45 - VB6Methods.Len6(Mid(glbItemSelect, 1, 45)))
                                    supImprimeLinha(Space(16) & glbSQL & " : " & VB6Methods.Format6(locqtMotivoAfast(locIndTipo), "###0", 0, 0), "")
                                End If
                            Next
                            ' Recreating the array zeroes the level-1 counters, so the next
                            ' lotação starts from nothing. The level-0 totals are not reset here.
                            ReDim locqtMotivoAfast(999)
                        End If
                        ' Se o nivel for 0, ira imprimir o total do total de motivos de afastamento
                    Else
                        ' Uses the same layout as the level-1 list, but reads the grand totals.
                        For locIndTipo = 1 To VB6ArrayMethods.UBound6(locqtMotivoAfastTT, 1)
                            If locqtMotivoAfastTT(locIndTipo) > 0 Then
                                glbItemSelect = UCase(Mid(VB6Methods.Format6(locIndTipo, "000", 0, 0) & "-" & BuscaDescricao("MotivoAfastamento", (locIndTipo), "CdAfastamento", "DsAfastamento", ""), 1, 41))
                                glbSQL = glbItemSelect
                                glbSQL = glbItemSelect & Space(45 - VB6Methods.Len6(Mid(glbItemSelect, 1, 45)))
                                supImprimeLinha(Space(16) & glbSQL & " : " & VB6Methods.Format6(locqtMotivoAfastTT(locIndTipo), "###0", 0, 0), "")
                            End If
                        Next
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints a Total Geral heading, then the summed days of absence for each Ausencia code,
    ''' limited to lotações under the given one.
    ''' </summary>
    Private Sub Imprimir_TotalGeral_Faltas(ByVal PLotacao As String, ByVal PNivel As Integer)

        Dim auxLotacao As String
        Dim auxCdAusencia As VBLibrary.DAORecordset
        Dim auxQtdDiasFalta As Double

        ' For levels above 0, the lotação is cut to its first PNivel mask levels and stripped of
        ' separators. The result is the code prefix used in the LIKE filter below. For level 0 no
        ' prefix is built.
        If PNivel > 0 Then
            auxLotacao = supEditaMascara(PLotacao, LocMascara)
            auxLotacao = supRetornaNNiveisMascara(auxLotacao, PNivel)
            auxLotacao = supTiraMascara(auxLotacao, glbParametro)
        End If

        ' locLinha is printed as it stands before the heading is placed into it.
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Total Geral:", 25, "E", 20)
        supImprimeLinha(locLinha, "")
        'Selecionando da tabela de ausencia as ausencias existentes
        'para poder imprimir a quantidade de faltas para cada uma

        glbSQL = "Select cdAusencia, dsAusencia from Ausencia"
        Call supCreateRecordset(glbSQL, 0, _
                             glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork)

        ' snpWork is the shared recordset opened just above, walked once per Ausencia row. Each
        ' row starts two more queries against the temporary table in locNomeTabela3.
        Do While Not snpWork.EOF
            auxQtdDiasFalta = 0
            glbSQL = "Select * from " & locNomeTabela3
            'Tarefa 1616, lista por organograma
            glbSQL = glbSQL & " Where"
            glbSQL = glbSQL & " cdAusencia = " & snpWork("CdAusencia").Value
            Call supCreateRecordset(glbSQL, 0, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, auxCdAusencia)
            ' A code is listed only if the temporary table has a row for it in any lotação. The
            ' day sum is then limited to the lotação prefix, so a listed code can still show 000.
            If Not auxCdAusencia.EOF Then
                glbSQL = "Select diasFalta from " & locNomeTabela3
                'Tarefa 1616, lista por organograma
                glbSQL = glbSQL & " Where cdAusencia = " & snpWork("CdAusencia").Value
                ' In Access SQL the * wildcard makes this match every lotação code that begins
                ' with the prefix.
                glbSQL = glbSQL & " and cdLotacao like '" & auxLotacao & "*'"

                ' No recordset variable is passed here, and the loop reads the result from
                ' glbSnapShot.
                Call supCreateRecordset(glbSQL, 0, _
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)
                Do While Not glbSnapShot.EOF
                    ' Val turns each diasFalta into a number, and a value that does not start with
                    ' digits adds 0.
                    auxQtdDiasFalta = auxQtdDiasFalta + Val(glbSnapShot("diasFalta").Value)
                    glbSnapShot.MoveNext()
                Loop
                ' The description is taken from the first temporary-table row for the code, not
                ' from the Ausencia table.
                supMontaLinha(locLinha, CStr(auxCdAusencia("dsAusencia").Value), 40, "E", 20)
                supMontaLinha(locLinha, VB6Methods.Format6(auxQtdDiasFalta, "000", 0, 0), 5, "E", 80)
                supImprimeLinha(locLinha, "")
            End If
            snpWork.MoveNext()
        Loop
    End Sub

    'Completadas as tabelas do SQL para pegar o cdLocal no proprio funcionario
    Private Sub Inclui_Admitidos()
        ' Appends admissions (type M) within the report period to the temporary table. It uses
        ' locNivelCabecalho and LocTamanhoMascara, which Inclui_Afastamentos computes.
        Try
            glbSQL = ""
            ' The first run creates the table with SELECT ... INTO and later runs use INSERT INTO.
            ' Both forms build the same column list in the same order.
            If locTMPCriado Then glbSQL = "INSERT INTO " & locNomeTabela & " "

            glbSQL = glbSQL & "SELECT ""M"" as InTipo, Lotacao.cdLotacao,"
            If locNivelCabecalho > 0 Then
                ' Column x holds the first LocTamanhoMascara characters of the lotação code, which
                ' is the part that identifies the header and totals level. The column exists only
                ' when a level is chosen.
                glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
            End If
            glbSQL = glbSQL & " Pessoa.nmPessoa,"
            glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.CdMatricula,"
            glbSQL = glbSQL & " Funcionario.SqContrato,"
            ' Columns that mean nothing for admissions are filled with NULL or 0 so the row shape
            ' matches the absence rows. cdAfastamento carries the admission code.
            glbSQL = glbSQL & " NULL AS dtInicio,"
            glbSQL = glbSQL & " NULL AS dtFim,"
            glbSQL = glbSQL & " Funcionario.cdLocal AS cdLocalOrigem,"
            glbSQL = glbSQL & " 0 AS cdLocalCedencia, 0 AS cdEntidade,"
            glbSQL = glbSQL & " 0 AS inCedido, 0 AS inPagamento,"
            glbSQL = glbSQL & " 0 AS CdMatriculaEntidade, 0 AS sqContratoEntidade,"
            glbSQL = glbSQL & " Funcionario.CdAdmissao as cdAfastamento"
            If Not locTMPCriado Then glbSQL = glbSQL & " INTO " & locNomeTabela

            glbSQL = glbSQL & " FROM Funcionario, Local, Lotacao, Pessoa"
            glbSQL = glbSQL & " WHERE Funcionario.CdLocal = Local.cdLocal"
            glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
            glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"

            glbSQL = glbSQL & " AND   Funcionario.DtAdmissao"
            glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
            glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"

            ' A seleção do Organograma foi colocada para verificar através
            '      da seleção da tela e não mais pelo Organograma Principal.
            glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


            ' ajuste para complementar a seleção com funcionarios substituidos
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            ' When the work table is not Funcionario, the finished statement is passed through
            ' subTabWorkFuncionarioSubstituicao, which returns the statement that is run.
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If


            glbDataBaseEmpresa.Execute(glbSQL, Nothing)

            ' Inside Try, a failing Execute jumps to Catch, so the flag is set only after a run
            ' that raised no error.
            If Err.Number = 0 Then
                locTMPCriado = True
            End If

        Catch VBErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Begins a temporary-table load. It resolves the organogram, the mask and the header depth,
    ''' then adds type A rows for absences whose motive generates vacancy and that start within the
    ''' period.
    ''' </summary>
    Private Sub Inclui_Afastamentos()
        'Completadas as tabelas do SQL para pegar o cdLocal no proprio funcionario

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' A zero organogram in the shared selection is replaced in place by the main one, so
            ' routines that read the selection afterwards see the resolved code.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'Cria Array com conteúdo Zerado
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        ' locNivelCabecalho is the deeper of the totalizing and page-jump levels; for example,
        ' totalizing 2 and page jump 3 give 3. LocTamanhoMascara becomes the length of the lotação
        ' code built for that level, and stays 0 when no level is chosen.
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            'x inicio de TmpMovimentacaoPessoal
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao((dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If

        'Inicio da Montagem do SELECT
        On Error Resume Next
        ' With On Error Resume Next active, a failing Execute leaves Err set and the creation flag
        ' below unchanged.
        glbSQL = ""
        If locTMPCriado Then glbSQL = "INSERT INTO " & locNomeTabela & " "


        'Admitidos
        glbSQL = glbSQL & "SELECT ""A"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x, "
        End If
        glbSQL = glbSQL & " Pessoa.Nmfuncionario,"
        ' Tabela HistoricoLocalFuncionario desviava a ordenação da rotina.
        glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.CdMatricula,"
        glbSQL = glbSQL & " Funcionario.SqContrato,"
        glbSQL = glbSQL & " DtInicioAfastamento AS dtInicio,"
        glbSQL = glbSQL & " DtFimAfastamento AS dtFim,"
        glbSQL = glbSQL & " Funcionario.cdLocal AS cdLocalOrigem,"
        'Tarefa 1616, lista por cdEntidade 5 para achar o Local de Cedencia
        glbSQL = glbSQL & " 0 AS cdLocalCedencia, 0 AS cdEntidade,"
        'Tarefa 1742, correção de erro na identificação do Funcionario
        glbSQL = glbSQL & " 0 AS inCedido, 0 AS inPagamento,"
        glbSQL = glbSQL & " 0 AS CdMatriculaEntidade, 0 AS sqContratoEntidade,"
        glbSQL = glbSQL & " MotivoAfastamento.CdAfastamento"
        If Not locTMPCriado Then glbSQL = glbSQL & " INTO " & locNomeTabela

        glbSQL = glbSQL & " FROM Funcionario, Local, Lotacao, HistoricoAfastamento,"
        glbSQL = glbSQL & " MotivoAfastamento, Pessoa"
        glbSQL = glbSQL & " WHERE Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   HistoricoAfastamento.CdMotivoAfastamento = MotivoAfastamento.CdAfastamento"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoAfastamento.CdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoAfastamento.SqContrato)"
        glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
        ' Only motives flagged InGeraVacancia = "S" are included, and the absence must start
        ' within the period. Its start and end dates fill dtInicio and dtFim.
        glbSQL = glbSQL & " AND   MotivoAfastamento.InGeraVacancia=""S"""
        glbSQL = glbSQL & " AND   HistoricoAfastamento.DtInicioAfastamento"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"


        ' A seleção do Organograma foi colocada para verificar através
        '      da seleção da tela e não mais pelo Organograma Principal.
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


        ' ajuste para complementar a seleção com funcionarios substituidos
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If


        glbDataBaseEmpresa.Execute(glbSQL, Nothing)
        If Err.Number = 0 Then
            locTMPCriado = True
        End If
    End Sub

End Class

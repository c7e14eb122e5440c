' Prints the extract of faltas and afastamentos for the selected employee and contract as a
' fixed-width 132-column text report with three sections: tempo de serviço, férias and 13º. Each
' section works over its own 1-based movement array, where only entries with campo1 = "1" take
' part. A section first checks whether any selected movement has records and prints its header
' only then. For each selected movement it prints a period summary, queries the distinct motivos
' of that period and prints one row per motivo, followed by totals. The helper routines pass their
' results through shared state: SnpAfastFaltas and SnpTempoServico hold the current period, and
' LocNrDias, LocNrHoras, LocDtInicialAfasFal and LocDtFinalAfastFal hold the current motivo, so
' each helper is called right before its fields are read.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrExtratoFaltasAfastamentos
    Inherits SUControlador

#Region "variáveis"
    ''' <summary>
    ''' Builds the whole report in one pass, and the order of steps matters. The three
    ''' parametrization listings and ImprimeCabecalhoPessoa run before any section. Within each
    ''' section, the check that decides the header runs before the printing loop. When a query fails
    ''' to open, the routine returns at once, so later sections and supFinalizaRelatorio are not
    ''' reached on that path.
    ''' </summary>
    Private Sub subImprimeRelatorio()
        ' The three section flags are reused. First they mean that some movement is selected. Then
        ' they mean that some selected movement has records. They also gate each section's header,
        ' separator, totals and closing rule.
        Dim locMov13 As Boolean
        Dim locMovFerias As Boolean
        Dim locMovTempoServico As Boolean
        ' Short index over the 1-based movement arrays. If a count is 0, the loop body never runs
        ' and the flag keeps its previous value.
        Dim locContador As Short
        ' Receives the afastamento rows (DsSituacao = "A") in every section. It is reopened for
        ' each movement.
        Dim locRs As DAORecordset
        ' Receives every other situation, printed as reincidências or ausências. It is reopened
        ' for each movement.
        Dim locRsReincidencias As DAORecordset
        ' Always "A". The same value is the filter for both the "=" query (afastamentos) and the
        ' "<>" query (the rest).
        Dim locSqlIntervalo As String = ""
        Dim locAusencia As String = ""
        Dim locAfastamento As String = ""
        ' Holds the movement's campo3 (tempo de serviço) or campo2 (férias). It is formatted as
        ' mm/dd/yyyy and matched against DtInicioPeriodo, and it is passed to the helper routines.
        Dim locMatriculaReferencia As String = ""
        Dim locNomeAusencia As String = ""
        Dim locNomeAfastamento As String = ""
        ' Declared as String so that the numeric sums assigned to it become text whose length
        ' sizes the padding.
        Dim locPerdeFerias As String = ""
        Dim locFeriasCalc As String = ""
        ' Year of the 13º period, cut from campo2 and later matched against NrAnoPeriodo.
        Dim locNrAno13S As Short
        Dim locNrAvosSaldo As Short
        ' Number of parcelas returned by VerificasePossuiPeriodo13SPArcelas. It is subtracted from
        ' the period's avos to give the saldo.
        Dim locQrDivisao As Short
        Dim locVlAdtoDecimoTerceiro As Double
        ' Adds up LocNrHoras for each printed row. It is cleared together with the day totals.
        Dim lotAfastamentosFaltas As Double = 0
        ' Running count of férias days for the current subtotal. It is shown under perde or
        ' suspende according to the period flags.
        Dim locNrDiasAfas As Short = 0
        ' Tempo de serviço day totals for the current movement and block. They are printed only
        ' when greater than 0 and are then reset to 0.
        Dim locNrDiasPerdeFaltas As Short = 0
        Dim locNrDiasSuspende As Short = 0
        ' Set to "P" or "S" by RetornaSePerdeOuSuspende. It decides the perde and suspende columns
        ' in the branches without a group.
        Dim descFaixaPeriodoGrupo As String = ""
        ' Declared as String but initialised from False. It is compared with False and then set to
        ' True, so the spacer before the tempo de serviço reincidências appears once until it is
        ' reset before the férias section.
        Dim locImprimeLinhaBranco As String = False
        ' Becomes True when at least one reincidência row is printed. It decides whether the
        ' block's separator line appears.
        Dim locPossuiDiasSuspensao As Boolean = False
        ' Empty line printed to get a blank row without touching the field layout held in
        ' locLinha.
        Dim locLinhaBranco As String

        ' The buffer is 132 characters wide, the same as the dashed rules and headings, and
        ' supMontaLinha places each field at a fixed width and start column. If
        ' supInicializaRelatorio returns False for the title parts separated by <@ and @>, every
        ' section is skipped and only supFinalizaRelatorio runs.
        locLinha = Space(132)

        'inicializa relatório
        If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Extrato de Faltas e Afastamentos " & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@@>") Then
            'imprime as Faltas e Afastamentos

            For locContador = 1 To LocContadorTempSer
                ' First scan: it stops at the first selected tempo de serviço movement. If the
                ' array has entries but none is selected, the flag ends False.
                If LocMovimentoTempoServico(locContador).campo1 = "1" Then
                    locMovTempoServico = True
                    Exit For
                Else
                    locMovTempoServico = False
                End If

            Next locContador
            'Se possuir movimento de Tempo de Serviço, executa a subrotina que calcula as faltas/afastamentos
            If locMovTempoServico Then
                'trata se o movimento manual de tempo de serviço tem formula das faltas!!
                SubListaParametrizacaoTempoServico()
                ' These shared markers are reset after the parametrization listing so that later
                ' printing starts with them cleared.
                LocJaImpFaltas = False
                LocJaImpFaltasGru = False
                LocJaImpAfastaGru = False
            End If

            For locContador = 1 To LocContadorFerias
                ' Same selection scan for férias, stopping at the first entry with campo1 = "1".
                If LocMovimentoFerias(locContador).campo1 = "1" Then
                    locMovFerias = True
                    Exit For
                Else
                    locMovFerias = False
                End If
            Next locContador
            'Se possuir movimento de Férias, executa a subrotina que calcula as faltas/afastamentos
            If locMovFerias Then
                'trata se o movimento manual de ferias tem formula das faltas!!
                SubListaParametrizacaoFerias()
                ' Shared marker reset after the férias parametrization listing.
                LocImprimiuAfas = False
            End If

            For locContador = 1 To LocContador13
                ' Same selection scan for 13º. The parametrization listing runs only if a movement
                ' is selected.
                If LocMovimentoDecimo(locContador).campo1 = "1" Then
                    locMov13 = True
                    Exit For
                Else
                    locMov13 = False
                End If
            Next locContador

            If locMov13 Then
                'trata se o movimento de decimo tem formula das faltas!!
                SubListaParametrizacaoDecimoTerceiro()
            End If

            'imprime cabeçalho com informação sobre a Matrícula e Funcionário
            ImprimeCabecalhoPessoa()

            'verifica se possui faltas/afastamentos antes de imprimir o cabeçalho Tempo de Serviço
            For locContador = 1 To LocContadorTempSer
                ' Second scan for the header: it asks whether this movement's period (campo3) and
                ' faixa (campo5) actually hold faltas or afastamentos, and the first hit ends the
                ' loop. For example, if entries 1 and 3 are selected, entry 1 has nothing and
                ' entry 3 has records, the flag goes False and then True, so the header prints.
                If LocMovimentoTempoServico(locContador).campo1 = "1" Then
                    locMatriculaReferencia = LocMovimentoTempoServico(locContador).campo3
                    Dim possuiFaltaAfastTempoServico = VerificasePossuiFaltasAfastTempoServico(SelecaoFuncionario.Matricula, _
                    SelecaoFuncionario.Contrato, _
                    locMatriculaReferencia, LocMovimentoTempoServico(locContador).campo5)
                    If possuiFaltaAfastTempoServico Then
                        'Imprime cabeçalho Tempo de Serviço
                        locMovTempoServico = True
                        Exit For
                    Else
                        locMovTempoServico = False
                    End If
                End If
            Next locContador
            ' The section header prints once, before any movement's detail.
            If locMovTempoServico Then
                CriaCabecalhoTempoServico()
            End If

            'Percorre o LocMovimentoTempoServico buscando os intervalos de cada faixa
            For locContador = 1 To LocContadorTempSer
                ' Main tempo de serviço loop. It handles each selected movement with faltas or
                ' afastamentos in its period and faixa.
                If LocMovimentoTempoServico(locContador).campo1 = "1" Then
                    locMatriculaReferencia = LocMovimentoTempoServico(locContador).campo3
                    Dim possuiFaltasAfastamentos = VerificasePossuiFaltasAfastTempoServico(SelecaoFuncionario.Matricula, _
                    SelecaoFuncionario.Contrato, _
                    locMatriculaReferencia, LocMovimentoTempoServico(locContador).campo5)
                    ' The check is called again here because it also positions SnpAfastFaltas on
                    ' this movement's period, and the summary below reads its fields straight
                    ' away.
                    If possuiFaltasAfastamentos Then
                        If Not SnpAfastFaltas.EOF Then
                            supImprimeLinha(locLinha)
                            ' The faixa code is padded with "0000", so cdFaixa 7 prints as "0007 -
                            ' " followed by dsFaixa.
                            supMontaLinha(locLinha, (VB6Methods.Format6(SnpAfastFaltas("cdFaixa").Value, "0000", 0, 0) & " - " & SnpAfastFaltas("dsFaixa").Value), 25, "E", 1)
                            supImprimeLinha(locLinha)
                            supImprimeLinha(locLinha)

                            supMontaLinha(locLinha, SnpAfastFaltas("dtInicioPeriodo").Value & " - " & SnpAfastFaltas("dtFimPeriodo").Value, 25, "E", 1)
                            ' Monthly criterion: with NrDiasTrab = 365, 365/30 = 12.17 shows as
                            ' 12.2 at column 47, and CInt rounds it to 12 at column 81. With
                            ' nrDiasFaltaAfastPeriodo = 45, column 69 shows 1.5.
                            If SnpAfastFaltas("inCriterioCiclo").Value = "M" Then
                                supMontaLinha(locLinha, (SnpAfastFaltas("nrCiclosAquisicao").Value & " " & "Meses"), 10, "D", 30)
                                supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("NrDiasTrab").Value / 30, "###0.0", 0, 0), 6, "D", 47)
                                supMontaLinha(locLinha, (SnpAfastFaltas("nrCiclosAquisicao").Value), 4, "D", 59)
                                supMontaLinha(locLinha, CInt(SnpAfastFaltas("NrDiasTrab").Value / 30), 4, "D", 81)
                                ' Column 88 receives 0 under every criterion.
                                supMontaLinha(locLinha, 0, 4, "D", 88)
                                supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("nrDiasFaltaAfastPeriodo").Value / 30, "##0.0", 0, 0), 4, "D", 69)
                            End If
                            ' Daily criterion: days worked and days lost are printed as stored,
                            ' without conversion.
                            If SnpAfastFaltas("inCriterioCiclo").Value = "D" Then
                                supMontaLinha(locLinha, (SnpAfastFaltas("nrCiclosAquisicao").Value & " " & "Dias"), 10, "D", 35)
                                supMontaLinha(locLinha, (SnpAfastFaltas("NrDiasTrab").Value), 4, "D", 46)
                                supMontaLinha(locLinha, (SnpAfastFaltas("nrCiclosAquisicao").Value), 4, "D", 57)
                                supMontaLinha(locLinha, (SnpAfastFaltas("NrDiasTrab").Value), 4, "D", 77)
                                supMontaLinha(locLinha, (0), 4, "D", 88)
                                supMontaLinha(locLinha, (SnpAfastFaltas("nrDiasFaltaAfastPeriodo").Value), 4, "D", 69)
                            End If
                            ' Yearly criterion: the division by 365 is not formatted, so 730 days
                            ' gives 2 while 500 gives 1.369…, placed in a 4-wide field.
                            If SnpAfastFaltas("inCriterioCiclo").Value = "A" Then
                                supMontaLinha(locLinha, (SnpAfastFaltas("nrCiclosAquisicao").Value & " " _
                                & "Anos"), 10, "D", 30)
                                supMontaLinha(locLinha, (SnpAfastFaltas("NrDiasTrab").Value / 365), 4, "D", 49)
                                supMontaLinha(locLinha, (SnpAfastFaltas("nrCiclosAquisicao").Value), 4, "D", 59)
                                supMontaLinha(locLinha, (SnpAfastFaltas("NrDiasTrab").Value / 365), 4, "D", 81)
                                supMontaLinha(locLinha, (0), 4, "D", 88)
                                supMontaLinha(locLinha, VB6Methods.Format6(SnpAfastFaltas("nrDiasFaltaAfastPeriodo").Value / 365, "##0.0", 0, 0), 4, "D", 69)
                            End If

                            ' The suspension start and the closing date are printed under every
                            ' criterion. If inCriterioCiclo is not M, D or A, only these and the
                            ' period appear.
                            supMontaLinha(locLinha, (SnpAfastFaltas("DtInicioSuspensao").Value), 10, "D", 103)
                            supMontaLinha(locLinha, (SnpAfastFaltas("DtFechamento").Value), 12, "D", 121)

                            supImprimeLinha(locLinha)
                        End If

                        'imprime cabeçalho Faltas e Frações
                        locLinhaBranco = ""
                        ' Blank line, then the column heading for the motivo rows. The heading's
                        ' labels sit over the DIAS, HORAS, DIAS PERDIDOS, DIAS SUSPENSOS, PERDE
                        ' and SUSPENDE columns filled below.
                        supImprimeLinha(locLinhaBranco)
                        supMontaLinha(locLinha, "FALTAS E AFASTAMENTOS     MOTIVO                          DIAS   HORAS    DIAS PERDIDOS  DIAS SUSPENSOS  PERDE  SUSPENDE ", 132, "E", 1)
                        supImprimeLinha(locLinha)
                        'Imprime Afastamentos
                        locSqlIntervalo = "A"
                        ' Lists each distinct motivo of the period and faixa once. The date is
                        ' written in mm/dd/yyyy between # signs, the DAO/Jet date literal form, so
                        ' it matches regardless of locale. The contract number comes from the
                        ' mskSqContrato control text here, while the férias and 13º queries use
                        ' SelecaoFuncionario.Contrato.
                        glbSQL = "SELECT distinct CdMotivo, dsSituacao, cdFaixa FROM HistoricoFaixaTempoFaltaAfast"
                        glbSQL = glbSQL & " WHERE DsSituacao = " & Chr(34) & supDuplicaAspas(locSqlIntervalo) & Chr(34)
                        glbSQL = glbSQL & " AND CdMatricula = " & Val(SelecaoFuncionario.Matricula)
                        glbSQL = glbSQL & " AND SqContrato = " & Val(CType(mskSqContrato, ISUControl).Text)
                        glbSQL = glbSQL & " AND DtInicioPeriodo = #" & VB6Methods.Format6(locMatriculaReferencia, _
                        "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND CdFaixa = " & Val(LocMovimentoTempoServico(locContador).campo5)
                        ' If the recordset cannot be opened, the routine ends here.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locRs) Then Exit Sub

                        ' LocNrHoras is cleared only before the loop, while LocNrDias is cleared
                        ' after each row.
                        LocNrHoras = 0
                        Do Until locRs.EOF

                            ' Loads the shared dates, days and hours for this motivo. The third
                            ' argument is True here and False in the reincidência loop below.
                            RetornaInformacoesAfastamentosTempoServico(
                                locMatriculaReferencia,
                                locRs("CdMotivo").Value,
                                True,
                                locRs("cdFaixa").Value)

                            locAfastamento = RetornaDescriçãoMotivoAfastamento(locRs("CdMotivo").Value)
                            locNomeAfastamento = locRs("CdMotivo").Value & " - " & locAfastamento
                            ' The result is read only when neither a group nor an afastamento
                            ' configuration exists for the faixa.
                            descFaixaPeriodoGrupo = RetornaSePerdeOuSuspende(locMatriculaReferencia, locRs("cdFaixa").Value)


                            supMontaLinha(locLinha, LocDtInicialAfasFal & " - " & LocDtFinalAfastFal, 25, "E", 1)

                            ' Mid caps the measured length at 20, so the Space count never goes
                            ' negative. For example, "12 - LICENCA" (12 characters) gets 8 spaces
                            ' to reach 20.
                            supMontaLinha(locLinha, (locNomeAfastamento & Space(20 - VB6Methods.Len6(Mid(locNomeAfastamento, 1, 20)))), 20, "E", 27)
                            supMontaLinha(locLinha, LocNrDias, 4, "D", 59)
                            supMontaLinha(locLinha, LocNrHoras, 7, "D", 64)
                            ' Hours accumulate across rows until the block total is printed and
                            ' cleared.
                            lotAfastamentosFaltas = lotAfastamentosFaltas + LocNrHoras

                            'verifica se o periodo em questão possui grupo e item
                            If Trim(SnpTempoServico("dsFaixaTempoGrupoItem").Value) <> "" Then
                                'Se possuir grupo o sistema pesquisa na tblGrupoFaixaTempoItem se na faixa informada
                                'a instituição perde o período integral para a falta integral, parcialmente ou não perde nada

                                If SnpTempoServico("inPerdePeriodoGrupo").Value = -1 Then
                                    ' Group case: a value of -1 (True) counts the days as lost.
                                    ' Any other value, including 0, counts them as suspended, so
                                    ' each row is SIM in exactly one of the two columns.
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 84)
                                    locNrDiasPerdeFaltas = locNrDiasPerdeFaltas + LocNrDias
                                    supMontaLinha(locLinha, "SIM", 4, "E", 106)
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 113)
                                Else
                                    locNrDiasSuspende = locNrDiasSuspende + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 100)
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 106)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 113)
                                End If

                            ElseIf Trim(SnpTempoServico("dsFaixaTempoAfast").Value) <> "" Then
                                'Verifica qual situação a empresa faz para Afastamentos
                                'relacionados a faixas de tempo de serviço sem grupo

                                'Coloca os valores informado por usuário para perde e suspende em um vetor
                                Dim situacaoLicencaEmpresa() As String = VB6Methods.Split6(CStr(SnpTempoServico("dsFaixaTempoAfast").Value), "@", -1, CompareMethod.Binary)
                                'Faz a busca na posição 2, pois neste campo está armazenado na sua separação por @
                                'o valor perde dias sem percepção do salário
                                If situacaoLicencaEmpresa(2) = "-1" Then
                                    ' The split positions are counted from 0, so the field needs
                                    ' at least four @-separated parts. For example, "a@b@-1@0"
                                    ' gives perde SIM and suspende NÃO. Both positions can be -1,
                                    ' in which case the days count in both totals.
                                    locNrDiasPerdeFaltas = locNrDiasPerdeFaltas + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 84)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 106)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 106)
                                End If

                                'Faz a busca na posição 3, pois neste campo está armazenado na sua separação por @
                                'o valor suspende período aquisitivo enquanto o servido pode receber licença
                                If situacaoLicencaEmpresa(3) = "-1" Then
                                    locNrDiasSuspende = locNrDiasSuspende + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 100)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 113)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 113)
                                End If
                            ElseIf Trim(SnpTempoServico("dsFaixaTempoFalta").Value) <> "" Then
                                'Verifica qual situação a empresa faz para Faltas
                                'relacionados a faixas de tempo de serviço sem grupo


                                If descFaixaPeriodoGrupo = "P" Then
                                    ' Falta without a group: "P" counts the days as lost and "S"
                                    ' as suspended. Any other value, including an empty string,
                                    ' leaves both answers as NÃO.
                                    locNrDiasPerdeFaltas = locNrDiasPerdeFaltas + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 84)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 106)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 106)
                                End If

                                If descFaixaPeriodoGrupo = "S" Then
                                    locNrDiasSuspende = locNrDiasSuspende + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 100)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 113)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 113)
                                End If

                            End If

                            ' When none of the three configurations is filled, the row goes out
                            ' without the perde and suspende fields.
                            supImprimeLinha(locLinha)

                            ' Cleared so the next motivo starts from zero days.
                            LocNrDias = 0
                            locRs.MoveNext()
                        Loop

                        'imprime linha total apenas quando ocorre Afastamentos
                        If locMovTempoServico Then
                            ' The separator depends only on the section flag, so it prints even
                            ' when the afastamento query returned no rows.
                            supMontaLinha(locLinha, "      -------------  --------------                    ", 51, "E", 69)
                            supImprimeLinha(locLinha)
                        End If

                        If locMovTempoServico Then
                            ' Totals go under DIAS PERDIDOS (84) and DIAS SUSPENSOS (100) only
                            ' when non-zero. For example, rows of 3 and 2 perde days plus 4
                            ' suspende days give 5 and 4, and if both totals are 0 the line is not
                            ' printed.
                            If locNrDiasPerdeFaltas > 0 Then
                                supMontaLinha(locLinha, (locNrDiasPerdeFaltas), 4, "D", 84)
                            End If
                            If locNrDiasSuspende > 0 Then
                                supMontaLinha(locLinha, (locNrDiasSuspende), 4, "D", 100)
                            End If

                            If locNrDiasPerdeFaltas > 0 Or locNrDiasSuspende > 0 Then
                                supImprimeLinha(locLinha)
                            End If
                            ' Reset so that the reincidência block below is totalled separately
                            ' from the afastamentos.
                            locNrDiasPerdeFaltas = 0
                            locNrDiasSuspende = 0
                            lotAfastamentosFaltas = 0
                        End If
                        locSqlIntervalo = "A"


                        glbSQL = "SELECT distinct CdMotivo, dsSituacao, cdFaixa FROM HistoricoFaixaTempoFaltaAfast"
                        ' "<>" selects every situation except "A". Rows with a null DsSituacao are
                        ' left out, because a comparison with null is not true in SQL.
                        glbSQL = glbSQL & " WHERE DsSituacao <> " & Chr(34) & supDuplicaAspas(locSqlIntervalo) & Chr(34)
                        glbSQL = glbSQL & " AND CdMatricula = " & Val(SelecaoFuncionario.Matricula)
                        glbSQL = glbSQL & " AND SqContrato = " & Val(CType(mskSqContrato, ISUControl).Text)
                        glbSQL = glbSQL & " AND DtInicioPeriodo = #" & VB6Methods.Format6(locMatriculaReferencia, _
                        "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND CdFaixa = " & Val(LocMovimentoTempoServico(locContador).campo5)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locRsReincidencias) Then Exit Sub

                        LocNrHoras = 0
                        Do Until locRsReincidencias.EOF
                            ' Marks that this movement has reincidências, which enables the
                            ' separator after the loop.
                            locPossuiDiasSuspensao = True

                            RetornaInformacoesAfastamentosTempoServico(
                                locMatriculaReferencia,
                                locRsReincidencias("CdMotivo").Value,
                                False,
                                locRsReincidencias("cdFaixa").Value)

                            ' This spacer appears only before the first tempo de serviço
                            ' reincidência of the whole report, because the flag is cleared only
                            ' before the férias section.
                            If locImprimeLinhaBranco = False Then

                                supImprimeLinha(locLinha)
                                locImprimeLinhaBranco = True
                            End If

                            locAusencia = RetornaDescriçãoAusencia(locRsReincidencias("CdMotivo").Value)
                            locNomeAusencia = locRsReincidencias("CdMotivo").Value & " - " & locAusencia
                            descFaixaPeriodoGrupo = RetornaSePerdeOuSuspende(locMatriculaReferencia, locRsReincidencias("cdFaixa").Value)

                            supMontaLinha(locLinha, LocDtInicialAfasFal & " - " & LocDtFinalAfastFal, 25, "E", 1)

                            ' The full motivo text goes into a 32-wide field without the padding
                            ' used for afastamentos.
                            supMontaLinha(locLinha, (locRsReincidencias("CdMotivo").Value & " - " & locAusencia), 32, "E", 27)
                            supMontaLinha(locLinha, LocNrDias, 4, "D", 59)
                            supMontaLinha(locLinha, LocNrHoras, 7, "D", 64)
                            lotAfastamentosFaltas = lotAfastamentosFaltas + LocNrHoras


                            'verifica se o periodo em questão possui grupo e item
                            If Trim(SnpTempoServico("dsFaixaTempoGrupoItem").Value) <> "" Then
                                'Se possuir grupo o sistema pesquisa na tblGrupoFaixaTempoItem se na faixa informada
                                'a instituição perde o período integral para a falta integral, parcialmente ou não perde nada

                                If SnpTempoServico("inPerdePeriodoGrupo").Value = -1 Then
                                    ' Same group rule as for afastamentos: -1 counts the days as
                                    ' lost, and any other value counts them as suspended.
                                    locNrDiasPerdeFaltas = locNrDiasPerdeFaltas + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 84)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 106)
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 113)
                                Else
                                    locNrDiasSuspende = locNrDiasSuspende + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 100)
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 106)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 113)
                                End If

                            ElseIf Trim(SnpTempoServico("dsFaixaTempoAfast").Value) <> "" Then
                                Dim situacaoLicencaEmpresa() As String = VB6Methods.Split6(CStr(SnpTempoServico("dsFaixaTempoAfast").Value), "@", -1, CompareMethod.Binary)
                                ' In this loop the afastamento-configured branch decides by
                                ' descFaixaPeriodoGrupo, like the falta branch. It does not use
                                ' the split positions 2 and 3 used in the afastamento loop above.
                                If descFaixaPeriodoGrupo = "P" Then
                                    locNrDiasPerdeFaltas = locNrDiasPerdeFaltas + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 84)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 106)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 106)
                                End If

                                If descFaixaPeriodoGrupo = "S" Then
                                    locNrDiasSuspende = locNrDiasSuspende + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 100)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 113)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 113)
                                End If

                            ElseIf Trim(SnpTempoServico("dsFaixaTempoFalta").Value) <> "" Then
                                Dim situacaoFaltaEmpresa() As String = VB6Methods.Split6(CStr(SnpTempoServico("dsFaixaTempoFalta").Value), "@", -1, CompareMethod.Binary)
                                ' "P" or "S" from RetornaSePerdeOuSuspende fills one column, and
                                ' any other value prints NÃO in both.
                                If descFaixaPeriodoGrupo = "P" Then
                                    locNrDiasPerdeFaltas = locNrDiasPerdeFaltas + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 84)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 106)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 106)
                                End If

                                If descFaixaPeriodoGrupo = "S" Then
                                    locNrDiasSuspende = locNrDiasSuspende + LocNrDias
                                    supMontaLinha(locLinha, LocNrDias, 4, "D", 100)
                                    supMontaLinha(locLinha, "SIM", 4, "E", 113)
                                Else
                                    supMontaLinha(locLinha, "NÃO", 4, "E", 113)
                                End If

                            End If

                            supImprimeLinha(locLinha)

                            ' Days are cleared per row so that a motivo whose helper sets nothing
                            ' does not repeat the previous count.
                            LocNrDias = 0
                            locRsReincidencias.MoveNext()
                        Loop

                        'imprime linha total apenas quando ocorre reincidencias
                        If locPossuiDiasSuspensao Then
                            ' The separator appears only when at least one reincidência row was
                            ' printed.
                            supMontaLinha(locLinha, "      -------------  --------------                    ", 51, "E", 69)
                            supImprimeLinha(locLinha)
                        End If

                        If locMovTempoServico Then
                            ' Reincidência totals use the same rule as the afastamento totals: a
                            ' value appears only when non-zero, and the line appears only when
                            ' either value is.
                            If locNrDiasPerdeFaltas > 0 Then
                                supMontaLinha(locLinha, (locNrDiasPerdeFaltas), 4, "D", 84)
                            End If
                            If locNrDiasSuspende > 0 Then
                                supMontaLinha(locLinha, (locNrDiasSuspende), 4, "D", 100)
                            End If
                            If locNrDiasPerdeFaltas > 0 Or locNrDiasSuspende > 0 Then
                                supImprimeLinha(locLinha)
                            End If
                            locNrDiasPerdeFaltas = 0
                            locNrDiasSuspende = 0
                            lotAfastamentosFaltas = 0
                            ' Clearing the flag lets the next movement decide its own separator.
                            locPossuiDiasSuspensao = False
                        End If
                    End If
                End If
            Next locContador

            If locMovTempoServico Then
                ' Full-width rule closing the tempo de serviço section, printed only when the
                ' section had records.
                supMontaLinha(locLinha, "------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
                supImprimeLinha(locLinha)
            End If

            ' Shared counters are cleared before férias so that the tempo de serviço values do not
            ' carry into the first férias row.
            locImprimeLinhaBranco = False
            LocNrHoras = 0
            LocNrDias = 0
            'verifica se o movimento de férias possuirá faltas e afastamentos aquisitivos
            For locContador = 1 To LocContadorFerias
                ' For férias, the period is identified by campo2 only, with no faixa involved.
                If LocMovimentoFerias(locContador).campo1 = "1" Then
                    locMatriculaReferencia = LocMovimentoFerias(locContador).campo2
                    'Verifica se o movimento possui faltas ou afastamentos
                    If VerificasePossuiFaltasAfastFerias(SelecaoFuncionario.Matricula, _
                        SelecaoFuncionario.Contrato, _
                        locMatriculaReferencia) Then
                        locMovFerias = True
                        Exit For
                    Else
                        locMovFerias = False
                    End If

                End If
            Next locContador

            ' The férias header prints once if any selected movement has faltas or afastamentos.
            If locMovFerias Then
                'cria cabeçalho imprime o cabeçalho indicando o movimento de Férias
                CriaCabecalhoFerias()
            End If

            'imprime faltas e frações. 
            For locContador = 1 To LocContadorFerias
                If LocMovimentoFerias(locContador).campo1 = "1" Then
                    locMatriculaReferencia = LocMovimentoFerias(locContador).campo2
                    'se o movimento possuir faltas ou afastamentos seleciona e imprime os dados
                    VerificasePossuiFaltasAfastFerias(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, locMatriculaReferencia)
                    ' The check is repeated with its result ignored because it repositions
                    ' SnpAfastFaltas on this movement's period. When the recordset is at EOF, the
                    ' summary and heading are skipped, but the motivo queries still run.
                    If Not SnpAfastFaltas.EOF Then

                        'Verifica quantos meses possui o periodo aquisitivo vigente
                        Dim qtMesesInstalacaoFerias As Short = RetornaQrMesesInstalacaoFerias(SnpAfastFaltas("cdTipoFerias").Value)
                        ' The month count shown comes from the férias type (cdTipoFerias), not
                        ' from the period dates.
                        supImprimeLinha(locLinha)
                        supMontaLinha(locLinha, SnpAfastFaltas("dtInicioPeriodo").Value & " - " & SnpAfastFaltas("dtFimPeriodo").Value, 25, "E", 1)

                        ' For example, 12 months and 30 acquired days print as "12 Meses
                        ' 30".
                        supMontaLinha(locLinha, qtMesesInstalacaoFerias & Space(1) & "Meses" & Space(8) & SnpAfastFaltas("NrDiasAdquiridos").Value, 20, "D", 33)
                        ' The padding assumes the value fits its width. A value longer than 7
                        ' characters makes the Space count negative, and Space rejects that with
                        ' an exception.
                        supMontaLinha(locLinha, SnpAfastFaltas("NrDiasFeriasDireito").Value & Space(7 - VB6Methods.Len6(CStr(SnpAfastFaltas("NrDiasFeriasDireito").Value))), 7, "D", 61)
                        ' The two numeric fields are added before conversion to text, so 3 + 2
                        ' gives "5", not "32".
                        locPerdeFerias = SnpAfastFaltas("nrDiasPerdeAfastamento").Value + SnpAfastFaltas("nrDiasPerdeAusencia").Value
                        supMontaLinha(locLinha, locPerdeFerias & Space(4 - VB6Methods.Len6(locPerdeFerias)), 4, "D", 71)
                        ' Days of férias and abono are added, so 20 + 10 prints as 30.
                        locFeriasCalc = SnpAfastFaltas("NrDiasFeriasCalculadas").Value + SnpAfastFaltas("NrDiasAbonoCalculadas").Value
                        supMontaLinha(locLinha, locFeriasCalc & Space(4 - VB6Methods.Len6(locFeriasCalc)), 4, "D", 84)
                        supMontaLinha(locLinha, SnpAfastFaltas("NrDiasSaldoFeriasPeriodo").Value & Space(4 - VB6Methods.Len6(CStr(SnpAfastFaltas("NrDiasSaldoFeriasPeriodo").Value))), 4, "D", 90)
                        ' A null suspension date leaves the field blank instead of failing in the
                        ' length calculation.
                        If IsNull(SnpAfastFaltas("DtInicioSuspensao").Value) Then
                            supMontaLinha(locLinha, "", 10, "E", 103)
                        Else
                            supMontaLinha(locLinha, SnpAfastFaltas("DtInicioSuspensao").Value & Space(10 - VB6Methods.Len6(CStr(SnpAfastFaltas("DtInicioSuspensao").Value))), 10, "E", 103)

                        End If
                        ' A null end of period likewise prints as blank.
                        If IsNull(SnpAfastFaltas("dtFimPeriodo").Value) Then
                            supMontaLinha(locLinha, "", 10, "E", 121)
                        Else
                            supMontaLinha(locLinha, SnpAfastFaltas("dtFimPeriodo").Value & Space(10 - VB6Methods.Len6(CStr(SnpAfastFaltas("dtFimPeriodo").Value))), 10, "E", 123)

                        End If
                        supImprimeLinha(locLinha)


                        ' Blank line, then the férias motivo heading, whose DIAS column starts at
                        ' 55 instead of 59.
                        locLinhaBranco = ""
                        supImprimeLinha(locLinhaBranco)
                        supMontaLinha(locLinha, "FALTAS E AFASTAMENTOS     MOTIVO                      DIAS   HORAS    DIAS PERDIDOS  DIAS SUSPENSOS  PERDE  SUSPENDE ", 132, "E", 1)
                        supImprimeLinha(locLinha)
                    End If
                    'imprime faltas e frações. 
                    locSqlIntervalo = "A"
                    ' Férias reincidências come first, read from PeriodoAquisicaoFaltaAfast and
                    ' matched only by employee, contract and period start.
                    glbSQL = "SELECT distinct CdMotivo, dsSituacao FROM PeriodoAquisicaoFaltaAfast"
                    glbSQL = glbSQL & " WHERE DsSituacao <> " & Chr(34) & supDuplicaAspas(locSqlIntervalo) & Chr(34)
                    glbSQL = glbSQL & " AND CdMatricula = " & Val(SelecaoFuncionario.Matricula)
                    glbSQL = glbSQL & " AND SqContrato = " & SelecaoFuncionario.Contrato
                    glbSQL = glbSQL & " AND DtInicioPeriodo = #" & VB6Methods.Format6(locMatriculaReferencia, _
                    "mm/dd/yyyy", 0, 0) & "#"
                    ' If the recordset cannot be opened, the routine ends here and the report is
                    ' left unfinished.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locRsReincidencias) Then Exit Sub

                    Do Until locRsReincidencias.EOF
                        locPossuiDiasSuspensao = True

                        ' Loads the shared dates, days and hours for this ausência before they are
                        ' placed in the row.
                        RetornaInformacoesAFaltasFerias(
                            SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, locMatriculaReferencia, locRsReincidencias("CdMotivo").Value)
                        locAusencia = RetornaDescriçãoAusencia(locRsReincidencias("CdMotivo").Value)
                        locNomeAusencia = locRsReincidencias("CdMotivo").Value & " - " & locAusencia

                        supMontaLinha(locLinha, LocDtInicialAfasFal & " - " & LocDtFinalAfastFal, 25, "E", 1)
                        supMontaLinha(locLinha, (locRsReincidencias("CdMotivo").Value & " - " & locAusencia), 32, "E", 27)
                        ' Days are shown and added to the subtotal that feeds the perde or
                        ' suspende total.
                        supMontaLinha(locLinha, LocNrDias, 4, "D", 55)
                        locNrDiasAfas = locNrDiasAfas + LocNrDias

                        ' Hours are shown with one decimal, so 8 prints as 8.0.
                        supMontaLinha(locLinha, VB6Methods.Format6(LocNrHoras, "###0.0", 0, 0), 5, "D", 62)
                        lotAfastamentosFaltas = lotAfastamentosFaltas + LocNrHoras

                        'verifica se o servidor possuí permissão de afastamento da sua faixa, sem grupo
                        If SnpAfastFaltas("inPerdeFerias").Value = "S" Then
                            ' Perde and suspende come from the period-level flags inPerdeFerias
                            ' and inSuspendeFerias ("S" means SIM). Every motivo row of the period
                            ' therefore gets the same answers, and both can be SIM.
                            supMontaLinha(locLinha, "SIM", 3, "D", 102)
                            supMontaLinha(locLinha, LocNrDias, 4, "D", 80)
                        Else
                            supMontaLinha(locLinha, "NÃO", 3, "D", 102)
                        End If

                        If SnpAfastFaltas("inSuspendeFerias").Value = "S" Then
                            supMontaLinha(locLinha, "SIM", 3, "D", 109)
                            supMontaLinha(locLinha, LocNrDias, 4, "D", 96)

                        Else
                            supMontaLinha(locLinha, "NÃO", 3, "D", 109)
                        End If

                        supImprimeLinha(locLinha)
                        locRsReincidencias.MoveNext()
                        ' LocNrDias is cleared after MoveNext, still before the next row is
                        ' loaded.
                        LocNrDias = 0
                    Loop

                    If locPossuiDiasSuspensao Then
                        ' Separator printed only if the period had at least one reincidência row.
                        supMontaLinha(locLinha, " -------------  --------------                     ", 51, "E", 70)
                        supImprimeLinha(locLinha)
                    End If

                    ' Subtotal of the reincidência days under the perde and/or suspende columns,
                    ' as the period flags decide. The counters are then cleared so the
                    ' afastamentos start from zero.
                    If locMovFerias Then
                        If SnpAfastFaltas("inPerdeFerias").Value = "S" Then
                            supMontaLinha(locLinha, locNrDiasAfas, 4, "D", 80)
                        End If

                        If SnpAfastFaltas("inSuspendeFerias").Value = "S" Then
                            supMontaLinha(locLinha, locNrDiasAfas, 4, "D", 96)
                        End If
                        supImprimeLinha(locLinha)

                        LocNrHoras = 0
                        LocNrDias = 0
                        locNrDiasAfas = 0
                        locPossuiDiasSuspensao = False
                        supImprimeLinha(locLinha)
                    End If


                    'Imprime Afastamentos
                    locSqlIntervalo = "A"
                    ' Then the férias afastamentos for the same period, with DsSituacao equal to
                    ' "A".
                    glbSQL = "SELECT distinct CdMotivo, dsSituacao FROM PeriodoAquisicaoFaltaAfast"
                    glbSQL = glbSQL & " WHERE DsSituacao = " & Chr(34) & supDuplicaAspas(locSqlIntervalo) & Chr(34)
                    glbSQL = glbSQL & " AND CdMatricula = " & Val(SelecaoFuncionario.Matricula)
                    glbSQL = glbSQL & " AND SqContrato = " & SelecaoFuncionario.Contrato
                    glbSQL = glbSQL & " AND DtInicioPeriodo = #" & VB6Methods.Format6(locMatriculaReferencia, _
                    "mm/dd/yyyy", 0, 0) & "#"
                    ' If the recordset cannot be opened, the routine ends here.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locRs) Then Exit Sub
                    Do Until locRs.EOF
                        ' Loads the shared dates, days and hours of this afastamento motivo.
                        RetornaInformacoesAfastamentosFerias(
                        SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, locMatriculaReferencia, locRs("CdMotivo").Value)
                        locAfastamento = RetornaDescriçãoMotivoAfastamento(locRs("CdMotivo").Value)
                        locNomeAfastamento = locRs("CdMotivo").Value & " - " & locAfastamento

                        'IMPRIME DADOS DO AFASTAMENTO
                        supMontaLinha(locLinha, LocDtInicialAfasFal & " - " & LocDtFinalAfastFal, 25, "E", 1)
                        supMontaLinha(locLinha, (locRs("CdMotivo").Value & " - " & locAfastamento), 32, "E", 27)
                        supMontaLinha(locLinha, LocNrDias, 4, "D", 55)
                        ' These days are not cleared at the end of the movement, so they feed the
                        ' section total printed after the loop.
                        locNrDiasAfas = locNrDiasAfas + LocNrDias

                        supMontaLinha(locLinha, VB6Methods.Format6(LocNrHoras, "###0.0", 0, 0), 5, "D", 62)
                        lotAfastamentosFaltas = lotAfastamentosFaltas + LocNrHoras

                        'verifica se o servidor possuí permissão de afastamento da sua faixa, sem grupo
                        If SnpAfastFaltas("inPerdeFerias").Value = "S" Then
                            ' Same period-level flag rule as for the reincidência rows.
                            supMontaLinha(locLinha, "SIM", 3, "D", 102)
                            supMontaLinha(locLinha, LocNrDias, 4, "D", 80)
                        Else
                            supMontaLinha(locLinha, "NÃO", 3, "D", 102)
                        End If

                        If SnpAfastFaltas("inSuspendeFerias").Value = "S" Then
                            supMontaLinha(locLinha, "SIM", 3, "D", 109)
                            supMontaLinha(locLinha, LocNrDias, 4, "D", 96)

                        Else
                            supMontaLinha(locLinha, "NÃO", 3, "D", 109)
                        End If

                        ' Days are cleared before printing, after they were already placed in the
                        ' row.
                        LocNrDias = 0
                        supImprimeLinha(locLinha)

                        locRs.MoveNext()
                    Loop
                End If
            Next locContador


            'imprime linha total apenas quando ocorre Afastamentos
            If locMovFerias Then
                ' The section's closing total uses locNrDiasAfas as accumulated since its last
                ' reset, and the flags of SnpAfastFaltas as last positioned by
                ' VerificasePossuiFaltasAfastFerias in the loop.
                supMontaLinha(locLinha, " -------------  --------------                     ", 51, "E", 70)
                supImprimeLinha(locLinha)
            End If

            If locMovFerias Then
                If SnpAfastFaltas("inPerdeFerias").Value = "S" Then
                    supMontaLinha(locLinha, locNrDiasAfas, 4, "D", 80)
                End If

                If SnpAfastFaltas("inSuspendeFerias").Value = "S" Then
                    supMontaLinha(locLinha, locNrDiasAfas, 4, "D", 96)
                End If

                supImprimeLinha(locLinha)
                ' Cleared so that the 13º section starts from zero.
                LocNrHoras = 0
                LocNrDias = 0
            End If

            'imprime faltas e frações de 13º

            For locContador = 1 To LocContador13
                ' This scan has no Exit For, so the flag reflects the last selected 13º movement,
                ' not any of them.
                If LocMovimentoDecimo(locContador).campo1 = "1" Then
                    ' Takes the text from character 7 onward, so a campo2 in dd/mm/yyyy form
                    ' yields its four-digit year, which is then converted to Short.
                    locNrAno13S = Mid(LocMovimentoDecimo(locContador).campo2, 7)
                    If VerificasePossuiFaltasAfast13(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, locNrAno13S) Then
                        locMov13 = True
                    Else
                        locMov13 = False
                    End If
                End If
            Next locContador


            ' The 13º header prints once when the last selected movement has records.
            If locMov13 Then
                'cria cabeçalho imprime o cabeçalho indicando o movimento de Décimo Terceiro
                CriaCabecalhoDecimoTerceiro()
            End If

            'imprime faltas e frações. 
            For locContador = 1 To LocContador13
                If LocMovimentoDecimo(locContador).campo1 = "1" Then
                    locNrAno13S = Mid(LocMovimentoDecimo(locContador).campo2, 7)

                    ' The call repositions SnpAfastFaltas on this year's period. Its result is not
                    ' used here.
                    VerificasePossuiFaltasAfast13(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, locNrAno13S)
                    locQrDivisao = VerificasePossuiPeriodo13SPArcelas(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, locNrAno13S)
                    If Not SnpAfastFaltas.EOF Then

                        ' Saldo equals the period's avos minus the parcelas, so 12 avos with 2
                        ' parcelas gives 10. It goes negative if the parcelas exceed the avos.
                        locNrAvosSaldo = (SnpAfastFaltas("nrAvosPeriodo").Value - locQrDivisao)
                        ' The advance value is printed as returned, at column 104, without
                        ' formatting.
                        locVlAdtoDecimoTerceiro = RetornaValorAdtoDecimoTerceiro(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato)

                        supMontaLinha(locLinha, SnpAfastFaltas("dtInicioPeriodo").Value & " - " & SnpAfastFaltas("dtFimPeriodo").Value, 30, "E", 1)
                        supMontaLinha(locLinha, SnpAfastFaltas("nrAvosPeriodo").Value & " Meses" & Space(10), 8, "E", 34)
                        ' NrAvosTrabalhados is printed in two fields, at 49 with padding and at
                        ' 60.
                        supMontaLinha(locLinha, SnpAfastFaltas("NrAvosTrabalhados").Value & Space(10), 18, "D", 49)
                        supMontaLinha(locLinha, SnpAfastFaltas("NrAvosTrabalhados").Value, 8, "D", 60)
                        supMontaLinha(locLinha, SnpAfastFaltas("NrAvosPerdidos").Value, 8, "D", 72)
                        supMontaLinha(locLinha, locNrAvosSaldo, 8, "D", 81)
                        supMontaLinha(locLinha, locVlAdtoDecimoTerceiro, 12, "E", 104)

                        supImprimeLinha(locLinha)
                        ' Caption over the twelve month columns that start at 71.
                        supMontaLinha(locLinha, "*----------- DIAS PERDIDOS POR MÊS -----------*", 50, "E", 75)
                        supImprimeLinha(locLinha)
                        supMontaLinha(locLinha, "FALTAS E AFASTAMENTOS     MOTIVO                        DIAS  HORAS  JAN  FEV  MAR  ABR  MAI  JUN  JUL  AGO  SET  OUT  NOV  DEZ", 132, "E", 1)
                        supImprimeLinha(locLinha)
                    End If

                    ' Runs before each block whose ...Tl month totals are printed after that
                    ' block.
                    subInicializaVariaveisTotal()

                    'Imprime Afastamentos
                    locSqlIntervalo = "A"

                    ' 13º afastamentos are matched by NrAnoPeriodo instead of a start date.
                    glbSQL = "SELECT distinct CdMotivo, dsSituacao FROM Periodo13SAquisicaoFaltaAfast"
                    glbSQL = glbSQL & " WHERE DsSituacao = " & Chr(34) & supDuplicaAspas(locSqlIntervalo) & Chr(34)
                    glbSQL = glbSQL & " AND CdMatricula = " & Val(SelecaoFuncionario.Matricula)
                    glbSQL = glbSQL & " AND SqContrato = " & SelecaoFuncionario.Contrato
                    glbSQL = glbSQL & " AND NrAnoPeriodo = " & locNrAno13S
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locRs) Then Exit Sub
                    Do Until locRs.EOF

                        ' Besides dates, days and hours, this loads LocDiasJan through LocDiasDez
                        ' for the month columns.
                        RetornaInformacoesAfastamentos13(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato,
                        locNrAno13S, locRs("CdMotivo").Value)
                        locAfastamento = RetornaDescriçãoMotivoAfastamento(locRs("CdMotivo").Value)
                        locNomeAfastamento = locRs("CdMotivo").Value & " - " & locAfastamento

                        'IMPRIME DADOS DO AFASTAMENTO
                        supMontaLinha(locLinha, LocDtInicialAfasFal & " - " & LocDtFinalAfastFal, 25, "E", 1)
                        ' Mid caps the length at 20, so the padding count never goes negative.
                        supMontaLinha(locLinha, (locNomeAfastamento & Space(20 - VB6Methods.Len6(Mid(locNomeAfastamento, 1, 20)))), 25, "E", 27)
                        supMontaLinha(locLinha, LocNrDias, 5, "D", 56)
                        supMontaLinha(locLinha, LocNrHoras, 4, "D", 64)
                        ' Each call packs two months, the first padded to 6 characters and the
                        ' second to 5. For example, Jan 2 and Feb 0 give "2     0    ". The calls
                        ' at 71, 81 … 121 follow the JAN to DEZ heading.
                        supMontaLinha(locLinha, LocDiasJan & Space(6 - VB6Methods.Len6(LocDiasJan)) & _
                                      LocDiasFev & Space(5 - VB6Methods.Len6(LocDiasFev)), 10, "D", 71)
                        supMontaLinha(locLinha, LocDiasMar & Space(6 - VB6Methods.Len6(LocDiasMar)) & _
                                      LocDiasAbr & Space(5 - VB6Methods.Len6(LocDiasAbr)), 10, "D", 81)
                        supMontaLinha(locLinha, LocDiasMai & Space(6 - VB6Methods.Len6(LocDiasMai)) & _
                                      LocDiasJun & Space(5 - VB6Methods.Len6(LocDiasJun)), 10, "D", 91)
                        supMontaLinha(locLinha, LocDiasJul & Space(6 - VB6Methods.Len6(LocDiasJul)) & _
                                      LocDiasAgo & Space(5 - VB6Methods.Len6(LocDiasAgo)), 10, "D", 101)
                        supMontaLinha(locLinha, LocDiasSet & Space(6 - VB6Methods.Len6(LocDiasSet)) & _
                                      LocDiasOut & Space(5 - VB6Methods.Len6(LocDiasOut)), 10, "D", 111)
                        supMontaLinha(locLinha, LocDiasNov & Space(6 - VB6Methods.Len6(LocDiasNov)) & _
                                      LocDiasDez & Space(5 - VB6Methods.Len6(LocDiasDez)), 10, "D", 121)
                        supImprimeLinha(locLinha)

                        locRs.MoveNext()
                    Loop
                    ' In this block the separator and month totals print even when there were no
                    ' afastamento rows.
                    supMontaLinha(locLinha, "---  ---  ---  ---  ---  ---  ---  ---  ---  ---  ---  ---", 58, "E", 70)

                    supImprimeLinha(locLinha)
                    supMontaLinha(locLinha, LocDiasJanTl & Space(6 - VB6Methods.Len6(LocDiasJanTl)) & _
                    LocDiasFevTl & Space(5 - VB6Methods.Len6(LocDiasFevTl)), 10, "D", 71)
                    supMontaLinha(locLinha, LocDiasMarTl & Space(6 - VB6Methods.Len6(LocDiasMarTl)) & _
                    LocDiasAbrTl & Space(5 - VB6Methods.Len6(LocDiasAbrTl)), 10, "D", 81)
                    supMontaLinha(locLinha, LocDiasMaiTl & Space(6 - VB6Methods.Len6(LocDiasMaiTl)) & _
                    LocDiasJunTl & Space(5 - VB6Methods.Len6(LocDiasJunTl)), 10, "D", 91)
                    supMontaLinha(locLinha, LocDiasJulTl & Space(6 - VB6Methods.Len6(LocDiasJulTl)) & _
                    LocDiasAgoTl & Space(5 - VB6Methods.Len6(LocDiasAgoTl)), 10, "D", 101)
                    supMontaLinha(locLinha, LocDiasSetTl & Space(6 - VB6Methods.Len6(LocDiasSetTl)) & _
                    LocDiasOutTl & Space(5 - VB6Methods.Len6(LocDiasOutTl)), 10, "D", 111)
                    supMontaLinha(locLinha, LocDiasNovTl & Space(6 - VB6Methods.Len6(LocDiasNovTl)) & _
                    LocDiasDezTl & Space(5 - VB6Methods.Len6(LocDiasDezTl)), 10, "D", 121)

                    supImprimeLinha(locLinha)
                    supImprimeLinha(locLinha)
                    ' The recordset is closed here because it is reopened for the next movement.
                    locRs.Close()

                    ' Runs again so the reincidência totals do not include the afastamento month
                    ' days.
                    subInicializaVariaveisTotal()

                    'Imprime Reincidências
                    locSqlIntervalo = "A"

                    ' Ausências or reincidências of the 13º year, meaning every situation except
                    ' "A".
                    glbSQL = "SELECT distinct CdMotivo, dsSituacao FROM Periodo13SAquisicaoFaltaAfast"
                    glbSQL = glbSQL & " WHERE DsSituacao <> " & Chr(34) & supDuplicaAspas(locSqlIntervalo) & Chr(34)
                    glbSQL = glbSQL & " AND CdMatricula = " & Val(SelecaoFuncionario.Matricula)
                    glbSQL = glbSQL & " AND SqContrato = " & SelecaoFuncionario.Contrato
                    glbSQL = glbSQL & " AND NrAnoPeriodo = " & locNrAno13S
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, locRsReincidencias) Then Exit Sub
                    Do Until locRsReincidencias.EOF

                        ' Loads the shared dates, days, hours and month values of this ausência.
                        RetornaInformacoesAFaltas13(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, locNrAno13S, locRsReincidencias("CdMotivo").Value)

                        locAusencia = RetornaDescriçãoAusencia(locRsReincidencias("CdMotivo").Value)
                        locNomeAusencia = locRsReincidencias("CdMotivo").Value & " - " & locAusencia

                        'IMPRIME DADOS DA AUSÊNCIA
                        supMontaLinha(locLinha, LocDtInicialAfasFal & " - " & LocDtFinalAfastFal, 25, "E", 1)
                        supMontaLinha(locLinha, (locNomeAusencia & Space(20 - VB6Methods.Len6(Mid(locNomeAusencia, 1, 20)))), 20, "E", 27)
                        supMontaLinha(locLinha, LocNrDias, 5, "D", 56)
                        supMontaLinha(locLinha, LocNrHoras, 4, "D", 64)
                        supMontaLinha(locLinha, LocDiasJan & Space(6 - VB6Methods.Len6(LocDiasJan)) & _
                                      LocDiasFev & Space(5 - VB6Methods.Len6(LocDiasFev)), 10, "D", 71)
                        supMontaLinha(locLinha, LocDiasMar & Space(6 - VB6Methods.Len6(LocDiasMar)) & _
                                      LocDiasAbr & Space(5 - VB6Methods.Len6(LocDiasAbr)), 10, "D", 81)
                        supMontaLinha(locLinha, LocDiasMai & Space(6 - VB6Methods.Len6(LocDiasMai)) & _
                                      LocDiasJun & Space(5 - VB6Methods.Len6(LocDiasJun)), 10, "D", 91)
                        supMontaLinha(locLinha, LocDiasJul & Space(6 - VB6Methods.Len6(LocDiasJul)) & _
                                      LocDiasAgo & Space(5 - VB6Methods.Len6(LocDiasAgo)), 10, "D", 101)
                        supMontaLinha(locLinha, LocDiasSet & Space(6 - VB6Methods.Len6(LocDiasSet)) & _
                                      LocDiasOut & Space(5 - VB6Methods.Len6(LocDiasOut)), 10, "D", 111)
                        supMontaLinha(locLinha, LocDiasNov & Space(6 - VB6Methods.Len6(LocDiasNov)) & _
                                      LocDiasDez & Space(5 - VB6Methods.Len6(LocDiasDez)), 10, "D", 121)
                        supImprimeLinha(locLinha)

                        locRsReincidencias.MoveNext()
                        ' Set once any row prints. The flag is not declared in this routine and is
                        ' not cleared here, so once it is True the totals of later movements print
                        ' too.
                        locImprimeTotal = True
                    Loop


                    ' Month totals for the ausências, printed in the same paired layout as the
                    ' rows.
                    If locImprimeTotal Then
                        supMontaLinha(locLinha, "---  ---  ---  ---  ---  ---  ---  ---  ---  ---  ---  ---", 58, "E", 70)
                        supImprimeLinha(locLinha)
                        supMontaLinha(locLinha, LocDiasJanTl & Space(6 - VB6Methods.Len6(LocDiasJanTl)) & _
                        LocDiasFevTl & Space(5 - VB6Methods.Len6(LocDiasFevTl)), 10, "D", 71)
                        supMontaLinha(locLinha, LocDiasMarTl & Space(6 - VB6Methods.Len6(LocDiasMarTl)) & _
                        LocDiasAbrTl & Space(5 - VB6Methods.Len6(LocDiasAbrTl)), 10, "D", 81)
                        supMontaLinha(locLinha, LocDiasMaiTl & Space(6 - VB6Methods.Len6(LocDiasMaiTl)) & _
                        LocDiasJunTl & Space(5 - VB6Methods.Len6(LocDiasJunTl)), 10, "D", 91)
                        supMontaLinha(locLinha, LocDiasJulTl & Space(6 - VB6Methods.Len6(LocDiasJulTl)) & _
                        LocDiasAgoTl & Space(5 - VB6Methods.Len6(LocDiasAgoTl)), 10, "D", 101)
                        supMontaLinha(locLinha, LocDiasSetTl & Space(6 - VB6Methods.Len6(LocDiasSetTl)) & _
                        LocDiasOutTl & Space(5 - VB6Methods.Len6(LocDiasOutTl)), 10, "D", 111)
                        supMontaLinha(locLinha, LocDiasNovTl & Space(6 - VB6Methods.Len6(LocDiasNovTl)) & _
                        LocDiasDezTl & Space(5 - VB6Methods.Len6(LocDiasDezTl)), 10, "D", 121)

                        supImprimeLinha(locLinha)
                        supImprimeLinha(locLinha)
                    End If

                    ' Closed before the next movement reopens it.
                    locRsReincidencias.Close()

                End If
            Next locContador


            ' Closing rule for the 13º section, driven by the last selected movement's check.
            If locMov13 Then
                supMontaLinha(locLinha, "------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
                supImprimeLinha(locLinha)
            End If

        End If
        ' Runs whether or not supInicializaRelatorio succeeded, but not after an early Exit Sub.
        supFinalizaRelatorio()
    End Sub


#End Region


End Class

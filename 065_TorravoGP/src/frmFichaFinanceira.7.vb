' Prints the employee section of the financial record report, and drives the form's process-type
' combo and its history grid. The grid trgHistorico is unbound: Fetch, FetchAttributes and
' FetchToolTip read each row from locArrayHeader, and CellAttributes reconfigures the value column
' for that row's field type. KeyPress and RowChange block typing on locked rows and move the
' cursor off rows that have jump targets, and ButtonClick opens a lookup whose choice comes back
' through glbItemSelect. Leaving the combo validates the key fields and loads the records, guarded
' by haExeculcaoEmAdamento. The changed-data checkbox reloads the records and sets
' locBloquearGrid, which the key handler reads.
Imports Torravo.GP.modRotinas
Imports SULibrary.modSULIB
Imports Torravo.GP.modComum
Imports SULibrary
Imports VBLibrary
Imports SULibrary.modSUTOOLTIP

Partial Public Class frmFichaFinanceira
    Inherits Torravo.GP.frmBase


    ''' <summary>
    ''' impressao do relatorio de empregado registro controlado
    ''' </summary>
    Private Sub ImprimeDadosEmpregadoRegCont()

        ' Prints the employee block as 132-column lines: a separator, a heading from
        ' locArrayHeader(8), and a line with name, registration/contract, CPF, admission and
        ' termination. It then adds lines built from the selected month's header and employee
        ' record (position and salary band, salary and employment link, bank details) and a title
        ' block chosen by glbSQL.
        Dim varCodigoCargo As String
        Dim varValorSalario As String
        Dim varValorFaixa As String
        Dim varVinculoEmpregaticio As String
        Dim varBancoContaCorrente As String

        ' These variables are passed to BuscaSalario, but afterwards only the nominal and
        ' contractual values are read to choose the printed salary.
        Dim varVlSalarioContratual, varVlNominalCalculo As Double
        Dim csUFPrZeReNu As Short

        Dim itHorast, itHoraSemana As Integer
        Dim csFator As Short, ctHora As Double, slrLabel As Short
        Dim ldVlAlimDataRef, ldVlTransDataRef As Double

        ' Each printed line starts as a buffer of 132 spaces that supMontaLinha fills field by
        ' field.
        locLinha = Space(132)
        '<COMP>-<MATRIC>/<CONTRATO>   <NOME>

        '-----------------------------------------------------------------
        'Linha separadora
        Dim varLinhaSeparadora As String

        ' A rule of dashes as wide as the report.
        varLinhaSeparadora = VB6Methods.String6(132, "-")
        supImprimeLinha(varLinhaSeparadora, "")

        supMontaLinha(locLinha, locArrayHeader(8).Descricao, 80, "E", 1)
        supImprimeLinha(locLinha, "<N>")

        '<CPF>                                       <DATAADMISSAO>        <RESCISAO>     
        locLinha = Space(132)

        ' The third argument is the field width and the last is the starting column: the name
        ' takes 54 columns from column 1, registration/contract starts at 57, CPF at 79, admission
        ' at 99 and termination at 116.
        supMontaLinha(locLinha, "Nome: " & txtNmFuncionario.Text, 54, "E", 1)
        ' The "@" placeholders lay the registration out as six characters, a hyphen and one more,
        ' e.g. "1234567" prints as "123456-7", with the contract number after a slash.
        supMontaLinha(locLinha, "Matr/Contr:" & VB6Methods.Format6(locCdMatricula, "@@@@@@-@", 0, 0) & "/" & mskSqContrato.Text, 23, "E", 57)
        ' Trimming both sides strips stored padding, so each label sits right against its value.
        supMontaLinha(locLinha, "CPF: " & LTrim(RTrim(locArrayHeader(1).Valor)), 19, "E", 79)
        supMontaLinha(locLinha, "Adm.: " & LTrim(RTrim(locArrayHeader(2).Valor)), 20, "E", 99)
        supMontaLinha(locLinha, "Resc.: " & LTrim(RTrim(locArrayHeader(3).Valor)), 17, "E", 116)

        supImprimeLinha(locLinha, "")
        
        locLinha = Space(132)

        'Busca dados passados
        glbSQL = "SELECT * FROM fichafinanceiraheader ffh, funcionario f"
        ' The header is joined to the employee table on both registration and contract, so only
        ' the contract being viewed matches; the values are written into the SQL text.
        glbSQL = glbSQL & " Where ffh.cdMatricula = f.cdMatricula and ffh.sqContrato = f.sqcontrato"
        ' funNumeroSQL reduces the text to an integer literal before it enters the SQL.
        glbSQL = glbSQL & " AND ffh.cdmatricula = " & funNumeroSQL(locCdMatricula)
        glbSQL = glbSQL & " AND ffh.sqcontrato = " & funNumeroSQL(mskSqContrato.Text)
        ' The competence is always the first day of the month shown in mskDtFicha, written
        ' month-first between # signs as a date literal.
        glbSQL = glbSQL & " AND ffh.dtcompetencia = #" & VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        'Redefine o SQL Corrente e a Conexao
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork)) Then
            'Erro ao capturar dados
        Else
            'CARGO
            '3-ANALISTA PROGRAMADOR (8  - 1)
            varCodigoCargo = snpWork("cdCargo").Value & "-" & LeituraCargo(snpWork("cdCargo").Value)
            ' "Cargo: " (7 characters) plus at most 33 characters fills the 40-column field
            ' exactly; Mid cuts longer descriptions.
            supMontaLinha(locLinha, "Cargo: " & Mid(varCodigoCargo, 1, 33), 40, "E", 1)

            'PEGAR DA ESTRUTURA/GRUPO SALARIAL
            'Passar: cdEstruturaSalarial
            If (IsNull(snpWork("cdEstruturaSalarial").Value)) Then
                ' With no salary structure on the record, the band lookup is still called with
                ' zeros and an empty string, so the reads below run either way. Its result goes
                ' into glbItemSelect, the same global that the grid lookups use.
                glbItemSelect = ProcuraSalarioFaixa(0, 0, 0, "")
            Else
                glbItemSelect = ProcuraSalarioFaixa(snpWork("cdEstruturaSalarial").Value _
                                                   , snpWork("cdGrupoFaixaSalarial").Value _
                                                   , snpWork("nrSequenciaFaixa").Value, "")
            End If

            ' supRetiraRetorno is read three times in a row: the first result is the structure
            ' code used to fetch the display mask, the second is formatted with that mask, and the
            ' third follows a hyphen. The order of these calls decides which value goes where.
            glbParametro = supRetiraRetorno()
            varValorFaixa = supEditaMascara(supRetiraRetorno, BuscaDescricao("SalarioEstrutura", glbParametro, "cdEstruturaSalarial", "dsMascara", "")) & "-"
            varValorFaixa = varValorFaixa & supRetiraRetorno
            ' 7 characters of "Faixa: " plus up to 35 of band text make 42, the width of this
            ' field starting at column 89.
            supMontaLinha(locLinha, "Faixa: " & Mid(varValorFaixa, 1, 35), 42, "E", 89)

            supImprimeLinha(locLinha, "")
            'Valor do salario
            If (VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0)) Then
                ' The dates are compared as YYYYMMDD strings, whose text order matches date order.
                ' A competence month before glbDtRef passes 1 and zeros in that part of the call;
                ' the current or a later month passes 0 and Nothing; the other arguments are the
                ' same in both branches.
                Call BuscaSalario(snpWork("cdMatricula").Value, snpWork("sqContrato").Value, snpWork("cdEscalaTrabalho").Value, 0 _
                                  , "01/" & mskDtFicha.FormattedText, varValorSalario, varVlSalarioContratual, varVlNominalCalculo _
                                  , csFator, csUFPrZeReNu, ctHora, slrLabel, glbSlrFixoFaixaMes, 1, 0, 0, 0, itHorast, itHoraSemana _
                                  , ldVlAlimDataRef, ldVlTransDataRef)

            Else
                Call BuscaSalario(snpWork("cdMatricula").Value, snpWork("sqContrato").Value, snpWork("cdEscalaTrabalho").Value, 0 _
                                  , "01/" & mskDtFicha.FormattedText, varValorSalario, varVlSalarioContratual, varVlNominalCalculo _
                                  , csFator, csUFPrZeReNu, ctHora, slrLabel, glbSlrFixoFaixaMes, 0, Nothing, 0, 0, itHorast, itHoraSemana _
                                  , ldVlAlimDataRef, ldVlTransDataRef)
            End If

            ' The nominal calculation value wins when it is positive; zero or negative falls back
            ' to the contractual salary. E.g. nominal 0 and contractual 2500 prints 2500 with two
            ' decimals.
            If varVlNominalCalculo > 0 Then
                varValorSalario = varVlNominalCalculo
            Else
                varValorSalario = varVlSalarioContratual
            End If
            
            varValorSalario = funFormataValor(varValorSalario, 2)
            'Set Salário
            supMontaLinha(locLinha, "Valor do Salário: " & varValorSalario, 27, "E", 1)

            'Vínculo Empregatício
            varVinculoEmpregaticio = snpWork("cdVinculoEmpregaticio").Value & "-" & BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
            ' "Vínculo na Empresa: " is 20 characters, leaving 27 of the 47 columns for code and
            ' description. The field starts at 32, just after the 27-column salary field.
            supMontaLinha(locLinha, "Vínculo na Empresa: " & varVinculoEmpregaticio, 47, "E", 32)

            supImprimeLinha(locLinha, "")

            ' Bank, agency and account each print as number-name or number-digit, separated by " /
            ' "; the bank name comes from the Banco table and the agency name from LeituraAgencia.
            varBancoContaCorrente = snpWork("NrBancoContaCorrente").Value _
                                    & "-" & BuscaDescricao("Banco", snpWork("NrBancoContaCorrente").Value, "nrBanco", "NmBanco", "") _
                                     & " / " _
                                     & snpWork("NrAgenciaContaCorrente").Value _
                                     & "-" & LeituraAgencia(snpWork("NrBancoContaCorrente").Value, snpWork("NrAgenciaContaCorrente").Value) _
                                     & " / " _
                                     & snpWork("NrContaCorrente").Value _
                                     & "-" & snpWork("dgContaCorrente").Value

            supMontaLinha(locLinha, "Banco/Agência/Conta Corrente: " & varBancoContaCorrente, 132, "E", 1)
            ' The recordset is closed only after its last field has been read; closing it earlier
            ' would break the reads above.
            snpWork.Close()

            supImprimeLinha(locLinha, "")

            supImprimeLinha(locLinha, "")


            'Linha separadora
            varLinhaSeparadora = VB6Methods.String6(132, "-")
            supImprimeLinha(varLinhaSeparadora, "")

            ' The title block depends on what glbSQL holds at this point: "1" prints the
            ' two-column earnings/deductions titles, "2" the VANTAGENS title, "3" the FORMADORAS
            ' title, and any other value prints none.
            If (glbSQL = "1") Then
                'TITULOS PARA PROVENTOS E DESCONTOS
                locLinha = Space(132)
                '________________________P R O V E N T O S________________________ ________________________D E S C O N T O S ________________________
                supMontaLinha(locLinha, VB6Methods.String6(24, "_") & "P R O V E N T O S" & VB6Methods.String6(24, "_"), 65, "E", 1)
                ' Each half is 24 + 17 + 24 = 65 characters, so the left half from column 1 and
                ' the right half from column 68 end at column 132.
                supMontaLinha(locLinha, VB6Methods.String6(24, "_") & "D E S C O N T O S" & VB6Methods.String6(24, "_"), 65, "E", 68)
                supImprimeLinha(locLinha, "<N>")

                'RESULTADO do TRIGGER
                locLinha = Space(132)
                supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 1)
                supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 68)
                supImprimeLinha(locLinha, "")
            End If

            If (glbSQL = "2") Then
                'TIPO 2-VANTAGENS
                'Titulo do Trigger
                varLinhaSeparadora = VB6Methods.String6(57, "_") & "V A N T A G E N S" & VB6Methods.String6(58, "_")
                ' 57 underscores, the 17-character title and 58 underscores make one full
                ' 132-column line.
                supImprimeLinha(varLinhaSeparadora, "<N>")

                locLinha = Space(132)
                supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 1)
                supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 68)
                supImprimeLinha(locLinha, "")
            End If

            If (glbSQL = "3") Then
                'TIPO 3-FORMADORAS
                'Titulo do Trigger
                varLinhaSeparadora = VB6Methods.String6(56, "_") & "F O R M A D O R A S" & VB6Methods.String6(57, "_")
                ' 56 + 19 + 57 = 132 for this longer title.
                supImprimeLinha(varLinhaSeparadora, "<N>")

                locLinha = Space(132)
                supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 1)
                supMontaLinha(locLinha, "CÓD. RET. DESCRIÇÃO                     COMPLEMENTO         VALOR", 65, "E", 68)
                supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Val reads the leading number from the text (non-numeric text gives 0), CLng rounds it to a
    ''' whole number, and invariant culture keeps locale separators out. E.g. "12a" becomes "12" and
    ''' "" becomes "0".
    ''' </summary>
    Private Function funNumeroSQL(ByVal parValor As String) As String
        Return CLng(Val(parValor)).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub cboTipoProcesso_Click() Handles cboTipoProcesso.Click
        Try

            ' With wait set to False the Tab is only queued, so AtualizarSituacao runs before
            ' focus moves on and the Leave handler fires.
            SendKeys("{TAB}", False)
            SelecaoFuncionario.AtualizarSituacao()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cboTipoProcesso_Leave() Handles cboTipoProcesso.Leave
        Try
            ' haExeculcaoEmAdamento keeps a second Leave, raised while this one is still running,
            ' from repeating the validation.
            If (haExeculcaoEmAdamento) Then

            Else
                haExeculcaoEmAdamento = True
                'Nao faz a validacao quando BOTAO SELECAO ESPECIFICA selecionado
                If ActiveControl6 Is CmdBotaoConsultaEspecifica Then
                    ' Validation is skipped when focus went to the specific query button, the
                    ' registration, contract or date fields, or the month buttons, so the user can
                    ' keep editing the key without being stopped.
                    Exit Sub
                End If

                If ActiveControl6 Is txtCdMatricula Then
                    Exit Sub
                End If

                If ActiveControl6 Is mskSqContrato Then
                    Exit Sub
                End If

                If ActiveControl6 Is mskDtFicha Then
                    Exit Sub
                End If

                If ActiveControl6 Is cmdMesFichaAnterior Then
                    Exit Sub
                End If

                If ActiveControl6 Is cmdProximoMesFicha Then
                    Exit Sub
                End If
                ' With a registration typed, a blank contract ends the check through
                ' supCampoPreenchido. With no registration and a blank contract, focus goes back
                ' to the contract field.
                If txtCdMatricula.Text <> "" Then
                    If (Not supCampoPreenchido(mskSqContrato)) Then
                        Exit Sub
                    End If
                Else
                    If (mskSqContrato.Text = "") Then
                        supVoltaCampo(mskSqContrato)
                        Exit Sub
                    End If
                End If
                If (Not supValidaCampo(cboTipoProcesso)) Then
                    Exit Sub
                End If
                ' The records load only after the key fields and the process type pass validation.
                CarregarFichasFinanceiras()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Finally clears the flag on every exit, including the Exit Sub paths inside the Try.
            haExeculcaoEmAdamento = False
        End Try
    End Sub

    Private Sub chkConsDadosAlt_Click() Handles chkConsDadosAlt.Click
        Try
            ' Nothing happens until both registration and month are filled.
            If txtCdMatricula.Text = "" Or mskDtFicha.Text = "" Then
                Exit Sub
            End If

            If (locExecutaReabre) Then
                CarregarFichasFinanceiras()
            End If

            ' The grid is locked whenever the box is unchecked, and the KeyPress handler discards
            ' keys while locBloquearGrid is True.
            locBloquearGrid = chkConsDadosAlt.Value = VBRUN.CheckBoxConstants.vbUnchecked
            subVoltaCampoGridHist()
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subVoltaCampoGridHist()

        ' Focus is moved only when the grid can take it; supVoltaCampoComSSTab is given picTabs
        ' and page 0.
        If trgHistorico.Enabled And trgHistorico.Visible Then
            supVoltaCampoComSSTab(picTabs, trgHistorico, 0)
        End If

    End Sub

    ''' <summary>
    ''' Sets up value column 3 of trgHistorico to match one header row: its data type, mask,
    ''' alignment, value list, button and edit permission. Column 5 alignment follows for the N, D
    ''' and C types.
    ''' </summary>
    Private Sub subValidaTipoColunaTrgHistorico(ByVal parLinha As Integer)

        Dim itI As Short
        Dim itMascara As Object

        'Coloca ListStyle = ListWoComboWoSelection para coluna campo valor nao mostrar o valor do indice
        'Tratando erro quando troca entre os dados cadastrais alterados e originais

        trgHistorico.VListStyle = 0 ' ListWoComboWoSelection. Nao mostra o conteudo e o sinal
        ' Resetting to no list and length 15 first keeps a previous row's list or length from
        ' carrying over to a row that sets neither.
        trgHistorico.ColumnLength(3) = 15

        If (Not locArrayHeader Is Nothing) Then
            ' Rows below 1, and any row during the first load, keep only these defaults; rows past
            ' the end of locArrayHeader get nothing more either.
            If (parLinha < 1 Or locPrimeiraVez) Then

                'Tratamento anterior nao permitia gravacao

            Else
                If (parLinha <= UBound(locArrayHeader)) Then
                    Select Case (locArrayHeader(parLinha).Type)
                        Case "N"
                            trgHistorico.ColumnDataType(3) = SUControls.SUGridColumnDataType.suNumeric
                            trgHistorico.ColumnMask(3) = locArrayHeader(parLinha).Mascara
                            trgHistorico.ColumnAlign(3) = SUControls.SUGridAlignment.suRight
                            trgHistorico.ColumnAlign(5) = SUControls.SUGridAlignment.suRight
                        Case "D"
                            trgHistorico.ColumnDataType(3) = SUControls.SUGridColumnDataType.SuDate
                            trgHistorico.ColumnMask(3) = locArrayHeader(parLinha).Mascara
                            trgHistorico.ColumnAlign(3) = SUControls.SUGridAlignment.suCenter
                            trgHistorico.ColumnAlign(5) = SUControls.SUGridAlignment.suCenter
                        Case "C"
                            ' A character field's mask lists its allowed values separated by "@",
                            ' and they fill the list from position 1. E.g. mask "S@N" gives items
                            ' "S" and "N".
                            itMascara = Split(locArrayHeader(parLinha).Mascara, "@")
                            trgHistorico.ColumnDataType(3) = SUControls.SUGridColumnDataType.suChar
                            trgHistorico.ColumnMask(3) = ""
                            trgHistorico.ColumnAlign(3) = SUControls.SUGridAlignment.suLeft
                            trgHistorico.VListColumn = 3

                            For itI = 0 To UBound(itMascara)
                                trgHistorico.VListData(itI + 1) = itMascara(itI)
                            Next

                            ' Style 1 turns on the list that style 0 hid at the start.
                            trgHistorico.VListStyle = 1

                            trgHistorico.ColumnAlign(5) = SUControls.SUGridAlignment.suLeft 'Alinhado semelhante coluna RESUMO e permitir destacar a visao da coluna
                        Case Else
                            trgHistorico.ColumnDataType(3) = SUControls.SUGridColumnDataType.suChar
                            trgHistorico.ColumnMask(3) = ""
                            ' Free text takes its length from the mask, or 15 when the mask is
                            ' empty; e.g. a 10-character mask gives length 10. Column 5 is not
                            ' realigned here, so it keeps what the last typed row set.
                            trgHistorico.ColumnLength(3) = IIf(locArrayHeader(parLinha).Mascara = "", 15, Len(locArrayHeader(parLinha).Mascara))
                            trgHistorico.ColumnAlign(3) = SUControls.SUGridAlignment.suLeft
                            trgHistorico.ColumnAlign(3) = SUControls.SUGridAlignment.suLeft
                    End Select

                    trgHistorico.ColumnButton(3) = locArrayHeader(parLinha).Botao

                    ' A non-empty Cor marks the field as changed: its name shows bold, underlined
                    ' and centred, and FetchAttributes paints the same row red.
                    If (locArrayHeader(parLinha).Cor <> "") Then
                        trgHistorico.ColumnFontStyle(2) = SUControls.SUGridFontStyle.suBoldUnderline 'Para diferenciar o campo modificado a partir da tabela temporaria
                        trgHistorico.ColumnAlign(2) = SUControls.SUGridAlignment.suCenter 'Para diferenciar o campo modificado a partir da tabela temporaria
                    Else
                        trgHistorico.ColumnFontStyle(2) = SUControls.SUGridFontStyle.suRegular
                        trgHistorico.ColumnAlign(2) = SUControls.SUGridAlignment.suLeft
                    End If

                    ' Row 1 is always right-aligned, overriding what its type chose.
                    If parLinha = 1 Then
                        trgHistorico.ColumnAlign(3) = SUControls.SUGridAlignment.suRight
                    End If

                    'Para modificacao do valor da coluna
                    trgHistorico.ColumnEditAttributes(3, SUControls.SUGridEditAttributesFlags.suChangeAllowed) = True
                End If
            End If
        End If

    End Sub

    Private Sub trgHistorico_ButtonClick() Handles trgHistorico.ButtonClick

        Dim vgColuna As Integer

        Try


            ' Lookups open only from the value column.
            If trgHistorico.ColumnIndex <> 3 Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' vgColuna holds the grid row, not a column: each row is a fixed employee field, and
            ' the cases pick that field's lookup. Rows not listed open nothing.
            vgColuna = trgHistorico.RowIndex

            Select Case vgColuna
                Case 4 'Coluna de plano
                    ConsultaTabela("GrupoFuncional", "")
                Case 5
                    'Vinculo
                    subConsultaTabela(enuInfFuncionario.enuVinculoEmpregaticio)
                Case 6 'Coluna de Agente Nocivo
                    ConsultaTabela("AgenteNocivo", "")
                Case 8
                    'Localização
                    ConsultaTabela("Local", "")
                Case 9
                    'Local Contra cheque
                    subConsultaTabela(enuInfFuncionario.enuLocalContraCheque)
                Case 11 'Coluna de Cargo
                    ConsultaTabela("Cargo", "")
                Case 12
                    'Função
                    subConsultaTabela(enuInfFuncionario.enuFuncao)
                Case 13
                    'Nível
                    subConsultaTabela(enuInfFuncionario.enuNivel)
                Case 14
                    'Motivo alteração
                    subConsultaTabela(enuInfFuncionario.enuMotivoCargo)
                Case 18
                    'Estrutura Salarial
                    subConsultaTabela(enuInfFuncionario.enuEstruturaSalarial)
                Case 19
                    'Faixa Salarial
                    subConsultaTabela(enuInfFuncionario.enuFaixaSalarial)
                Case 20
                    'Seq.Faixa Salarial
                    subConsultaTabela(enuInfFuncionario.enuSqFaixa)
                Case 21
                    'Motivo Salario
                    subConsultaTabela(enuInfFuncionario.enuMotivoSalario)
                Case 23
                    'Indice Economico
                    ConsultaTabela("Indicador Economico Mensal", "")
                Case 31
                    'Banco Conta Corrente
                    ConsultaTabela("Banco", "")

                Case 32
                    'Agencia Conta Corrente
                    subConsultaTabela(enuInfFuncionario.enuAgenciaContaCorrente)

                Case 35
                    'Tipo de Conta Corrente
                    ConsultaTabela("Tipo de Conta Corrente", "")
            End Select

            'Testa se chamou consulta generida GRD003
            If (glbItemSelect <> "") Then
                ' A non-empty glbItemSelect means a lookup returned a choice. supTGItemSelect
                ' writes it into the grid, the queued Tab makes the grid process the changed cell,
                ' and clearing glbItemSelect keeps a later click from reusing it.
                supTGItemSelect(trgHistorico)

                'FORCAR barra + TAB para tratar a coluna que sofreu alteracao
                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgHistorico_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgHistorico.Fetch

        Try


            ' Columns 1 to 7 map to indicator, field name, value, description, contract movement,
            ' its description and Cor; any other column leaves Value as passed.
            Select Case Col
                Case 1
                    Value = locArrayHeader(Row).Indicador
                Case 2
                    Value = locArrayHeader(Row).Campo
                Case 3
                    Value = locArrayHeader(Row).Valor
                Case 4
                    Value = locArrayHeader(Row).Descricao
                Case 5
                    Value = locArrayHeader(Row).MovContrato
                Case 6
                    Value = locArrayHeader(Row).MovContratoDSC
                Case 7
                    Value = locArrayHeader(Row).Cor
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgHistorico_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgHistorico.FetchAttributes
        Try

            ' ReferenceRow points ColumnText at the row being drawn, so column 7 (Cor) is read for
            ' that row and not the current one.
            trgHistorico.ReferenceRow = Row

            ' A non-empty Cor draws the whole row red on white.
            If (trgHistorico.ColumnText(7) <> "") Then
                FgColor = vbRed
                BgColor = vbWhite
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgHistorico_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgHistorico.FetchToolTip
        Try
            ' Only column 1 of rows whose Indicador is 1 shows a tooltip.
            If Col = 1 And locArrayHeader(Row).Indicador = 1 Then
                Value = locArrayHeader(Row).ToolTip
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgHistorico_CellAttributes(ByVal Row As Integer, ByVal Col As Short) Handles trgHistorico.CellAttributes

        Try
            ' Column settings are rebuilt for each row whose attributes are requested, so column
            ' 3's type, mask and list follow that row's field.
            subValidaTipoColunaTrgHistorico(Row)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub trgHistorico_keyPress(ByRef KeyAscii As Short) Handles trgHistorico.KeyPress
        Try


            ' Setting KeyAscii to 0 drops the key; typing is blocked on rows not marked Editavel
            ' and whenever either lock flag is set.
            If Not locArrayHeader(trgHistorico.RowIndex).Editavel Or locBloquearGrid Or locBloquearGrid2 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgHistorico_RowChange() Handles trgHistorico.RowChange
        Try
            ' Rows with a jump target do not keep the cursor. With glfPodeVoltarLinha set, a
            ' non-zero JumpAnterior sends the cursor back once and clears the flag; otherwise a
            ' non-zero Jump sends it on, e.g. a row whose Jump is 8 moves the cursor to row 8.
            If glfPodeVoltarLinha And locArrayHeader(trgHistorico.RowIndex).JumpAnterior <> 0 Then
                trgHistorico.RowIndex = locArrayHeader(trgHistorico.RowIndex).JumpAnterior
                glfPodeVoltarLinha = False
            Else
                If locArrayHeader(trgHistorico.RowIndex).Jump <> 0 Then
                    trgHistorico.RowIndex = locArrayHeader(trgHistorico.RowIndex).Jump
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

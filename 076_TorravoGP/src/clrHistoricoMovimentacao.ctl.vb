' Defines the screen handlers for the employee movement history module. One handler prints the
' fixed-width layout of the export file as a report. Another clears the selection fields in two
' stages. The OK button either writes the export file or prints, depending on whether fraExporta
' is visible. The Seleciona button opens the selection form on dadosSelecaoFuncionario, the same
' structure that cmdOkexporta_Click later reads for its registration filter and date range. State
' shared across handlers includes glfNumeroFile, glbNomeArquivoDisco, glfDtRef and the visibility
' of panExporta.
Imports SULibrary.modSUCRIPT
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.clsConfiguracaoRelatorio
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrHistoricoMovimentacao
    Inherits SULibrary.SUControlador

    '=================================================================================================
    ' Declaração de Variáveis    
    '=================================================================================================

    '=================================================================================================
    '=================================================================================================
    Private Sub cmdLayout_Click()
        ' Prints one report row per field. Column 1 holds the field name, column 3 its start
        ' position, column 5 its length and column 7 its data type. Each
        ' supMontaImprimeLinhaDetalhe call prints whatever the glbColunas entries currently hold.
        Try
            ' Inicializa o relatório
            If Not supInicializaRelatorio(61, "<@" & glbNomeEmpresa & "@>", Nothing) Then Exit Sub
            ' Saída pelo usuário
            If glbRelatorioCancelado Then Exit Sub
            ' REGISTRO 
            glbColunas(1).dsTexto = "Tipo de Registro"
            ' Columns 2, 4 and 6 are set to a space only here and never reassigned, so they act as
            ' separators in every row that follows.
            glbColunas(2).dsTexto = " "
            ' The record type occupies positions 1–2 (start 1, length 2), so the next field starts
            ' at 3.
            glbColunas(3).dsTexto = "1"
            glbColunas(4).dsTexto = " "
            glbColunas(5).dsTexto = "2"
            glbColunas(6).dsTexto = " "
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            '
            ' REGISTRO 22
            glbColunas(1).dsTexto = "Inscricao Estadual"
            ' Start 3 plus length 17 gives 20, which is where the next field begins.
            glbColunas(3).dsTexto = "3"
            glbColunas(5).dsTexto = "17"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            '
            ' REGISTRO 23 - DEPENDENTES 
            glbColunas(1).dsTexto = "Numero da Ficha"
            ' Start 20 plus length 7 gives 27. Positions 1–26 are therefore the common prefix, and
            ' each record block below places its first field at 27.
            glbColunas(3).dsTexto = "20"
            glbColunas(5).dsTexto = "7"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            ' Columns 1, 3, 5 and 7 are all reassigned before every print call. Leaving one out
            ' would print the previous row's value in that column.
            glbColunas(1).dsTexto = "Nome Dependente"
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "30"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data Nascimento"
            glbColunas(3).dsTexto = "57"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Sexo"
            glbColunas(3).dsTexto = "67"
            glbColunas(5).dsTexto = "1"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Grau Dependencia"
            glbColunas(3).dsTexto = "68"
            glbColunas(5).dsTexto = "20"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Dependente IR"
            glbColunas(3).dsTexto = "88"
            glbColunas(5).dsTexto = "1"
            glbColunas(7).dsTexto = "(S/N)"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Dependente INSS"
            glbColunas(3).dsTexto = "89"
            glbColunas(5).dsTexto = "1"
            glbColunas(7).dsTexto = "(S/N)"
            supMontaImprimeLinhaDetalhe()
            '
            Dim supLinha As String = ""
            ' Prints an empty line to separate record blocks. supLinha is set back to "" before
            ' every separator, so no earlier text is reused.
            supImprimeLinha(supLinha, "")
            ' REGISTRO 24 - AFASTAMENTO
            glbColunas(1).dsTexto = "Data Início Afast."
            ' Leave records restart at position 27, right after the shared prefix. The same holds
            ' for each later block.
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data Retorno Afast."
            glbColunas(3).dsTexto = "37"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Dias"
            glbColunas(3).dsTexto = "47"
            glbColunas(5).dsTexto = "3"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Motivo"
            glbColunas(3).dsTexto = "50"
            glbColunas(5).dsTexto = "20"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            '
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' REGISTRO 25 - CARGO
            glbColunas(1).dsTexto = "Data Alt. Cargo"
            ' Job change records also begin at 27. Start positions are printed as written and are
            ' not derived from the previous field's length.
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Código Cargo"
            glbColunas(3).dsTexto = "43"
            glbColunas(5).dsTexto = "3"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Descricao Cargo"
            glbColunas(3).dsTexto = "46"
            glbColunas(5).dsTexto = "30"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Cód.Motivo"
            glbColunas(3).dsTexto = "76"
            glbColunas(5).dsTexto = "3"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Descr.Motivo"
            glbColunas(3).dsTexto = "79"
            glbColunas(5).dsTexto = "20"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            '
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' REGISTRO 26 - SALARIO
            glbColunas(1).dsTexto = "Data Alt. Salário"
            ' The salary block is the longest. Its last field starts at 142 with length 7, so it
            ' ends at position 148.
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Início Validade Fxa"
            glbColunas(3).dsTexto = "37"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Fim Validade Fxa"
            glbColunas(3).dsTexto = "47"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Faixa Slr"
            glbColunas(3).dsTexto = "63"
            glbColunas(5).dsTexto = "3"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Cód.Motivo"
            glbColunas(3).dsTexto = "66"
            glbColunas(5).dsTexto = "3"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Descr.Motivo"
            glbColunas(3).dsTexto = "69"
            glbColunas(5).dsTexto = "20"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Valor Salário Fxa"
            glbColunas(3).dsTexto = "89"
            glbColunas(5).dsTexto = "13"
            glbColunas(7).dsTexto = "Decimal"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Variação Fxa"
            glbColunas(3).dsTexto = "102"
            glbColunas(5).dsTexto = "7"
            glbColunas(7).dsTexto = "Decimal"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Início Validade Salário"
            glbColunas(3).dsTexto = "109"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Final Validade Salário"
            glbColunas(3).dsTexto = "119"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Valor Salário"
            glbColunas(3).dsTexto = "129"
            glbColunas(5).dsTexto = "13"
            glbColunas(7).dsTexto = "Decimal"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Variação Slr"
            glbColunas(3).dsTexto = "142"
            glbColunas(5).dsTexto = "7"
            glbColunas(7).dsTexto = "Decimal"
            supMontaImprimeLinhaDetalhe()

            ' REGISTRO 27 - LOTACAO
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' Placement records have only two fields. A 40-position text starting at 37 ends at
            ' position 76.
            glbColunas(1).dsTexto = "Data Alt. Lotação"
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Lotação"
            glbColunas(3).dsTexto = "37"
            glbColunas(5).dsTexto = "40"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()

            '
            ' REGISTRO 28 - FERIAS
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' Vacation dates come in pairs of 10-position dates at 27, 37, 47 and 57. The counts
            ' and status follow from 67.
            glbColunas(1).dsTexto = "Período Início Férias"
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Período Fim Férias "
            glbColunas(3).dsTexto = "37"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Início Gozo Férias"
            glbColunas(3).dsTexto = "47"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Fim Gozo Férias"
            glbColunas(3).dsTexto = "57"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Dias Férias"
            glbColunas(3).dsTexto = "67"
            glbColunas(5).dsTexto = "3"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Dias Abono"
            glbColunas(3).dsTexto = "70"
            glbColunas(5).dsTexto = "3"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Situação"
            glbColunas(3).dsTexto = "73"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()

            '
            ' REGISTRO 29 - SINDICATO
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' The year takes 4 positions (27–30), so the amount starts at 31, and 31 plus 15 gives
            ' 46 for the name.
            glbColunas(1).dsTexto = "Ano Pagto Sindicato"
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "4"
            glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Valor Pagto Sindicato"
            glbColunas(3).dsTexto = "31"
            glbColunas(5).dsTexto = "15"
            glbColunas(7).dsTexto = "Decimal"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Nome Sindicato"
            glbColunas(3).dsTexto = "46"
            glbColunas(5).dsTexto = "40"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()

            '
            ' REGISTRO 30 - ANOTACOES
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' The annotation record holds a single 50-position text after the prefix.
            glbColunas(1).dsTexto = "Anotações"
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "50"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            '
            ' REGISTRO 31 - TEMPO ANTERIOR
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' Prior-service dates fill 27–46, so the following field starts at 47.
            glbColunas(1).dsTexto = "Dt. Inicio Per. Ant."
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Dt. Fim Per. Ant."
            glbColunas(3).dsTexto = "37"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Vínculo"
            glbColunas(3).dsTexto = "47"
            glbColunas(5).dsTexto = "30"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()

            '
            ' REGISTRO 32 - VINCULO
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' The link record reuses the prefix and puts its 30-position field at 37, after one
            ' 10-position date.
            glbColunas(1).dsTexto = "Dt. Início Vínculo"
            glbColunas(3).dsTexto = "27"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Vínculo"
            glbColunas(3).dsTexto = "37"
            glbColunas(5).dsTexto = "30"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            '
            '======
            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' This final block starts at position 1 rather than 27, so it does not share the
            ' 26-position prefix used above.
            glbColunas(1).dsTexto = "Data de Início"
            glbColunas(3).dsTexto = "1"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data de Fim"
            glbColunas(3).dsTexto = "11"
            glbColunas(5).dsTexto = "10"
            glbColunas(7).dsTexto = "Data"
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Local Contábil"
            glbColunas(3).dsTexto = "21"
            glbColunas(5).dsTexto = "50"
            glbColunas(7).dsTexto = "Texto"
            supMontaImprimeLinhaDetalhe()
            '


            supLinha = ""
            supImprimeLinha(supLinha, "")
            ' Legend of record type codes. Every code from 1 to 10 fits in the two-position type
            ' field.
            supLinha = "Tipos de Registro:"
            supImprimeLinha(supLinha, "")
            supLinha = " 1 - Dependentes"
            supImprimeLinha(supLinha, "")
            supLinha = " 2 - Afastamento"
            supImprimeLinha(supLinha, "")
            supLinha = " 3 - Cargo"
            supImprimeLinha(supLinha, "")
            supLinha = " 4 - Salário"
            supImprimeLinha(supLinha, "")
            supLinha = " 5 - Lotação"
            supImprimeLinha(supLinha, "")
            supLinha = " 6 - Férias"
            supImprimeLinha(supLinha, "")
            supLinha = " 7 - Sindicato"
            supImprimeLinha(supLinha, "")
            supLinha = " 8 - Anotações"
            supImprimeLinha(supLinha, "")
            supLinha = " 9 - Tempo Anterior"
            supImprimeLinha(supLinha, "")
            supLinha = "10 - Vínculo"
            supImprimeLinha(supLinha, "")



            '
            '
            supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            ' Any exception skips supFinalizaRelatorio and is passed to supTrataErro through the
            ' Err object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '=================================================================================================
    '=================================================================================================
    Public Sub sbbButtonBar_Limpa()
        ' Clearing works in two stages, chosen by whether both the registration and name fields
        ' are enabled.
        Try
            '
            If txtCdMatricula.Enabled AndAlso txtNmFuncionario.Enabled Then
                ' Both fields are editable, so only the typed inputs are erased and focus goes to
                ' the name. glfCdpessoa and the grid are left untouched in this branch.
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNrFichaRegistro.Clear()

                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
                sbbButtonBar.Buttons("Seleciona").Enabled = True
            Else
                ' A selection was locked by disabling a field. This branch unlocks the fields and
                ' resets the selected person, but does not erase their text. A second call then
                ' finds both fields enabled and takes the first branch, which clears them.
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True

                supVoltaCampo(txtCdMatricula)
                ' Zero and an empty string mark that no person or placement is selected.
                glfCdpessoa = 0
                glfCdLotacao = ""
                lblnmFilial.Caption = ""

                ' The grid is emptied only when a locked selection is released.
                Limpa_Grid()

                panExporta.Visible = False
            End If
            '
            sbbButtonBar.Buttons("Imprime").Enabled = True
            ' Whichever branch ran, Imprime and Seleciona are re-enabled, glbCdAtivo returns to
            ' zero and the export panel is hidden.
            sbbButtonBar.Buttons("Seleciona").Enabled = True
            glbCdAtivo = 0
            panExporta.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

 
    '=================================================================================================
    '=================================================================================================
    Public Sub cmdOkexporta_Click()
        ' When fraExporta is visible the button writes a file. Otherwise it prints using the
        ' selection data.
        Try
            '
            If fraExporta.Visible Then
                ' A blank or whitespace-only name stops the export and returns focus to the name
                ' box before any file is opened.
                If Trim(txtNmArquivo.Text) = "" Then
                    supSMsgBox("Informe o nome do arquivo de saída.", vbExclamation)
                    supVoltaCampo(txtNmArquivo)
                    Exit Sub
                End If
                '
                ' abre o arquivo de saída
                Try
                    ' The file number is kept in glfNumeroFile so the Finally block can close it
                    ' on every exit path.
                    glfNumeroFile = FreeFile6(0)
                    FileOpen6(glfNumeroFile, txtNmArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                    ' A nonzero Err.Number ends the handler. Because Exit Sub is inside the Try,
                    ' the Finally block still runs and re-enables the buttons.
                    If Err.Number Then
                        glfNumeroFile = 0
                        supSMsgBox("Erro na criação do arquivo de saída.", vbCritical)
                        Exit Sub
                    End If
                    '
                    ' varre o banco iniciando com CR. 
                    glbNomeArquivoDisco = "IN" & IIf(chkAcentuacao.Value, "S", "N") & txtNmArquivo.Text
                    ' Both buttons stay disabled while ExportacaoArquivo runs so the export cannot
                    ' be started again or cancelled midway.
                    cmdCancelexporta.Enabled = False
                    cmdOkexporta.Enabled = False
                    ExportacaoArquivo()
                Finally
                    ' Runs on success, on the early exit and on an exception. The exception then
                    ' reaches the outer Catch after the file is closed and the panel hidden.
                    cmdCancelexporta.Enabled = True
                    cmdOkexporta.Enabled = True
                    FileClose6(glfNumeroFile)
                    panExporta.Visible = False
                End Try
                '
            Else
                ' Val turns non-numeric or empty text into 0, which falls through to the
                ' date-range branch. In the single-registration case, the registration and
                ' contract come from glbCdMatricula and glbSqContrato, not from the text box.
                If Val(txtCdMatricula.Text) > 0 Then
                    dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
                    ' ReDim creates indices 0 and 1, and only index 1 is filled.
                    ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
                    dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = glbCdMatricula
                    dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = CStr(glbSqContrato)
                    Imprime()
                Else
                    ' The date range is filled in only when the end date is not a valid date. A
                    ' valid dtAte is kept as is, and dtDe is then left unchecked.
                    If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                        If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                            dadosSelecaoFuncionario.dtDe = glbDtRef
                        End If
                        If dadosSelecaoFuncionario.dtDe <> "" Then
                            ' The end date is one month after the start, minus one day. For
                            ' example, 01/03 gives 31/03, and 15/03 gives 14/04.
                            dadosSelecaoFuncionario.dtAte = DateAdd6("d", -1, DateAdd6("m", +1, dadosSelecaoFuncionario.dtDe))
                        End If
                    End If
                    '
                    ' Inicia impressão do Analitico
                    glfDtRef = dadosSelecaoFuncionario.dtAte
                    ' When GlbFechaSeleciona is set, printing is skipped, but the panel is still
                    ' hidden below.
                    If Not GlbFechaSeleciona Then
                        cmdCancelexporta.Enabled = False
                        cmdOkexporta.Enabled = False
                        Imprime()
                        cmdCancelexporta.Enabled = True
                        cmdOkexporta.Enabled = True
                    End If

                    panExporta.Visible = False
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '==================================================================================================
    '==================================================================================================
    Private Sub cmdSeleciona_Click()
        Try
            ' Opens the selection form on dadosSelecaoFuncionario, the structure
            ' cmdOkexporta_Click reads for its filter option, registrations and dates.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class

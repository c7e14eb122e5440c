' Maintains an editable grid that maps each payroll code of the GP system ("Verba") to a TCE-PR
' code, plus the attributes that go with it: social-security flag, nature, remuneration form,
' transitory flag and a percentage. Form_Load creates the data class, builds the grid columns and
' loads the records, in that order. The grid wrapper and the data class are pointed at one
' dataset. Their events then check each cell as it is edited. Row changes recheck the last edited
' row. The Grava button validates every row again and saves them all in one transaction. Several
' fields carry state between events: the last edited row, the last cell position and a flag set by
' the Limpa button.
Imports GP.Comum.modComum
Imports GP.Comum.clsDadosEmpresa
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrTCPRVerbasSiap
    Inherits SUControlador

    ''' <summary>
    ''' Row number, kept as a string, of the last cell that CellValidate accepted with a non-empty
    ''' value; empty means no row is waiting. RowChange reads it to recheck that whole row and then
    ''' clears it.
    ''' </summary>
    Dim glfValidaCampo As String = ""
    ''' <summary>
    ''' Set by the Limpa button so that the RowChange raised by reloading the grid skips the
    ''' pending-row check once.
    ''' </summary>
    Dim glfVerificaLimpa As Boolean
    ''' <summary>
    ''' Column and row saved by CellWillChange; CellValidate compares them to the cell being
    ''' validated to skip validations raised only because the grid lost focus.
    ''' </summary>
    Dim glfGuardaColuna As Short
    Dim glfGuardaLinha As Short

    ''' <summary>
    ''' Declared WithEvents so glfGrid_ButtonClick and glfGrid_CellValidate receive the wrapper's
    ''' ClickButton and ValidateCell events; it is recreated on every subInicializaGrid call.
    ''' </summary>
    Dim WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Data class that loads and holds the mapping records. After subInicializaGrid, its Dados is
    ''' assigned from glfGrid.Dados, and the code reads fields through either one for the same row.
    ''' </summary>
    Dim glfVerbasSiap As clsVerbasSiap

#Region "Campos"
    Public WithEvents trgVerbasSiap As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
#End Region

#Region "Form Functions"
    ''' <summary>
    ''' glfVerbasSiap must be created before subInicializaGrid, because that method assigns the
    ''' grid's dataset into it; subCarregaGrid then fills that dataset through Carrega.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)

            glfVerbasSiap = New clsVerbasSiap

            subInicializaGrid()
            subCarregaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Funções da Grid"


#Region "Valida Dados na Grid"
    ''' <summary>
    ''' Walks every dataset row from the first and stops at the first rule broken. It shows a
    ''' message, puts the grid cursor on the offending row and column, and exits with the default
    ''' False. Only a full pass returns True. Any exception also yields False, after showing the
    ''' translated error. Column numbers follow the order of AdicionaColuna: 4 is CD_VERBA_TC, 5 to
    ''' 8 are the four indicator combos, 9 is VL_PERCENTUAL. This moves the dataset cursor, so
    ''' callers must not rely on its position afterwards.
    ''' </summary>
    Private Function funValidaDados() As Boolean
        Try
            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF

                ' Rule 1: a row of category F, or with no category yet, that has a GP code must
                ' also have a TC code.
                If glfGrid.Dados.Fields("TpCategoria").AsString = "F" Or glfGrid.Dados.Fields("TpCategoria").AsString = "" Then
                    If glfGrid.Dados.Fields("CD_VERBA_GP").AsInteger > 0 AndAlso glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsInteger = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        glfGrid.Grid.RowIndex = glfGrid.Dados.Index
                        glfGrid.Grid.ColumnIndex = 4
                        Exit Function
                    End If
                End If

                ' Rule 2: if any attribute has been filled in (an indicator, or a percentage above
                ' zero) but no TC code has been chosen, the TC column is required. Blank and "0"
                ' both count as missing.
                If (glfVerbasSiap.Dados.Fields("IN_PREVIDENCIARIO").AsString <> "" Or _
                    glfVerbasSiap.Dados.Fields("IN_NATUREZA_VERBA").AsString <> "" Or _
                    glfVerbasSiap.Dados.Fields("IN_FORMA_REMUNERACAO").AsString <> "" Or _
                    glfVerbasSiap.Dados.Fields("IN_VERBA_TRANSITORIA").AsString <> "" Or _
                    glfVerbasSiap.Dados.Fields("VL_PERCENTUAL").AsInteger > 0) AndAlso _
                    (glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString = "0" Or glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString = "") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    glfGrid.Grid.RowIndex = glfGrid.Dados.Index
                    glfGrid.Grid.ColumnIndex = 4
                    Exit Function
                End If

                ' Rule 3 applies only to rows that have a TC code: every attribute becomes
                ' required, checked left to right so the cursor lands on the first empty one.
                If glfGrid.Dados.Fields("CD_VERBA_TC").AsInteger > 0 Then
                    If glfVerbasSiap.Dados.Fields("IN_PREVIDENCIARIO").AsString = "0" Or glfVerbasSiap.Dados.Fields("IN_PREVIDENCIARIO").AsString = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        glfGrid.Grid.RowIndex = glfGrid.Dados.Index
                        glfGrid.Grid.ColumnIndex = 5
                        Exit Function
                    End If

                    ' Nature is required except for category D. For a D row, a nature value that
                    ' was filled in is erased in the dataset instead of being rejected, so
                    ' validation can change data before it is saved.
                    If (glfVerbasSiap.Dados.Fields("IN_NATUREZA_VERBA").AsString = "0" Or glfVerbasSiap.Dados.Fields("IN_NATUREZA_VERBA").AsString = "") And glfGrid.Dados.Fields("TpCategoria").AsString <> "D" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        glfGrid.Grid.RowIndex = glfGrid.Dados.Index
                        glfGrid.Grid.ColumnIndex = 6
                        Exit Function
                    ElseIf glfGrid.Dados.Fields("TpCategoria").AsString = "D" And glfVerbasSiap.Dados.Fields("IN_NATUREZA_VERBA").AsInteger > 0 Then
                        glfVerbasSiap.Dados.Fields("IN_NATUREZA_VERBA").AsString = ""
                    End If

                    If glfVerbasSiap.Dados.Fields("IN_FORMA_REMUNERACAO").AsString = "0" Or glfVerbasSiap.Dados.Fields("IN_FORMA_REMUNERACAO").AsString = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        glfGrid.Grid.RowIndex = glfGrid.Dados.Index
                        glfGrid.Grid.ColumnIndex = 7
                        Exit Function
                    End If

                    If glfVerbasSiap.Dados.Fields("IN_VERBA_TRANSITORIA").AsString = "0" Or glfVerbasSiap.Dados.Fields("IN_VERBA_TRANSITORIA").AsString = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        glfGrid.Grid.RowIndex = glfGrid.Dados.Index
                        glfGrid.Grid.ColumnIndex = 8
                        Exit Function
                    End If

                    ' CStr of the currency value follows the regional settings, which may use a
                    ' comma decimal. Val only reads a dot decimal and stops at a comma. Example:
                    ' 150,00 becomes "150.00", Val gives 150, which is over 100 and is rejected.
                    ' Without the Replace, Val("150,00") would give 150 and 100,50 would read as
                    ' 100.
                    If Val(Replace(CStr(glfVerbasSiap.Dados.Fields("VL_PERCENTUAL").AsCurrency), ",", ".")) > 100 Then
                        supSMsgBox("Valor não pode ser maior que 100.", vbExclamation)
                        glfGrid.Grid.RowIndex = glfGrid.Dados.Index
                        glfGrid.Grid.ColumnIndex = 9
                        Exit Function
                    End If
                End If

                glfGrid.Dados.MoveNext()
            Loop
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
#End Region

#Region "Inicializa Grid"
    ''' <summary>
    ''' Rebuilds the grid from scratch: clears the control, creates a new wrapper, links the
    ''' datasets, defines the nine columns, then calls MontaGrid and Atualiza. Column order sets the
    ''' indexes 1 to 9 that the validation routines use to place the cursor.
    ''' </summary>
    Private Sub subInicializaGrid()

        trgVerbasSiap.Clear()
        glfGrid = New clsGridData

        ' Shares the wrapper's dataset with the data class so that Carrega and Grava work on the
        ' same rows the grid shows.
        glfVerbasSiap.Dados = glfGrid.Dados

        glfGrid.Grid = trgVerbasSiap
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        ' Keeps an empty last row when the cursor leaves it, so the blank row appended by
        ' subCarregaGrid stays available for new entries.
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        ' On desktop, leaving a cell moves to the next cell instead of the default exit behaviour.
        If supAmbienteDesktop() Then
            CObj(trgVerbasSiap).ExitMode = SUGridSelectionExitMode.SUGridNextCell
        End If

        ' GP code, typed (up to five digits by the mask) or picked through the lookup button
        ' handled in glfGrid_ButtonClick. Column 1 is locked per row by zzzVerificaRegistroFixo.
        glfGrid.AdicionaColuna("CD_VERBA_GP", enuGridColumnType.SUGridColTexto, "Verba do GP")
        With glfGrid.ColunaPorNome("CD_VERBA_GP")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .Mascara = "#####"
            .Largura = 11
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignRight
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignRight
        End With

        ' Category of the GP code, read only. The validation rules branch on its values F, D, P, V
        ' or blank.
        glfGrid.AdicionaColuna("TpCategoria", enuGridColumnType.SUGridColLookup, "Cat.")
        With glfGrid.ColunaPorNome("TpCategoria")
            .Editavel = False
            .Visivel = True
            .Tamanho = 3
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
        End With

        glfGrid.AdicionaColuna("DsVerba", enuGridColumnType.SUGridColTexto, "Descrição")
        With glfGrid.ColunaPorNome("DsVerba")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
        End With

        ' Fixed list of TC codes 1 to 118 shown with their labels. The leading empty item lets the
        ' user clear the code, which the validation rules treat the same as 0.
        glfGrid.AdicionaColuna("CD_VERBA_TC", enuGridColumnType.SUGridColCombobox, "Verba do TCE-PR")
        With glfGrid.ColunaPorNome("CD_VERBA_TC")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .AdicionaItemCombo("", "")
            .AdicionaItemCombo(1, "1 - (V) 1/3 Abono de Férias")
            .AdicionaItemCombo(2, "2 - (V) 13º Salário")
            .AdicionaItemCombo(3, "3 - (V) Abono de Permanência")
            .AdicionaItemCombo(4, "4 - (V) Abono FUNDEB")
            .AdicionaItemCombo(5, "5 - (V) Abono FUNDEF")
            .AdicionaItemCombo(6, "6 - (V) Abono PASEP")
            .AdicionaItemCombo(7, "7 - (V) Adicional Educação/Sala Especial")
            .AdicionaItemCombo(8, "8 - (V) Adicional Insalubridade")
            .AdicionaItemCombo(9, "9 - (V) Adicional Noturno")
            .AdicionaItemCombo(10, "10 - (V) Adicional Periculosidade")
            .AdicionaItemCombo(11, "11 - (V) Adicional por Atividade Penosa")
            .AdicionaItemCombo(12, "12 - (V) Adicional por Plantão")
            .AdicionaItemCombo(13, "13 - (V) Adicional por Produtividade")
            .AdicionaItemCombo(14, "14 - (V) Adicional por Responsabilidade Técnica")
            .AdicionaItemCombo(15, "15 - (V) Adicional por Sobreaviso")
            .AdicionaItemCombo(16, "16 - (V) Adicional por Tempo de Serviço")
            .AdicionaItemCombo(17, "17 - (V) Adicional por Titulação")
            .AdicionaItemCombo(18, "18 - (V) Ajuda de Custo")
            .AdicionaItemCombo(19, "19 - (V) Aulas Extraordinárias")
            .AdicionaItemCombo(20, "20 - (V) Auxílio Acidente de Trabalho")
            .AdicionaItemCombo(21, "21 - (V) Auxílio Cesta Básica")
            .AdicionaItemCombo(22, "22 - (V) Auxílio Creche")
            .AdicionaItemCombo(23, "23 - (V) Auxílio Doença")
            .AdicionaItemCombo(24, "24 - (V) Auxílio Educação / Curso")
            .AdicionaItemCombo(25, "25 - (V) Auxílio Funeral")
            .AdicionaItemCombo(26, "26 - (V) Auxílio Invalidez")
            .AdicionaItemCombo(27, "27 - (V) Auxilio Moradia")
            .AdicionaItemCombo(28, "28 - (V) Auxílio Mudança/Auxílio Remoção")
            .AdicionaItemCombo(29, "29 - (V) Auxílio Natalidade")
            .AdicionaItemCombo(30, "30 - (V) Auxílio Reclusão")
            .AdicionaItemCombo(31, "31 - (V) Auxílio Saúde")
            .AdicionaItemCombo(32, "32 - (V) Aviso Prévio Indenizado")
            .AdicionaItemCombo(33, "33 - (V) Complementação Salário Magistério")
            .AdicionaItemCombo(34, "34 - (V) Complementação Salário Mínimo")
            .AdicionaItemCombo(35, "35 - (V) Descanso Semanal Remunerado")
            .AdicionaItemCombo(36, "36 - (V) Diária")
            .AdicionaItemCombo(37, "37 - (V) FGTS")
            .AdicionaItemCombo(38, "38 - (V) Gratificação de Incentivo à Pesquisa")
            .AdicionaItemCombo(39, "39 - (V) Gratificação de Tempo Integral de Trabalho")
            .AdicionaItemCombo(40, "40 - (V) Gratificação de Tempo Integral de Trabalho com Dedicação Exclusiva")
            .AdicionaItemCombo(41, "41 - (V) Gratificação Horas Atividade")
            .AdicionaItemCombo(42, "42 - (V) Gratificação para Capacitação")
            .AdicionaItemCombo(43, "43 - (V) Gratificação pelo Local de Trabalho")
            .AdicionaItemCombo(44, "44 - (V) Gratificação por Apresentação de Espetáculo")
            .AdicionaItemCombo(45, "45 - (V) Gratificação por Assiduidade")
            .AdicionaItemCombo(46, "46 - (V) Gratificação por Cargo em Comissão")
            .AdicionaItemCombo(47, "47 - (V) Gratificação por Dedicação Exclusiva")
            .AdicionaItemCombo(48, "48 - (V) Gratificação por Deslocamento")
            .AdicionaItemCombo(49, "49 - (V) Gratificação Por Encargo Especial")
            .AdicionaItemCombo(50, "50 - (V) Gratificação por Função Comissionada")
            .AdicionaItemCombo(51, "51 - (V) Gratificação por Local de Difícil Acesso")
            .AdicionaItemCombo(52, "52 - (V) Gratificação por Participação em Comissão")
            .AdicionaItemCombo(53, "53 - (V) Gratificação por Zona de Fronteira")
            .AdicionaItemCombo(54, "54 - (V) Gratificação Quebra/Diferença de Caixa")
            .AdicionaItemCombo(55, "55 - (V) Gratificação Regime Diferenciado de Trabalho")
            .AdicionaItemCombo(56, "56 - (V) Hora de Vôo")
            .AdicionaItemCombo(57, "57 - (V) Hora -Extra")
            .AdicionaItemCombo(58, "58 - (V) Média de Gratificações Transitórias")
            .AdicionaItemCombo(59, "59 - (V) Palestras/Treinamentos")
            .AdicionaItemCombo(60, "60 - (V) Participação nos Lucros - PLR")
            .AdicionaItemCombo(61, "61 - (V) Salário Família")
            .AdicionaItemCombo(62, "62 - (V) Segunda Jornada/2º Padrão")
            .AdicionaItemCombo(63, "63 - (V) Soldo")
            .AdicionaItemCombo(64, "64 - (V) Subsídio")
            .AdicionaItemCombo(65, "65 - (V) Vale Refeição/Auxílio Alimentação")
            .AdicionaItemCombo(66, "66 - (V) Vale/AuxílioTransporte")
            .AdicionaItemCombo(67, "67 - (V) Vencimento Básico/Salário Base")
            .AdicionaItemCombo(68, "68 - (V) Verba de Representação")
            .AdicionaItemCombo(69, "69 - (V) Bolsa Auxílio Estágio")
            .AdicionaItemCombo(70, "70 - (V) Bolsa Auxilio")
            .AdicionaItemCombo(71, "71 - (V) Salário Maternidade")
            .AdicionaItemCombo(72, "72 - (V) Pensão")
            .AdicionaItemCombo(73, "73 - (V) Proventos de Aposentadoria")
            .AdicionaItemCombo(74, "74 - (V) Licença Prêmio/Especial Indenizada")
            .AdicionaItemCombo(75, "75 - (V) Abono Salarial")
            .AdicionaItemCombo(76, "76 - (V) Férias Indenizadas")
            .AdicionaItemCombo(77, "77 - (V) Devolução Descontos Indevidos")
            .AdicionaItemCombo(78, "78 - (V) Pensão Indenizatória")
            .AdicionaItemCombo(79, "79 - (V) Vantagem em razão de Ordem Judicial")
            .AdicionaItemCombo(80, "80 - (V) Adicional Progressão")
            .AdicionaItemCombo(81, "81 - (V) Complementação Salarial por Substituição")
            .AdicionaItemCombo(82, "82 - (V) Diferenças Reajuste Retroativo")
            .AdicionaItemCombo(83, "83 - (V) Diferença de Reenquadramento")
            .AdicionaItemCombo(84, "84 - (V) Bônus Entrega de Armas")
            .AdicionaItemCombo(85, "85 - (V) Auxílio - Outros")
            .AdicionaItemCombo(86, "86 - (V) Salário Mínimo Nacional")
            .AdicionaItemCombo(87, "87 - (D) Desconto Previdenciário")
            .AdicionaItemCombo(88, "88 - (D) Desconto de Imposto de Renda")
            .AdicionaItemCombo(89, "89 - (D) Desconto de 13º")
            .AdicionaItemCombo(90, "90 - (D) Falta")
            .AdicionaItemCombo(91, "91 - (D) Atraso")
            .AdicionaItemCombo(92, "92 - (D) Desconto DSR")
            .AdicionaItemCombo(93, "93 - (D) Consignação em Folha")
            .AdicionaItemCombo(94, "94 - (D) Pensão Judicial")
            .AdicionaItemCombo(95, "95 - (D) Desconto por pagamento a maior")
            .AdicionaItemCombo(96, "96 - (D) Desconto de vale transporte")
            .AdicionaItemCombo(97, "97 - (D) Contribuição Sindical")
            .AdicionaItemCombo(98, "98 - (D) Redutor")
            .AdicionaItemCombo(99, "99 - (V) Abono Pecuniário")
            .AdicionaItemCombo(100, "100 - (D) Desconto no Contracheque por Decisão Administrativa")
            .AdicionaItemCombo(101, "101 - (D) Decisão Judicial Diferente de Pensão")
            .AdicionaItemCombo(102, "102 - (D) Saída Antecipada")
            .AdicionaItemCombo(103, "103 - (D) Seguro de Vida/Acidentes Pessoais")
            .AdicionaItemCombo(104, "104 - (D) Plano de Saúde")
            .AdicionaItemCombo(105, "105 - (V) Adiantamento")
            .AdicionaItemCombo(106, "106 - (V) Licença para Atividade Política")
            .AdicionaItemCombo(107, "107 - (V) Licença por Motivo de Doença em Pessoa da Família")
            .AdicionaItemCombo(108, "108 - (V) Gratificação repassada pelo Governo Federal")
            .AdicionaItemCombo(109, "109 - (V) Licença para exercício de mandato sindical")
            .AdicionaItemCombo(110, "110 - (V) Licença Paternidade")
            .AdicionaItemCombo(111, "111 - (D) Licença sem vencimentos")
            .AdicionaItemCombo(112, "112 - (V) Cessão com ônus para a origem")
            .AdicionaItemCombo(113, "113 - (D) Adiantamento")
            .AdicionaItemCombo(114, "114 - (V) Férias")
            .AdicionaItemCombo(115, "115 - (V) Honorários de Sucumbência")
            .AdicionaItemCombo(116, "116 - (D) Aviso prévio não cumprido")
            .AdicionaItemCombo(117, "117 - (V) Vantagens pagas em atraso")
            .AdicionaItemCombo(118, "118 - (V) Verbas Rescisórias")
            .Tamanho = 65
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
        End With

        ' This column and the three after it each offer an empty item first; a blank choice is
        ' what the required-field checks reject once a TC code is set.
        glfGrid.AdicionaColuna("IN_PREVIDENCIARIO", enuGridColumnType.SUGridColCombobox, "Fins Previdenciários")
        With glfGrid.ColunaPorNome("IN_PREVIDENCIARIO")
            .Editavel = True
            .Obrigatorio = False
            .Tamanho = 17
            .AdicionaItemCombo("", "")
            .AdicionaItemCombo("S", "Sim")
            .AdicionaItemCombo("N", "Não")
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
        End With

        glfGrid.AdicionaColuna("IN_NATUREZA_VERBA", enuGridColumnType.SUGridColCombobox, "Natureza")
        With glfGrid.ColunaPorNome("IN_NATUREZA_VERBA")
            .Editavel = True
            .Obrigatorio = False
            .Tamanho = 18
            .AdicionaItemCombo("", "")
            .AdicionaItemCombo(1, "1 - Remuneratória")
            .AdicionaItemCombo(2, "2 - Indenizatória")
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
        End With

        glfGrid.AdicionaColuna("IN_FORMA_REMUNERACAO", enuGridColumnType.SUGridColCombobox, "Remuneração")
        With glfGrid.ColunaPorNome("IN_FORMA_REMUNERACAO")
            .Editavel = True
            .Obrigatorio = False
            .Tamanho = 15
            .AdicionaItemCombo("", "")
            .AdicionaItemCombo(1, "1 - Nominal")
            .AdicionaItemCombo(2, "2 - Percentual")
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
        End With

        glfGrid.AdicionaColuna("IN_VERBA_TRANSITORIA", enuGridColumnType.SUGridColCombobox, "Verba Transitória")
        With glfGrid.ColunaPorNome("IN_VERBA_TRANSITORIA")
            .Editavel = True
            .Obrigatorio = False
            .Tamanho = 15
            .AdicionaItemCombo("", "")
            .AdicionaItemCombo("S", "Sim")
            .AdicionaItemCombo("N", "Não")
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
        End With

        ' Percentage with two decimals; values above 100 are rejected both in CellValidate and in
        ' funValidaDados.
        glfGrid.AdicionaColuna("VL_PERCENTUAL", enuGridColumnType.SUGridColNumero, "Valor Percentual")
        With glfGrid.ColunaPorNome("VL_PERCENTUAL")
            .Editavel = True
            .Largura = 15
            .Mascara = "##0.00"
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignRight
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignRight
        End With

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

    End Sub
#End Region

#Region "Carrega Grid"
    ''' <summary>
    ''' Loads the records through the data class. Empty percentages are turned into "0" so later
    ''' numeric reads and checks see a number. A blank row is appended at the end for new entries.
    ''' If Carrega returns False, the grid is left as it was.
    ''' </summary>
    Private Sub subCarregaGrid()

        If glfVerbasSiap.Carrega() Then
            With glfGrid.Dados
                .MoveFirst()

                Do While .EOF = False

                    ' IsEmpty6 checks for an unset value, which a plain string comparison would
                    ' miss.
                    If VB6VariantMethods.IsEmpty6(.FieldByName("VL_PERCENTUAL").Value) Then
                        .FieldByName("VL_PERCENTUAL").AsString = "0"
                    End If

                    .MoveNext()
                Loop

            End With

            ' The appended blank row is the one sbbButtonBar_Limpa places the cursor on, by using
            ' Dados.Count as the row index.
            glfGrid.Dados.Insert()

            glfGrid.MontaGrid()

            glfGrid.Atualiza()

        End If

    End Sub
#End Region

#Region "Botão de Consulta da Grid"
    ''' <summary>
    ''' Opens the shared table lookup for the GP code column. The lookup reads its settings from the
    ''' global glb variables set here: connection, title, table, fields, column headers, widths and
    ''' return field. It writes the chosen code back into glbItemSelect.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

        Try

            ' Cleared first so that a value left over from an earlier lookup is not taken as a
            ' selection when the user cancels.
            glbItemSelect = ""
            ' Syncs the dataset cursor to the grid row so the chosen code is written to the row
            ' whose button was clicked.
            glfGrid.Dados.Index = glfGrid.Grid.RowIndex
            Select Case ColumnName

                Case "CD_VERBA_GP"
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba do GP"
                    glbNomeTabela = "Verba"
                    glbCampo = "cdVerba TpCategoria @dsVerba"
                    glbNomeColunas = "[Código] [Cat] [Descrição]"
                    glbTamanhoColunas = "10 3 20"
                    glbRetorno = "cdVerba"

                    glbSQL = "SELECT cdVerba, TpCategoria, dsVerba FROM Verba"
                    ' The lookup lists only category F codes, but a code typed by hand is checked
                    ' only for existence and duplicates in CellValidate.
                    glbSQL = glbSQL + " WHERE TpCategoria = 'F'" 'Busca somente verbas do tipo "F"
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        glfGrid.Dados.Fields(ColumnName).AsInteger = glbItemSelect
                        glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        ' Sends Tab to leave the cell, which raises ValidateCell for the filled-in
                        ' code. That validation checks for duplicates and fills in the
                        ' description.
                        modRotinas.SendKeys("{TAB}", True)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
#End Region

#Region "Evento de Validação da Grid"
    ''' <summary>
    ''' Per-cell validation. Setting Cancel keeps the user in the cell. Each accepted non-empty
    ''' value stores its row in glfValidaCampo, and an empty value clears it; RowChange uses this to
    ''' recheck the row when the cursor leaves it. Every path that passes ends by redrawing the row
    ''' with AtualizaLinha, for example to show the filled-in description.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Try

            Dim glfCd_Verba As String = ""

            '#67799: Contexto  
            If Not supValidaCampo(trgVerbasSiap) Then
                Exit Sub
            End If

            ' Any edit re-enables Grava when the form's permission check allows saving.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            glfVerbasSiap.Dados.Index = trgVerbasSiap.RowIndex

            'esse controle evita que o evento seja chamado quando a grid fica sem foco
            If Val(glfGuardaColuna) < col And Val(glfGuardaLinha) = Row Then
                Exit Sub
            End If

            Select Case ColumnName

                Case "CD_VERBA_GP"
                    'SM #104226 - Evitar duplicidade de Verbas do GP
                    With glfVerbasSiap.Dados
                        ' Scans all rows for the same GP code on a row other than the one being
                        ' edited. The cursor is restored to Row both on a hit and after the scan,
                        ' because the scan moves it.
                        .MoveFirst()

                        Do While .EOF = False

                            If .Fields("CD_VERBA_GP").AsInteger = Value And .Index <> trgVerbasSiap.RowIndex Then
                                supSMsgBox("Código já informado!", vbExclamation)
                                Cancel = True
                                .Index = Row
                                Exit Sub
                            End If

                            .MoveNext()
                        Loop

                        .Index = Row
                    End With

                    ' Looks up the description in the GP Verba table. An empty result means the
                    ' code does not exist, and the edit is cancelled. Val turns a blank value into
                    ' 0 for the query.
                    glfCd_Verba = BuscaInformacaoTabela("GP", "Verba", "cdVerba = " & Val(Value), "dsVerba")

                    If glfCd_Verba = "" Then
                        supSMsgBox("Verba não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        glfVerbasSiap.Dados.Fields("DsVerba").AsString = glfCd_Verba
                    End If

                    If Value = "" Then
                        glfValidaCampo = ""
                    Else
                        glfValidaCampo = Row
                    End If

                Case "CD_VERBA_TC"
                    ' For category F or blank rows that already have a GP code, clearing the TC
                    ' code is refused; other categories may leave it blank.
                    If (glfGrid.Dados.Fields("TpCategoria").AsString = "F" Or glfGrid.Dados.Fields("TpCategoria").AsString = "") AndAlso glfVerbasSiap.Dados.Fields("CD_VERBA_GP").AsInteger <> 0 Then
                        If Value = "" Then
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If

                    If Value = "" Then
                        glfValidaCampo = ""
                    Else
                        glfValidaCampo = Row
                    End If

                Case "IN_PREVIDENCIARIO"
                    ' The four indicator columns are required only while the row has a TC code.
                    ' Nature is exempt for category D, matching the rule in funValidaDados.
                    If glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString <> "" Then

                        If Value = "" Then
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If

                    If Value = "" Then
                        glfValidaCampo = ""
                    Else
                        glfValidaCampo = Row
                    End If

                Case "IN_NATUREZA_VERBA"
                    If glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString <> "" And Not glfGrid.Dados.Fields("TpCategoria").AsString = "D" Then
                        If Value = "" Then
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If
                    End If

                    If Value = "" Then
                        glfValidaCampo = ""
                    Else
                        glfValidaCampo = Row
                    End If

                Case "IN_FORMA_REMUNERACAO"

                    If glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString <> "" AndAlso Value = "" Then
                        Cancel = True
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If

                    If Value = "" Then
                        glfValidaCampo = ""
                    Else
                        glfValidaCampo = Row
                    End If

                Case "IN_VERBA_TRANSITORIA"

                    If glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString <> "" AndAlso Value = "" Then
                        Cancel = True
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If

                    If Value = "" Then
                        glfValidaCampo = ""
                    Else
                        glfValidaCampo = Row
                    End If

                Case "VL_PERCENTUAL"

                    ' Same comma-to-dot step as in funValidaDados, so "100,5" reads as 100.5 and
                    ' is rejected while "100" passes. This case does not update glfValidaCampo.
                    If Val(Replace(Value, ",", ".")) > 100 Then
                        supSMsgBox("Valor não pode ser maior que 100.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

            End Select

            glfGrid.AtualizaLinha(Row)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region


#Region "Botão de Gravação"
    ''' <summary>
    ''' Save flow: validate every row, check that the user may use Grava, then hand the whole
    ''' dataset to a fresh data class inside one transaction. The form is cleared only after a
    ''' commit. Errors go to trata_erro: code 1 from supVerificaErro retries the failing statement
    ''' with Resume, code 2 clears the form, and anything else only restores the mouse pointer.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()


        Dim lcl_cls As New clsVerbasSiap

        On Error GoTo trata_erro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' On a validation failure, funValidaDados has already placed the cursor on the offending
        ' cell; supVoltaCampo returns focus to the grid there.
        If Not funValidaDados() Then
            supVoltaCampo(glfGrid.Grid)
            GoTo finaliza
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' Starts at the first row so Grava reads the dataset from the top, since validation left
        ' the cursor at the end.
        glfGrid.Dados.MoveFirst()

        If Not lcl_cls.Grava(glfGrid.Dados, sbbButtonBar) Then
            supRollback()
        Else
            supCommitTrans()
            supLimpaForm(Form)
        End If

finaliza:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

trata_erro:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
            Case Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub
#End Region


#Region "Botão de Limpar"
    ''' <summary>
    ''' Reloads the records through subCarregaGrid and places the cursor in column 1 of the last
    ''' row, the blank one appended by the reload. Grava is disabled until a cell is edited again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            ' Set before the reload so the RowChange raised by it skips the pending-row check,
            ' which would otherwise refer to a row from before the reload.
            glfVerificaLimpa = True

            subCarregaGrid()
            supVoltaCampo(trgVerbasSiap)
            trgVerbasSiap.ColumnIndex = 1
            trgVerbasSiap.RowIndex = glfGrid.Dados.Count

            sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
#End Region

#Region "RowDelete"
    ''' <summary>
    ''' Rows of category P or V cannot be deleted: deletion is switched off on the wrapper and the
    ''' method returns. For any other row, deletion is switched back on. When Row is above 1, the
    ''' column-1 lock is then re-evaluated for the row above it.
    ''' </summary>
    Public Sub trgVerbasSiap_RowDelete(ByVal Row As Integer)

        Try

            glfVerbasSiap.Dados.Index = Row

            If glfVerbasSiap.Dados.Fields("TpCategoria").AsString = "P" Or glfVerbasSiap.Dados.Fields("TpCategoria").AsString = "V" Then
                glfGrid.PermiteExcluirRegistros = False
                Exit Sub
            Else
                glfGrid.PermiteExcluirRegistros = True
                If Row > 1 Then
                    zzzVerificaRegistroFixo(Row - 1)
                End If
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "RowChange"
    ''' <summary>
    ''' Applies the column-1 lock for the row being entered. Then, unless a reload just happened, it
    ''' rechecks the row last edited (glfValidaCampo) with the same required-field rules as
    ''' funValidaDados, except the percentage limit. On failure it moves the cursor back to the
    ''' offending cell. The pending row is cleared before checking, so each edit is rechecked at
    ''' most once.
    ''' </summary>
    Public Sub trgVerbasSiap_RowChange()
        Try

            ' Runs before the Limpa flag test, so locking is applied even right after a reload.
            zzzVerificaRegistroFixo(trgVerbasSiap.RowIndex)
            If glfVerificaLimpa Then
                glfVerificaLimpa = False
                Exit Sub
            End If

            If glfValidaCampo <> "" Then
                ' Moves the dataset to the pending row, converting it from its stored string; the
                ' grid cursor is moved there only if a rule fails.
                glfGrid.Dados.Index = glfValidaCampo
                glfValidaCampo = ""

                If glfVerbasSiap.Dados.Fields("TpCategoria").AsString = "F" Or glfVerbasSiap.Dados.Fields("TpCategoria").AsString = "" Then
                    If glfVerbasSiap.Dados.Fields("CD_VERBA_GP").AsString <> "0" AndAlso (glfGrid.Dados.Fields("CD_VERBA_TC").AsString = "0" Or glfGrid.Dados.Fields("CD_VERBA_TC").AsString = "") Then
                        trgVerbasSiap.RowIndex = glfGrid.Dados.Index
                        trgVerbasSiap.ColumnIndex = 4
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If
                End If

                If glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString <> "0" And _
                    glfVerbasSiap.Dados.Fields("CD_VERBA_TC").AsString <> "" Then
                    If glfGrid.Dados.Fields("IN_PREVIDENCIARIO").AsString = "0" Or glfGrid.Dados.Fields("IN_PREVIDENCIARIO").AsString = "" Then
                        trgVerbasSiap.RowIndex = glfGrid.Dados.Index
                        trgVerbasSiap.ColumnIndex = 5
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If

                    If (glfGrid.Dados.Fields("IN_NATUREZA_VERBA").AsString = "0" Or glfGrid.Dados.Fields("IN_NATUREZA_VERBA").AsString = "") And glfGrid.Dados.Fields("TpCategoria").AsString <> "D" Then
                        trgVerbasSiap.RowIndex = glfGrid.Dados.Index
                        trgVerbasSiap.ColumnIndex = 6
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If

                    If glfGrid.Dados.Fields("IN_FORMA_REMUNERACAO").AsString = "0" Or glfGrid.Dados.Fields("IN_FORMA_REMUNERACAO").AsString = "" Then
                        trgVerbasSiap.RowIndex = glfGrid.Dados.Index
                        trgVerbasSiap.ColumnIndex = 7
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If

                    If glfGrid.Dados.Fields("IN_VERBA_TRANSITORIA").AsString = "0" Or glfGrid.Dados.Fields("IN_VERBA_TRANSITORIA").AsString = "" Then
                        trgVerbasSiap.RowIndex = glfGrid.Dados.Index
                        trgVerbasSiap.ColumnIndex = 8
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If

                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "CellWillChange"
    'SM #118267
    Public Sub trgVerbasSiap_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)

        Try

            glfVerbasSiap.Dados.Index = lin
            glfGuardaLinha = lin
            glfGuardaColuna = col
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Zzz Verifica Linha Fixa"
    ''' <summary>
    ''' Locks column 1 (GP code) and hides its lookup button on rows of category P or V, and unlocks
    ''' it with the button shown on every other row. SaveIndex and LoadIndex put the dataset cursor
    ''' back where it was. RowChange and RowDelete call this while other code depends on the current
    ''' row.
    ''' </summary>
    Private Sub zzzVerificaRegistroFixo(ByVal parLinha As Integer)
        Dim glfTpCategoria As Boolean
        glfVerbasSiap.Dados.SaveIndex()
        glfVerbasSiap.Dados.Index = parLinha

        glfTpCategoria = (glfVerbasSiap.Dados.Fields("TpCategoria").AsString = "P" Or glfVerbasSiap.Dados.Fields("TpCategoria").AsString = "V")

        trgVerbasSiap.Column(1).Locked = glfTpCategoria
        trgVerbasSiap.Column(1).HelpButton = Not glfTpCategoria

        glfVerbasSiap.Dados.LoadIndex()
    End Sub
#End Region


#End Region
    ''' <summary>
    ''' Passes the form interface to the base controller. The WithEvents fields and the Form used in
    ''' Form_Load come from that setup.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

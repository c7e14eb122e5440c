''' <summary>
''' Schedules employee evaluations in two modes chosen by optMatricula and optSeleciona. In single
''' mode, the SelecaoFuncionario event loads one contract's AV_Funcionario rows into
''' locArrayMovimento. The trgSequencia grid edits that array through its Fetch, CellValidate,
''' RowInsert and RowDelete handlers, and GravaMatricula or ExcluiMatricula rewrite or remove the
''' ungraded rows in one transaction. In batch mode, Form_Load creates a work table named from the
''' clock, LeituraAvaliacaoSeleciona fills it with each selected employee's next evaluation,
''' trgMovimento shows it, GravaSeleciona or ExcluiSeleciona apply it, and Form_Unload drops it.
''' sbbButtonBar_Imprime prints an evaluation history with lotação and cargo breaks.
''' </summary>
Public Class clrAvaliacaoMovimento
    Inherits SULibrary.SUControlador

#Region " Structures "
    ''' <summary>
    ''' One row of locArrayMovimento and of the trgSequencia grid. CarregaArrayFuncionario builds it
    ''' from an AV_Funcionario record, and trgSequencia_CellValidate builds it from a typed date.
    ''' Unlike the table, inRevisao holds display text and cdSituacaoContrato holds text, so
    ''' GravaMatricula converts inRevisao back to its number before inserting.
    ''' </summary>
    Friend Structure typAvaliacao
        ''' <summary>
        ''' Cycle number shown in grid column 1. It is loaded from nrSequencia when that is nonzero,
        ''' otherwise derived from the cargo history and the revision code, and GravaMatricula
        ''' writes it back as nrSequencia.
        ''' </summary>
        Dim nrSeq As Short
        Dim cdMatricula As Integer      ' Código da matrícula da avaliação
        Dim Sqcontrato As Short           ' Sequencia do Contrato
        Dim dtAvaliacao As String         ' Data da avaliação
        ''' <summary>
        ''' Holds " ", "Reavaliada", "Anulada" or "Média" for stored codes 0, 1, 2 and 3. A
        ''' "Reavaliada" row refuses every cell edit, and "Média" rows are exempt from the
        ''' duplicate-date checks in CellValidate.
        ''' </summary>
        Dim inRevisao As String           ' Indicador de Reavaliação / Anulação
        Dim cdAvaliacao As Short          ' Código da avaliação
        Dim dsAvaliacao As String         ' Descrição da avaliação
        Dim nrPontos As Double            ' Nro de pontos da avaliação
        ''' <summary>
        ''' A value above zero marks the evaluation as graded. Such a row cannot be edited or
        ''' deleted in the grid, ExcluiMatricula leaves it in place, and GravaMatricula neither
        ''' deletes nor reinserts it.
        ''' </summary>
        Dim nrNotaFinal As Double         ' Nota final da avaliação
        ''' <summary>
        ''' Empty when the stored date is null. A filled value locks the date column in CellValidate
        ''' and makes row deletion ask for confirmation first.
        ''' </summary>
        Dim dtEmissao As String           ' Data da emissão da avaliação 
        ''' <summary>
        ''' "Existe" for rows read from the table. CellValidate sets "Incluída" only on rows that do
        ''' not already carry "Existe".
        ''' </summary>
        Dim dsObs As String           ' Observação da avaliação
        ''' <summary>
        ''' "0" when the stored value is null, so the grid and the insert in GravaMatricula always
        ''' get a number.
        ''' </summary>
        Dim cdSituacaoContrato As String  ' Código da situação de contrato
        Dim cdcargo As Short              ' Código do cargo
        Dim dsCargo As String             ' Descrição do cargo
        ''' <summary>
        ''' Falls back to dtAvaliacao when the stored value is null. CellValidate stores the date
        ''' exactly as typed here, before any replacement by the calculated date.
        ''' </summary>
        Dim dtAvaliacaoSYS As String
        ''' <summary>
        ''' Zero means no special situation and is shown with the description "Normal", without a
        ''' table lookup.
        ''' </summary>
        Dim cdSituacaoAvaliacao As Short
        Dim dsSituacaoAvaliacao As String
    End Structure

    ''' <summary>
    ''' Fields parallel the columns of the work table created by TabelaTempCria and filled by
    ''' LeituraAvaliacaoSeleciona.
    ''' </summary>
    Friend Structure typAvaliacaoGrava
        Dim cdMatricula As Integer       ' Código da matrícula
        Dim Sqcontrato As Short           ' Sequencia do contrato
        Dim nmFuncionario As String       ' Nome do funcionário
        Dim dtAvaliacao As String         ' Data da avaliação 
        Dim inRevisao As String           ' indicador reavaliação / Anulação
        Dim cdAvaliacao As Short          ' Código da avaliação
        Dim dsAvaliacao As String         ' Descrição da avaliação
        Dim nrPontos As Double            ' Nro pontos a serem gravados
        Dim nrNotaFinal As Double         ' Nota final a ser gravada
        Dim cdSituacaoContrato As Short   ' Código da situação de contrato
        Dim dsSituacaoContrato As String  ' Descrição da situação de contrato
        Dim dsObs As String               ' Obs da avaliação Incluída/Existe
        Dim cdcargo As Short              ' Código do cargo
    End Structure

    '/* Tradução/Identificação das Questões....:
    '   - Sequencia : identificador da Questão. Considera para tal a concatenação do
    '                 cdFator + "." + cdQuestao. Ex. 1.1 (cdFator = 1 cdQuestao = 1)
    '*/
    Friend Structure typLinGrid
        Dim Questao_idQuestao As Integer
        Dim Questao_IdQuestaoTeste As Integer '  /* Codigo concatenado utilizado para montar a consistencia da questao 01*/
        Dim Questao_Sequencia As String       '  /* Codigo concatenado uutilizado para montar a questao*/
        Dim Questao_Enunciado As String       '  /* dsQuestao*/
        Dim Questao_cdAvaliacao As Integer    '  /* cdAvaliacao*/
        Dim Questao_cdFator As Integer        '  /* cdFator*/
        Dim Questao_cdQuestao As Integer      '  /* cdQuestao*/
        ''' <summary>
        ''' Set to 0 by CargaAvaliacao and inserted as cdAlternativa by IncluirRegistroRespostas.
        ''' </summary>
        Dim Questao_cdAlternativa As Integer  '  /*cdAlternativa*/
        ''' <summary>
        ''' Set to "" by CargaAvaliacao; IncluirRegistroRespostas uppercases it, writes it as
        ''' dsResposta and uses it to find the alternative weight.
        ''' </summary>
        Dim Questao_Resposta As String        '  /* Resposta*/
        ''' <summary>
        ''' CargaAvaliacao builds this as one "%TEXT@weight|" entry per alternative, with the text
        ''' uppercased. With alternatives SIM weighing 10 and NAO weighing 0 it reads
        ''' "%SIM@10|%NAO@0|". IncluirRegistroRespostas finds an answer's weight by locating "%"
        ''' &amp; answer &amp; "@" and reading up to the next "|".
        ''' </summary>
        Dim Questao_Valida As String          '  /*nrPeso da Resposta correta*/
        Dim Questao_nrPesoFator As Double     '  /*nrPeso do fator*/
        ''' <summary>
        ''' Starts as AV_Questao.nrPeso. When a cargo above 0 is given, CargaAvaliacao overwrites it
        ''' with AV_FatorCargo.nrPesoFator for every question of the matching factor.
        ''' </summary>
        Dim Questao_nrPesoQuestao As Double   '  /*nrpeso da questao*/
    End Structure
#End Region


    ''' <summary>
    ''' Filter shared by the Seleciona dialog, the batch query in LeituraAvaliacaoSeleciona and the
    ''' report. It carries the De/Até dates, organogram, break levels and ordering flags, and
    ''' sbbButtonBar_Imprime rewrites its matrícula selection each time it runs.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' snpWork is reused by CarregaArrayFuncionario, ExcluiMatricula, GravaMatricula and the
    ''' situação check in CellValidate. Each of them opens and closes it within one call, so these
    ''' calls must not nest.
    ''' </summary>
    Dim snpSequencia As VBLibrary.DAORecordset
    Dim snpIndicador As VBLibrary.DAORecordset
    Dim snpWork As VBLibrary.DAORecordset


    ''' <summary>
    ''' Key of the employee loaded in single mode. LeituraAvaliacaoFuncionario sets it and
    ''' Limpa_form resets it to 0. GravaMatricula, ExcluiMatricula, the grid's date lookup and the
    ''' report read it, and the report treats 0 as no employee loaded.
    ''' </summary>
    Dim LoccdMatricula As Integer
    Dim locSqcontrato As Short
    ''' <summary>
    ''' Current cargo of the loaded employee. Both save paths pass it to IncluirRegistroRespostas to
    ''' pick the per-cargo question weights.
    ''' </summary>
    Dim locCargo As Short
    ''' <summary>
    ''' Branch of the loaded employee; VerificaDataCiclo passes it, with the work scale, to the
    ''' absence count.
    ''' </summary>
    Dim locFilial As Short
    Dim locSituacaoContrato As Short
    ''' <summary>
    ''' Set from AV_SituacaoContrato.inEstagioProbatorio when an employee is loaded.
    ''' </summary>
    Dim locInEstagioProbatorio As String = ""
    Dim locEscalaTrabalho As Short
    ''' <summary>
    ''' Name of the batch work table: "TMP" plus the seconds of the day at Form_Load. It is created
    ''' there, emptied at the start of each batch read and dropped in Form_Unload.
    ''' </summary>
    Dim locNomeTabela As String = ""
    ''' <summary>
    ''' Raised by cmdCancelaProcesso_Click and polled after each DoEvents in the batch loop.
    ''' Limpa_form and each new batch read reset it to False.
    ''' </summary>
    Dim locCancelaProcesso As Short
    ''' <summary>
    ''' Employee picker built in Form_Load on the name, matrícula and contract fields. Its
    ''' AposSelecaoCompleta event starts the single-mode load.
    ''' </summary>
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' One-based list behind trgSequencia. Slot 0 is kept empty, so UBound equals the grid's row
    ''' count and a grid row number indexes the array directly. Lookups of Row - 1 on the first row
    ''' read that empty slot.
    ''' </summary>
    Dim locArrayMovimento() As typAvaliacao
    ''' <summary>
    ''' One-based questionnaire that CargaAvaliacao rebuilds for each evaluation inserted; slot 0 is
    ''' not filled.
    ''' </summary>
    Dim locArrayQuestionario() As typLinGrid
    ''' <summary>
    ''' Lotação rows of the report's organogram, in cdLotacao order. The print loop advances this
    ''' cursor in step with the employees, so that each move can close or open break levels.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset
    ''' <summary>
    ''' Edit mask of the organogram's lotação codes, applied when a level's display name is built.
    ''' </summary>
    Dim LocMascara As New VBLibrary.VB6FixedString(50)
    ''' <summary>
    ''' Number of leading cdLotacao characters compared when matching an employee's lotação with the
    ''' break cursor. It is 0 when no header level is set.
    ''' </summary>
    Dim locTamanhoMascara As Short
    ''' <summary>
    ''' Deepest level that gets a header or total: the larger of the filter's totalization level and
    ''' page-break level.
    ''' </summary>
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Last cargo seen by Analisar_Quebra_De_Cargo. A different cargo triggers the cargo total and
    ''' possibly a page break.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Cargo total, printed on a cargo break when it is above zero; it is reset to 0 on every cargo
    ''' change.
    ''' </summary>
    Dim locVlrTotalCargo As Double

    ''' <summary>
    ''' Set by a level or cargo break that reaches the page-break level. The print loop then emits a
    ''' form feed and forces a fresh header.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total is printed, so the next detail line prints the new cargo name first;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Per-level name, lotação and counters. Index 0 is the grand total and indexes from 1 upward
    ''' follow the lotação levels; each closed level adds its counts to the level above.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest level currently open in locTabNiveis.
    ''' </summary>
    Dim locIndNivel As Short
    ''' <summary>
    ''' Forces the separator and the lotação or cargo header before the next detail line.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Set after each detail line, so that the next level total is preceded by a blank line.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' 132-column print buffer that supMontaLinha fills field by field before each supImprimeLinha.
    ''' </summary>
    Dim locLinha As String = ""
    Private locArrayWork() As String
    Dim snpSituacao As VBLibrary.DAORecordset

    ''' <summary>
    ''' Range of the batch read. Leaving the Até field starts that read through mskdtAte_Leave,
    ''' except when focus moves to De or chkIgnora.
    ''' </summary>
    Public WithEvents mskdtAte As SUControls.ISUMask
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents optMatricula As SUControls.ISUOptionButton
    ''' <summary>
    ''' Cancel button and progress panel, shown only on desktop while the batch read runs.
    ''' </summary>
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    ''' <summary>
    ''' When checked, employees whose critique still carries a message are not added to the work
    ''' table.
    ''' </summary>
    Public WithEvents chkIgnora As SUControls.ISUCheckBox
    ''' <summary>
    ''' Grid bound to the batch work table after LeituraAvaliacaoSeleciona.
    ''' </summary>
    Public WithEvents trgMovimento As SUControls.ISUGrid
    Public WithEvents lblSituacaoContrato As SUControls.ISULabel
    Public WithEvents mskDataAdmissao As SUControls.ISUMask
    ''' <summary>
    ''' Unbound grid whose cells come from locArrayMovimento through trgSequencia_Fetch and whose
    ''' edits go back through trgSequencia_CellValidate.
    ''' </summary>
    Public WithEvents trgSequencia As SUControls.ISUGrid
    ''' <summary>
    ''' Batch range frame and single-employee frame; the option buttons show one of them at a time.
    ''' </summary>
    Public WithEvents fraAvaliacao As SUControls.ISUFrame
    Public WithEvents fraPessoa As SUControls.ISUFrame
    Public WithEvents optSeleciona As SUControls.ISUOptionButton
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask

    ''' <summary>
    ''' Returns the description column of the row whose key equals Val(parCodigo); the report uses
    ''' it to translate situação codes. A null or empty code, a failed query, a missing row and a
    ''' null column all yield an empty string.
    ''' </summary>
    Private Function funBuscaDescricao(ByVal parTabela, ByVal parCodigo, ByVal parCampoChave, ByVal parCampoDescricao) As String
        Dim locDescSituacao As String = ""
        Dim snpTemp As VBLibrary.DAORecordset

        If (IsNull(parCodigo) = False) And (parCodigo & "" <> "") Then
            ' Val turns the code into a number, so a code of "07" looks up key 7.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT " & parCampoDescricao & " FROM " & parTabela & _
                                      " WHERE " & parCampoChave & " = " & Val(parCodigo), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpTemp) Then
            Else
                If snpTemp.EOF() = False Then
                    If IsNull(snpTemp(parCampoDescricao).Value) = False Then
                        locDescSituacao = snpTemp(parCampoDescricao).Value
                    End If
                End If
                snpTemp.Close()
            End If
        End If
        Return locDescSituacao
    End Function
    ''' <summary>
    ''' Rebuilds locArrayMovimento from every AV_Funcionario row of one contract, ordered by date
    ''' and revision, with slot 0 left empty. Each row gets its descriptions and its cargo from the
    ''' cargo history between the previous evaluation date and its own. It also gets a sequence
    ''' number: the stored nrSequencia when nonzero, otherwise one derived from the previous rows. A
    ''' failed query leaves the array untouched.
    ''' </summary>
    Private Sub CarregaArrayFuncionario(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short)
        Dim LinhaNovo, SituacaoAnterior As Short
        ' The first row's cargo history starts from this date, since it has no earlier evaluation;
        ' from the second row on, the previous row's date replaces it.
        Dim locDtAvaliacaoAnterior As Object = "01/01/1900"
        Dim locCargoAnterior As Short
        Dim locArrayCargo() As String
        Dim LocHistCargo_AVD_ENQ As String = ""

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                     " FROM AV_Funcionario  " & vbCrLf & _
                    " WHERE (" & vbCrLf & _
                             " cdMatricula    = " & parcdMatricula & vbCrLf & _
                             " AND sqContrato = " & parsqContrato & vbCrLf & _
                          ")  " & vbCrLf & _
                    " ORDER BY dtAvaliacao,inRevisao", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
        Else
            LinhaNovo = 0
            locCargoAnterior = 0
            SituacaoAnterior = 0
            ' Resets the list to the empty slot 0, so each appended record lands at index 1, 2, 3
            ' and so on, matching its grid row.
            ReDim locArrayMovimento(0)
            Do While snpWork.EOF = False
                ' The array grows by one before filling, so UBound6 of the array is the index of
                ' the record being filled throughout the loop body.
                ReDim Preserve locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) + 1)
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdMatricula = snpWork("cdMatricula").Value
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).Sqcontrato = snpWork("Sqcontrato").Value
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdAvaliacao = snpWork("cdAvaliacao").Value
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dtAvaliacao = snpWork("dtAvaliacao").Value
                ' Only rows from index 2 on have a predecessor; the first row keeps the 1900
                ' start.
                If VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) > 1 Then
                    locDtAvaliacaoAnterior = locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) - 1).dtAvaliacao
                End If
                ' Revision code 3 rows get a fixed description instead of the evaluation's name
                ' from AV_Avaliacao.
                If snpWork("inRevisao").Value = 3 Then
                    locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dsAvaliacao = "Média Estágio Probatório"
                Else
                    locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dsAvaliacao = LeituraAvaliacao(snpWork("cdAvaliacao").Value)
                End If
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dtAvaliacao = snpWork("dtAvaliacao").Value
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dtAvaliacaoSYS = _
                                    If(IsNull(snpWork("dtAvaliacaoSYS").Value), snpWork("dtAvaliacao").Value, snpWork("dtAvaliacaoSYS").Value)
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).nrNotaFinal = snpWork("nrNotaFinal").Value
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).nrPontos = snpWork("nrPontos").Value
                ' Converts the stored revision code to the text kept in memory. GravaMatricula
                ' maps the trimmed text back, so " " becomes 0 again.
                Select Case snpWork("inRevisao").Value
                    Case 0 : locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).inRevisao = " "
                    Case 1 : locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).inRevisao = "Reavaliada"
                    Case 2 : locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).inRevisao = "Anulada"
                    Case 3 : locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).inRevisao = "Média" '" Media_AV
                    Case Else : locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).inRevisao = " "
                End Select
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dtEmissao = _
                        If(IsNull(snpWork("dtEmissao").Value), "", snpWork("dtEmissao").Value)
                ' Marks the row as loaded from the table; CellValidate keeps this mark when the
                ' row's date is edited.
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dsObs = "Existe"
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdSituacaoContrato = _
                        If(IsNull(snpWork("cdSituacaoContrato").Value), "0", snpWork("cdSituacaoContrato").Value)
                ' The cargo is looked up over the window from the previous evaluation date to this
                ' one, so a cargo change between two evaluations shows on the later one.
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdcargo = _
                            modAvaliacao.BuscaHistCargo_AVD(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, locDtAvaliacaoAnterior, snpWork("dtAvaliacao").Value, "cdCargo")

                ' Cargo description, shown as the tooltip of grid column 2.
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dsCargo = modComum.BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " & locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdcargo, "dsCargo")
                locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdSituacaoAvaliacao = modComum.TrataNulo(snpWork("cdSituacaoAvaliacao").Value, "V")
                ' Code 0 is shown as "Normal" without a lookup.
                If snpWork("cdSituacaoAvaliacao").Value > 0 Then
                    locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dsSituacaoAvaliacao = _
                        modComum.BuscaInformacaoTabela("GP", "AV_SituacaoAvaliacao", " cdSituacaoAvaliacao = " & locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdSituacaoAvaliacao, "dsSituacaoAvaliacao")
                Else
                    locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).dsSituacaoAvaliacao = _
                        "Normal"
                End If
                ' A stored nrSequencia of 0 means the sequence has to be derived here.
                If snpWork("nrSequencia").Value = 0 Then
                    ' A new sequence decision is taken only when both the cargo and the remembered
                    ' situação differ from the reference values. The first record compares against
                    ' 0 for both.
                    If (locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdcargo <> locCargoAnterior) And _
                      (locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdSituacaoContrato <> SituacaoAnterior) Then

                        ' The cargo history for the window is a "|"-separated string: field 0 is
                        ' the cargo and field 2 decides whether numbering restarts. With no
                        ' history, the row's cargo and the flags "S" and "N" are used, so
                        ' numbering restarts at 1.
                        LocHistCargo_AVD_ENQ = modAvaliacao.BuscaHistCargo_AVD_ENQ(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, locDtAvaliacaoAnterior, snpWork("dtAvaliacao").Value)
                        If LocHistCargo_AVD_ENQ = "" Then
                            ReDim locArrayCargo(3)
                            locArrayCargo(0) = locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdcargo
                            locArrayCargo(1) = "S"
                            locArrayCargo(2) = "N"
                        Else
                            locArrayCargo = VBLibrary.VB6Methods.Split6(LocHistCargo_AVD_ENQ, "|", -1, CompareMethod.Binary)
                        End If
                        ' "N" restarts the count at 1; any other value continues the running count
                        ' that LinhaNovo keeps across records.
                        If locArrayCargo(2) = "N" Then
                            LinhaNovo = 1
                        Else
                            LinhaNovo = LinhaNovo + 1
                        End If

                        ' The cargo from the history string replaces the one found above and
                        ' becomes the reference for the next record.
                        locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdcargo = locArrayCargo(0)
                        locCargoAnterior = locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdcargo
                        SituacaoAnterior = locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdSituacaoAvaliacao

                    Else
                        ' Otherwise numbering continues from the previous row's number.
                        ' Reevaluations (1) and averages (3) keep that number and other codes add
                        ' one, so after a previous nrSeq of 2 a code 0 row gets 3 and a code 1 row
                        ' gets 2. On the first record this reads empty slot 0, giving 1 for code
                        ' 0.
                        LinhaNovo = locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) - 1).nrSeq
                        Select Case snpWork("inRevisao").Value
                            Case 0 : LinhaNovo = LinhaNovo + 1
                            Case 1
                            Case 2 : LinhaNovo = LinhaNovo + 1
                            Case 3 : '" Media_AV
                            Case Else : LinhaNovo = LinhaNovo + 1
                        End Select
                    End If
                    locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).nrSeq = LinhaNovo
                Else
                    ' A stored sequence is used as is, and this row's cargo and situação become
                    ' the reference for the next record.
                    locCargoAnterior = locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdcargo
                    SituacaoAnterior = locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).cdSituacaoContrato
                    locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)).nrSeq = _
                        If(IsNull(snpWork("nrSequencia").Value), 0, snpWork("nrSequencia").Value)
                End If
                snpWork.MoveNext()
            Loop
            snpWork.Close()
        End If
    End Sub
    ''' <summary>
    ''' Removes the element at parLinha by shifting later elements down one and shrinking the array.
    ''' If the element that slides into parLinha is a "Média" row and another row follows it, that
    ''' average is removed the same way. Rows A, B, Média, C with parLinha 2 become A, Média, C and
    ''' then A, C. Rows A, B, Média with parLinha 2 become A, Média, since no row follows the
    ''' average.
    ''' </summary>
    Private Sub excluilinha(ByVal parLinha As Object)
        Dim Ind As Short

        For Ind = parLinha + 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
            locArrayMovimento(Ind - 1) = locArrayMovimento(Ind)
        Next
        ReDim Preserve locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) - 1)
        '+++verifica a media dos estagios probatorios
        If (parLinha + 1 <= VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)) Then
            If locArrayMovimento(parLinha).inRevisao = "Média" Then '" Media_AV
                For Ind = parLinha + 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
                    locArrayMovimento(Ind - 1) = locArrayMovimento(Ind)
                Next
                ReDim Preserve locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) - 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Entry point of the batch read, called from the Gera button and when focus leaves Até. It
    ''' needs a valid Até, both dates filled and valid, and Até not before De; otherwise it returns
    ''' without reading. Only the order check shows its own message and returns focus to Até.
    ''' </summary>
    Private Sub GeraSelecao()
        If (SULibrary.modSULIB.supValidaCampo(mskdtAte)) = True Then
            If (SULibrary.modSULIB.supCampoPreenchido(mskDtDe)) = True AndAlso (SULibrary.modSULIB.supCampoPreenchido(mskdtAte)) = True Then
                If SULibrary.modSULIB.supValidaData(mskDtDe, Nothing) = True Then
                    If SULibrary.modSULIB.supValidaData(mskdtAte, Nothing) = True Then
                        If Val(mskdtAte.Text) < Val(mskDtDe.Text) Then
                            SULibrary.modSULIB.supSMsgBox("Data Até não pode ser menor que Data.", 48)
                            SULibrary.modSULIB.supVoltaCampo(mskdtAte)
                            Exit Sub
                        End If
                        ' Inputs that would change or clear the range are disabled while
                        ' LeituraAvaliacaoSeleciona runs, because its loop calls DoEvents and the
                        ' form keeps taking clicks.
                        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                        mskDtDe.Enabled = False
                        mskdtAte.Enabled = False
                        sbbButtonBar.Buttons("Limpa").Enabled = False
                        optMatricula.Enabled = False
                        LeituraAvaliacaoSeleciona()
                        sbbButtonBar.Buttons("Limpa").Enabled = True
                        optMatricula.Enabled = True
                        mskDtDe.Enabled = True
                        mskdtAte.Enabled = True
                        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the loaded contract's ungraded evaluations (nrNotaFinal = 0) and their answers
    ''' inside one transaction; graded rows stay. The headers are read first because each header's
    ''' date, revision and evaluation code key its AV_Resposta rows, which are deleted before the
    ''' headers. On success the form is cleared.
    ''' </summary>
    Private Sub ExcluiMatricula()
        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Authorization is checked against the button bar's menu for the "Exclui" action
            ' before anything is read.
            If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                     " FROM AV_Funcionario  " & vbCrLf & _
                    " WHERE (" & vbCrLf & _
                            " cdMatricula    = " & LoccdMatricula & vbCrLf & _
                            " AND sqContrato = " & locSqcontrato & vbCrLf & _
                            ")  " & vbCrLf & _
                      " AND nrNotaFinal = 0", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
                Exit Sub
            End If
            SULibrary.modSUSQL.supBeginTrans()
            Try
                Try
                    Do Until snpWork.EOF
                        ' The date goes into the SQL as a #mm/dd/yyyy# literal. Together with
                        ' revision and evaluation code, it selects exactly the answers of the
                        ' header under the cursor.
                        If Not SULibrary.modSUSQL.supCreateRecordset("DELETE FROM AV_Resposta  " & vbCrLf & _
                                         " WHERE (" & vbCrLf & _
                                                  " cdMatricula    = " & snpWork("cdMatricula").Value & vbCrLf & _
                                                  " AND sqContrato = " & snpWork("Sqcontrato").Value & vbCrLf & _
                                               " )" & vbCrLf & _
                                           " AND dtAvaliacao = #" & VBLibrary.VB6Methods.Format6(snpWork("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                           " AND inRevisao   = " & snpWork("inRevisao").Value & vbCrLf & _
                                           " AND cdAvaliacao = " & snpWork("cdAvaliacao").Value, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                            Exit Sub
                        End If
                        snpWork.MoveNext()

                    Loop
                Finally
                    ' The Finally closes the header recordset whether the loop finishes, exits or
                    ' throws.
                    snpWork.Close()
                End Try
                If Not SULibrary.modSUSQL.supCreateRecordset("DELETE FROM AV_Funcionario " & vbCrLf & _
                                 " WHERE (" & vbCrLf & _
                                          " cdMatricula    = " & LoccdMatricula & vbCrLf & _
                                          " AND sqContrato = " & locSqcontrato & vbCrLf & _
                                       ") " & vbCrLf & _
                                   " AND nrNotaFinal = 0", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                ' Commit comes only after both deletes. Any exception in between rolls back and is
                ' rethrown to the outer handler, which reports it.
                SULibrary.modSUSQL.supCommitTrans()
            Catch ex As Exception
                SULibrary.modSUSQL.supRollback()
                Throw
            End Try
            Limpa_form()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            ' The pointer is restored on every path, including the early exits.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' For each contract listed in the batch work table, deletes its AV_Funcionario rows whose
    ''' dtAvaliacao lies between De and Até, both ends included, in one transaction. The filter has
    ''' no nrNotaFinal condition. A failed delete rolls back everything done so far and stops.
    ''' </summary>
    Private Sub ExcluiSeleciona()
        Dim snpLinha As VBLibrary.DAORecordset
        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            ' The work table is read from the work database, while the deletes run against the
            ' company database.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                     " FROM " & locNomeTabela & " " & vbCrLf & _
                    " ORDER BY cdMatricula,sqContrato", 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpLinha) Then
                Exit Sub
            End If
            SULibrary.modSUSQL.supBeginTrans()
            Try
                Try
                    Do Until snpLinha.EOF
                        If Not SULibrary.modSUSQL.supCreateRecordset("DELETE FROM AV_funcionario   " & vbCrLf & _
                                         " WHERE (" & vbCrLf & _
                                                  " cdMatricula    = " & snpLinha("cdMatricula").Value & "  " & vbCrLf & _
                                                  " AND sqContrato = " & snpLinha("Sqcontrato").Value & vbCrLf & _
                                               " ) " & vbCrLf & _
                                           " AND dtAvaliacao BETWEEN '" & VBLibrary.VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "'" & vbCrLf & _
                                                               " AND '" & VBLibrary.VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0) & "'" _
                                           , 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                            SULibrary.modSUSQL.supRollback()
                            Exit Sub
                        End If
                        snpLinha.MoveNext()
                    Loop
                Finally
                    snpLinha.Close()
                End Try

                SULibrary.modSUSQL.supCommitTrans()
            Catch ex As Exception

                SULibrary.modSUSQL.supRollback()
                Throw
            End Try
            Limpa_form()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Saves single-mode edits by replacement, inside one transaction. It deletes the contract's
    ''' ungraded headers and their answers, then inserts every array row with nrNotaFinal 0 and a
    ''' nonzero matrícula, each followed by a blank answer set. Graded rows are neither deleted nor
    ''' reinserted, so they stay as stored. After commit, VerificaMedia runs for the contract and
    ''' the form is cleared.
    ''' </summary>
    Private Sub GravaMatricula()
        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If
            Dim Coluna As Short
            Dim notrevisao As Short
            Dim cmdSQL As String

            ' Selects the rows about to be replaced, so that their answers can be found and
            ' deleted first.
            cmdSQL = "SELECT * " & vbCrLf & _
                     " FROM AV_Funcionario  " & vbCrLf & _
                    " WHERE ( " & vbCrLf & _
                             " cdMatricula    = " & LoccdMatricula & vbCrLf & _
                             " AND sqContrato = " & locSqcontrato & vbCrLf & _
                          ")  " & vbCrLf & _
                      " AND nrNotaFinal = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(cmdSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
                Exit Sub
            End If
            SULibrary.modSUSQL.supBeginTrans()
            Try
                Try
                    Do Until snpWork.EOF
                        cmdSQL = "DELETE FROM AV_Resposta" & vbCrLf & _
                                         " WHERE ( " & vbCrLf & _
                                                  " cdMatricula    = " & snpWork("cdMatricula").Value & vbCrLf & _
                                                  " AND sqContrato = " & snpWork("Sqcontrato").Value & vbCrLf & _
                                               " )" & vbCrLf & _
                                           " AND dtAvaliacao = #" & VBLibrary.VB6Methods.Format6(snpWork("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                           " AND inRevisao   = " & snpWork("inRevisao").Value & vbCrLf & _
                                           " AND cdAvaliacao = " & snpWork("cdAvaliacao").Value
                        ' A failed answer delete rolls back and leaves before any header is
                        ' touched.
                        If Not SULibrary.modSUSQL.supCreateRecordset(cmdSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                            SULibrary.modSUSQL.supRollback()
                            Exit Sub
                        End If
                        snpWork.MoveNext()
                    Loop
                Finally
                    snpWork.Close()
                End Try
                cmdSQL = "DELETE FROM AV_Funcionario  " & vbCrLf & _
                             " WHERE (" & vbCrLf & _
                                      " cdMatricula    = " & LoccdMatricula & vbCrLf & _
                                      " AND sqContrato = " & locSqcontrato & vbCrLf & _
                                   " )" & vbCrLf & _
                               " AND nrNotaFinal = 0"
                If Not SULibrary.modSUSQL.supCreateRecordset(cmdSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
                ' Starts at 1 because slot 0 is the empty placeholder.
                For Coluna = 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
                    If locArrayMovimento(Coluna).nrNotaFinal = 0 Then
                        ' Rows added by RowInsert keep matrícula 0 until a date is validated in
                        ' them, so blank rows are not saved.
                        If locArrayMovimento(Coluna).cdMatricula <> 0 Then
                            ' Every reinserted row starts with zero points and grade, null
                            ' emission, realization, return and typing dates, empty observations,
                            ' and zero training and absences. Only keys, dates, revision,
                            ' evaluation, contract situação, sequence and evaluation situação come
                            ' from the array.
                            cmdSQL = "INSERT INTO AV_Funcionario " & vbCrLf & _
                                                "(" & vbCrLf & _
                                                   "cdMatricula " & vbCrLf & _
                                                   ",sqContrato " & vbCrLf & _
                                                   ",dtAvaliacao " & vbCrLf & _
                                                   ",dtAvaliacaoSYS " & vbCrLf & _
                                                   ",inRevisao " & vbCrLf & _
                                                   ",cdAvaliacao " & vbCrLf & _
                                                   ",nrPontos " & vbCrLf & _
                                                   ",nrNotaFinal " & vbCrLf & _
                                                   ",dtEmissao " & vbCrLf & _
                                                   ",dtRealizacao " & vbCrLf & _
                                                   ",dtDevolucao " & vbCrLf & _
                                                   ",dtDigitacao " & vbCrLf & _
                                                   ",dsObsAvaliador " & vbCrLf & _
                                                   ",dsObsAvaliado " & vbCrLf & _
                                                   ",inTreinamento " & vbCrLf & _
                                                   ",nrFaltas " & vbCrLf & _
                                                   ",cdSituacaoContrato" & vbCrLf & _
                                                   ",nrSequencia " & vbCrLf & _
                                                   ",cdSituacaoAvaliacao" & vbCrLf & _
                                                ") " & vbCrLf & _
                                            "VALUES " & vbCrLf & _
                                                "(" & vbCrLf & _
                                                   locArrayMovimento(Coluna).cdMatricula & vbCrLf & _
                                                   "," & locArrayMovimento(Coluna).Sqcontrato & vbCrLf & _
                                                   ",#" & VBLibrary.VB6Methods.Format6(locArrayMovimento(Coluna).dtAvaliacao, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                                   ",#" & VBLibrary.VB6Methods.Format6(locArrayMovimento(Coluna).dtAvaliacaoSYS, "mm/dd/yyyy", 0, 0) & "#"

                            ' Reverses the mapping made in CarregaArrayFuncionario. notrevisao
                            ' carries the same code to the answer rows, so their key matches the
                            ' header.
                            Select Case Trim(locArrayMovimento(Coluna).inRevisao) ' Media_AV
                                Case "" : cmdSQL = cmdSQL & ", 0" : notrevisao = 0
                                Case "Reavaliada" : cmdSQL = cmdSQL & ", 1" : notrevisao = 1
                                Case "Anulada" : cmdSQL = cmdSQL & ", 2" : notrevisao = 2
                                Case "Média" : cmdSQL = cmdSQL & ", 3" : notrevisao = 3 '" Media_AV
                                Case Else : cmdSQL = cmdSQL & ", 0" : notrevisao = 0
                            End Select
                            ' Values follow the column list: cdAvaliacao, then nrPontos through
                            ' nrFaltas as constants, then cdSituacaoContrato, nrSequencia and
                            ' cdSituacaoAvaliacao.
                            cmdSQL = cmdSQL & "  ," & locArrayMovimento(Coluna).cdAvaliacao & vbCrLf & _
                                      "  ,0" & vbCrLf & _
                                      "  ,0" & vbCrLf & _
                                      "  ,NULL" & vbCrLf & _
                                      "  ,NULL" & vbCrLf & _
                                      "  ,NULL" & vbCrLf & _
                                      "  ,NULL" & vbCrLf & _
                                      "  ,''" & vbCrLf & _
                                      "  ,''" & vbCrLf & _
                                      "  ,0" & vbCrLf & _
                                      "  ,0" & vbCrLf & _
                                      "  ," & locArrayMovimento(Coluna).cdSituacaoContrato & vbCrLf & _
                                      "  ," & locArrayMovimento(Coluna).nrSeq & vbCrLf & _
                                      "  ," & locArrayMovimento(Coluna).cdSituacaoAvaliacao & vbCrLf & _
                                      ")"
                            If Not SULibrary.modSUSQL.supCreateRecordset(cmdSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                                SULibrary.modSUSQL.supRollback()
                                Exit Sub
                            End If
                            ' Answer weights are chosen with locCargo, the employee's current
                            ' cargo, not with the row's cdcargo.
                            If Not IncluirRegistroRespostas(locArrayMovimento(Coluna).cdMatricula, _
                                                            locArrayMovimento(Coluna).Sqcontrato, _
                                                            locArrayMovimento(Coluna).dtAvaliacao, _
                                                            locArrayMovimento(Coluna).cdAvaliacao, _
                                                            notrevisao, locCargo) Then
                                SULibrary.modSUSQL.supRollback()
                                Exit Sub
                            End If
                        End If
                    End If
                Next Coluna
                SULibrary.modSUSQL.supCommitTrans()
            Catch ex As Exception
                SULibrary.modSUSQL.supRollback()
                Throw
            End Try
            ' Runs after commit, so it sees the rows just saved.
            modAvaliacao.VerificaMedia(LoccdMatricula, locSqcontrato)
            Limpa_form()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Turns the batch work table into AV_Funcionario rows in one transaction, read by matrícula,
    ''' contract and date. The trimmed dsObs decides each row: empty inserts a normal evaluation,
    ''' and "Anula" inserts it with revision 2. "Fim Estágio Probatório" and "Média" only run
    ''' VerificaMedia for the contract, and any other message is skipped. Each insert is followed by
    ''' a blank answer set, and the form is cleared after commit.
    ''' </summary>
    Private Sub GravaSeleciona()
        Dim snpLinha As VBLibrary.DAORecordset
        Try
            Dim locInRevisao As Short
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                     " FROM " & locNomeTabela & vbCrLf & _
                    " ORDER BY cdMatricula, sqContrato, dtAvaliacao", 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpLinha) Then
                Exit Sub
            End If
            SULibrary.modSUSQL.supBeginTrans()
            Try
                Try
                    Do Until snpLinha.EOF
                        ' Reset for each row, so only "Anula" rows carry revision 2.
                        locInRevisao = 0
                        ' Trim matters because LeituraAvaliacaoSeleciona stores the message with a
                        ' space appended, so an empty message arrives as " ".
                        If Trim(snpLinha("dsObs").Value) = "Fim Estágio Probatório" Or Trim(snpLinha("dsObs").Value) = "Média" Then '" Media_AV
                            modAvaliacao.VerificaMedia(snpLinha("cdMatricula").Value, snpLinha("Sqcontrato").Value)
                        End If
                        If Trim(snpLinha("dsObs").Value) = "Anula" Then
                            locInRevisao = 2
                        ElseIf Trim(snpLinha("dsObs").Value) = "" Then
                        Else
                            GoTo Proximo
                        End If
                        ' nrSequencia takes the cycle number computed in
                        ' LeituraAvaliacaoSeleciona, and dtAvaliacaoSYS repeats dtAvaliacao.
                        ' cdSituacaoAvaliacao is not in the column list.
                        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO AV_Funcionario " & vbCrLf & _
                                            "(" & vbCrLf & _
                                               "cdMatricula " & vbCrLf & _
                                               ",sqContrato " & vbCrLf & _
                                               ",dtAvaliacao" & vbCrLf & _
                                               ",dtAvaliacaoSYS" & vbCrLf & _
                                               ",inRevisao" & vbCrLf & _
                                               ",cdAvaliacao" & vbCrLf & _
                                               ",nrPontos" & vbCrLf & _
                                               ",nrNotaFinal" & vbCrLf & _
                                               ",dtEmissao" & vbCrLf & _
                                               ",dtRealizacao" & vbCrLf & _
                                               ",dtDevolucao" & vbCrLf & _
                                               ",dtDigitacao" & vbCrLf & _
                                               ",dsObsAvaliador" & vbCrLf & _
                                               ",dsObsAvaliado" & vbCrLf & _
                                               ",inTreinamento" & vbCrLf & _
                                               ",cdSituacaoContrato" & vbCrLf & _
                                               ",nrSequencia " & vbCrLf & _
                                            ") " & vbCrLf & _
                                     "VALUES " & vbCrLf & _
                                            "(" & vbCrLf & _
                                               snpLinha("cdMatricula").Value & vbCrLf & _
                                               "," & snpLinha("Sqcontrato").Value & vbCrLf & _
                                               ",#" & VBLibrary.VB6Methods.Format6(snpLinha("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                               ",#" & VBLibrary.VB6Methods.Format6(snpLinha("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                               "," & locInRevisao & vbCrLf & _
                                               "," & snpLinha("cdAvaliacao").Value & vbCrLf & _
                                               ",0" & vbCrLf & _
                                               ",0" & vbCrLf & _
                                               ",NULL" & vbCrLf & _
                                               ",NULL" & vbCrLf & _
                                               ",NULL" & vbCrLf & _
                                               ",NULL" & vbCrLf & _
                                               ",''" & vbCrLf & _
                                               ",''" & vbCrLf & _
                                               ",0" & vbCrLf & _
                                               "," & snpLinha("cdSituacaoContrato").Value & vbCrLf & _
                                               "," & snpLinha("nrCiclo").Value & vbCrLf & _
                                            ")", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                            SULibrary.modSUSQL.supRollback()
                            Exit Sub
                        End If
                        ' Answers are written with revision 0 and the question weights for
                        ' locCargo.
                        If Not IncluirRegistroRespostas(snpLinha("cdMatricula").Value, _
                                                        snpLinha("Sqcontrato").Value, _
                                                        snpLinha("dtAvaliacao").Value, _
                                                        snpLinha("cdAvaliacao").Value, _
                                                        0, locCargo) Then
                            Exit Sub
                        End If
Proximo:
                        snpLinha.MoveNext()
                    Loop
                Finally
                    snpLinha.Close()
                End Try

                SULibrary.modSUSQL.supCommitTrans()
            Catch ex As Exception

                SULibrary.modSUSQL.supRollback()
                Throw
            End Try
            Limpa_form()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' CargaAvaliacao first rebuilds locArrayQuestionario for the evaluation and cargo. Then one
    ''' AV_Resposta row is written per question, with alternative 0 and the question's stored
    ''' answer. Returns False at the first failed insert, leaving the earlier inserts to the
    ''' caller's transaction. Returns True otherwise, including when the evaluation has no
    ''' questions.
    ''' </summary>
    Private Function IncluirRegistroRespostas(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pardtAvaliacao As Object, ByVal parcdAvaliacao As Short, ByVal parinRevisao As Short, ByVal parcdCargo As Short) As Boolean
        Dim Ind As Short
        Dim locTeste As String = ""
        Dim cmdSQL As String = ""

        IncluirRegistroRespostas = False
        CargaAvaliacao(parcdAvaliacao, parcdCargo)
        For Ind = 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrayQuestionario, 1)
            ' The answer is uppercased, its quotes doubled and the result wrapped in double
            ' quotes. The weights go through supConverteNumeroFormatoAmericano before being placed
            ' in the SQL text.
            cmdSQL = "INSERT INTO AV_Resposta " & vbCrLf & _
                               "(" & vbCrLf & _
                                  "cdMatricula," & vbCrLf & _
                                  "sqContrato," & vbCrLf & _
                                  "dtAvaliacao," & vbCrLf & _
                                  "inRevisao," & vbCrLf & _
                                  "cdAvaliacao," & vbCrLf & _
                                  "cdFator," & vbCrLf & _
                                  "cdQuestao," & vbCrLf & _
                                  "cdAlternativa," & vbCrLf & _
                                  "dsResposta," & vbCrLf & _
                                  "nrPesofator," & vbCrLf & _
                                  "nrPesoQuestao," & vbCrLf & _
                                  "nrPesoAlternativa" & vbCrLf & _
                               ") " & vbCrLf & _
                        "VALUES " & vbCrLf & _
                               "(" & vbCrLf & _
                                  parcdMatricula & vbCrLf & _
                                  "," & parsqContrato & vbCrLf & _
                                  ",#" & VBLibrary.VB6Methods.Format6(pardtAvaliacao, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                  "," & parinRevisao & vbCrLf & _
                                  "," & locArrayQuestionario(Ind).Questao_cdAvaliacao & vbCrLf & _
                                  "," & locArrayQuestionario(Ind).Questao_cdFator & vbCrLf & _
                                  "," & locArrayQuestionario(Ind).Questao_cdQuestao & vbCrLf & _
                                  "," & locArrayQuestionario(Ind).Questao_cdAlternativa & vbCrLf & _
                                  ",""" & SULibrary.modSULIB.supDuplicaAspas( _
                                          UCase(locArrayQuestionario(Ind).Questao_Resposta)) & """" & vbCrLf & _
                                  "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locArrayQuestionario(Ind).Questao_nrPesoFator) & vbCrLf & _
                                  "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locArrayQuestionario(Ind).Questao_nrPesoQuestao)
            ' The alternative's weight is the number after "%ANSWER@" in Questao_Valida. With
            ' Valida "%SIM@10|%NAO@0|" and answer "sim", the search text is "%SIM@" and the value
            ' read is 10. CargaAvaliacao leaves answers empty, so the search is for "%@", which
            ' matches only an alternative with an empty dsTraduz; otherwise 0 is written.
            If InStr(locArrayQuestionario(Ind).Questao_Valida, "%" & UCase(locArrayQuestionario(Ind).Questao_Resposta) & "@") = 0 Then
                cmdSQL = cmdSQL & "," & 0
            Else
                locTeste = Mid(locArrayQuestionario(Ind).Questao_Valida, InStr(locArrayQuestionario(Ind).Questao_Valida, "%" & _
                    UCase(locArrayQuestionario(Ind).Questao_Resposta) & "@") + VBLibrary.VB6Methods.Len6("%" & UCase(locArrayQuestionario(Ind).Questao_Resposta) & "@"))
                ' Every entry ends in "|", so the first "|" after the match closes that entry's
                ' weight.
                locTeste = Mid(locTeste, 1, InStr(1, locTeste, "|") - 1)
                '++ Se locTeste não for um numero gravar 0 (Zero) de peso para alternativa (supor que é NÃO tratada)
                If VBLibrary.VB6Methods.IsNumeric6(locTeste) Then
                    cmdSQL = cmdSQL & "," & Val(locTeste)
                Else
                    cmdSQL = cmdSQL & "," & 0
                End If

            End If

            cmdSQL = cmdSQL & ")"
            If Not SULibrary.modSUSQL.supCreateRecordset(cmdSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Function
            End If
        Next Ind
        IncluirRegistroRespostas = True
    End Function
    ''' <summary>
    ''' Rebuilds locArrayQuestionario with every question of an evaluation, ordered by factor and
    ''' question. Each question is joined to its factor for the factor weight and gets its
    ''' alternatives as the Questao_Valida string. When a cargo above 0 is given, AV_FatorCargo then
    ''' overrides the question weights. If the question query fails, the array keeps its previous
    ''' contents.
    ''' </summary>
    Private Sub CargaAvaliacao(ByVal parcdAvaliacao As Integer, ByVal parcdCargo As Integer)
        Dim snpQuestao As VBLibrary.DAORecordset
        Dim snpAlternativa As VBLibrary.DAORecordset
        Dim Ind As Short
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT AV_Questao.*, AV_Fator.nrPeso AS nrPesoFator  " & vbCrLf & _
                     " FROM AV_Questao, AV_Fator  " & vbCrLf & _
                    " WHERE AV_Questao.cdAvaliacao = " & parcdAvaliacao & vbCrLf & _
                      " AND AV_Questao.cdAvaliacao = AV_Fator.cdAvaliacao" & vbCrLf & _
                      " AND AV_Questao.cdFator     = AV_Fator.cdFator" & vbCrLf & _
                    " ORDER BY AV_Questao.cdAvaliacao,AV_Questao.cdFator,AV_Questao.cdQuestao", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpQuestao) Then
            Exit Sub
        Else
            If snpQuestao.EOF = False Then
                ' Sized from RecordCount with slot 0 left empty, so Ind runs from 1 up to the
                ' count.
                ReDim locArrayQuestionario(snpQuestao.RecordCount)
            Else
                ReDim locArrayQuestionario(0)
            End If
            Ind = 0
            Do While snpQuestao.EOF = False
                Ind = Ind + 1
                ' Built as "cdFator.cdQuestao": factor 2, question 3 gives "2.3".
                locArrayQuestionario(Ind).Questao_Sequencia = snpQuestao("cdFator").Value & "." & snpQuestao("cdQuestao").Value
                locArrayQuestionario(Ind).Questao_idQuestao = snpQuestao("cdQuestao").Value
                locArrayQuestionario(Ind).Questao_cdAvaliacao = snpQuestao("cdAvaliacao").Value
                locArrayQuestionario(Ind).Questao_cdFator = snpQuestao("cdFator").Value
                locArrayQuestionario(Ind).Questao_cdQuestao = snpQuestao("cdQuestao").Value
                locArrayQuestionario(Ind).Questao_nrPesoQuestao = snpQuestao("nrPeso").Value
                locArrayQuestionario(Ind).Questao_cdAlternativa = 0
                locArrayQuestionario(Ind).Questao_Enunciado = snpQuestao("dsQuestao").Value
                locArrayQuestionario(Ind).Questao_Resposta = ""
                locArrayQuestionario(Ind).Questao_Valida = ""
                locArrayQuestionario(Ind).Questao_nrPesoFator = snpQuestao("nrPesoFator").Value
                locArrayQuestionario(Ind).Questao_nrPesoQuestao = snpQuestao("nrPeso").Value
                ' One alternatives query runs per question. A failed query leaves that question's
                ' Valida empty, so its answer weight becomes 0.
                If SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                                     " FROM AV_Alternativa  " & vbCrLf & _
                                    " WHERE cdAvaliacao = " & snpQuestao("cdAvaliacao").Value & "  " & vbCrLf & _
                                      " AND cdFator     = " & snpQuestao("cdFator").Value & "  " & vbCrLf & _
                                      " AND cdQuestao   = " & snpQuestao("cdQuestao").Value & "  " & vbCrLf & _
                                    " ORDER BY cdAvaliacao, cdFator, cdQuestao, cdAlternativa", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpAlternativa) Then
                    Do While snpAlternativa.EOF = False
                        ' Alternatives are appended in cdAlternativa order. dsTraduz is uppercased
                        ' here and the answer is uppercased at lookup, so matching ignores case.
                        locArrayQuestionario(Ind).Questao_Valida = locArrayQuestionario(Ind).Questao_Valida & "%" & UCase(snpAlternativa("dsTraduz").Value) & "@" & snpAlternativa("nrPeso").Value & "|"
                        snpAlternativa.MoveNext()
                    Loop
                    snpAlternativa.Close()
                End If
                snpQuestao.MoveNext()
            Loop
            snpQuestao.Close()

            If parcdCargo > 0 Then
                If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                             " FROM AV_FatorCargo  " & vbCrLf & _
                            " WHERE AV_FatorCargo.cdAvaliacao = " & parcdAvaliacao & "  " & vbCrLf & _
                              " AND AV_FatorCargo.cdCargo     = " & parcdCargo & "  " & vbCrLf & _
                            " ORDER BY cdFator", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpQuestao) Then
                    Exit Sub
                Else
                    Do While snpQuestao.EOF = False
                        ' Each AV_FatorCargo row updates every question of its factor; factors
                        ' without a row keep AV_Questao.nrPeso.
                        For Ind = 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrayQuestionario, 1)
                            If locArrayQuestionario(Ind).Questao_cdFator = snpQuestao("cdFator").Value Then
                                locArrayQuestionario(Ind).Questao_nrPesoQuestao = snpQuestao("nrPesoFator").Value
                            End If
                        Next
                        snpQuestao.MoveNext()
                    Loop
                    snpQuestao.Close()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns dsAvaliacao for an evaluation code, or "" when the query fails or finds no row.
    ''' </summary>
    Private Function LeituraAvaliacao(ByVal parcdAvaliacao) As String
        Dim snpAvaliacao As VBLibrary.DAORecordset
        LeituraAvaliacao = ""
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                     " FROM AV_Avaliacao  " & vbCrLf & _
                    " WHERE cdAvaliacao = " & parcdAvaliacao, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpAvaliacao) Then
            LeituraAvaliacao = ""
            Exit Function
        Else
            If snpAvaliacao.EOF = False Then
                LeituraAvaliacao = snpAvaliacao("dsAvaliacao").Value
            End If
            snpAvaliacao.Close()
        End If
    End Function
    Private Function LeituraAvaliacaoIndicador(ByVal parSequencia, ByVal parIdAvaliacao) As String
        Dim snpAvaliacao As VBLibrary.DAORecordset
        LeituraAvaliacaoIndicador = "0 @0@0"
        If SULibrary.modSUSQL.supCreateRecordset("SELECT " & vbCrLf & _
                             "AV_Avaliacoes.dsAvaliacao" & vbCrLf & _
                              ",AV_AvaliacaoIndicador.*  " & vbCrLf & _
                     " FROM AV_AvaliacaoIndicador, AV_Avaliacoes   " & vbCrLf & _
                    " WHERE AV_AvaliacaoIndicador.cdIndicador = 1004 " & vbCrLf & _
                      " AND AV_AvaliacaoIndicador.nrSequencia = " & parSequencia & vbCrLf & _
                      " AND AV_AvaliacaoIndicador.idAvaliacao = " & parIdAvaliacao & vbCrLf & _
                      " AND AV_AvaliacaoIndicador.idAvaliacao = AV_Avaliacoes.idAvaliacao  " & vbCrLf & _
                      " AND NOT(AV_Avaliacoes.dtPublicacao    IS NULL)" _
                      , 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpAvaliacao) Then
            If snpAvaliacao.EOF = False Then
                LeituraAvaliacaoIndicador = _
                    snpAvaliacao("idAvaliacao").Value & _
                   snpAvaliacao("dsAvaliacao").Value & "@" & _
                   snpAvaliacao("nrDiasCiclo").Value & "@" & _
                   snpAvaliacao("nrCiclos").Value
            End If
            snpAvaliacao.Close()
        End If
    End Function
    ''' <summary>
    ''' Batch read. It empties the work table and walks the employees chosen by the selection
    ''' filter. For each one it builds the evaluation calendar, asks CriticaAvaliacao for the next
    ''' evaluation and computes the cycle number, then inserts one work-table row unless filtered
    ''' out. The result is bound to trgMovimento and the save and delete buttons are set. A cancel
    ''' click ends it through FimLeituraAvaliacaoSeleciona, which clears the form.
    ''' </summary>
    Private Sub LeituraAvaliacaoSeleciona()
        Dim snpFuncionario As VBLibrary.DAORecordset
        Dim snpTemp As VBLibrary.DAORecordset
        Dim locNrRecordsSem As Double
        Dim locDataInicio As Date
        Dim locArrayErroAvaliacao() As String
        Dim locErroAvaliacao As String = ""
        Dim locCdCargoAnterior As Integer
        Dim locCdSituacaoAnterior As Short
        Dim locLoteRevisao As Short
        Dim indice As Short
        ' Used only for the indicator-history filter inside the loop.
        Dim oHistoricoIndicadorFuncionalDAO As New Global.GP.DAO.HistoricoIndicadorFuncionalDAO(modComum.glbDatabaseEmpresaODBC)

        ' With De empty, locDataInicio stays Nothing, which lets every employee pass that filter.
        If modComum.IsNullOrEmpty(mskDtDe.Text) = False Then
            locDataInicio = CDate(mskDtDe.Text)
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        If SULibrary.modSULIB.supAmbienteDesktop = True Then
            cmdCancelaProcesso.Visible = True
            pnlAviso.Visible = True
        End If
        locCancelaProcesso = False

        ' The result is ignored, so both an empty table and a failed delete continue.
        If Not SULibrary.modSUSQL.supCreateRecordset("DELETE * " & vbCrLf & _
                     " FROM " & locNomeTabela, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
        End If

        ' funSQLSelecao appends the filter's conditions after the Pessoa join.
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT Funcionario.cdMatricula" & vbCrLf & _
                                  ",Funcionario.sqContrato" & vbCrLf & _
                                  ",nmFuncionario" & vbCrLf & _
                                  ",dtAdmissao" & vbCrLf & _
                                  ",cdSituacaoContrato" & vbCrLf & _
                                  ",cdFilial" & vbCrLf & _
                                  ",cdEscalaTrabalho" & vbCrLf & _
                             " FROM Funcionario, Pessoa" & vbCrLf & _
                            " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa" & vbCrLf & _
                                  modSELECAO.funSQLSelecao("Funcionario", dadosSelecaoFuncionario) & vbCrLf & _
                            " ORDER BY Funcionario.cdMatricula, Funcionario.sqContrato", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            If SULibrary.modSULIB.supAmbienteDesktop = True Then
                cmdCancelaProcesso.Visible = False
                pnlAviso.Visible = False
            End If
            Exit Sub
        End If
        Do While snpFuncionario.EOF = False
            ' DoEvents lets the cancel button's click run; the flag is checked right after it.
            VBLibrary.VB6Methods.DoEvents6()
            If locCancelaProcesso Then
                FimLeituraAvaliacaoSeleciona(snpFuncionario)
                Exit Sub
            End If
            locNrRecordsSem = locNrRecordsSem + 1

            If SULibrary.modSULIB.supAmbienteDesktop = True Then
                pnlAviso.Caption = locNrRecordsSem & " de " & snpFuncionario.RecordCount 'Funcionários pesquisados
            End If
            ' CriaCalendarioAvaliacao fills modAvaliacao.ArrayCalendarioAvaliacao. Slot 0 supplies
            ' the start date and cargo for the critique, and the later slots feed the cycle count
            ' below.
            modAvaliacao.CriaCalendarioAvaliacao(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
            ' The critique is a "|"-separated string. Going by the insert below, field 0 is a
            ' message, 1 the evaluation date, 2 the cargo, 3 the situação, 4 the evaluation code
            ' and 5 its description. Field 6 is a day count added to Até in the range check.
            locErroAvaliacao = modAvaliacao.CriticaAvaliacao(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, modAvaliacao.ArrayCalendarioAvaliacao(0).DataInicio, modAvaliacao.ArrayCalendarioAvaliacao(0).Cargo, True)
            ' An empty critique, or the message that the situação has no evaluation, leaves the
            ' employee out of the work table entirely.
            If (locErroAvaliacao <> "") AndAlso (locErroAvaliacao <> "Situação de Contrato sem Avaliação!") Then
                locArrayErroAvaliacao = VBLibrary.VB6Methods.Split6(locErroAvaliacao, "|", -1, CompareMethod.Binary)
                ' Evaluation code "0" replaces the message with "Cargo sem avaliação!".
                If Trim(locArrayErroAvaliacao(4)) = "0" Then
                    locArrayErroAvaliacao(0) = "Cargo sem avaliação!"
                    locArrayErroAvaliacao(4) = "0"
                End If
                ' When field 1 is a date, it is compared as yyyy/mm/dd text, whose order matches
                ' date order. A date within De to Até plus field 6 days clears the message,
                ' including one set just above. Outside that range, the message says so. De
                ' 01/03/2024, Até 31/03/2024 and field 6 = 10 accept 05/04/2024.
                If VBLibrary.VB6Methods.IsDate6(locArrayErroAvaliacao(1)) Then
                    If VBLibrary.VB6Methods.Format6(locArrayErroAvaliacao(1), "yyyy/mm/dd", 0, 0) >= VBLibrary.VB6Methods.Format6(mskDtDe.Text, "yyyy/mm/dd", 0, 0) And VBLibrary.VB6Methods.Format6(locArrayErroAvaliacao(1), "yyyy/mm/dd", 0, 0) <= VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", Val(locArrayErroAvaliacao(6)), mskdtAte.FormattedText), "yyyy/mm/dd", 0, 0) Then
                        locArrayErroAvaliacao(0) = ""
                    Else
                        locArrayErroAvaliacao(0) = "Não está no intervalo informado"
                    End If
                End If
                ' Next cycle number. Calendar entries with Tipo 10 up to Até are walked in order.
                ' A change of cargo or situação restarts the count at that entry's Ciclo; with the
                ' same cargo and situação, revisions 1 and 3 keep the count and others add one.
                ' One more is added at the end. Entries (cargo 5, situação 2, Ciclo 1), then two
                ' with the same pair and revisions 0 and 1, give 1, 2, 2 and finally 3.
                locCdCargoAnterior = 0
                locCdSituacaoAnterior = 0
                locLoteRevisao = 0
                For indice = 1 To VBLibrary.VB6ArrayMethods.UBound6(modAvaliacao.ArrayCalendarioAvaliacao, 1)
                    If modAvaliacao.ArrayCalendarioAvaliacao(indice).Tipo = 10 Then
                        If VBLibrary.VB6Methods.Format6(modAvaliacao.ArrayCalendarioAvaliacao(indice).DataInicio, "yyyy/mm/dd", 0, 0) <= VBLibrary.VB6Methods.Format6(mskdtAte.Text, "yyyy/mm/dd", 0, 0) Then
                            If (modAvaliacao.ArrayCalendarioAvaliacao(indice).Cargo = locCdCargoAnterior) And (modAvaliacao.ArrayCalendarioAvaliacao(indice).SituacaoContrato = locCdSituacaoAnterior) Then
                                Select Case modAvaliacao.ArrayCalendarioAvaliacao(indice).inRevisao

                                    Case 1
                                    Case 3 '" Media_AV
                                    Case 0 : locLoteRevisao = locLoteRevisao + 1
                                    Case 2 : locLoteRevisao = locLoteRevisao + 1
                                    Case Else
                                        locLoteRevisao = locLoteRevisao + 1
                                End Select
                            Else
                                locLoteRevisao = modAvaliacao.ArrayCalendarioAvaliacao(indice).Ciclo
                                locCdCargoAnterior = modAvaliacao.ArrayCalendarioAvaliacao(indice).Cargo
                                locCdSituacaoAnterior = modAvaliacao.ArrayCalendarioAvaliacao(indice).SituacaoContrato
                            End If
                        End If
                    End If
                Next
                locLoteRevisao = locLoteRevisao + 1


                ' The employee passes when the filter has no code, when De is empty, or when the
                ' indicator-history call for the contract from De returns a nonempty list. A
                ' nonzero Count is read as True.
                If (dadosSelecaoFuncionario.cdFiltro = 0) OrElse locDataInicio = Nothing OrElse oHistoricoIndicadorFuncionalDAO.ObterComDataInicioMaiorQue(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, locDataInicio).Count Then
                    ' With chkIgnora checked (value 1), employees with a remaining message are
                    ' left out; otherwise every passing employee is inserted.
                    If chkIgnora.Value = 1 And locArrayErroAvaliacao(0) <> "" Then
                    Else
                        ' inRevisao goes in as the text "0", dsSituacaoContrato repeats the
                        ' situação code, and dsObs is the message plus a space. The table's key
                        ' allows one row per contract and date, and the insert's result is
                        ' ignored.
                        If Not SULibrary.modSUSQL.supCreateRecordset("INSERT INTO " & locNomeTabela & " " & vbCrLf & _
                                          "(" & vbCrLf & _
                                             "cdMatricula" & vbCrLf & _
                                             ",sqContrato " & vbCrLf & _
                                             ",nmFuncionario " & vbCrLf & _
                                             ",nrCiclo" & vbCrLf & _
                                             ",dtAvaliacao" & vbCrLf & _
                                             ",inRevisao" & vbCrLf & _
                                             ",cdAvaliacao " & vbCrLf & _
                                             ",dsAvaliacao " & vbCrLf & _
                                             ",cdSituacaoContrato " & vbCrLf & _
                                             ",dsSituacaoContrato " & vbCrLf & _
                                             ",cdCargo " & vbCrLf & _
                                             ",dsObs " & vbCrLf & _
                                          ") " & vbCrLf & _
                                   "VALUES " & vbCrLf & _
                                          "( " & vbCrLf & _
                                             "" & snpFuncionario("cdMatricula").Value & vbCrLf & _
                                             "," & snpFuncionario("Sqcontrato").Value & vbCrLf & _
                                             ",""" & SULibrary.modSULIB.supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """" & vbCrLf & _
                                             "," & locLoteRevisao & vbCrLf & _
                                             ",#" & VBLibrary.VB6Methods.Format6(locArrayErroAvaliacao(1), "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                             ",""" & 0 & """" & vbCrLf & _
                                             "," & locArrayErroAvaliacao(4) & vbCrLf & _
                                             ",""" & SULibrary.modSULIB.supDuplicaAspas(locArrayErroAvaliacao(5)) & """" & vbCrLf & _
                                             "," & locArrayErroAvaliacao(3) & vbCrLf & _
                                             ",""" & SULibrary.modSULIB.supDuplicaAspas(locArrayErroAvaliacao(3)) & """" & vbCrLf & _
                                             "," & locArrayErroAvaliacao(2) & vbCrLf & _
                                             ",""" & SULibrary.modSULIB.supDuplicaAspas(locArrayErroAvaliacao(0) & " ") & """" & vbCrLf & _
                                          ")", 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                        End If
                    End If
                End If

            End If
            snpFuncionario.MoveNext()
        Loop
        snpFuncionario.Close()

        ' Reopened in matrícula, contract and date order as the grid's source. This recordset
        ' stays open while bound to trgMovimento.
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                     " FROM " & locNomeTabela & vbCrLf & _
                    " ORDER BY cdMatricula, sqContrato, dtAvaliacao", 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpTemp) Then
        End If
        ' A batch with no rows shows a message and returns without touching the save and delete
        ' buttons.
        If snpTemp.EOF = True Then
            If SULibrary.modSULIB.supAmbienteDesktop = True Then
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
            End If
            SULibrary.modSULIB.supSMsgBox("Não há dados a serem consultados.", 48)
            snpTemp.Close()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        trgMovimento.Recordset = snpTemp
        trgMovimento.Refresh(0)
        VBLibrary.VB6Methods.DoEvents6()

        ' Exclui follows the delete permission; Grava is enabled once rows exist.
        sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = True
        If SULibrary.modSULIB.supAmbienteDesktop = True Then
            cmdCancelaProcesso.Visible = False
            pnlAviso.Visible = False
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Cancel path of the batch read. It closes the employee recordset, hides the progress controls
    ''' on desktop and clears the form through supLimpaForm. Rows already in the work table stay
    ''' there until the next read empties it.
    ''' </summary>
    Private Sub FimLeituraAvaliacaoSeleciona(ByVal snpFuncionario As VBLibrary.DAORecordset)
        snpFuncionario.Close()
        If SULibrary.modSULIB.supAmbienteDesktop = True Then
            cmdCancelaProcesso.Visible = False
            pnlAviso.Visible = False
        End If
        SULibrary.modSULIB.supLimpaForm(MyBase.Form)
    End Sub
    ''' <summary>
    ''' Checks an evaluation date against the situação's cycle rules in AV_SituacaoContrato. Returns
    ''' "", a message, "Anula" or an adjusted date. Probation situações need the date exactly
    ''' nrDiasCiclo after the previous one, then push it by absence and function days and restart
    ''' from a cargo validity date. Yearly situações (364 or 365 days, no cycle limit) can annul on
    ''' absences or function days; the others enforce the cycle limit and the exact date, and add
    ''' absences.
    ''' </summary>
    Private Function VerificaDataCiclo(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal parcdSituacaoContrato As Short, ByVal parDataAvaliacao As Object, ByVal parDataAnterior As Object, ByVal parNroAvaliacoes As Short) As String
        Dim snpSituacao As VBLibrary.DAORecordset
        Dim locNrDias As Short  'Calculo de dias de itens que não soma ao ciclo como juntada de certidões
        Dim locDtInicio As Object = Nothing  'Calculo de dias de itens que não soma ao ciclo como juntada de certidões
        Dim locDtCalcTermino As Object = Nothing  'Calculo de dias de itens que não soma ao ciclo como juntada de certidões
        Dim locDtTermino As Object = Nothing   'Calculo de dias de itens que não soma ao ciclo como juntada de certidões
        Dim locNrDiasFuncao As Short
        Dim locDifDias As Integer
        Dim LocHistDataCargo_AVD As Object = Nothing

        VerificaDataCiclo = ""
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                     " FROM AV_SituacaoContrato " & vbCrLf & _
                    " WHERE cdSituacaoContrato = " & parcdSituacaoContrato, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpSituacao) Then
            VerificaDataCiclo = ""
        Else
            ' An unknown situação returns "".
            If snpSituacao.EOF = True Then
                snpSituacao.Close()
                Exit Function
            End If
            If snpSituacao("inAvalia").Value = "N" Then
                '------------------------------------------------------
                '+++ situação de contrato cadastrada sem avaliação
                '------------------------------------------------------
                VerificaDataCiclo = "Situação de Contrato sem Avaliação!"
                snpSituacao.Close()
                Exit Function
            End If
            '------------------------------------------------------
            '+++ Estágio Probatório - nro dias/nrAvaliações
            '------------------------------------------------------
            If snpSituacao("inEstagioProbatorio").Value = "S" Then
                ' More evaluations than nrCiclos means the probation cycles are complete and the
                ' average is due.
                If parNroAvaliacoes > snpSituacao("nrCiclos").Value Then
                    VerificaDataCiclo = "Calcular Média Estágio"
                    snpSituacao.Close()
                    Exit Function
                End If
                ' Expected date is the previous date plus nrDiasCiclo; 90 days after 01/01/2024
                ' gives 31/03/2024.
                locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", snpSituacao("nrDiasCiclo").Value, parDataAnterior)

                ' Both dates are compared as dd/mm/yyyy text; only equality is tested, so the
                ' field order does not matter.
                If VBLibrary.VB6Methods.Format6(parDataAvaliacao, "dd/mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(locDtCalcTermino, "dd/mm/yyyy", 0, 0) Then
                    'Data informada difere do stado do endereço programado
                    VerificaDataCiclo = "Data inválida para nro dias do ciclo, Data calculada =" & VBLibrary.VB6Methods.Format6(locDtCalcTermino, "dd/mm/yyyy", 0, 0)
                    snpSituacao.Close()
                    Exit Function
                End If

                'Datas recebem: Data que já foi atingido pelo ciclo, Data termino periodo
                locDtInicio = parDataAnterior
                locDtTermino = parDataAvaliacao
                locDtCalcTermino = parDataAvaliacao
                '+++ Loop para acumular o nro de dias de avaliação adiando a data de abertura pelo
                '+++ o "nrDiasTotDesAvalia"
                If snpSituacao("inSomaFaltas").Value = "S" Then
                    ' Each pass counts absence days in the current window. If it finds any, it
                    ' moves the end later by that many days and makes the next window just the
                    ' added days. It stops when a window has none: with 3 days in the first
                    ' window, the end moves 3 days and the next pass looks only at those 3 days.
                    Do While True
                        locNrDias = 0
                        locNrDias = modAvaliacao.VerificaDiasAusenAfast_Avaliacao(parcdMatricula, parsqContrato, _
                                                    locDtInicio, locDtTermino, _
                                                    6, "inAvaliacao", locFilial, locEscalaTrabalho)
                        If locNrDias = 0 Then Exit Do
                        locDtInicio = VBLibrary.VB6VariantMethods.DateAdd6("d", 1, locDtTermino)
                        locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", locNrDias, locDtCalcTermino)
                        locDtTermino = locDtCalcTermino
                        VerificaDataCiclo = locDtTermino
                    Loop
                End If

                ' Days in another function between the two dates push the date further.
                locNrDiasFuncao = modAvaliacao.VerificaDiasFuncao(parcdMatricula, parsqContrato, parDataAnterior, parDataAvaliacao)
                If locNrDiasFuncao > 0 Then
                    locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", locNrDiasFuncao, locDtCalcTermino)
                    VerificaDataCiclo = locDtCalcTermino
                End If

                LocHistDataCargo_AVD = ""
                ' A cargo validity date in the period restarts the cycle: the new date is
                ' nrDiasCiclo after it, and absences and function days are counted again from it.
                ' The parameters are ByVal, so reassigning them has only a local effect.
                LocHistDataCargo_AVD = modAvaliacao.BuscaHistDataCargo_AVD(parcdMatricula, parsqContrato, parDataAnterior, locDtCalcTermino, "dtValidade")
                If VBLibrary.VB6Methods.IsDate6(LocHistDataCargo_AVD) Then

                    parDataAnterior = LocHistDataCargo_AVD
                    locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", snpSituacao("nrDiasCiclo").Value, LocHistDataCargo_AVD)
                    parDataAvaliacao = locDtCalcTermino
                    VerificaDataCiclo = locDtCalcTermino
                    If snpSituacao("inSomaFaltas").Value = "S" Then
                        '++ Verificar dias de afastamento abertos após a data da avaliação
                        '+++ acrescentar mais um dia de avaliação
                        locNrDias = modAvaliacao.VerificaDiasAusenAfast_Avaliacao(parcdMatricula, parsqContrato, _
                                                    parDataAnterior, parDataAvaliacao, _
                                                    6, "inAvaliacao", locFilial, locEscalaTrabalho)
                        locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", locNrDias, locDtCalcTermino)
                        VerificaDataCiclo = locDtCalcTermino
                    End If

                    locNrDiasFuncao = modAvaliacao.VerificaDiasFuncao(parcdMatricula, parsqContrato, parDataAnterior, parDataAvaliacao)
                    If locNrDiasFuncao > 0 Then
                        locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", locNrDiasFuncao, locDtCalcTermino)
                        VerificaDataCiclo = locDtCalcTermino
                    End If
                End If
            End If
            '------------------------------------------------------
            '+++ Para os demais tipos de cargos
            '------------------------------------------------------
            If snpSituacao("inEstagioProbatorio").Value = "N" Then
                '++ Validar situação de contrato nrDiasCiclo 365/364; nrAvaliações=0
                '+++ Validar nrDiasCiclo em 365 e situacao(cargo) fixo
                '+++ - "Não" soma nro dias de faltas
                '+++ - "Não" somar meia a falta de função
                '+++ - "Sim" somar datas vencimento dos cargos (não) como novo ciclo
                If (snpSituacao("nrDiasCiclo").Value = 365 Or snpSituacao("nrDiasCiclo").Value = 364) And _
                            snpSituacao("nrCiclos").Value = 0 Then
                    ' Yearly rule, for 364- or 365-day cycles with nrCiclos 0. With inSomaFaltas
                    ' on, more absence days than nrDiasFaltasAnula annul the evaluation at once.
                    If snpSituacao("inSomaFaltas").Value = "S" Then
                        locNrDias = modAvaliacao.VerificaDiasAusenAfast_Avaliacao(parcdMatricula, parsqContrato, _
                                                        parDataAnterior, parDataAvaliacao, _
                                                        6, "inAvaliacao", locFilial, locEscalaTrabalho)
                        If locNrDias > snpSituacao("nrDiasFaltasAnula").Value Then
                            '++ Situação de anular a avaliação
                            VerificaDataCiclo = "Anula"
                            snpSituacao.Close()
                            Exit Function
                        End If
                    End If
                    locNrDiasFuncao = modAvaliacao.VerificaDiasFuncao(parcdMatricula, parsqContrato, parDataAnterior, parDataAvaliacao)
                    If locNrDiasFuncao > 0 Then
                        locDifDias = VBLibrary.VB6VariantMethods.DateDiff6("d", parDataAnterior, parDataAvaliacao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        ' Function days above half the period also give "Anula", but the method
                        ' does not return at that point, so a cargo validity date found next
                        ' replaces it. A 365-day period annuls from 183 function days, since 183 >
                        ' 182.5.
                        If locNrDiasFuncao > locDifDias / 2 Then
                            VerificaDataCiclo = "Anula"
                        End If
                    End If

                    LocHistDataCargo_AVD = modAvaliacao.BuscaHistDataCargo_AVD(parcdMatricula, parsqContrato, parDataAnterior, parDataAvaliacao, "dtValidade")
                    If VBLibrary.VB6Methods.IsDate6(LocHistDataCargo_AVD) Then
                        ' The next date is one year after the cargo validity date.
                        VerificaDataCiclo = VBLibrary.VB6VariantMethods.DateAdd6("yyyy", 1, LocHistDataCargo_AVD)
                    End If
                    '++ Situação com Nro diferente de ano
                Else
                    'limita o total de ciclos
                    If parNroAvaliacoes > snpSituacao("nrCiclos").Value Then
                        ' For other cycle lengths, going past nrCiclos evaluations returns the
                        ' limit message.
                        VerificaDataCiclo = "Avaliação limitada ao nro de ciclos = " & snpSituacao("nrCiclos").Value
                        snpSituacao.Close()
                        Exit Function
                    End If


                    locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", snpSituacao("nrDiasCiclo").Value, parDataAnterior)
                    If VBLibrary.VB6Methods.Format6(parDataAvaliacao, "dd/mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(locDtCalcTermino, "dd/mm/yyyy", 0, 0) Then
                        'Data informada difere do stado do endereço programado
                        VerificaDataCiclo = "Data inválida para nro dias do ciclo, Data calculada =" & VBLibrary.VB6Methods.Format6(locDtCalcTermino, "dd/mm/yyyy", 0, 0)
                        snpSituacao.Close()
                        Exit Function
                    End If

                    If snpSituacao("inSomaFaltas").Value = "S" Then
                        '++ Verificar dias de afastamento abertos após a data da avaliação
                        '+++ acrescentar mais um dia de avaliação
                        locNrDias = modAvaliacao.VerificaDiasAusenAfast_Avaliacao(parcdMatricula, parsqContrato, _
                                                    parDataAnterior, parDataAvaliacao, _
                                                    6, "inAvaliacao", locFilial, locEscalaTrabalho)
                        ' With nrDiasFaltasAnula at 0, absences do not annul; all absence days are
                        ' added to the date.
                        If snpSituacao("nrDiasFaltasAnula").Value = 0 Then
                            '+++ Acrescentar todos os dias no periodo avaliado
                            locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", locNrDias, locDtCalcTermino)
                            VerificaDataCiclo = locDtCalcTermino
                        Else
                            ' Above the limit the evaluation is annulled; otherwise the days are
                            ' added.
                            If locNrDias > snpSituacao("nrDiasFaltasAnula").Value Then
                                '++ Situação de anular a avaliação
                                VerificaDataCiclo = "Anula"
                                snpSituacao.Close()
                                Exit Function
                            Else
                                '+++ Acrescentar todos os dias no periodo avaliado
                                locDtCalcTermino = VBLibrary.VB6VariantMethods.DateAdd6("d", locNrDias, locDtCalcTermino)
                                VerificaDataCiclo = locDtCalcTermino
                            End If
                        End If
                    End If
                End If
            End If
            snpSituacao.Close()
        End If
    End Function
    ''' <summary>
    ''' The running batch loop sees the flag after its next DoEvents.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try

            locCancelaProcesso = True
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Drops the work table and finalizes the employee picker when the form closes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try


            TabelaTempDestroi()
            SelecaoFuncionario.Finalize()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the shared calendar form, passing and receiving the date through
    ''' modComum.glbdtCalendario; on desktop it is placed under the field. A valid returned date is
    ''' written as dd/mm/yyyy, and focus returns to the field either way.
    ''' </summary>
    Public Sub mskDtAte_ButtonClick()
        Try

            VBLibrary.VB6Methods.DoEvents6()
            modComum.glbdtCalendario = mskdtAte.Text
            If SULibrary.modSULIB.supAmbienteDesktop = True Then
                modComum.glbTopCalendario = CObj(MyBase.Form).Top + CObj(mskdtAte).Top + 1600
                modComum.glbLeftCalendario = CObj(MyBase.Form).Left + CObj(mskdtAte).Left
            End If
            DirectCast(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            If VBLibrary.VB6Methods.IsDate6(modComum.glbdtCalendario) Then
                mskdtAte.Text = VBLibrary.VB6Methods.Format6(modComum.glbdtCalendario, "dd/mm/yyyy", 0, 0)
                SULibrary.modSULIB.supVoltaCampo(mskdtAte)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskdtAte)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving Até starts the batch read, unless focus moves to De or to chkIgnora, so those can
    ''' still be adjusted before the read.
    ''' </summary>
    Public Sub mskdtAte_Leave()
        ' Rotina que é executada após a saída do campo

        Try

            If MyBase.Form.ActiveControl6 Is mskDtDe Then
                Exit Sub
            End If
            If MyBase.Form.ActiveControl6 Is chkIgnora Then
                Exit Sub
            End If
            GeraSelecao()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same calendar exchange as for Até, for the De field.
    ''' </summary>
    Public Sub mskDtDe_ButtonClick()
        Try

            VBLibrary.VB6Methods.DoEvents6()
            modComum.glbdtCalendario = mskDtDe.Text
            If SULibrary.modSULIB.supAmbienteDesktop = True Then
                modComum.glbTopCalendario = CObj(MyBase.Form).Top + CObj(mskDtDe).Top + 1600
                modComum.glbLeftCalendario = CObj(MyBase.Form).Left + CObj(mskDtDe).Left
            End If
            DirectCast(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            If VBLibrary.VB6Methods.IsDate6(modComum.glbdtCalendario) Then
                mskDtDe.Text = VBLibrary.VB6Methods.Format6(modComum.glbdtCalendario, "dd/mm/yyyy", 0, 0)
                SULibrary.modSULIB.supVoltaCampo(mskDtDe)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskDtDe)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the employee picked in SelecaoFuncionario: keys, cargo, branch, work scale and
    ''' situação. Then it loads the evaluations into locArrayMovimento and the calendar into
    ''' modAvaliacao, and sizes trgSequencia. CellValidate later reads both, using the calendar's
    ''' slot 0 for the first row's critique. A situação of 0 shows the invalid label and a message,
    ''' and stops before any loading.
    ''' </summary>
    Private Sub LeituraAvaliacaoFuncionario()
        LoccdMatricula = Val(SelecaoFuncionario.Matricula)
        locSqcontrato = SelecaoFuncionario.Contrato
        locCargo = modComum.BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "cdCargo")
        locFilial = modComum.BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "cdFilial")
        locEscalaTrabalho = modComum.BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "cdEscalaTrabalho")
        locSituacaoContrato = Val(modComum.BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "cdSituacaoContrato"))
        If locSituacaoContrato = 0 Then
            lblSituacaoContrato.Caption = "Situação de Contrato Inválida"
            SULibrary.modSULIB.supSMsgBox("Situação de contrato inválida.", 48)
            Exit Sub
        End If
        lblSituacaoContrato.Caption = modComum.BuscaDescricao("SituacaoContrato", locSituacaoContrato, "cdSituacaoContrato", "dsSituacaoContrato", "")
        locInEstagioProbatorio = modComum.BuscaDescricao("AV_SituacaoContrato", locSituacaoContrato, "cdSituacaoContrato", "inEstagioProbatorio", "")
        mskDataAdmissao.Text = modComum.BuscaInformacaoFuncionario(LoccdMatricula, locSqcontrato, "dtAdmissao")
        'ler os calendários de uma matrícula
        'cria um array com as avaliações da matrícula
        CarregaArrayFuncionario(LoccdMatricula, locSqcontrato)
        'adicona a data de admissão funcionário no calendário das avaliações
        modAvaliacao.CriaCalendarioAvaliacao(LoccdMatricula, locSqcontrato)

        ' A contract with no evaluations gets one blank row to type the first date into: UBound 0
        ' becomes 1.
        If VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) = 0 Then
            ReDim Preserve locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) + 1)
        End If
        ' Slot 0 is hidden, so the row count is UBound.
        trgSequencia.Rows = VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
        If trgSequencia.Rows > 0 Then
            trgSequencia.RowIndex = 1
        End If

        trgSequencia.Refresh(0)
        ' Save and delete follow the label set above.
        If lblSituacaoContrato.Caption = "Situação de Contrato Inválida" Then
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Else
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Switches to single mode: shows the employee frame, clears the form and range, and disables
    ''' the batch buttons.
    ''' </summary>
    Public Sub optMatricula_Click()
        Try

            fraAvaliacao.Visible = False
            fraPessoa.Visible = True
            Limpa_form()
            Limpa_Seleciona()
            sbbButtonBar.Buttons("Seleciona").Enabled = False
            sbbButtonBar.Buttons("Gera").Enabled = False

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switches to batch mode: shows the range frame, clears the form and enables Seleciona and
    ''' Gera.
    ''' </summary>
    Public Sub optSeleciona_Click()
        Try

            fraAvaliacao.Visible = True
            fraPessoa.Visible = False
            Limpa_form()

            sbbButtonBar.Buttons("Seleciona").Enabled = True
            sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' After the permission check and the confirmation, runs the batch or single delete for the
    ''' active mode.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try

            If SULibrary.modSULIB.supPermiteExclusao(MyBase.Form, False, True) = False Then
                Exit Sub
            End If
            If SULibrary.modSULIB.supConfirmaExclusao() = False Then
                Exit Sub
            End If
            If optSeleciona.Value = True Then
                ExcluiSeleciona()
            Else
                If optMatricula.Value = True Then
                    ExcluiMatricula()
                End If
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' After the permission check, runs the batch or single save for the active mode.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try

            If SULibrary.modSULIB.supPermiteGravacao(MyBase.Form, False, True) = False Then
                Exit Sub
            End If
            If optSeleciona.Value = True Then
                GravaSeleciona()
            Else
                If optMatricula.Value = True Then
                    GravaMatricula()
                End If
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Prints the evaluation history of the selected employees. Each contract gets a header and
    ''' each evaluation a line, with lotação headers, level totals and optional cargo breaks. The
    ''' query is built from dadosSelecaoFuncionario, the lotação list is opened as the break cursor,
    ''' and Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo run as the rows advance.
    ''' FimRelatorioImprime closes both recordsets and drops any work table.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locCdMatricula As Integer
        Dim locSqContrato As Short
        Dim locNomeTabelaImpressao As Object
        Dim snpFuncionario As VBLibrary.DAORecordset

        ' With no De date in the filter, the period runs from the reference date to the day before
        ' the same day next month; 01/06/2024 gives 01/06/2024 to 30/06/2024.
        If VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) = False Then
            dadosSelecaoFuncionario.dtDe = VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)), "dd/mm/yyyy", 0, 0)
        End If

        'Matricula / Funcionario
        If (optMatricula.Value = True) And (Val(LoccdMatricula) <> 0) Then
            ' In single mode with an employee loaded, the filter is narrowed to that contract
            ' ("M"); otherwise it selects all ("T").
            ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
            dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = LoccdMatricula
            dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = locSqcontrato
            dadosSelecaoFuncionario.SelecaoMatricula(1).nmFuncionario = txtNmFuncionario.Text
        Else
            ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
            dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = "0"
            dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = "0"
            dadosSelecaoFuncionario.SelecaoMatricula(1).nmFuncionario = ""
        End If

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
        End If
        LocMascara.Value = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        locNivelCabecalho = _
                If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, _
                           dadosSelecaoFuncionario.nrNivelTotalizacao, _
                           dadosSelecaoFuncionario.nrNivelSaltoPagina)
        locTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' Mask length is the length of a lotação code at the header level, used to compare
            ' prefixes.
            locTamanhoMascara = VBLibrary.VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        locNomeTabelaImpressao = "Funcionario"
        ' A period outside the reference month, or a cedência or função selection, switches to a
        ' work copy of Funcionario named "Work" plus the seconds of the day. The finished SQL is
        ' rewritten for that copy at the end.
        If (VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)) Or _
            dadosSelecaoFuncionario.inCedencia Or _
            dadosSelecaoFuncionario.inFuncao Then
            locNomeTabelaImpressao = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
            modGPLIB.subTabWorkFuncionarioCriacao(locNomeTabelaImpressao, dadosSelecaoFuncionario, False, False, False)
        End If

        SULibrary.modSULIB.glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.NmPessoa," & vbCrLf & _
                  "                          Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, " & vbCrLf & _
                  "                          Lotacao.CdLotacao, AV_Funcionario.*, AV_Avaliacao.dsAvaliacao " & vbCrLf & _
                  "                     FROM Funcionario, Pessoa , Lotacao, AV_Funcionario, AV_Avaliacao"
        ' Organogram codes above 100 join lotações through TMPSELECAOMATRICULAQUEBRA, which is
        ' filled below and filtered by user; others join through the employee's cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", TMPSELECAOMATRICULAQUEBRA"
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCrLf & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" & vbCrLf & _
                      "   AND (" & vbCrLf & _
                            "   AV_Funcionario.cdMatricula = Funcionario.cdMatricula  AND   " & vbCrLf & _
                            "   AV_Funcionario.sqContrato  = Funcionario.sqContrato" & vbCrLf & _
                          " )" & vbCrLf & _
                      " AND AV_Funcionario.cdAvaliacao = AV_Avaliacao.cdAvaliacao"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCrLf & _
                      " AND Lotacao.cdLotacao   = cdLotacaoQuebra"
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCrLf & _
                      " AND Funcionario.CdLocal = Lotacao.cdLocal"
        End If

        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCrLf & _
                      " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(locNomeTabelaImpressao, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & modSELECAO.funSQLSelecao(locNomeTabelaImpressao, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCrLf & _
                     " AND cdMatriculaTMP = Funcionario.cdMatricula" & vbCrLf & _
                     " AND sqContratoTMP  = Funcionario.sqContrato" & vbCrLf & _
                     " AND cdUsuario      = " & SULibrary.modSULIB.glbCdUsuario & vbCrLf & _
                     " AND nrUsuario      = " & modComum.glbNrUsuario
        End If
        ' The order drives the breaks. Cargo comes first for the cargo-then-lotação sequence, then
        ' lotação and its level prefix, and cargo after lotação for the other sequence. Then come
        ' name or matrícula, contract, date and revision. The flag tests use a bitwise And,
        ' nonzero when both flags share a set bit, as two True values do.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCrLf & _
                      " ORDER BY "
        'Permite seleção de tipos de classificação de forma independente
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Funcionario.CdCargo,"
        End If
        '+++ Nivel de Totalização para impressão (Mesmo do Saldo)
        If locNivelCabecalho > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Lotacao.cdLotacao, LEFT(Lotacao.cdLotacao, " & locTamanhoMascara & "), "
        End If
        '+++ Cargo
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Funcionario.CdCargo,"
        End If
        '+++ Ordem do Nome ou Codigo
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato, AV_Funcionario.dtAvaliacao , AV_Funcionario.inRevisao"
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Funcionario.cdmatricula, Funcionario.sqContrato, AV_Funcionario.dtAvaliacao , AV_Funcionario.inRevisao "
        End If

        '++ Caso a tabela seja a tabela work
        If locNomeTabelaImpressao <> "Funcionario" Then
            SULibrary.modSULIB.glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(locNomeTabelaImpressao, SULibrary.modSULIB.glbSQL)
        End If

        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then
            Exit Sub
        Else
            If snpFuncionario.EOF = True Then
                snpFuncionario.Close()
                SULibrary.modSULIB.supSMsgBox("Não foram selecionados registros.", 48)
                Exit Sub
            Else
                'Vetor com Lotações em ordem.....:
                SULibrary.modSULIB.glbSQL = "SELECT * " & vbCrLf & _
                                " FROM Lotacao " & vbCrLf & _
                               " WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                If locNivelCabecalho > 0 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
                End If
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY Lotacao.CdLotacao"
                ' Break cursor: lotações of the organogram down to the header level, in cdLotacao
                ' order to match the employee order.
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpControleQuebra) Then
                    Exit Sub
                Else
                    If snpControleQuebra.EOF Then
                        SULibrary.modSULIB.supSMsgBox("Não existe Lotação para Classificação.", 48)
                        FimRelatorioImprime(snpFuncionario, locNomeTabelaImpressao)
                        Exit Sub
                    End If

                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                    '+++ Imprime Titulos e pesquisa dados
                    SULibrary.modSULIB.glbSQL = Space(35) & "Tabela Modelo"
                    ' Header parts are delimited by "<@" and "@>"; a False return ends the report.
                    If SULibrary.modSUPRINT.supInicializaRelatorio(217, "<@" & modComum.glbNomeEmpresa & "@><@" & Space(50) & "Histórico de Avaliações@><@" & VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) = False Then
                        FimRelatorioImprime(snpFuncionario, locNomeTabelaImpressao)
                        Exit Sub
                    End If
                    locLinha = Space(132)
                    'Somador por Nivel
                    If locNivelCabecalho > 0 Then
                        ' Level slots run from 0 to the header level, or 0 to 1 when there is
                        ' none.
                        VBLibrary.VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
                    Else
                        VBLibrary.VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                    End If
                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).nome = "Total Geral"
                    locTabNiveis(0).ValAtu = 0
                    locTabNiveis(0).reglidos = 0
                    ' Before the loop, the first lotação row opens its level and, with cargo
                    ' breaks, the first cargo is remembered.
                    locCdCargoAnterior = 0
                    locVlrTotalCargo = 0
                    '++ Primeiro nivel do vetor de Totais
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                    '++ Guarda o primeiro cargo encontrado do funcionario
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        Analisar_Quebra_De_Cargo(snpFuncionario("cdcargo").Value)
                    End If

                    On Error GoTo 0
                    Do Until snpFuncionario.EOF = True
                        ' With cargo-first order, a new cargo rewinds the lotação cursor and
                        ' closes levels down to 1.
                        If (locCdCargoAnterior <> snpFuncionario("cdcargo").Value) Then
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                                snpControleQuebra.MoveFirst()
                                Analisar_Quebra_De_Nivel(1)
                            End If
                        End If

                        ' ++ Impressao de Totalizador por Cargo
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                            Analisar_Quebra_De_Cargo(snpFuncionario("cdcargo").Value)
                        End If

                        ' Advances the lotação cursor until its prefix of locTamanhoMascara
                        ' characters matches the employee's, and every move passes through the
                        ' level break. With length 4, an employee in 0102 and the cursor on 0101
                        ' moves the cursor forward. With no header level the cursor does not move.
                        Do Until (Left(snpFuncionario("cdLotacao").Value, locTamanhoMascara) = Left(snpControleQuebra("cdLotacao").Value, locTamanhoMascara)) Or locNivelCabecalho = 0
                            snpControleQuebra.MoveNext()
                            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        Loop

                        '++
                        '+++ Ajuste de Impressao de Totalizador por Cargo
                        '+++ Esse IF é responsavel pela impressao do Totalizador de Cargo quando a Lotação
                        '+++ não sofre Quebra de Nivel.
                        '++
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                            Analisar_Quebra_De_Cargo(snpFuncionario("cdcargo").Value)
                        End If

                        ' A break that asked for a page jump prints a form feed (character 12) and
                        ' forces a header.
                        If locNivelCabecalho > 0 Then
                            If locSaltarDePagina Then
                                SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
                                SULibrary.modSUPRINT.glbSaltouPagina = True
                                locSaltarDePagina = False
                                locImprimeCabecalho = True
                            End If
                        End If

                        If SULibrary.modSUPRINT.glbRelatorioCancelado = True Then
                            Exit Do
                        End If

                        ' After a page jump or a requested header, the separator and the lotação
                        ' headers are printed, with the cargo name first in cargo-then-lotação
                        ' order. Otherwise a pending cargo break prints only the new cargo name.
                        If (SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho) Then
                            SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(132, "-"), "")
                            locImprimeCabecalho = False

                            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            '+++ Tratamento de impressao de cabecalho Lotação / Lotação e Cargo
                            '+++ Impressão de Totalizadores por Cargo em quebra separada de Lotação
                            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0) Then
                                If (dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0) Then
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                Else
                                    ImprimeNomeCargo(snpFuncionario("cdcargo").Value, modComum.BuscaDescricao("Cargo", snpFuncionario("cdcargo").Value, "cdCargo", "dsCargo", ""))
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                End If
                            Else
                                ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        Else
                            If locQuebrouCargo Then
                                ImprimeNomeCargo(snpFuncionario("cdcargo").Value, modComum.BuscaDescricao("Cargo", snpFuncionario("cdcargo").Value, "cdCargo", "dsCargo", ""))
                            End If
                        End If

                        ' A new matrícula or contract starts a block: a separator unless the page
                        ' has just started, then the matrícula, name and cargo lines. One more
                        ' employee is counted at the current level.
                        If (locCdMatricula <> snpFuncionario("cdMatricula").Value) Or (locSqContrato <> snpFuncionario("Sqcontrato").Value) Then
                            If Not SULibrary.modSUPRINT.glbSaltouPagina Then
                                SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(132, "-"), "")
                                SULibrary.modSUPRINT.supImprimeLinha("", "")
                            End If

                            locCdMatricula = snpFuncionario("cdMatricula").Value
                            locSqContrato = snpFuncionario("Sqcontrato").Value

                            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Matrícula:", 10, "D", 3)
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 14)
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, "/", 1, "D", 24)
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpFuncionario("Sqcontrato").Value, "@@", 0, 0), 2, "E", 26)
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Nome:", 5, "D", 30)
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpFuncionario("nmPessoa").Value, 1, 60), 60, "E", 37)
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Cargo:", 6, "D", 3)
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpFuncionario("cdcargo").Value, "@@@@", 0, 0), 4, "D", 10)
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Avaliação                                 Data            Situação                   NGD        Pontos", 110, "E", 20)
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                            '++ Somador por Nivel
                            locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu = locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu
                            locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                        End If
                        ' One detail line per evaluation: description, date, situação looked up
                        ' for each row, grade and points.
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpFuncionario("dsAvaliacao").Value, 1, 50), 50, "E", 3)
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpFuncionario("dtAvaliacao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 62)
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, funBuscaDescricao("AV_SituacaoAvaliacao", snpFuncionario("cdSituacaoAvaliacao").Value, "cdSituacaoAvaliacao", "dsSituacaoAvaliacao"), 18, "E", 78)
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpFuncionario("nrNotaFinal").Value, "0.00", 0, 0), 10, "D", 98)
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpFuncionario("nrPontos").Value, "0.00", 0, 0), 10, "D", 112)
                        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                        locImprimeTotal = True
                        If SULibrary.modSUPRINT.glbRelatorioCancelado = True Then
                            Exit Do
                        End If
                        snpFuncionario.MoveNext()
                    Loop

                    If SULibrary.modSUPRINT.glbRelatorioCancelado = True Then
                        SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
                        FimRelatorioImprime(snpFuncionario, locNomeTabelaImpressao)
                        Exit Sub
                    End If

                    ' Closes all open levels at the end. With cargo breaks, it closes to level 1,
                    ' prints the last cargo total, then closes to the grand total.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        Analisar_Quebra_De_Nivel(1)
                        Analisar_Quebra_De_Cargo(0)
                        Analisar_Quebra_De_Nivel(0)
                    Else
                        Analisar_Quebra_De_Nivel(0)
                    End If

                    SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

                    FimRelatorioImprime(snpFuncionario, locNomeTabelaImpressao)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes both report recordsets and resets the pointer. Errors are then ignored while the work
    ''' table, if one was made, is dropped.
    ''' </summary>
    Private Sub FimRelatorioImprime(ByVal snpFuncionario As VBLibrary.DAORecordset, ByVal LocTabelaWork As Object)
        snpFuncionario.Close()
        snpControleQuebra.Close()
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        On Error Resume Next
        If LocTabelaWork <> "Funcionario" Then
            modGPLIB.subTabWorkFuncionarioDelecao(LocTabelaWork)
        End If

    End Sub
    ''' <summary>
    ''' Prints the open level names 1 to parNivel, each indented by its level number in spaces, then
    ''' a blank line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim Ind As Short

        For Ind = 1 To parNivel
            SULibrary.modSULIB.glbSQL = VBLibrary.VB6Methods.String6(locTabNiveis(Ind).Nivel, " ") & locTabNiveis(Ind).nome
            SULibrary.modSUPRINT.supImprimeLinha(SULibrary.modSULIB.glbSQL, "<N>")
        Next Ind

        SULibrary.modSUPRINT.supImprimeLinha("", "")
    End Sub
    ''' <summary>
    ''' Prints "code - description" and a blank line, and clears the cargo-break flag so the name is
    ''' not repeated.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        'Impressao do Nome do Cargo
        SULibrary.modSULIB.glbSQL = parcdCargo & " - " & parDsCargo
        SULibrary.modSUPRINT.supImprimeLinha(SULibrary.modSULIB.glbSQL, "<N>")

        'Linha de Separação
        SULibrary.modSUPRINT.supImprimeLinha("", "")

        locQuebrouCargo = False
    End Sub
    ''' <summary>
    ''' Runs when a level closes, and levels past the totalization level print nothing. Otherwise it
    ''' may request a page jump when the cursor's level is within the page-break level and no jump
    ''' just happened, and it forces the next header. In batch mode only, it prints the level name
    ''' and its employee count when the count is nonzero.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        Dim locSaida As New VBLibrary.VB6FixedString(43)

        '+++ Só realiza a Impressão para o nivel de totalização definido no Array de Seleção

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            '+++ Se o nivel lido do cadastro for menor/igual ao Nivel de salto  e não tiver
            '+++ ocorrido salto de página permite que na emissão em que o nivel de Salto ocorra
            '+++ seja controlado atraves dessa variável
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not SULibrary.modSUPRINT.glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locImprimeCabecalho = True
            If (locImprimeTotal) Then
                SULibrary.modSUPRINT.supImprimeLinha("", "")
                locImprimeTotal = False
            End If

            'somador por nivel
            If (locTabNiveis(Nivel).reglidos > 0) Then
                If (optSeleciona.Value = True) Then
                    SULibrary.modSUPRINT.supImprimeLinha(locTabNiveis(Nivel).nome, "")
                    locLinha = Space(132)

                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                    SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(61, " ") & "Quantidade de Funcionários ==> " & VBLibrary.VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "##0", 0, 0), "")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis as a stack of open lotação levels. A deeper level opens one more slot,
    ''' and the same level with a different lotação closes and reopens it. A shallower level closes
    ''' each slot from the deepest down to NivelLido: counts go to the parent, totals are printed,
    ''' deeper slots are cleared and NivelLido reopens with the current lotação. From level 3 to
    ''' level 1, slots 3 and 2 are cleared and slot 1 reopened.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim Ind As Short

        If (locTabNiveis(locIndNivel).Nivel < NivelLido) Then
            ' Opens one step deeper per call, however far below the current level NivelLido is.
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
            Exit Sub
        End If

        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If (locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value) Then
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos

                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
            End If
            Exit Sub
        End If

        For Ind = locIndNivel To NivelLido Step -1
            If (Ind > 0) Then
                locTabNiveis(Ind - 1).ValAtu = locTabNiveis(Ind - 1).ValAtu + locTabNiveis(Ind).ValAtu
                locTabNiveis(Ind - 1).reglidos = locTabNiveis(Ind - 1).reglidos + locTabNiveis(Ind).reglidos
            End If
            Imprimir_Totais_Por_Nivel(Ind)
            If Ind > NivelLido Then
                Inicializar_Array_De_Niveis(Ind, True)
            Else
                Inicializar_Array_De_Niveis(Ind, False)
            End If
        Next Ind

        ' After the loop Ind is NivelLido - 1, so this sets NivelLido; for level 0 the loop ends
        ' at -1 and the index becomes 0.
        locIndNivel = If(Ind >= 0, Ind + 1, 0)
    End Sub

    ''' <summary>
    ''' With ZeraNivel nonzero the slot is emptied; otherwise it takes the level number and the code
    ''' and masked name of the lotação under the cursor. Counters are reset for every level except
    ''' 0, so the grand total keeps accumulating.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If (ZeraNivel <> 0) Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = SULibrary.modSULIB.supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        If Nivel Then
            locTabNiveis(Nivel).ValAtu = 0
            locTabNiveis(Nivel).reglidos = 0
        End If
    End Sub
    ''' <summary>
    ''' On a cargo change, prints the previous cargo's total when it is above 0 and marks the break.
    ''' It may request a page jump by level or by the filter's cargo page flag, then remembers the
    ''' new cargo with a zero total.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If (locCdCargoAnterior <> CargoLido) Then
            If (locVlrTotalCargo > 0) Then
                locQuebrouCargo = True
                SULibrary.modSUPRINT.supImprimeLinha("", "")

                SULibrary.modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")

                SULibrary.modSUPRINT.supImprimeLinha(VBLibrary.VB6Methods.String6(61, " ") & "Quantidade ==> " & VBLibrary.VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            '+++ Se o nivel lido do cadastro for menor/igual ao Nivel de salto  e não tiver
            '+++ ocorrido salto de página permite que na emissão em que o nivel de Salto ocorra
            '+++ seja controlado atraves dessa variável
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
                dadosSelecaoFuncionario.inCargoSaltaPagina) And Not SULibrary.modSUPRINT.glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Disables save and delete, then clears the form and the range.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            Limpa_Seleciona()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the employee picker and, on desktop, aligns the batch frame over the employee frame.
    ''' It lets every trgMovimento column fetch attributes, then creates the work table. The table
    ''' name is "TMP" plus the Timer seconds formatted to six digits: 3723.4 seconds after midnight
    ''' gives "TMP003723".
    ''' </summary>
    Public Sub Form_Load()
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            modGPLIB.ajustaPropriedadesPadrao(MyBase.Form)
            If SULibrary.modSULIB.supAmbienteDesktop = True Then
                CObj(fraAvaliacao).Top = CObj(fraPessoa).Top
                CObj(fraAvaliacao).Left = CObj(fraPessoa).Left
                CObj(fraAvaliacao).Width = CObj(fraPessoa).Width
                CObj(fraAvaliacao).Height = CObj(fraPessoa).Height
            End If
            modGPLIB.glbCdAtivo = 0
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            trgSequencia.Rows = 0
            For Coluna As Short = 1 To trgMovimento.Columns
                trgMovimento.Column(Coluna).FetchAttributes = True
            Next Coluna
            '+++ Cria um nome Varíavel para a tabela Temp
            locNomeTabela = "TMP" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
            If Not TabelaTempCria() Then
                Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' In single mode, clears the dates and the checkbox first. And binds tighter than Or, so when
    ''' batch mode has De filled, Até is filled, or the checkbox is on, the range is cleared and
    ''' focus goes to De; otherwise single mode is selected. After the first step in single mode the
    ''' test is false, so the else path runs.
    ''' </summary>
    Private Sub Limpa_Seleciona()
        Try

            If optMatricula.Value = True Then
                mskDtDe.Clear()
                mskdtAte.Clear()
                chkIgnora.Value = RetornoPadraoCheckBox.chkDesligado
            End If
            If (optSeleciona.Value = True And mskDtDe.Text <> "" Or mskdtAte.Text <> "") Or _
                      chkIgnora.Value Then
                mskDtDe.Clear()
                mskdtAte.Clear()
                SULibrary.modSULIB.supVoltaCampo(mskDtDe)
                chkIgnora.Value = RetornoPadraoCheckBox.chkDesligado
                trgMovimento.Rows = 0
            Else
                optMatricula.Value = True
                trgMovimento.Rows = 0
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the work table in the work database with the key (cdMatricula, sqContrato,
    ''' dtAvaliacao), one row per contract and date. Returns -1 when the CREATE and the key both
    ''' succeed, and 0 when either reports failure or an error is raised; Form_Load stops on 0.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        Dim cmdSQL As String

        TabelaTempCria = -1
        On Error GoTo err_notexist
        '+++ Cria tabela temporaria para selação
        cmdSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] " & vbCrLf & _
                    "(" & vbCrLf & _
                        "[cdMatricula] [int] NOT NULL, " & vbCrLf & _
                        "[sqContrato] [smallint] NOT NULL, " & vbCrLf & _
                        "[nmFuncionario] [varchar] (30), " & vbCrLf & _
                        "[nrCiclo] [smallint] , " & vbCrLf & _
                        "[dtAvaliacao] [Date] NOT NULL, " & vbCrLf & _
                        "inRevisao [varchar] (20)," & vbCrLf & _
                        "cdAvaliacao [smallint] , " & vbCrLf & _
                        "dsAvaliacao [varchar] (50), " & vbCrLf & _
                        "cdSituacaoContrato [smallint] , " & vbCrLf & _
                        "dsSituacaoContrato [varchar] (50), " & vbCrLf & _
                        "cdCargo [smallint] , " & vbCrLf & _
                        "dsObs [varchar] (50), " & vbCrLf & _
                        "nrSequencia [smallint]" & vbCrLf & _
                    ") "
        If Not SULibrary.modSUSQL.supCreateRecordset(cmdSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
        Else
            cmdSQL = "ALTER TABLE " & locNomeTabela & " " & vbCrLf & _
                         "WITH NOCHECK ADD CONSTRAINT PK_" & locNomeTabela & " " & vbCrLf & _
                              "PRIMARY KEY CLUSTERED (cdMatricula,sqContrato,dtAvaliacao)"
            If Not SULibrary.modSUSQL.supCreateRecordset(cmdSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
                TabelaTempCria = 0
                Exit Function
            End If
            Exit Function
        End If
err_notexist:
        TabelaTempCria = 0
        Resume Next
    End Function
    ''' <summary>
    ''' Drops the work table; the result is ignored.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        If Not SULibrary.modSUSQL.supCreateRecordset("DROP TABLE " & locNomeTabela, 128, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpAppendOnly, SULibrary.modSUSQL.glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Resets single mode. It clears the employee fields when both are enabled, otherwise
    ''' re-enables them. It empties both grids, disables save and delete and hides progress. It also
    ''' clears the cancel flag and the loaded employee keys that the report and save paths read.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                mskDataAdmissao.Clear()
                txtNmFuncionario.Enabled = True
                If optMatricula.Value = True Then SULibrary.modSULIB.supVoltaCampo(txtNmFuncionario)
                lblSituacaoContrato.Caption = ""
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                If optMatricula.Value = True Then SULibrary.modSULIB.supVoltaCampo(txtCdMatricula)
            End If
            Dim ColunaAtributos(3 * 3 - 1, 0)
            trgSequencia.Rows = 0
            trgSequencia.Refresh(0)
            trgMovimento.Rows = 0
            trgMovimento.Refresh(0)
            modGPLIB.glbCdAtivo = 0
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            If SULibrary.modSULIB.supAmbienteDesktop = True Then
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
            End If
            locCancelaProcesso = False
            LoccdMatricula = 0
            locSqcontrato = 0
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Handles the extra buttons. Seleciona copies the typed dates into the filter, fixes its
    ''' display options, opens the selection form and copies the dates back. Gera moves focus to
    ''' chkIgnora and runs the batch read. Errors are shown as a message box.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"
                    ' Empty fields keep the filter's own dates.
                    If mskDtDe.Text <> "" Then dadosSelecaoFuncionario.dtDe = mskDtDe.Text
                    If mskdtAte.Text <> "" Then dadosSelecaoFuncionario.dtAte = mskdtAte.Text
                    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                    mskDtDe.Text = dadosSelecaoFuncionario.dtDe
                    mskdtAte.Text = dadosSelecaoFuncionario.dtAte
                Case "Gera"
                    SULibrary.modSULIB.supVoltaCampo(chkIgnora)
                    GeraSelecao()

            End Select
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup button of the grid. Column 4 lists this contract's revision-0 evaluation dates and
    ''' column 9 the evaluation situações. The chosen item goes into the current cell, and the
    ''' global selection is reset to Null.
    ''' </summary>
    Public Sub trgSequencia_ButtonClick()
        Try


            Select Case trgSequencia.ColumnIndex
                Case 4                  'avaliações
                    SULibrary.modSULIB.glbTituloConsulta = "Avaliações Cadastradas"
                    SULibrary.modSULIB.glbNomeTabela = "AV_Funcionario"
                    SULibrary.modSULIB.glbCampo = "[dtAvaliacao]"
                    SULibrary.modSULIB.glbNomeColunas = "[dtAvaliacao]"
                    SULibrary.modSULIB.glbTamanhoColunas = "15"
                    SULibrary.modSULIB.glbRetorno = "dtAvaliacao"
                    SULibrary.modSULIB.glbSQL = "SELECT dtAvaliacao " & vbCrLf & _
                                                " FROM AV_Funcionario  " & vbCrLf & _
                                               " WHERE (" & vbCrLf & _
                                                       " cdMatricula    = " & LoccdMatricula & " " & vbCrLf & _
                                                       " AND sqContrato = " & locSqcontrato & vbCrLf & _
                                                     ")  " & vbCrLf & _
                                                 " AND inRevisao = 0  " & vbCrLf & _
                                               " ORDER BY dtAvaliacao"
                    SULibrary.modSULIB.glbNomeDatabase = ""
                    SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
                Case 9                  'situações de avaliação
                    SULibrary.modSULIB.glbTituloConsulta = "Situação da Avaliação"
                    SULibrary.modSULIB.glbNomeTabela = "AV_SituacaoAvaliacao"
                    SULibrary.modSULIB.glbCampo = "[cdSituacaoAvaliacao] [dsSituacaoAvaliacao]"
                    SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
                    SULibrary.modSULIB.glbTamanhoColunas = "6 50"
                    SULibrary.modSULIB.glbRetorno = "cdSituacaoAvaliacao"
                    SULibrary.modSULIB.glbSQL = "SELECT * " & vbCrLf & _
                                                " FROM AV_SituacaoAvaliacao  " & vbCrLf & _
                                               " ORDER BY cdSituacaoAvaliacao"
                    SULibrary.modSULIB.glbNomeDatabase = ""
                    SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            End Select

            SULibrary.modSULIB.supConsultaTabela("", Nothing)
            If CBool(SULibrary.modSULIB.glbItemSelect <> "") Then
                SULibrary.modSUGRID.supTGItemSelect(trgSequencia)
                SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the evaluation calendar form, passing the row's date, or the reference date when the
    ''' row has none, through the global glbSQL.
    ''' </summary>
    Public Sub trgSequencia_DblClick()
        Try

            If locArrayMovimento(trgSequencia.RowIndex).dtAvaliacao = "" Then
                SULibrary.modSULIB.glbSQL = modComum.glbDtRef
            Else
                SULibrary.modSULIB.glbSQL = locArrayMovimento(trgSequencia.RowIndex).dtAvaliacao
            End If
            AvaliacaoForms.frmAvaliacaoCalendario.Show(0, Nothing)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes only while Exclui is enabled and only ungraded rows; an emitted row needs
    ''' confirmation. In single mode the calendar entry for the row's date and the array element are
    ''' removed, with a following average, and the grid is resized.
    ''' </summary>
    Public Sub trgSequencia_RowDelete(ByVal Row As Integer)
        Try

            If sbbButtonBar.Buttons("Exclui").Enabled = False Then
                Exit Sub
            End If
            If locArrayMovimento(trgSequencia.RowIndex).nrNotaFinal > 0 Then
                Exit Sub
            End If

            If locArrayMovimento(trgSequencia.RowIndex).dtEmissao <> "" Then
                ' Deletion proceeds only when the answer is 6.
                If SULibrary.modSULIB.supFMsgBox("Avaliação já emitida, confirma exclusão ?", 36, 0) <> 6 Then
                    Exit Sub
                End If
            End If
            If optMatricula.Value = True Then
                If trgSequencia.RowIndex <= VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) Then
                    If locArrayMovimento(trgSequencia.RowIndex).dtAvaliacao <> "" Then
                        modAvaliacao.DeletaCalendarioAvaliacao(locArrayMovimento(trgSequencia.RowIndex).dtAvaliacao)
                    End If
                End If
                excluilinha(trgSequencia.RowIndex)
            End If
            trgSequencia.Rows = VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Supplies cell text from locArrayMovimento. Row is used as the array index directly, since
    ''' slot 0 is not shown.
    ''' </summary>
    Public Sub trgSequencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try


            Select Case col
                Case 1 : Value = locArrayMovimento(Row).nrSeq
                Case 2 : Value = locArrayMovimento(Row).cdcargo
                Case 3 : Value = locArrayMovimento(Row).cdSituacaoContrato
                Case 4 : Value = locArrayMovimento(Row).dsAvaliacao
                Case 5 : Value = locArrayMovimento(Row).dtAvaliacao
                Case 6 : Value = locArrayMovimento(Row).inRevisao
                Case 7 : Value = locArrayMovimento(Row).nrPontos
                Case 8 : Value = locArrayMovimento(Row).nrNotaFinal
                Case 9 : Value = locArrayMovimento(Row).cdSituacaoAvaliacao
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Column 2 shows the cargo description and column 9 the evaluation situação description.
    ''' </summary>
    Public Sub trgSequencia_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)

        Try

            Select Case col
                Case 2 : Value = locArrayMovimento(Row).dsCargo
                Case 9 : Value = locArrayMovimento(Row).dsSituacaoAvaliacao
            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a blank element at the end, whatever Row is. Its matrícula stays 0 until a date is
    ''' validated, so GravaMatricula skips it until then.
    ''' </summary>
    Public Sub trgSequencia_RowInsert(ByVal Row As Integer)
        Try

            ReDim Preserve locArrayMovimento(VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1) + 1)
            trgSequencia.Rows = VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
            trgSequencia.Refresh(0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs supValidaCampo on the grid when focus leaves it.
    ''' </summary>
    Public Sub trgSequencia_Leave()
        Try

            SULibrary.modSULIB.supValidaCampo(trgSequencia)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a single-mode edit to locArrayMovimento; setting Cancel rejects the typed value.
    ''' Column 1 sets the sequence directly, and column 9 checks a code against
    ''' AV_SituacaoAvaliacao. Column 5 validates a date, runs the critique from the previous row,
    ''' offers the calculated date, resolves cargo and sequence, and records the date in the
    ''' calendar. Reevaluated and graded rows are not editable, nor is the date of an emitted row.
    ''' </summary>
    Public Sub trgSequencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim LocError As String
        Dim locHistSitAva As String
        Dim Seq As Short
        Dim locArrayHistSitAva() As String
        Dim locArraySitAva() As String
        Dim LocHistCargo_AVD_ENQ As String = ""
        Dim LocHistDataCargo_AVD As Object = Nothing
        Dim locArrayCargo() As String
        Try

            If SULibrary.modSULIB.supValidaCampo(trgSequencia) = False Then Exit Sub
            If locArrayMovimento(Row).inRevisao = "Reavaliada" Then '" Media_AV
                Exit Sub
            End If

            If locArrayMovimento(trgSequencia.RowIndex).nrNotaFinal > 0 Then
                Exit Sub
            End If
            If locArrayMovimento(trgSequencia.RowIndex).dtEmissao <> "" And col = 5 Then
                Exit Sub
            End If
            Select Case col
                Case 1
                    locArrayMovimento(Row).nrSeq = Value
                    trgSequencia.Refresh(trgSequencia.RowIndex)
                Case 5
                    If VBLibrary.VB6Methods.IsDate6(Value) = False Then
                        SULibrary.modSULIB.supSMsgBox("Data inválida.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The date is compared as yyyymm with 175302: a date in February 1753 passes
                    ' and anything earlier is rejected.
                    If (VBLibrary.VB6Methods.Format6(Value, "yyyymm", 0, 0)) < 175302 Then
                        SULibrary.modSULIB.supSMsgBox("Data não pode ser menor que 01/01/1753 (" & Value & ").", 48)
                        Cancel = True
                        trgSequencia.Refresh(0)
                        Exit Sub
                    End If

                    ' Reads the text from the seventh character, which is the year in dd/mm/yyyy.
                    If Mid(Value, 7) < 1753 Then
                        SULibrary.modSULIB.supSMsgBox("Data não pode ser menor que 01/1753 (" & Value & ").", 48)
                        Cancel = True
                        trgSequencia.Refresh(0)
                        Exit Sub
                    End If

                    ' A date already used by another row is refused, unless the edited row is an
                    ' average or the other row is reevaluated or an average.
                    For Seq = 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
                        If locArrayMovimento(Row).inRevisao <> "Média" And locArrayMovimento(Seq).dtAvaliacao = Value And _
                            locArrayMovimento(Seq).inRevisao <> "Reavaliada" And Seq <> Row Then
                            '+++ não pode entror dois ciclos iguais
                            '+++ Quando se reavalia tambem pode-se deixar as datas iguais
                            '+++ Seq <> trow para grava duas datas
                            '+++ Como ao reavaliar grava-se a data que lê

                            If locArrayMovimento(Seq).inRevisao <> "Média" Then
                                SULibrary.modSULIB.supSMsgBox("Data já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next Seq

                    ' The date may not come before the previous row's; row 1 compares with the
                    ' empty slot 0.
                    If (VBLibrary.VB6Methods.Format6(Value, "yyyy/mm/dd", 0, 0)) < VBLibrary.VB6Methods.Format6(locArrayMovimento(Row - 1).dtAvaliacao, "yyyy/mm/dd", 0, 0) Then
                        SULibrary.modSULIB.supSMsgBox("Data deve ser maior do que a data da avaliação anterior.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Row 1 is critiqued from the calendar's slot 0 start and cargo; later rows
                    ' are critiqued from the previous row's date and cargo.
                    If trgSequencia.RowIndex = 1 Then
                        LocError = modAvaliacao.CriticaAvaliacao(LoccdMatricula, locSqcontrato, modAvaliacao.ArrayCalendarioAvaliacao(0).DataInicio, modAvaliacao.ArrayCalendarioAvaliacao(0).Cargo, False)
                        '+++ Situação de contrato sem cargo
                    Else
                        LocError = modAvaliacao.CriticaAvaliacao(LoccdMatricula, locSqcontrato, locArrayMovimento(trgSequencia.RowIndex - 1).dtAvaliacao, locArrayMovimento(trgSequencia.RowIndex - 1).cdcargo, False)
                    End If
                    If LocError = "" Then
                        SULibrary.modSULIB.supSMsgBox("Avaliação por Situação de Contrato não cadastrada.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The critique must split into exactly seven fields (UBound 6); any other
                    ' result shows field 0 as the error.
                    locArraySitAva = VBLibrary.VB6Methods.Split6(LocError, "|", -1, CompareMethod.Binary)
                    If VBLibrary.VB6ArrayMethods.UBound6(locArraySitAva, 1) <> 6 Then
                        SULibrary.modSULIB.supSMsgBox(locArraySitAva(0), 48)
                        Cancel = True
                        Exit Sub
                    Else
                        Dim ChecagemCargo As Short
                        ChecagemCargo = locArraySitAva(2)
                    End If

                    ' When field 0 is not a date it is a message. "" passes, and "Calcular Média
                    ' Estágio" is refused on the last two grid rows. "Anula" marks the row
                    ' "Anulada", and other unmatched text is shown and cancels the edit.
                    If Not VBLibrary.VB6Methods.IsDate6(locArraySitAva(0)) Then
                        Select Case locArraySitAva(0)
                            Case VBLibrary.VB6Methods.IsDate6(locArraySitAva(0)) '+++ Estágio Probatório
                                Value = locArraySitAva(0)
                                '+++ Media_AV
                                locArrayMovimento(Row).inRevisao = "3" '3 return media
                            Case ""
                            Case "Calcular Média Estágio"
                                If Row = trgSequencia.Rows Or Row + 1 = trgSequencia.Rows Then
                                    SULibrary.modSULIB.supSMsgBox("Avaliação de Estágio probatório com todos os ciclos.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                            Case InStr(LocError, "Avaliação limitada ao nro de ciclos =") > 0
                                If Row = CDbl(Mid(locArraySitAva(0), InStr(locArraySitAva(0), "Avaliação limitada ao nro de ciclos =") + 1)) Then
                                    SULibrary.modSULIB.supSMsgBox(locArraySitAva(0), 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Case "Anula"
                                locArrayMovimento(Row).inRevisao = "Anulada"
                            Case Else
                                SULibrary.modSULIB.supSMsgBox(locArraySitAva(0), 48)
                                Cancel = True
                                Exit Sub
                        End Select
                    End If
                    ' Keeps the date as typed, before any replacement below.
                    locArrayMovimento(Row).dtAvaliacaoSYS = Value
                    ' A typed date that differs from the row's and from the calculated date (field
                    ' 1) needs confirmation, and declining uses the calculated date. Typed
                    ' 12/05/2024 against calculated 10/05/2024 becomes 10/05/2024 unless the
                    ' answer is 6.
                    If Value <> locArrayMovimento(Row).dtAvaliacao Then
                        If Value <> locArraySitAva(1) Then
                            If SULibrary.modSULIB.supFMsgBox(vbCr & " Data calculada: " & _
                                                             locArraySitAva(1) & vbCr & " Data Informada: " & _
                                                             Value & vbCr & " Deseja forçar a data informada ?", 36, 0) <> 6 Then
                                Value = locArraySitAva(1)
                            End If
                        End If
                    End If

                    ' The duplicate check runs again with the final date, exempting averages.
                    For Seq = 1 To VBLibrary.VB6ArrayMethods.UBound6(locArrayMovimento, 1)
                        If Seq <> Row And locArrayMovimento(Seq).dtAvaliacao = Value And locArrayMovimento(Seq).inRevisao <> "Média" Then '+++ não pode entrar dois ciclos iguais
                            SULibrary.modSULIB.supSMsgBox("Data já informada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next Seq
                    ' Cargo history up to the date; the start argument is the local
                    ' LocHistDataCargo_AVD, still Nothing here. An empty result uses the
                    ' critique's cargo with the flags "S" and "N".
                    LocHistCargo_AVD_ENQ = modAvaliacao.BuscaHistCargo_AVD_ENQ(LoccdMatricula, locSqcontrato, LocHistDataCargo_AVD, Value)
                    If LocHistCargo_AVD_ENQ = "" Then
                        ReDim locArrayCargo(3)
                        locArrayCargo(0) = locArraySitAva(2)
                        locArrayCargo(1) = "S"
                        locArrayCargo(2) = "N"
                    Else
                        locArrayCargo = VBLibrary.VB6Methods.Split6(LocHistCargo_AVD_ENQ, "|", -1, CompareMethod.Binary)
                    End If
                    ' The history cargo replaces the critique's cargo for the rest of the edit.
                    locArraySitAva(2) = locArrayCargo(0)

                    locArrayMovimento(Row).cdMatricula = LoccdMatricula
                    locArrayMovimento(Row).Sqcontrato = locSqcontrato
                    locArrayMovimento(Row).cdAvaliacao = locArraySitAva(4)
                    locArrayMovimento(Row).dsAvaliacao = locArraySitAva(5)
                    '++ Para obs "existe" é porque já tinha avaliação preenchida
                    locArrayMovimento(Row).dtAvaliacao = Value
                    '++ Obs = Existe significa que já existe a avaliação
                    If locArrayMovimento(Row).dsObs <> "Existe" Then
                        locArrayMovimento(Row).dsObs = "Incluída"
                    End If
                    locArrayMovimento(Row).cdSituacaoContrato = locArraySitAva(3)
                    locArrayMovimento(Row).cdcargo = locArraySitAva(2)
                    locArrayMovimento(Row).dsCargo = modComum.BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " & locArrayMovimento(Row).cdcargo, "dsCargo")
                    ' A zero sequence is derived: 1 on row 1, and previous + 1 when cargo and
                    ' situação match the previous row. Otherwise it is 1 when flag 2 is "N" and
                    ' previous + 1 when it is not. With a previous sequence of 4, the same cargo
                    ' and situação give 5, and a new cargo with "N" gives 1.
                    If locArrayMovimento(Row).nrSeq = 0 Then
                        If Row <= 1 Then
                            locArrayMovimento(Row).nrSeq = 1
                        Else
                            If (locArrayMovimento(Row).cdcargo = locArrayMovimento(Row - 1).cdcargo) And (locArrayMovimento(Row).cdSituacaoContrato = locArrayMovimento(Row - 1).cdSituacaoContrato) Then
                                locArrayMovimento(Row).nrSeq = locArrayMovimento(Row - 1).nrSeq + 1
                            Else
                                If locArrayCargo(2) = "N" Then
                                    locArrayMovimento(Row).nrSeq = 1
                                Else
                                    locArrayMovimento(Row).nrSeq = locArrayMovimento(Row - 1).nrSeq + 1
                                End If
                            End If
                        End If
                    End If
                    ' Flag 1 "S" replaces the evaluation with the one tied to the calendar's
                    ' situação and this cargo, returned as "code|description". With no history the
                    ' default flag is "S", so this lookup runs.
                    If locArrayCargo(2) = "S" Then
                        'Gerar nova avaliação por quebra de cargo com nrSeq=0.
                        'Quando lote for gerado este campo será zerado para todos os campos.
                        locHistSitAva = modAvaliacao.LeituraCargoSituacao(modAvaliacao.ArrayCalendarioAvaliacao(0).SituacaoContrato, _
                                                             locArrayMovimento(Row).cdcargo, 0)
                        If locHistSitAva <> "" Then
                            locArrayHistSitAva = VBLibrary.VB6Methods.Split6(locHistSitAva, "|", -1, CompareMethod.Binary)
                            locArrayMovimento(Row).cdAvaliacao = locArrayHistSitAva(0)
                            locArrayMovimento(Row).dsAvaliacao = locArrayHistSitAva(1)
                        End If
                    End If

                    ' Records date and cargo in the calendar; RowDelete removes the entry by date.
                    modAvaliacao.InsereCalendarioAvaliacao(Value, locArraySitAva(2))
                    trgSequencia.Refresh(trgSequencia.RowIndex)
                ' "0" is accepted as Normal; other values must be numeric and exist in the table.
                ' A failed query leaves the row unchanged without cancelling.
                Case 9
                    If locArrayMovimento(Row).cdSituacaoAvaliacao <> Value Then
                        If Value = "0" Then
                            locArrayMovimento(Row).cdSituacaoAvaliacao = Value
                            locArrayMovimento(Row).dsSituacaoAvaliacao = "Normal"
                            trgSequencia.Refresh(trgSequencia.RowIndex)
                        Else
                            If Not VBLibrary.VB6Methods.IsNumeric6(Value) Then
                                SULibrary.modSULIB.supSMsgBox("Código inválido.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbCrLf & _
                                                             " FROM AV_SituacaoAvaliacao " & vbCrLf & _
                                                            " WHERE cdSituacaoAvaliacao = " & Val(Value), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
                            Else
                                If snpWork.EOF = False Then
                                    locArrayMovimento(Row).cdSituacaoAvaliacao = Value
                                    locArrayMovimento(Row).dsSituacaoAvaliacao = modComum.BuscaInformacaoTabela("GP", "AV_SituacaoAvaliacao", " cdSituacaoAvaliacao = " & locArrayMovimento(Row).cdSituacaoAvaliacao, "dsSituacaoAvaliacao")
                                    trgSequencia.Refresh(trgSequencia.RowIndex)
                                Else
                                    SULibrary.modSULIB.supSMsgBox("Código inválido.", 48)
                                    snpWork.Close()
                                    Cancel = True
                                    Exit Sub
                                End If
                                snpWork.Close()
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the chosen employee, with the hourglass restored in Finally even if the load throws.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            LeituraAvaliacaoFuncionario()
        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Hands the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

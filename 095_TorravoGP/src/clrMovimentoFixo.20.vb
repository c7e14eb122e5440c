' Validates each cell edit in the fixed-movement grid trgMovimento and writes accepted values into
' the two-dimensional LocMovimento array, whose first index is a field slot and second a grid row.
' Grid column numbers differ from slot numbers: column 5 writes slot 4, column 9 slot 6, column 10
' slot 8, column 11 slot 10, column 12 slot 9, column 13 slot 11, column 14 slot 12, and columns
' 17 to 21 write slots 22, 23, 24, 26 and 27. A rejected edit shows a message and sets Cancel to
' True so the grid keeps the cell in edit. New rows take their defaults from header controls
' (value, validity start, occurrences, situation), and module-level state such as glbDtRef,
' glbSqContrato and LocAlterouGrid is read and written across the cases. Start (slot 8), end (slot
' 9) and occurrence count (slot 10) are kept consistent by recomputing one from the others
' whenever one changes.
Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.Strings
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports Torravo.GP.Comum
Imports Torravo.GP.Utils

Partial Public Class clrMovimentoFixo
    Inherits SUControlador

    ''' <summary>
    ''' Dispatches on Col. Row indexes the array's second dimension, while several checks use
    ''' trgMovimento.RowIndex, the grid's current row. Value is ByRef, so some branches write a
    ''' normalized or restored value back into it before returning. Any exception is passed to
    ''' supTrataErro at the end.
    ''' </summary>
    Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
        Dim lLoop As Short
        Dim locNomeVerba As String = ""
        Dim locUltimoDia As Short
        Dim locDtFim As Date
        Dim locDtInicio As Date
        Dim locDtFimAtual As Date
        Dim locDia As String = ""
        Dim locDtVigente As String = ""
        Dim locDtMovto As String = ""
        Try
            ' supValidaCampo gates every column; when it fails the handler returns without
            ' touching Cancel or the array.
            If Not supValidaCampo(trgMovimento) Then
                Exit Sub
            End If

            'GRID FICA DESABILITADO QUANDO É SUSPENSO OU MOVIMENTO GERADO PQ SÓ PERMITIR ALTERAR NO PROCESSO QUE GEROU
            If LocMovimento(14, trgMovimento.RowIndex) = "Sim" Or LocMovimento(14, trgMovimento.RowIndex) = "Mov" Then
                Exit Sub
            End If

            ' Each Case handles one editable grid column. A column not listed is neither validated
            ' nor stored.
            Select Case Col
                Case 1
                    ' An empty matricula is accepted outright on any row before the last. On the
                    ' last row it falls through to the date check and flag defaults below, without
                    ' any person lookup.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(LocMovimento, 2) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' Re-entering the same matricula exits early, so the contract, dates and
                        ' value already on the row are not overwritten.
                        If LocMovimento(1, Row) = Value Then
                            Exit Sub
                        End If

                        'Verifica se a matrícula é válida
                        If InStr(Value, "-") Then
                            ' The dash before the check digit is dropped before conversion, so
                            ' "12345-6" becomes 123456. Text that is still not numeric makes CInt
                            ' throw, which ends in supTrataErro.
                            LoccdMatricula = CInt(Mid(Value, 1, InStr(Value, "-") - 1) & Mid(Value, InStr(Value, "-") + 1))
                        Else
                            LoccdMatricula = CInt(Value)
                        End If
                        ' An empty name from ProcuraPessoa is the only test of existence. On
                        ' success slot 3 gets the name and slot 1 is re-masked as "######-#", so
                        ' 123456 is shown as "12345-6".
                        locNomePessoa = ProcuraPessoa(LoccdMatricula)
                        If locNomePessoa <> "" Then
                            LocMovimento(3, Row) = locNomePessoa
                            LocMovimento(1, Row) = VB6Methods.Format6(LoccdMatricula, "######-#", 0, 0)

                            ' The contract and the row defaults are filled only while no contract
                            ' has been chosen yet. Relacionar_Todos_Contratos_da_Matricula
                            ' receives the form, and glbSqContrato is read into slot 2 right after
                            ' it returns.
                            If glbSqContrato = 0 Then

                                glbCdMatricula = LoccdMatricula
                                'RELACIONAR TODOS OS CONTRATOS DA MATRÍCULA
                                GlbDarExitSub = ""
                                ' GlbDarExitSub is cleared before the call and tested afterwards.
                                ' The defaults below are written only if it is still empty. A zero
                                ' from VerificaFuncAfastamento, checked with glbDtRef as both ends
                                ' of the range, forces it back to empty.
                                Relacionar_Todos_Contratos_da_Matricula(Me.Form)

                                LocMovimento(2, Row) = glbSqContrato
                                If VerificaFuncAfastamento(LoccdMatricula, LocMovimento(2, trgMovimento.RowIndex), glbDtRef, glbDtRef) = 0 Then
                                    GlbDarExitSub = ""
                                End If

                                If GlbDarExitSub = "" Then
                                    ' Defaults come from the header: slot 6 from txtValor, slot 7
                                    ' the movement month and slot 8 the validity start. Slot 10
                                    ' takes the occurrences and slot 11 a used count of "0". Slot
                                    ' 12 takes the situation, where blank becomes "N", and slot 14
                                    ' is set to "Não", unlocked.
                                    If Not IsNull(txtValor.Text) Then
                                        LocMovimento(6, Row) = VB6Methods.Format6(txtValor.Text, "###,##0.00", 0, 0)
                                    Else
                                        LocMovimento(6, Row) = 0
                                    End If
                                    'SE FOR SUSPENSO SEMPRE TRAZER NO GRID 0-NAO GEROU PROCESSO
                                    LocMovimento(15, Row) = "0"
                                    LocDtInicioValidade(Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "mm/yyyy", 0, 0)
                                    ' glbItemSelect is the start plus Ocor months, and the end in
                                    ' slot 9 is one day before it. A start on day 1 of month 1
                                    ' with 12 occurrences gives day 1 of month 1 the next year, so
                                    ' the end is day 31 of month 12.
                                    glbItemSelect = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
                                    locDtFimValidade(Row) = VB6Methods.Format6(glbItemSelect, "mm/yyyy", 0, 0)
                                    locInSuspenso(Row) = If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))
                                    LocMovimento(7, Row) = VB6Methods.Format6(mskdtInicioMovto.FormattedText, "mm/yyyy", 0, 0)
                                    LocMovimento(8, Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                                    LocMovimento(9, Row) = VB6Methods.Format6((glbItemSelect - 1), "dd/mm/yyyy", 0, 0)
                                    LocMovimento(10, Row) = msknrOcorrencia.Text
                                    LocMovimento(11, Row) = "0"
                                    LocMovimento(12, Row) = If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))
                                    LocMovimento(14, Row) = "Não"
                                End If

                            End If

                            'LIMPAR PARA NÃO TRAZER MOVTO DE AFASTADO EM MATRICULA COMUM
                            glbCdMatricula = ""
                            ' The contract is reset after every found matricula, whether or not
                            ' the contract branch ran, so the next matricula edit goes through
                            ' contract selection again.
                            glbSqContrato = 0
                        Else
                            supSMsgBox("Matrícula não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    ' LocAlterouGrid is raised only when slot 8 parses as a date and
                    ' VerificaDataMovimentoFolha accepts the current row's start-to-end range.
                    ' This handler never clears it. The same test closes most cases below.
                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                         Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If

                    ' Blank flag slots get defaults so columns 17 to 21 never show empty: slots
                    ' 22, 23 and 24 default to "N", and slots 26 and 27 to "S".
                    If Trim(LocMovimento(22, Row)) = "" Then
                        LocMovimento(22, Row) = "N"
                    End If
                    If Trim(LocMovimento(23, Row)) = "" Then
                        LocMovimento(23, Row) = "N"
                    End If
                    If Trim(LocMovimento(24, Row)) = "" Then
                        LocMovimento(24, Row) = "N"
                    End If
                    If Trim(LocMovimento(26, Row)) = "" Then
                        LocMovimento(26, Row) = "S"
                    End If
                    If Trim(LocMovimento(27, Row)) = "" Then
                        LocMovimento(27, Row) = "S"
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 2
                    ' Column 2 needs both a contract value and a matricula already in slot 1. If
                    ' either is missing, the edit is rejected with the invalid-contract message.
                    If Value <> "" And LocMovimento(1, Row) <> "" Then
                        'VERIFICA SE A MATRICULA JUNTO COM O CÓDIGO DO CONTRATO É VÁLIDA
                        If InStr(LocMovimento(1, Row), "-") Then
                            ' Slot 1 is stored masked, so the dash is removed by keeping all but
                            ' the last two characters plus the last one: "12345-6" gives "12345" &
                            ' "6" = 123456. This slicing takes the dash to be the second-to-last
                            ' character, as the "######-#" mask produces.
                            LoccdMatricula = CInt(Mid(LocMovimento(1, Row), 1, VB6Methods.Len6(LocMovimento(1, Row)) - 2) & _
                                            Mid(LocMovimento(1, Row), VB6Methods.Len6(LocMovimento(1, Row)), 1))
                        Else
                            LoccdMatricula = CInt(LocMovimento(1, Row))
                        End If

                        Dim shtContrato As Short
                        ' CType to Short throws on non-numeric or out-of-range contract text, and
                        ' the error reaches supTrataErro.
                        shtContrato = CType(Value, Short)

                        If ProcuraFuncionario(LoccdMatricula, shtContrato) = "" Then
                            supSMsgBox("Matrícula/Contrato inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            'FUNÇÃO QUE VERIFICA SE TEM MATRÍCULA DUPLICADA NO GRID
                            For lLoop = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                                If LocMovimento(1, lLoop) = LocMovimento(1, Row) And _
                                LocMovimento(2, lLoop) = Trim(VB6Methods.Str6(CShort(Value))) And _
                                (lLoop <> Row) Then
                                    LocMovimento(14, lLoop) = "Sim"
                                End If
                            Next
                        End If
                        ' A contract change rewrites the row from the header defaults, the same
                        ' values column 1 applies, replacing any dates, value and occurrences
                        ' entered earlier.
                        LocMovimento(2, Row) = Value
                        If IsNull(txtValor.Text) Then
                            LocMovimento(6, Row) = 0
                        Else
                            LocMovimento(6, Row) = VB6Methods.Format6(txtValor.Text, "###,##0.00", 0, 0)
                        End If

                        'SE FOR SUSPENSO SEMPRE TRAZER NO GRID 0-NAO GEROU PROCESSO
                        LocMovimento(15, Row) = "0"
                        LocDtInicioValidade(Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "mm/yyyy", 0, 0)
                        glbItemSelect = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
                        locDtFimValidade(Row) = VB6Methods.Format6(glbItemSelect, "mm/yyyy", 0, 0)
                        locInSuspenso(Row) = If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))
                        LocMovimento(7, Row) = VB6Methods.Format6(mskdtInicioMovto.FormattedText, "mm/yyyy", 0, 0)
                        LocMovimento(8, Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                        LocMovimento(9, Row) = VB6Methods.Format6((glbItemSelect - 1), "dd/mm/yyyy", 0, 0)
                        LocMovimento(10, Row) = msknrOcorrencia.Text
                        LocMovimento(11, Row) = "0"
                        LocMovimento(12, Row) = If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))
                        LocMovimento(14, Row) = "Não"
                        ' Slot 15 is also reset on the last array row, not only on Row.
                        LocMovimento(15, VB6ArrayMethods.UBound6(LocMovimento, 2)) = "0"

                        ' BuscaMovimento gets the movement month as a full date by prefixing "01/"
                        ' to the mm/yyyy header text, along with the matricula, contract, header
                        ' verba and Row.
                        If Trim(LocMovimento(1, Row)) <> "" Then
                            'CONSISTE CODIGO VERBA - DIAS OU MESES INVALIDOS
                            BuscaMovimento(LocMovimento(1, Row), Value, mskcdVerba.Text, VB6Methods.Format6("01/" & mskdtInicioMovto.FormattedText, "dd/mm/yyyy", 0, 0), Row)
                        End If

                        ' With optMatricula off and header verba 1280, a missing function movement
                        ' for this matricula and contract at the validity start locks the first
                        ' grid row with "Sim".
                        If Not optMatricula.Value And mskcdVerba.Text = "1280" Then
                            If BuscaMovtoFuncao(LoccdMatricula, Value, mskDtInicioValidade.FormattedText) = 0 Then
                                LocMovimento(14, 1) = "Sim"
                            End If
                        End If

                        ' VerificaSituacao fills GlbSituacao for the reference date. Its first
                        ' entry, cut to 50 characters, is kept in slot 25.
                        Call VerificaSituacao(CStr(LoccdMatricula), Value, glbDtRef, glbDtRef)
                        LocMovimento(25, Row) = Mid(GlbSituacao(1), 1, 50)
                        If Trim(LocMovimento(26, Row)) = "" Then
                            LocMovimento(26, Row) = "S"
                        End If
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    Else
                        supSMsgBox("Contrato inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                Case 5
                    ' Column 5 is the verba code stored in slot 4. An empty or zero code skips
                    ' every check and just stores the code and clears its description in slot 5.
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        ' Checks run in this order and stop at the first failure:
                        ' funVerbaInvalida, unchanged code (an early exit that keeps the row),
                        ' unknown verba, verba tied to generated variable movement, then a missing
                        ' salary-evolution reason for 1003 or 1280 when cargos e salários is in
                        ' use.
                        If funVerbaInvalida(CShort(Value)) Then
                            Cancel = True
                            Exit Sub
                        End If
                        If LocMovimento(4, Row) = Value Then
                            Exit Sub
                        End If

                        locNomeVerba = Procuraverba(CShort(Value), "A")
                        If locNomeVerba = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        'Geração de Processo
                        If fugidVerbaMovimentoGerado(CShort(Val(Value))) Then
                            supSMsgBox("A verba está vinculada ao tipo de processo Movimento Variável Gerado e não pode ser utilizada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        'Situação cargos e salários
                        If locinUsoCargosSalarios AndAlso (Val(Value) = 1003 Or Val(Value) = 1280) Then
                            LerMotivoEvolucaoSalarial()
                            If locMotivo = 0 Then
                                supSMsgBox("Motivo evolução faixa não informado na parametrização de cargos e salários!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' When the employee has a rescission calculation date and the rescission
                        ' month precedes the reference month, only verba 1003 is allowed. Months
                        ' compare as "yyyy/mm" strings, which sort by date because the year comes
                        ' first and both parts are zero-padded. The lookup uses LoccdMatricula
                        ' with the header contract mskSqContrato.
                        glbParametro1 = BuscaInformacaoFuncionario(CStr(LoccdMatricula), mskSqContrato.Text, "dtCalcRescisao")
                        If VB6Methods.IsDate6(glbParametro1) Then
                            If VB6Methods.Format6(BuscaInformacaoFuncionario(CStr(LoccdMatricula), mskSqContrato.Text, "dtRescisao"), "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) _
                                            And Val(Value) <> 1003 Then
                                supSMsgBox("Verba não permitida, somente a 1003!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' The loop can match only other rows, because Row's slot 4 still holds the
                        ' old code (an unchanged code already exited above). A match whose
                        ' movement month equals the reference month is a duplicate and cancels the
                        ' edit.
                        For lLoop = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                            If LocMovimento(4, lLoop) = Value Then
                                If VB6Methods.Format6(LocMovimento(7, lLoop), "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) And lLoop <> Row Then
                                    supSMsgBox("Lançamento duplicado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If

                                ' When a matching row exists and Row has no start yet, defaults
                                ' are built once. The start is glbDtRef, moved a month ahead when
                                ' the payroll allows movement and VerificaCalculoFechado(0, 9)
                                ' reports a closed calculation. A blank Ocor becomes 999.
                                If Not VB6Methods.IsDate6(LocMovimento(8, Row)) Then
                                    LocMovimento(8, Row) = glbDtRef
                                    If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
                                        'SE FOLHA PERMITE GERAR MOVIMENTO
                                        If VerificaCalculoFechado(0, 9) Then
                                            'SE CALCULO FECHADO
                                            LocMovimento(8, Row) = VB6VariantMethods.DateAdd6("m", 1, glbDtRef)
                                        End If
                                    End If

                                    If Trim(LocMovimento(10, Row)) = "" Then
                                        LocMovimento(10, Row) = "999"
                                    End If

                                    ' The end is the start plus Ocor months, minus one day on the
                                    ' next line. A start on day 1 of month 5 with Ocor 12 ends on
                                    ' the last day of month 4 the following year.
                                    LocMovimento(9, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", CShort(LocMovimento(10, Row)), LocMovimento(8, Row)), "dd/mm/yyyy", 0, 0)

                                    'Subtrai 1 dia para ficar a mesma regra de atualizar as datas do grid
                                    LocMovimento(9, Row) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(9, Row))
                                End If
                            End If

                        Next

                        'Validação da verba de férias
                        If Not optMatricula.Value Then
                            ' With optMatricula off, a verba that ProcuraArrayCalendario finds is
                            ' refused.
                            If ProcuraArrayCalendario(CStr(Value)) Then
                                supSMsgBox("Verba não permitida está na instalação do calendário!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        LocMovimento(4, Row) = Value

                        ' Procuraverba with "R" returns a unit letter that maps to a
                        ' five-character label: D Dias, H Horas, V Valor, P Perc., U Unid. An
                        ' unlisted letter keeps glbItemSelect's previous value, which then
                        ' prefixes the verba name in slot 5.
                        Select Case Procuraverba(CShort(Value), "R")
                            Case "D"
                                glbItemSelect = "Dias "
                            Case "H"
                                glbItemSelect = "Horas"
                            Case "V"
                                glbItemSelect = "Valor"
                            Case "P"
                                glbItemSelect = "Perc."
                            Case "U"
                                glbItemSelect = "Unid."
                        End Select

                        LocMovimento(5, Row) = glbItemSelect & " " & locNomeVerba

                        ' When a movement month exists but no value, BuscaMovimento is called for
                        ' the header matricula and contract on the first day of that month,
                        ' passing Row.
                        If LocMovimento(7, Row) <> "" And Trim(LocMovimento(6, Row)) = "" Then
                            locDtMovto = VB6Methods.Format6("01/" & LocMovimento(7, Row), "dd/mm/yyyy", 0, 0)
                            BuscaMovimento(txtCdMatricula.Text, mskSqContrato.Text, Value, locDtMovto, Row)
                        End If

                        ' This case does no grid refresh, so the description is pushed into grid
                        ' column 6 directly.
                        trgMovimento.ColumnText(6) = Trim(LocMovimento(5, Row))

                    Else
                        LocMovimento(4, Row) = Value
                        LocMovimento(5, Row) = ""
                    End If

                    ' The row contract defaults to the header mskSqContrato when empty. Appending
                    ' "" turns a Nothing slot into an empty string for the test.
                    If (LocMovimento(2, Row) & "") = "" Then
                        LocMovimento(2, Row) = mskSqContrato.Text
                    End If

                    If Trim(LocMovimento(22, Row)) = "" Then
                        LocMovimento(22, Row) = "N"
                    End If
                    If Trim(LocMovimento(23, Row)) = "" Then
                        LocMovimento(23, Row) = "N"
                    End If
                    If Trim(LocMovimento(24, Row)) = "" Then
                        LocMovimento(24, Row) = "N"
                    End If
                    If Trim(LocMovimento(26, Row)) = "" Then
                        LocMovimento(26, Row) = "S"
                    End If
                    If Trim(LocMovimento(27, Row)) = "" Then
                        LocMovimento(27, Row) = "S"
                    End If

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If

                Case 9
                    ' Column 9 is the value in slot 6. An empty entry is written back into Value
                    ' as "0", so the zero rule for verba 2100 applies to it.
                    If Value = "" Then
                        Value = "0"
                    End If

                    If Trim(LocMovimento(27, Row)) = "" Then
                        LocMovimento(27, Row) = "S"
                    End If
                    If Trim(LocMovimento(26, Row)) = "" Then
                        LocMovimento(26, Row) = "S"
                    End If

                    'Verba 2100 não permite valor zerado
                    If LocMovimento(4, Row) = 2100 And Value = "0" Then
                        supSMsgBox("Verba não permite valor zerado!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    'Situação cargos e salários
                    If locinUsoCargosSalarios AndAlso (Val(LocMovimento(4, Row)) = 1003 Or Val(LocMovimento(4, Row)) = 1280) Then
                        ' The same salary-evolution rule as column 5 is checked here against the
                        ' row's stored verba, so a value edit is refused while the reason is
                        ' missing.
                        LerMotivoEvolucaoSalarial()
                        If locMotivo = 0 Then
                            supSMsgBox("Motivo evolução faixa não informado na parametrização de cargos e salários!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' The value is stored with a group separator and two decimals. For example,
                    ' 1234.5 becomes "1,234.50" when the comma is the group mark.
                    LocMovimento(6, Row) = VB6Methods.Format6(Value, "###,##0.00", 0, 0)
                    If LocMovimento(6, Row) = "0" Then
                        LocMovimento(13, Row) = VB6Methods.Format6(0, "0.00", 0, 0)
                    End If

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If

                    trgMovimento.Refresh(0)
                Case 7
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        ' Column 7 is the movement month (slot 7). The typed digits are masked as
                        ' "00/0000" and must form a real date on day 1.
                        Value = VB6Methods.Format6(Value, "00/0000", 0, 0)
                        If Not VB6Methods.IsDate6("01/" & Value) Then
                            supSMsgBox("Data de início movto inválida!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            'VERIFICA SE A DATA DE ADMISSAO NAO É MAIOR DK A DTMOVTO
                            If VB6Methods.Format6("01/" & Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(BuscaInformacaoFuncionario(CStr(LoccdMatricula), mskSqContrato.Text, "dtAdmissao"), "yyyy/mm/dd", 0, 0) Then
                                supSMsgBox("Data de início não deve ser menor do que a data de admissão!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                            If VB6Methods.Format6(Value, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                                supSMsgBox("Mês/Ano de início movto deve ser igual a referência da folha!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            'NÃO PERMITE DUPLICAR LANÇAMENTO
                            For lLoop = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                                If LocMovimento(4, lLoop) = LocMovimento(4, Row) And _
                                    VB6Methods.Format6(Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(LocMovimento(7, lLoop), "mm/yyyy", 0, 0) And _
                                    (lLoop <> Row) Then
                                    supSMsgBox("Lançamento duplicado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next
                        End If
                    Else
                        supSMsgBox("Informe a data de movto.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' An accepted month sets slot 7 and sets slot 13 to locSalarioFaixa. It also
                    ' sets the start in slot 8 to the first of that month, and the end in slot 9
                    ' is left as it was.
                    LocMovimento(7, Row) = Value
                    LocMovimento(13, Row) = CStr(locSalarioFaixa)

                    LocMovimento(8, Row) = "01/" & LocMovimento(7, Row)

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If


                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 10
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        ' Column 10 is the validity start (slot 8). It must pass both IsDate6 and
                        ' VerificarDataValida.
                        If Not VB6Methods.IsDate6(Value) Or Not VerificarDataValida(Value, False) Then
                            supSMsgBox("Data de início inválida.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' When the start changes and the payroll accepts the range from it to
                        ' glbDtRef, a closed calculation reported by VerificaCalculoFechado(-1, 9)
                        ' cancels with no message.
                        If Value <> LocMovimento(8, Row) Then
                            If VerificaDataMovimentoFolha(Value, glbDtRef) Then
                                'SE FOLHA PERMITE GERAR MOVIMENTO
                                If VerificaCalculoFechado(-1, 9) Then
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If

                        ' If an end already exists, the start may not be later than it.
                        If VB6Methods.IsDate6(LocMovimento(9, Row)) Then
                            If VB6Methods.CDate6(Value) > VB6Methods.CDate6(LocMovimento(9, Row)) Then
                                supSMsgBox("A data de Validade não pode ser maior que a data de Fim Movto.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' For verba 1280 the start must fall on a function movement, whose cargo
                        ' code becomes LocCdCargo. Other verbas take the employee's cdCargo, but
                        ' only when both matricula and contract are filled.
                        If LocMovimento(4, Row) = "1280" Then
                            LocCdCargo = BuscaMovtoFuncao(LoccdMatricula, LocMovimento(2, Row), Value)
                            If LocCdCargo = 0 Then
                                supSMsgBox("Início validade sem movto de função neste período.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            If Not (Trim(LocMovimento(1, Row)) = "" Or Trim(LocMovimento(2, Row)) = "") Then
                                LocCdCargo = CType(BuscaInformacaoFuncionario(CStr(LoccdMatricula), LocMovimento(2, Row), "cdCargo"), Short)
                            End If
                        End If
                    Else
                        supSMsgBox("Informe a data de início.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The previous start is kept so the end can be shifted and the change test can
                    ' use both ranges. The end becomes the new start plus Ocor minus one months,
                    ' on the same day: a start on day 10 of month 1 with Ocor 3 ends on day 10 of
                    ' month 3.
                    locDtVigente = LocMovimento(8, Row)
                    LocMovimento(8, Row) = Value
                    If Val(LocMovimento(10, trgMovimento.RowIndex)) > 0 And Value <> locDtVigente Then
                        LocMovimento(9, trgMovimento.RowIndex) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", CShort(LocMovimento(10, trgMovimento.RowIndex)) - 1, LocMovimento(8, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
                    End If

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        ' LocAlterouGrid is raised if either the new start or the previous start,
                        ' each paired with the current end, passes VerificaDataMovimentoFolha.
                        ' Moving a start out of the payroll period therefore still counts as a
                        ' change.
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        ElseIf VerificaDataMovimentoFolha(locDtVigente, LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If


                    ' With LocMovimentoDuplicado on, an overlapping entry for the same matricula
                    ' (run through LimpaDados), contract and verba asks for confirmation. No
                    ' cancels the edit; Yes keeps the new start already written to slot 8.
                    If LocMovimentoDuplicado Then
                        If VerificaMovtoDuplicado(LimpaDados(LocMovimento(1, Row), 2), LocMovimento(2, Row), LocMovimento(4, Row), LocMovimento(8, Row), LocMovimento(9, Row), True, LocMovimento, "F") Then
                            If supFMsgBox("Verba já cadastrada para este período, confirma este lançamento?", vbYesNo + vbQuestion, 0) = vbNo Then
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 11
                    ' Ocor must be 1 to 999 and not below the used count in slot 11. On rejection,
                    ' Value is reset to the stored count so the cell shows it again.
                    If Val(Value) = 0 Or Val(Value) > 999 Then
                        supSMsgBox("Número de ocorrências inválido!", vbExclamation)
                        Cancel = True
                        Value = LocMovimento(10, Row)
                        Exit Sub
                    Else
                        If Val(Value) < LocMovimento(11, Row) Then
                            supSMsgBox("A informação Ocor não pode ser menor que a informação Ocorreu.", vbExclamation)
                            Cancel = True
                            Value = LocMovimento(10, Row)
                            Exit Sub
                        ElseIf Val(Value) > 0 And Value <> LocMovimento(10, Row) Then
                            LocMovimento(9, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", CShort(Value), "01/" & VB6Methods.Format6(LocMovimento(8, Row), "MM/YYYY", 0, 0)), "dd/mm/yyyy", 0, 0)
                            LocMovimento(9, Row) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(9, Row))
                        End If
                    End If

                    LocMovimento(10, Row) = Value

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If

                    trgMovimento.Refresh(0)
                Case 12
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        ' Column 12 is the end date (slot 9). Invalid text puts the stored end
                        ' back into Value and refreshes the grid.
                        If Not VB6Methods.IsDate6(Value) Or Not VerificarDataValida(Value, False) Then
                            supSMsgBox("Data de fim inválida.", vbExclamation)
                            Cancel = True
                            Value = LocMovimento(9, Row)
                            trgMovimento.Refresh(0)
                            Exit Sub
                        End If

                        ' For verba 1280 the end must fall on a function movement. For other
                        ' verbas it may not be before the start.
                        If LocMovimento(4, Row) = "1280" Then
                            LocCdCargo = BuscaMovtoFuncao(LoccdMatricula, LocMovimento(2, Row), Value)
                            If LocCdCargo = 0 Then
                                supSMsgBox("Fim de validade sem movto de função neste período!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            If VB6Methods.CDate6(Value) < VB6Methods.CDate6(LocMovimento(8, Row)) Then
                                supSMsgBox("A data de Fim Movto não pode ser menor que a data de validade.", vbExclamation)
                                Cancel = True
                                Value = LocMovimento(9, Row)
                                Exit Sub
                            End If
                        End If
                    Else
                        'CASO DISPAREI AS LINHAS DO GRID N PODE ATUALIZAR AS DATAS DE OUTRAS LINHAS
                        'ELAS SÓ DEVEM SER ATUALIZADAS NO LOST_FOCUS
                        LocMovimento(9, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(LocMovimento(10, Row)), "01/" & VB6Methods.Format6(LocMovimento(8, Row), "MM/YYYY", 0, 0)), "dd/mm/yyyy", 0, 0)
                        ' An empty end is not kept: slot 9 is rebuilt from Ocor the same way
                        ' column 11 does it. The handler then returns before the refresh and the
                        ' change test.
                        LocMovimento(9, Row) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(9, Row))
                        Exit Sub
                    End If

                    ' The previous end is kept so the change test below can also try the start
                    ' paired with it.
                    locDtVigente = LocMovimento(9, Row)
                    If Value <> LocMovimento(9, Row) Then
                        LocMovimento(9, Row) = Value
                        'tratamento para que o calculo de ocorrencias não fique errado onde deve considerar que sejam meses trabalhados ou pagos
                        locUltimoDia = UltimoDiaMes(Month(CType(LocMovimento(9, Row), Date)), Year(CType(LocMovimento(9, Row), Date)))
                        glbSql = CStr(VB6VariantMethods.DateAdd6("d", locUltimoDia, LocMovimento(9, Row)))
                        ' Ocor is recounted as calendar months from start to end, inclusive,
                        ' ignoring days. A start in month 3 and an end in month 8 of the same year
                        ' give 5 + 1 = 6.
                        LocMovimento(10, Row) = VB6VariantMethods.DateDiff6("m", LocMovimento(8, Row), LocMovimento(9, Row), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                    End If

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        ElseIf VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), locDtVigente) Then
                            LocAlterouGrid = True
                        End If
                    End If

                    trgMovimento.Refresh(trgMovimento.RowIndex)
                    ' This limit is checked after slots 9 and 10 were stored and the row
                    ' refreshed.
                    If LocMovimento(10, Row) > 999 Then
                        supSMsgBox("Ocorrência não permitida mais que 999.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Case 13
                    ' Column 13 is the used count (slot 11). It may not exceed Ocor in slot 10.
                    If Val(Value) > 0 And Val(Value) > Val(LocMovimento(10, Row)) Then
                        supSMsgBox("O valor informado é maior do que o valor informado na coluna Ocor!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    locDtInicio = VB6Methods.CDate6(LocMovimento(8, Row))
                    locDia = CStr(Day(LocMovimento(8, Row)))

                    'PODE COLOCAR O CÓD 0 PARA ZERAR A QTDE DIAS USADOS
                    If Val(LocMovimento(11, Row)) <> Val(Value) Then
                        If CDbl(VB6Methods.Format6(locDia, "00", 0, 0)) > Day(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, glbDtRef))) Then
                            locDia = Day(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, glbDtRef)))
                        End If
                        LocMovimento(8, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", (-CDbl(Value)), VB6Methods.Format6(locDia, "00", 0, 0) & "/" & VB6Methods.Format6(glbDtRef, "MM/YYYY", 0, 0)), "dd/mm/yyyy", 0, 0)
                    End If

                    ' The end is then rebuilt from Ocor and the new start month, the same way
                    ' column 11 does it.
                    locDtFim = VB6Methods.CDate6(LocMovimento(9, Row))
                    If LocMovimento(11, Row) <> Value Then
                        LocMovimento(9, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(LocMovimento(10, Row)), "01/" & VB6Methods.Format6(LocMovimento(8, Row), "MM/YYYY", 0, 0)), "dd/mm/yyyy", 0, 0)
                        LocMovimento(9, Row) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(9, Row))
                    End If

                    locDtFimAtual = VB6Methods.CDate6(LocMovimento(9, Row))

                    ' Setting the count to "0" when the rebuilt end is earlier than the old one
                    ' restores both the old start and the old end.
                    If VB6Methods.CDate6(locDtFim) > VB6Methods.CDate6(locDtFimAtual) And Value = "0" Then
                        LocMovimento(8, Row) = locDtInicio
                        LocMovimento(9, Row) = locDtFim
                    End If
                    ' If the old end's day is smaller than the new end's day, the old day is kept
                    ' in the new month: an old day 15 turns an end on day 30 into day 15 of the
                    ' same month.
                    If Day(locDtFim) < Day(locDtFimAtual) Then
                        LocMovimento(9, Row) = Day(locDtFim) & "/" & VB6Methods.Format6(LocMovimento(9, Row), "MM/YYYY", 0, 0)
                    End If

                    LocMovimento(11, Row) = Value

                    trgMovimento.Refresh(0)
                Case 14
                    ' DoEvents6 lets pending UI messages run before the situation is checked.
                    VB6Methods.DoEvents6()
                    ' Column 14 is the situation (slot 12). Blank means "N", and the input is
                    ' upper-cased, then must be one of A, B, E, F, I, N, S or V.
                    If Value = "" Then
                        Value = "N"
                    End If
                    Value = UCase(Value)

                    If Value <> " " And Trim(Value) <> "" And Trim(Value) <> "A" And Trim(Value) <> "B" _
                            And Trim(Value) <> "E" And Trim(Value) <> "F" And Trim(Value) <> "S" And Trim(Value) <> "N" _
                            And Trim(Value) <> "I" And Trim(Value) <> "V" Then
                        supSMsgBox("Informe A=Aniversário, B=Aniver.Prop.1º Ano, E=Empréstimo, F=Faixa Salarial, I=Informado, N=Normal, S=Suspenso ou V=Aniver.Admissão.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    'Inserido este bloco para prevalecer a regra de funcionario se diferente de 9 (por situação do ponto eletronico)
                    locNomeVerba = Consiste_Verba(LocMovimento(4, Row), Value)
                    If locNomeVerba <> "" Then
                        supSMsgBox(locNomeVerba, vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocMovimento(12, Row) = Value

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If

                Case 17
                    ' Columns 17 to 20 store their text unchecked in slots 22, 23, 24 and 26, then
                    ' run the same change test and refresh the row.
                    LocMovimento(22, Row) = Value

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 18
                    LocMovimento(23, Row) = Value

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 19
                    LocMovimento(24, Row) = Value

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 20
                    LocMovimento(26, Row) = Value

                    If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) _
                        Then
                        If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                            LocAlterouGrid = True
                        End If
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 21
                    'QDO VERBA É DIFERENTE DE SALÁRIO A REVISAR TB INCIDE EM FÉRIAS
                    LocMovimento(27, Row) = Value
                    ' Column 21 stores into slot 27 and refreshes without the change test that
                    ' columns 17 to 20 run.
                    trgMovimento.Refresh(trgMovimento.RowIndex)
            End Select

        Catch ex As Exception
            ' The VB Err object, not ex, is passed to supTrataErro.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

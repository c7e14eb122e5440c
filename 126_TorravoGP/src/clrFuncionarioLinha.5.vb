' Builds the employee transport-line (FuncionarioLinha) report, edits the in-memory tariff grid,
' deletes transport movements, and handles the form's load, unload and Esc key. Form_Load must
' succeed before the rest is used: it needs a reference date and an InstalacaoGeral row with a
' non-blank InQuebraValeTransporte, and on any failure it closes the form by sending Ctrl+F4. The
' value it loads into glfInQuebraVale then decides how glfTeste is filled before the
' EmpresaTransporte lookup. Emite checks the filters, builds one joined query and streams a
' forward-only recordset into SULibrary.modSUPRINT. It prints a detail line per row and blanks any
' column whose value has not changed since the previous row. The glfTarifa array and the TgrTarifa
' grid are kept in step so that the grid's Rows always equals the array's upper bound.
Option Strict Off
Option Explicit On

Partial Public Class clrFuncionarioLinha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Prints the report. It checks the optional suspension month range, picks the source table
    ''' (Funcionario or a work table), fills the SQL placeholders, appends the ORDER BY keys and
    ''' then writes one detail line per recordset row. glfContador ends up holding the number of
    ''' employee/contract changes seen, which is printed as the total.
    ''' </summary>
    Private Sub Emite()

        Dim vntSQL As String
        Dim snpRelatorio As VBLibrary.DAORecordset
        Dim intcdMatricula As Integer
        Dim intsqContrato As Short
        Dim strDsLotacao As String
        Dim shtCdEmpresaTransp As Short
        ' Holds the table name that the selection filter and the table substitution refer to,
        ' either "Funcionario" or a generated work-table name.
        Dim strVinculo As Object

        Dim strRecurso As String

        ' Vai perdendo o controle
        VBLibrary.VB6Methods.DoEvents6()

        'Verifica Intervalo de Data
        If chkRelSuspenso.Value = 1 Then
            ' Each month field is reformatted as mm/yyyy and prefixed with "01/", so a valid entry
            ' becomes the first day of that month. Both fields are only checked when the
            ' suspension report is selected.
            If Not VBLibrary.VB6Methods.IsDate6("01/" & VBLibrary.VB6Methods.Format6(mskdtInicio.FormattedText, "mm/yyyy", 0, 0)) Then
                SULibrary.modSULIB.supSMsgBox("Intervalo data inválido.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskdtInicio)
                Exit Sub
            ElseIf Not VBLibrary.VB6Methods.IsDate6("01/" & VBLibrary.VB6Methods.Format6(mskDtFim.FormattedText, "mm/yyyy", 0, 0)) Then
                SULibrary.modSULIB.supSMsgBox("Intervalo data inválido.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskDtFim)
                Exit Sub
            ElseIf VBLibrary.VB6Methods.IsDate6("01/" & VBLibrary.VB6Methods.Format6(mskdtInicio.FormattedText, "mm/yyyy", 0, 0)) Then
                ' This is reached only when both months are valid. The range is rejected only when
                ' the end month is earlier than the start month, so equal months are accepted.
                If VBLibrary.VB6Methods.CDate6("01/" & mskDtFim.FormattedText) < VBLibrary.VB6Methods.CDate6("01/" & mskdtInicio.FormattedText) Then
                    SULibrary.modSULIB.supSMsgBox("Intervalo data inválido.", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskDtFim)
                    Exit Sub
                End If
            End If
        End If

        ' The print panel is hidden and the toolbar re-enabled before any query runs, so the form
        ' stays usable even when one of the early exits below is taken.
        panImpressao.Visible = False
        sbbButtonBar.Enabled = True
        CmdBotaoConsultaEspecifica.Enabled = True

        ' An organogram code of 0 means none was selected, so the main organogram is used and
        ' written back into the selection data.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The header level is the larger of the totalization and page-break levels; for example,
        ' totalization 2 and page break 3 give 3, and 4 and 1 give 4.
        glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao <= dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao)

        glfTamanhoMascara = 0
        ' The mask length stays 0 unless the header level is positive. Otherwise it is the length
        ' of the lotação code built down to that level.
        If glfNivelCabecalho > 0 Then glfTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))

        strVinculo = "Funcionario"
        'MONTAR SELECAO
        'Atualizar a tabela de Work com a Selecao
        If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The work-table name is "Work" followed by the Timer value formatted to six digits.
            strVinculo = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(strVinculo, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Placeholder {0} is the organogram, {1} the selection clause and {2} the optional
        ' suspension clause. The text ends with an open ORDER BY, which the sort keys below
        ' complete.
        vntSQL = "SELECT DISTINCT Pessoa.CdPessoa, Pessoa.NmFuncionario, Funcionario.nrCartaoValeTransp, FuncionarioLinha.*, " & vbNewLine & _
                 "                                       Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma " & vbNewLine & _
                 "                         FROM FuncionarioLinha, Funcionario, Pessoa, Lotacao" & vbNewLine & _
                 "                        WHERE Funcionario.CdPessoa         = Pessoa.CdPessoa" & vbNewLine & _
                 "                          AND Funcionario.CdLocal          = Lotacao.cdLocal" & vbNewLine & _
                 "                          AND FuncionarioLinha.CdMatricula = Funcionario.CdMatricula" & vbNewLine & _
                 "                          AND FuncionarioLinha.SqContrato  = Funcionario.SqContrato" & vbNewLine & _
                 "                          AND Lotacao.cdOrganograma        = {0}" & vbNewLine & _
                 "                          {1}" & vbNewLine & _
                 "                          {2} " & vbNewLine & _
                 "                     ORDER BY "

        If Not chkRelSuspenso.Value = 1 Then
            ' Without the suspension report, placeholder {2} is left empty, so every line of the
            ' selected employees is returned.
            vntSQL = String.Format(vntSQL, dadosSelecaoFuncionario.cdOrganograma, funSQLSelecao(strVinculo, dadosSelecaoFuncionario), "")
        Else
            'Nova Versao Impresao suspensao
            vntSQL = String.Format(vntSQL, dadosSelecaoFuncionario.cdOrganograma, funSQLSelecao(strVinculo, dadosSelecaoFuncionario), _
                                   String.Format(" AND FuncionarioLinha.InSuspenso = 'S'" & vbNewLine & _
                                                 "                             AND FuncionarioLinha.dtFimSuspenso BETWEEN #{0}# " & vbNewLine & _
                                                 "                                                                    AND #{1}#", _
                                                 VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6("01/" & mskdtInicio.FormattedText), "mm/dd/yyyy", 0, 0), _
                                                 VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6("01/" & mskDtFim.FormattedText), "mm/dd/yyyy", 0, 0)))
        End If


        ' The leading sort key is the suspension end date in suspension mode, or the voucher card
        ' number when that option is ticked. Otherwise sorting starts with the employee keys
        ' below.
        If chkRelSuspenso.Value = 1 Then
            vntSQL = vntSQL & " FuncionarioLinha.dtFimSuspenso, "
        Else
            If chkinOrdemCartao.Value = 1 Then
                vntSQL = vntSQL & " Funcionario.nrCartaoValeTransp, "
            End If
        End If

        ' Order "A" puts the employee name before registration and contract; any other value sorts
        ' by registration first. Company and line always come last.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            vntSQL = vntSQL & " Pessoa.NmFuncionario, FuncionarioLinha.cdmatricula, FuncionarioLinha.SqContrato,  CdEmpresaTransp, CdLinhaTransp "
        Else
            vntSQL = vntSQL & " FuncionarioLinha.cdmatricula, FuncionarioLinha.SqContrato,  CdEmpresaTransp, CdLinhaTransp "
        End If

        ' *** troca a tabela, se necessario
        If strVinculo <> "Funcionario" Then vntSQL = subTabWorkFuncionarioSubstituicao(strVinculo, vntSQL)

        ' If the recordset cannot be created, the method simply returns. An empty result shows a
        ' message, releases the recordset through FimImprime and restores the pointer.
        If Not SULibrary.modSUSQL.supCreateRecordset(vntSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpRelatorio) Then
            Exit Sub
        ElseIf snpRelatorio.EOF Then '- Vazio
            SULibrary.modSULIB.supSMsgBox("Não existe dados para Impressão.", 48)
            Call FimImprime(snpRelatorio)
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The hourglass is shown only once there is data to print.
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        strRecurso = "C"
        SULibrary.modSUPRINT.supParametrosConfiguracaoRelatorio(strRecurso, 0, "CtTmp@@@.rel", 0, -1, 1)

        SULibrary.modSUFORMS.frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        ' The header fields are delimited by <@ and @>: company name, title, the selection's start
        ' month and a blank field. If initialisation fails, the method cleans up the same way as
        ' for an empty result.
        If Not SULibrary.modSUPRINT.supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                "<@Tabela de Usuario Linha Transporte@>" & _
                "<@" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) & "@>" & _
                "<@ @>", Nothing) Then
            Call FimImprime(snpRelatorio)
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' glfContador is also the loop variable in excluilinha, so its value here is only
        ' meaningful while the report runs.
        glfContador = 0
        strDsLotacao = ""
        While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit While
            End If

            ' A new employee is detected when registration or contract differs from the previous
            ' row. The first row triggers this because both variables start at 0. Continuation
            ' rows blank columns 1 to 4, so the ID and name print once per run of consecutive
            ' rows.
            If intcdMatricula <> snpRelatorio("cdMatricula").Value Or intsqContrato <> snpRelatorio("sqContrato").Value Then
                glfContador = glfContador + 1
                intcdMatricula = snpRelatorio("cdMatricula").Value
                intsqContrato = snpRelatorio("sqContrato").Value
                shtCdEmpresaTransp = 0
                ' The lotação and company trackers are reset, so both print again on the first
                ' line of every new employee.
                strDsLotacao = ""

                ' The mask fills from the right; for example, registration 1234567 with contract 1
                ' becomes "123456-7/1".
                SULibrary.modSUPRINT.glbColunas(1).dsTexto = VBLibrary.VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("sqContrato").Value
                SULibrary.modSUPRINT.glbColunas(2).dsTexto = " "
                ' The name comes from ProcuraPessoa using the registration alone, not from the
                ' NmFuncionario column in the query.
                SULibrary.modSUPRINT.glbColunas(3).dsTexto = ProcuraPessoa(intcdMatricula)
                SULibrary.modSUPRINT.glbColunas(4).dsTexto = " "
            Else
                SULibrary.modSUPRINT.glbColunas(1).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(2).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(3).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(4).dsTexto = " "
            End If

            If strDsLotacao <> snpRelatorio("cdLotacao").Value Then
                strDsLotacao = snpRelatorio("cdLotacao").Value

                ' glfTeste receives the unmasked lotação when glfInQuebraVale is set; otherwise it
                ' is a single space.
                If glfInQuebraVale Then
                    glfTeste = SULibrary.modSULIB.supTiraMascara(snpRelatorio("cdLotacao").Value, glfRetorno)
                Else
                    glfTeste = Space(1)
                End If
                ' Column 5 shows the lotação edited with the organogram mask, followed by the text
                ' returned by Ler_Lotacao.
                SULibrary.modSUPRINT.glbColunas(5).dsTexto = SULibrary.modSULIB.supEditaMascara(snpRelatorio("cdLotacao").Value, glfMascara) & Ler_Lotacao()
                SULibrary.modSUPRINT.glbColunas(6).dsTexto = " "
            Else
                SULibrary.modSUPRINT.glbColunas(5).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(6).dsTexto = " "
            End If

            If shtCdEmpresaTransp <> snpRelatorio("CdEmpresaTransp").Value Then
                shtCdEmpresaTransp = snpRelatorio("CdEmpresaTransp").Value

                ' The company code is zero-padded to three digits (7 becomes "007") and followed
                ' by its description. Ler_Empresa_Transp also refreshes glfInUsaCartao and
                ' overwrites glfTeste.
                SULibrary.modSUPRINT.glbColunas(7).dsTexto = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(shtCdEmpresaTransp, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Empresa_Transp(shtCdEmpresaTransp)
                SULibrary.modSUPRINT.glbColunas(8).dsTexto = " "
            Else
                SULibrary.modSUPRINT.glbColunas(7).dsTexto = " "
                SULibrary.modSUPRINT.glbColunas(8).dsTexto = " "
            End If

            ' The line is printed on every row. The company code passed here already equals the
            ' current row's company, because of the tracking step just above.
            SULibrary.modSUPRINT.glbColunas(9).dsTexto = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio("CdLinhaTransp").Value, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Linha_Transporte(shtCdEmpresaTransp, snpRelatorio("CdLinhaTransp").Value)
            SULibrary.modSUPRINT.glbColunas(10).dsTexto = " "

            ' Quantities are printed only when positive; zero or negative values show as blank.
            If snpRelatorio("qtResEmp").Value > 0 Then
                SULibrary.modSUPRINT.glbColunas(11).dsTexto = snpRelatorio("qtResEmp").Value
            Else
                SULibrary.modSUPRINT.glbColunas(11).dsTexto = " "
            End If

            If snpRelatorio("qtEmpRes").Value > 0 Then
                SULibrary.modSUPRINT.glbColunas(13).dsTexto = snpRelatorio("qtEmpRes").Value
            Else
                SULibrary.modSUPRINT.glbColunas(13).dsTexto = " "
            End If

            ' The suspension end month is filled only for lines flagged "S".
            If snpRelatorio("inSuspenso").Value = "S" Then
                SULibrary.modSUPRINT.glbColunas(15).dsTexto = VBLibrary.VB6Methods.Format6(snpRelatorio("dtFimSuspenso").Value, "mm/yyyy", 0, 0)
            Else
                SULibrary.modSUPRINT.glbColunas(15).dsTexto = " "
            End If

            ' Emits one detail line from the current contents of glbColunas. Columns not assigned
            ' above keep whatever text they last held.
            Call SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()

            snpRelatorio.MoveNext()
        End While

        ' A blank line is printed before the total of employees counted during the loop.
        vntSQL = ""
        SULibrary.modSUPRINT.supImprimeLinha(vntSQL, "")

        vntSQL = "Total de Usuários listados............. " & glfContador
        SULibrary.modSUPRINT.supImprimeLinha(vntSQL, "")

        SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

        ' The recordset is released only after the report has been finalised.
        Call FimImprime(snpRelatorio)

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Deletes the selected grid row by shifting every later glfTarifa entry down one slot and then
    ''' dropping the last slot; element 0 is not used as a row. For example, with upper bound 3 and
    ''' row 2 selected, entry 3 is copied into 2 and the bound becomes 2.
    ''' </summary>
    Private Sub excluilinha()

        If TgrTarifa.RowIndex > 0 Then

            For glfContador = TgrTarifa.RowIndex + 1 To TgrTarifa.Rows
                glfTarifa(glfContador - 1).campo1 = glfTarifa(glfContador).campo1
                glfTarifa(glfContador - 1).campo2 = glfTarifa(glfContador).campo2
                glfTarifa(glfContador - 1).campo3 = glfTarifa(glfContador).campo3
                glfTarifa(glfContador - 1).campo4 = glfTarifa(glfContador).campo4
                glfTarifa(glfContador - 1).campo5 = glfTarifa(glfContador).campo5
                glfTarifa(glfContador - 1).campo6 = glfTarifa(glfContador).campo6
                glfTarifa(glfContador - 1).campo7 = glfTarifa(glfContador).campo7
                glfTarifa(glfContador - 1).campo14 = glfTarifa(glfContador).campo14
                glfTarifa(glfContador - 1).campo8 = glfTarifa(glfContador).campo8
                glfTarifa(glfContador - 1).campo9 = glfTarifa(glfContador).campo9
                glfTarifa(glfContador - 1).campo10 = glfTarifa(glfContador).campo10
                glfTarifa(glfContador - 1).campo11 = glfTarifa(glfContador).campo11
                glfTarifa(glfContador - 1).campo12 = glfTarifa(glfContador).campo12
                glfTarifa(glfContador - 1).campo13 = glfTarifa(glfContador).campo13
            Next
            ' Every field from campo1 to campo14 is copied above; a field added to the structure
            ' must be added to that list too, or it will not move with its row.
            ReDim Preserve glfTarifa(VBLibrary.VB6ArrayMethods.UBound6(glfTarifa, 1) - 1)

            ' If the array becomes empty, IncluiNovaLinha adds a fresh slot, so the grid always
            ' keeps at least one row.
            If VBLibrary.VB6ArrayMethods.UBound6(glfTarifa, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                TgrTarifa.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfTarifa, 1)
                TgrTarifa.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes, for each row of snpMovimentoTransporte, the MovimentoTransporte records with the
    ''' same period, lotação, company, line, period code, registration, contract and direction, and
    ''' a discount date on or after the reference date. The recordset is rewound first so that every
    ''' row is processed.
    ''' </summary>
    Private Sub ExcluiMovtoTransporte()
        Dim sSQL As String
        snpMovimentoTransporte.MoveFirst()

        If Not snpMovimentoTransporte.EOF Then
            While Not snpMovimentoTransporte.EOF

                ' Text keys are quoted with double quotes after supDuplicaAspas, and dates are
                ' written as mm/dd/yyyy inside # delimiters.
                sSQL = String.Format("DELETE FROM MovimentoTransporte " & vbNewLine & _
                                     "                                 WHERE DtRefDesconto   >= #{0}# " & vbNewLine & _
                                     "                                   AND DtRefPeriodo    =  #{1}#" & vbNewLine & _
                                     "                                   AND CdLotacao       = ""{2}""" & vbNewLine & _
                                     "                                   AND CdEmpresaTransp =   {3}" & vbNewLine & _
                                     "                                   AND CdLinhaTransp   =   {4}" & vbNewLine & _
                                     "                                   AND CdPeriodoTransp =   {5}" & vbNewLine & _
                                     "                                   AND CdMatricula     =   {6}" & vbNewLine & _
                                     "                                   AND SqContrato      =   {7}" & vbNewLine & _
                                     "                                   AND InSentido       = ""{8}""", _
                                     VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0), _
                                     VBLibrary.VB6Methods.Format6(snpMovimentoTransporte("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0), _
                                     SULibrary.modSULIB.supDuplicaAspas(snpMovimentoTransporte("cdLotacao").Value), _
                                     snpMovimentoTransporte("CdEmpresaTransp").Value, _
                                     snpMovimentoTransporte("CdLinhaTransp").Value, _
                                     snpMovimentoTransporte("CdPeriodoTransp").Value, _
                                     snpMovimentoTransporte("cdMatricula").Value, _
                                     snpMovimentoTransporte("sqContrato").Value, _
                                     SULibrary.modSULIB.supDuplicaAspas(snpMovimentoTransporte("InSentido").Value))

                ' The first failed delete rolls back and stops the loop. Nothing is committed
                ' here.
                If Not SULibrary.modSUSQL.supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRunSQL, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If

                snpMovimentoTransporte.MoveNext()
            End While
        End If


    End Sub

    '=========== Trata Eventos dos Formularios ==========
    Public Overloads Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        ' Any exception is passed to supTrataErro instead of propagating out of the key handler.
        Try

            Select Case KeyCode

                Case 27 ' Esc
                    ' Esc warns that recalculation is needed only when glfAviso has been set since
                    ' the form loaded.
                    If glfAviso = True Then SULibrary.modSULIB.supSMsgBox("Atenção houve alteração, é necessário fazer o cálculo do Vale Transporte e Folha Mensal para que estas alterações tenham efeito.", 64)

            End Select
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Dim qy As VBLibrary.DAORecordset
        Try
            '=========== Selecao de dados ==============
            '=========== Ajusta dados do form ==========
            SelecaoFuncionario = New Torravo.GP.clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            ajustaPropriedadesPadrao(Form)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Save and Delete start disabled when the form loads.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            SULibrary.modSULIB.supLimpaForm(Form)
            glfSelecionou = 0

            ' Without a valid reference date the form closes itself through Ctrl+F4. The Finally
            ' block still restores the mouse pointer.
            If Not VBLibrary.VB6Methods.IsDate6(glbDtRef) Then
                SULibrary.modSULIB.supSMsgBox("Falta data referência.", 48)
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            ' The selection end defaults to the reference date when it does not hold a valid date.
            If Not VBLibrary.VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = glbDtRef
            End If

            ' A failed open, no row, a null indicator and a blank indicator all lead to the same
            ' message-and-close path.
            If Not SULibrary.modSUSQL.supCreateRecordset("InstalacaoGeral", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, qy) Then
                SULibrary.modSULIB.supSMsgBox("Instalação vale transporte não está cadastrada.", 48)
                Call modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            If qy.EOF Then
                SULibrary.modSULIB.supSMsgBox("Instalação vale transporte não está cadastrada.", 48)
                Call modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            If IsNull(qy("InQuebraValeTransporte").Value) Then
                SULibrary.modSULIB.supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não esta cadastrado.", 48)
                Call modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            If Trim(qy("InQuebraValeTransporte").Value & "") = "" Then
                SULibrary.modSULIB.supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não esta cadastrado.", 48)
                Call modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If
            ' This indicator controls how glfTeste is filled in Emite and Ler_Empresa_Transp.
            glfInQuebraVale = qy("InQuebraValeTransporte").Value

            Call GetSystemMetrics(0)

            If SULibrary.modSULIB.supAmbienteDesktop() Then
                ' On the desktop the form is sized 300 units narrower than the main window before
                ' it is centred.
                Form.Width = mdiPrincipal.Width - 300
            End If

            SULibrary.modSULIB.supCentralizaForm(Form)

            ' With the indicator at 0, glfTeste is a single space, the same value the lookups use
            ' when the indicator is off.
            If glfInQuebraVale = 0 Then glfTeste = Space(1)
            ' The organogram and its lotação mask are loaded once here for the form's own use;
            ' Emite reloads the mask for the organogram chosen in the selection.
            glfCdOrganograma = ProcuraOrganogramaPrincipal()
            glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)

            TgrTarifa.Column(1).HelpButton = True
            TgrTarifa.Column(3).HelpButton = True
            TgrTarifa.Column(9).HelpButton = True
            TgrTarifa.Column(11).HelpButton = True

            ' glfAviso starts false, so Esc shows the recalculation warning only after some later
            ' code sets it.
            glfAviso = False

            glbCdAtivo = 0
            txtnrCartao.Enabled = False
            glfTesteNm = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on every path, including the early Exit Sub returns, so the installation
            ' recordset is always closed if it was opened.
            If qy IsNot Nothing Then
                qy.Close()
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)
        ' With Resume Next in effect, a failure closing any one recordset does not stop the
        ' remaining closes.
        On Error Resume Next

        If Err.Number > 0 Then Call modRotinas.SendKeys("^{F4}", False) : Exit Sub

        SelecaoFuncionario.Finalize()
        snpMovimentoTransporte.Close()

        snpFuncionarioLinha.Close()
        snpFuncionario.Close()

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Adds one slot to glfTarifa and sets the grid's Rows to the new upper bound, keeping the two
    ''' in step.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfTarifa(VBLibrary.VB6ArrayMethods.UBound6(glfTarifa, 1) + 1)
        TgrTarifa.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfTarifa, 1)

    End Sub

    ''' <summary>
    ''' Returns the transport company's description, or an empty string when the query fails or
    ''' finds no row. glfInUsaCartao is reset to 0 first and is set from the row only when one is
    ''' found.
    ''' </summary>
    Private Function Ler_Empresa_Transp(ByVal pEmp As Object) As Object

        Dim snpEmpresaTransp As VBLibrary.DAORecordset

        Ler_Empresa_Transp = ""
        ' The lotação filter is taken from glfCdLotacao, not from the caller's current row. When
        ' glfInQuebraVale is off, the filter becomes a single space.
        If glfInQuebraVale Then
            glfTeste = SULibrary.modSULIB.supTiraMascara(glfCdLotacao, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

        glfInUsaCartao = 0

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT DsEmpresaTransp, inUsaCartao " & vbNewLine & _
                                                     "                         FROM EmpresaTransporte " & vbNewLine & _
                                                     "                        WHERE CdLotacao       = '" & Replace(glfTeste, "'", "''") & "' " & vbNewLine & _
                                                     "                          AND CdEmpresaTransp =  " & pEmp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpEmpresaTransp) Then Exit Function

        If Not snpEmpresaTransp.EOF Then
            Ler_Empresa_Transp = snpEmpresaTransp("DsEmpresaTransp").Value
            glfInUsaCartao = snpEmpresaTransp("inUsaCartao").Value
        End If
        snpEmpresaTransp.Close()

    End Function

    ''' <summary>
    ''' Returns the description of the work schedule referenced by snpFuncionario's current row, or
    ''' an empty string when the query fails or finds no row. The caller must have snpFuncionario
    ''' open and positioned on a record.
    ''' </summary>
    Private Function Ler_Escala() As String

        Dim snpEscala As VBLibrary.DAORecordset

        Ler_Escala = ""
        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " & vbNewLine & _
                                                     "                         FROM Escala " & vbNewLine & _
                                                     "                        WHERE cdEscala = " & snpFuncionario("cdEscalaTrabalho").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpEscala) Then Exit Function

        If Not snpEscala.EOF Then
            Ler_Escala = snpEscala("DsEscala").Value
        End If
        snpEscala.Close()

    End Function
End Class

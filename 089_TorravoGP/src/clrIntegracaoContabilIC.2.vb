' Prints an accounting integration summary of ICMovimento amounts and a report of generation
' critiques, and switches the form's input controls on or off. ImprimeRelatorio starts one report,
' then runs two grouped queries for the year and month of mskdtDe and the calculation type in
' glfTpCalculo. The first query covers expense types other than 2 and the second covers type 2,
' each printed in debit and credit columns with totals. Both queries take their employee filter
' from funSQLSelecao, sometimes pointed at a timer-named work table built from
' dadosSelecaoFuncionario. imprimeCritcas prints the "@"-separated text held in glfMsgCriticas.
Imports VB6 = VBLibrary.VB6Methods

Partial Public Class clrIntegracaoContabilIC
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' mskdtDe supplies both the start of the printed period and the year and month used by every
    ''' query; mskdtAte appears only in printed period text.
    ''' </summary>
    Public WithEvents mskdtDe As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask
    ''' <summary>
    ''' Only the first query of ImprimeRelatorio reads this combo, passing its text through Val, so
    ''' non-numeric text becomes 0.
    ''' </summary>
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents cboTipoIntegracao As SUControls.ISUComboBox
    Public WithEvents txtNmArquivo As SUControls.ISUMask
    Public WithEvents chkFechaMes As SUControls.ISUCheckBox
    Public WithEvents ocxDataEmpenho As SUControls.ISUMask
    Public WithEvents optFolhaMensal As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents optDtCompetencia As SUControls.ISUOptionButton
    Public WithEvents Label3 As SUControls.ISULabel
    Public WithEvents Label4 As SUControls.ISULabel
    Public WithEvents optDtPagto As SUControls.ISUOptionButton
    Public WithEvents Frame1 As SUControls.ISUFrame
    Public WithEvents Frame2 As SUControls.ISUFrame
    Public WithEvents optNormal As SUControls.ISUOptionButton
    Public WithEvents optEstorno As SUControls.ISUOptionButton
    Public WithEvents Label1 As SUControls.ISULabel

    Private Sub ImprimeRelatorio()

        Dim rdsCodigosVerbas As VBLibrary.DAORecordset
        Dim strsql As String
        Dim Line1 As String
        Dim sdDireita As VBLibrary.VB6FixedString
        Dim dbllotTotalNormalD As Double
        Dim dbllotTotalNormalP As Double
        Dim achouRecordset As Boolean
        Dim Work1 As String

        sdDireita = New VBLibrary.VB6FixedString(2)
        ' Line1 is the 132-character line buffer for the report. Debits are placed at position 91
        ' and credits at 112, each 20 wide, the same positions as the "Débito" and "Crédito"
        ' headings, so each value sits under its heading.
        Line1 = VB6.String6(132, " ")

        ' The header string is a series of "<@...@>" segments: company name, movement period from
        ' the two date masks, and the reference month. Nothing is printed unless initialization
        ' returns True.
        If SULibrary.modSUPRINT.supInicializaRelatorio(116, "<@" & modComum.glbNomeEmpresa & "@><@ " & "Movimento: " & mskdtDe.FormattedText & " - " & mskdtAte.FormattedText & "@><@" & VB6.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@><1/6>" & If(sdDireita.Value = "N", "<SR>", ""), Nothing) Then

            'imprimir 
            '   TODOS OS DÉBITOS COM 'desp<>2.. 
            '   TODOS OS CRÉDITOS...

            dbllotTotalNormalD = 0
            dbllotTotalNormalP = 0

            Work1 = "Funcionario"
            ' A work table replaces the Funcionario table when the selection's end month differs
            ' from the reference month, or when inCedencia or inFuncao is set. Its name is "Work1"
            ' plus the timer in six digits, so at 12:34:56 (45296 seconds) it becomes
            ' "Work1045296".
            If VB6.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                Work1 = "Work1" & VB6.Format6(VB6.Timer6(), "000000", 0, 0)
                modGPLIB.subTabWorkFuncionarioCriacao(Work1, dadosSelecaoFuncionario, False, False, False)
            End If

            ' Sums vlLotacao per expense type, nature and level-2 description for the same
            ' exercise month and year, skipping expense type 2 and verbs at or below zero. For
            ' calculation type 3 the habilitação filter becomes a lower bound: with the combo at
            ' "2" it reads "sqHabilitacao >= 2"; other types require an exact match.
            strsql = String.Format("SELECT 
                IC.cdTipoDespesa
                ,IC.tpnatureza
                ,ICE.DSCODIGONIVEL
                ,SUM(IC.vlLotacao) ValorLotacao 
            FROM ICMovimento IC
            INNER JOIN ICESTRUTURALANCAMENTOCODIGO ICE 
                ON ICE.nrMesExercicio = IC.nrMesExercicio 
                AND ICE.nrAnoExercicio = IC.nrAnoExercicio 
                AND ICE.cdCodigoNivel = IC.cdTipoDespesa   
                AND ICE.cdNivelEstruturaLancamento = 2
            INNER JOIN FUNCIONARIO 
                ON FUNCIONARIO.CDMATRICULA = IC.CDMATRICULA 
                AND FUNCIONARIO.SQCONTRATO = IC.SQCONTRATO 
            WHERE IC.nrAnoExercicio = {0}
                AND IC.nrMesExercicio = {1}
                AND IC.tpCalculo = {2}
                AND IC.sqHabilitacao {3}{4}
                AND IC.cdTipoDespesa <> 2
                AND IC.cdverba > 0 ", DateAndTime.Year(CDate(mskdtDe.FormattedText)), DateAndTime.Month(CDate(mskdtDe.FormattedText)), glfTpCalculo, If(glfTpCalculo = 3, " >= ", " = "), Val(cboSqCalculo.Text))

            ' When inAjustaLiquidoLocalDespesaInformada is off, or the filter option is anything
            ' but "O", the usual employee selection is appended and the work-table name is swapped
            ' in. Only option "O" with that flag on filters by accounting location instead.
            If Not locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then
                strsql = strsql & funSQLSelecao(Work1, dadosSelecaoFuncionario)
                If Work1 <> "Funcionario" Then strsql = subTabWorkFuncionarioSubstituicao(Work1, strsql)
            ElseIf dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                strsql = strsql & funSQLSelecao(Work1, dadosSelecaoFuncionario)
                If Work1 <> "Funcionario" Then strsql = subTabWorkFuncionarioSubstituicao(Work1, strsql)
            Else
                ' The location subquery is negated with NOT when inSelecionaExceto is set, so the
                ' chosen lotações are excluded rather than kept.
                strsql = strsql & String.Format("  AND {0} cdlocalcontabil IN (
                            SELECT ICLotacaoOrganograma.CDLOCALCONTABIL
                            FROM ICLotacaoOrganograma ", If(dadosSelecaoFuncionario.inSelecionaExceto, "NOT", ""))
                ' The WHERE is added only when at least one lotação is non-null; otherwise the
                ' subquery returns every location code in ICLotacaoOrganograma for all periods.
                If dadosSelecaoFuncionario.SelecaoLotacao.Where(Function(x) x IsNot Nothing).Any() Then
                    ' Each lotação is wrapped in double quotes with inner quotes doubled, and a
                    ' null entry becomes an empty quoted value: lotações 10 and A"B give IN ("10",
                    ' "A""B").
                    strsql = strsql & String.Format("WHERE ICLotacaoOrganograma.nrAnoExercicio = {0}
                            AND ICLotacaoOrganograma.nrMesExercicio = {1}
                            AND ICLotacaoOrganograma.CDLOTACAO IN ({2})", DateAndTime.Year(CDate(mskdtDe.FormattedText)), DateAndTime.Month(CDate(mskdtDe.FormattedText)), String.Join(", ", dadosSelecaoFuncionario.SelecaoLotacao.Select(Function(x) String.Format("""{0}""", If(x, "").Replace("""", """""")))))
                End If
                ' Closes the IN list opened above, whether or not the WHERE clause was added.
                strsql = strsql & ") "
            End If

            strsql = strsql & "GROUP BY IC.cdTipoDespesa, IC.tpnatureza, ICE.DSCODIGONIVEL "

            ' The test holds when the call returns True (or -1); when it fails, both sections and
            ' the finalization are skipped.
            If (Not SULibrary.modSUSQL.supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura_Padrao, SULibrary.modSUSQL.glbPlataforma, rdsCodigosVerbas)) = 0 Then

                SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                SULibrary.modSUPRINT.supMontaLinha(Line1, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
                SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                SULibrary.modSUPRINT.supMontaLinha(Line1, "Débito", 20, "D", 91)
                SULibrary.modSUPRINT.supMontaLinha(Line1, "Crédito", 20, "D", 112)
                SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                SULibrary.modSUPRINT.supImprimeLinha(Line1, "")

                ' Cancelling leaves the loop early, but the totals for rows already read are still
                ' printed and the second section still runs.
                While Not rdsCodigosVerbas.EOF

                    If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                        Exit While
                    End If

                    SULibrary.modSUPRINT.supMontaLinha(Line1, rdsCodigosVerbas("dsCodigoNivel").Value, 30, "E", 4)
                    ' Any nature other than "D" is printed in the credit column and added to the
                    ' credit total.
                    If rdsCodigosVerbas("tpNatureza").Value = "D" Then
                        SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(rdsCodigosVerbas("ValorLotacao").Value, "###,###,###,##0.00", 0, 0), 20, "D", 91)
                        dbllotTotalNormalD = dbllotTotalNormalD + rdsCodigosVerbas("ValorLotacao").Value
                    Else
                        SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(rdsCodigosVerbas("ValorLotacao").Value, "###,###,###,##0.00", 0, 0), 20, "D", 112)
                        dbllotTotalNormalP = dbllotTotalNormalP + rdsCodigosVerbas("ValorLotacao").Value
                    End If

                    SULibrary.modSUPRINT.supImprimeLinha(Line1, "")

                    rdsCodigosVerbas.MoveNext()

                End While

                ' This section prints its "Total Geral" line even when no rows came back, showing
                ' zeros.
                SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                SULibrary.modSUPRINT.supMontaLinha(Line1, "Total Geral", 30, "E", 1)
                SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(dbllotTotalNormalD, "###,###,###,##0.00", 0, 0), 20, "D", 91)
                SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(dbllotTotalNormalP, "###,###,###,##0.00", 0, 0), 20, "D", 112)
                SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                SULibrary.modSUPRINT.supImprimeLinha(Line1, "")

                'IMPRIMIR TODAS AS OBRIGAÇÕES PATRONAIS
                dbllotTotalNormalD = 0
                dbllotTotalNormalP = 0

                Work1 = "Funcionario"
                ' The same test runs again, so a second work table with a new timer-based name may
                ' be created for the employer query.
                If VB6.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    Work1 = "Work1" & VB6.Format6(VB6.Timer6(), "000000", 0, 0)
                    modGPLIB.subTabWorkFuncionarioCriacao(Work1, dadosSelecaoFuncionario, False, False, False)
                End If

                ' This query keeps only expense type 2 and, unlike the first, has no habilitação
                ' or verb filter. It always uses funSQLSelecao, whatever the location-adjustment
                ' flag says.
                strsql = String.Format("SELECT 
                IC.cdTipoDespesa
                ,IC.tpnatureza
                ,ICE.DSCODIGONIVEL
                ,sum(IC.vlLotacao) ValorLotacao 
            FROM ICMovimento IC
            INNER JOIN ICESTRUTURALANCAMENTOCODIGO ICE 
                 ON ICE.nrMesExercicio = IC.nrMesExercicio 
                 AND ICE.nrAnoExercicio = IC.nrAnoExercicio 
                 AND ICE.cdCodigoNivel = IC.cdTipoDespesa 
                 AND ICE.cdNivelEstruturaLancamento = 2 
            INNER JOIN FUNCIONARIO 
                 ON FUNCIONARIO.CDMATRICULA = IC.CDMATRICULA 
                 AND FUNCIONARIO.SQCONTRATO = IC.SQCONTRATO
            WHERE IC.nrAnoExercicio = {0}
                  AND IC.nrMesExercicio = {1}
                  AND IC.tpCalculo = {2}
                  AND IC.cdTipoDespesa = 2", DateAndTime.Year(CDate(mskdtDe.FormattedText)), DateAndTime.Month(CDate(mskdtDe.FormattedText)), glfTpCalculo)

                strsql = strsql & funSQLSelecao(Work1, dadosSelecaoFuncionario)
                If Work1 <> "Funcionario" Then strsql = subTabWorkFuncionarioSubstituicao(Work1, strsql)

                strsql = strsql & " GROUP BY IC.cdTipoDespesa, IC.tpnatureza, ICE.DSCODIGONIVEL "

                If (Not SULibrary.modSUSQL.supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura_Padrao, SULibrary.modSUSQL.glbPlataforma, rdsCodigosVerbas)) = 0 Then
                    ' achouRecordset records whether any row was read, so this section prints its
                    ' total line only when it has data.
                    achouRecordset = False

                    SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                    SULibrary.modSUPRINT.supMontaLinha(Line1, "Total das Obrigações Empresa", 30, "E", 1)
                    SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                    SULibrary.modSUPRINT.supImprimeLinha(Line1, "")

                    Do While Not rdsCodigosVerbas.EOF

                        If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                            Exit Do
                        End If

                        SULibrary.modSUPRINT.supMontaLinha(Line1, rdsCodigosVerbas("dsCodigoNivel").Value, 30, "E", 4)
                        If rdsCodigosVerbas("tpNatureza").Value = "D" Then
                            SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(rdsCodigosVerbas("ValorLotacao").Value, "###,###,###,##0.00", 0, 0), 20, "D", 91)
                            dbllotTotalNormalD = dbllotTotalNormalD + rdsCodigosVerbas("ValorLotacao").Value
                        Else
                            SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(rdsCodigosVerbas("ValorLotacao").Value, "###,###,###,##0.00", 0, 0), 20, "D", 112)
                            dbllotTotalNormalP = dbllotTotalNormalP + rdsCodigosVerbas("ValorLotacao").Value
                        End If

                        SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                        achouRecordset = True

                        rdsCodigosVerbas.MoveNext()
                    Loop

                    If achouRecordset Then

                        SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                        SULibrary.modSUPRINT.supMontaLinha(Line1, "Total Geral", 30, "E", 1)
                        SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(dbllotTotalNormalD, "###,###,###,##0.00", 0, 0), 20, "D", 91)
                        SULibrary.modSUPRINT.supMontaLinha(Line1, VB6.Format6(dbllotTotalNormalP, "###,###,###,##0.00", 0, 0), 20, "D", 112)
                        SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                        SULibrary.modSUPRINT.supImprimeLinha(Line1, "")

                    End If

                    SULibrary.modSUPRINT.supImprimeLinha(Line1, "")
                    ' The "<N>" line is written just before finalization. supFinalizaRelatorio is
                    ' reached only when both recordsets open.
                    SULibrary.modSUPRINT.supImprimeLinha(Line1, "<N>")

                    SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

                End If

            End If

        End If

    End Sub

    Private Sub imprimeCritcas()
        Dim msgCriticas() As String 'pois as criticas vem com um caracter separando-as
        Dim x As Short
        Dim primeira As Boolean
        Dim tpImpressora As String
        Dim cdImpressora As Short
        Dim nmArquivo As String
        Dim qtdLinhas As Short
        Dim qtdColunas As Short
        Dim qtdVias As Short

        Dim mensagem As Integer
        ' The buttons value 4 + 32 asks a Yes/No question with a question icon; a reply of 7 (No)
        ' leaves without printing.
        mensagem = SULibrary.modSULIB.supFMsgBox("Foram geradas algumas críticas quanto à geração." & Chr(13) & "Deseja visualizar?", 4 + 32 + 0, 0)

        If mensagem = 7 Then
            Exit Sub
        End If

        ' Critiques arrive as one string joined by "@"; "A@B@" splits into "A", "B" and an empty
        ' entry, and the empty entry is skipped below.
        msgCriticas = VB6.Split6(glfMsgCriticas, "@", -1, CompareMethod.Binary)

        'parametros da impressora
        tpImpressora = "C"
        cdImpressora = 0
        nmArquivo = "CriticasGeracao.rel"
        qtdLinhas = -1
        qtdColunas = -1
        qtdVias = 1
        SULibrary.modSUPRINT.supParametrosConfiguracaoRelatorio(tpImpressora, cdImpressora, nmArquivo, qtdLinhas, qtdColunas, qtdVias)
        SULibrary.modSUFORMS.frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        If SULibrary.modSUPRINT.supInicializaRelatorio(179, "<@" & modComum.glbNomeEmpresa & "@><@Tipo de Empresa@><@" & VB6.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Críticas de geração de Integração Contábil@>", Nothing) Then

            ' nmArquivo is reused as the line buffer once the printer settings have been passed.
            nmArquivo = "Retificações 'D' que não são possíveis de se efetuar a sua dedução:"
            SULibrary.modSUPRINT.supImprimeLinha(nmArquivo, "")
            nmArquivo = "Período: " & mskdtDe.FormattedText & " a " & mskdtAte.FormattedText
            SULibrary.modSUPRINT.supImprimeLinha(nmArquivo, "")

            primeira = True

            For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(msgCriticas, 1)

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit For
                End If

                ' The column heading prints before the first entry and again after each page break
                ' signalled by glbSaltouPagina. It prints even if the first entry is empty.
                If primeira Or SULibrary.modSUPRINT.glbSaltouPagina Then
                    nmArquivo = "Despesa" & Space(63) & "Verba      Valor de Retificação"
                    SULibrary.modSUPRINT.supImprimeLinha(nmArquivo, "")
                    primeira = False
                End If

                If msgCriticas(x) <> "" Then
                    SULibrary.modSUPRINT.supImprimeLinha(msgCriticas(x), "")
                End If

            Next

            SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)


        End If

    End Sub

    ''' <summary>
    ''' The Enabled state of each listed input control follows pEnabled, so True enables them and
    ''' False disables them; mskdtDe and mskdtAte are left unchanged.
    ''' </summary>
    Public Sub subDesabilitaObjetos(ByVal pEnabled As Boolean)

        cboTipoCalculo.Enabled = pEnabled
        Label3.Enabled = pEnabled
        Label4.Enabled = pEnabled
        cboSqCalculo.Enabled = pEnabled
        optDtCompetencia.Enabled = pEnabled
        optDtPagto.Enabled = pEnabled
        optFolhaMensal.Enabled = pEnabled
        ' Either way, the monthly payroll option is selected again, resetting any other choice in
        ' its group.
        optFolhaMensal.Value = True
        sbbButtonBar.Enabled = pEnabled
        chkFechaMes.Enabled = pEnabled
        ocxDataEmpenho.Enabled = pEnabled
        txtNmArquivo.Enabled = pEnabled
        Frame1.Enabled = pEnabled
        Frame2.Enabled = pEnabled
        optDtCompetencia.Enabled = pEnabled
        optDtPagto.Enabled = pEnabled
        optNormal.Enabled = pEnabled
        optEstorno.Enabled = pEnabled
        cboTipoIntegracao.Enabled = pEnabled
        Label1.Enabled = pEnabled

    End Sub

End Class

' Builds and prints a day-by-day summary of one month's expense movements (committed, cancelled,
' reversal, liquidated, paid) and revenue collected, for a chosen management unit group. The month
' field is validated into a first and last day of that month. Printing then runs a grouped query
' over the expense and revenue views and, after January, a second query for the payable balance
' carried in from earlier dates. The loop carries that balance forward day by day while it prints
' the rows and adds up the totals. The report code and titles come from the clear handler, so it
' must run before the configure and print actions.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.rccp
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports SULibrary
Imports SULibrary.Utils.SUExcel
Imports SULibrary.Utils.SUString
Imports SULibrary.Utils.SUDateTime
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmResumoDespesaReceitaDiaria

    ''' <summary>
    ''' One row per movement date from the print query; read to its end by funImprimeRelatorio and
    ''' closed by the print handler.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Opened only when the month is after January; its single SaldoAnterior column seeds the
    ''' payable balance.
    ''' </summary>
    Private snpSaldoAnterior As DAORecordset
    ''' <summary>
    ''' Supplies the Consolidado flag and the IN list that filter both queries, and the description
    ''' printed in the page header.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Shared 132-column line buffer that supMontaLinha fills at fixed positions; also reused by
    ''' the closing comment printer.
    ''' </summary>
    Private locLinha As String = ""
    Private locExercicio As String = ""
    ''' <summary>
    ''' Untyped date holders; locDataInicial and locDataFinal keep dd/mm/yyyy text built by
    ''' ConsisteMes and are used as the query range.
    ''' </summary>
    Private locData
    Private locDataInicial
    Private locDataFinal
    Private locAnoMvto
    ''' <summary>
    ''' Running totals for the Total line, reset at the start of each print.
    ''' </summary>
    Private locTotalEmpenhado As Decimal
    Private locTotalAnulado As Decimal
    Private locTotalReversao As Decimal
    Private locSaldoAnterior As Decimal
    Private locTotalLiquidado As Decimal
    Private locTotalPago As Decimal
    Private locTotalArrecadado As Decimal
    ''' <summary>
    ''' Current-row values, tested to decide whether a day's line is printed; locAPagar is the
    ''' running payable balance.
    ''' </summary>
    Private locEmpenhado As Decimal
    Private locAnulado As Decimal
    Private locReversao As Decimal
    Private locArrecadado As Decimal
    Private locAPagar As Decimal
    Private locLiquidado As Decimal
    Private locPago As Decimal
    ''' <summary>
    ''' Report code, set to 106 only by the clear handler and passed to configuration, subscriber
    ''' publishing and report start.
    ''' </summary>
    Private loccdRelatorio As Int16
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""

    ''' <summary>
    ''' Passes the report code and titles to the shared settings (title widths 35 and 80), then
    ''' opens the configuration form limited to a single-month period.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 35
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim ctrl = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ctrl.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        supAbreFormModal(ctrl)

        supVoltaCampo(mskdtMes)

    End Sub

    ''' <summary>
    ''' Turns the month field into the month's date range. For month 2 in 2024, mskData gets
    ''' "01/02/2024". The final day starts at "31/02/2024" and drops one day per pass until IsDate6
    ''' accepts it, giving "29/02/2024".
    ''' </summary>
    Private Sub ConsisteMes()

        mskData.Text = "01/" & Format6(mskdtMes.Text, "00") & "/" & locAnoMvto

        If Not supValidaData(mskData, locData) Then
            supVoltaCampo(mskdtMes)
        End If

        locDataInicial = locData

        ' Keeps characters 3 to 10 of the validated date (separator, month, separator, year) and
        ' forces day 01.
        locDataInicial = "01" & Mid(locData, 3, 8)

        locDataFinal = "31" & Mid(locData, 3, 8)

        'Loop para quando não encontrar dia 31 nesse mes retornar o ultimo dia valido do mes
        Do While IsDate6(locDataFinal) = False
            locDataFinal = (CDbl(Mid(locDataFinal, 1, 2)) - 1) & Mid(locDataFinal, 3, 8)

            ' Stops the loop if the day number falls below 01, so text that never forms a date
            ' cannot loop forever.
            If Mid(locDataFinal, 1, 2) < "01" Then
                Exit Do
            End If
        Loop

        ' Header period text for the report; the year comes from the movement date, the same year
        ' used for the range.
        locExercicio = Trim(funMesExtenso(Val(mskdtMes.Text))) & " de " & Year(glbDtMovimento)
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        ' The year of the movement date; every month chosen on this form falls in it.
        locAnoMvto = Format6(glbDtMovimento, "yyyy")

        supTornaLabelTransparente(Me)

        ' Clearing waits for the first Paint, when the controls are shown; the tag makes it happen
        ' only once.
        Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        If Tag = "#LIMPAR#" Then
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Prints the report from snpRelatorio, which must already be open and at its first row. It
    ''' must not be called after January unless snpSaldoAnterior is open too.
    ''' </summary>
    Private Sub funImprimeRelatorio()

        Dim i As Integer = Val(mskcdUG.Text)
        Dim locAPagarv As Decimal

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Dim parTexto As String

        ' Header tags: state name, period, municipality, top margin lines, left margin spaces and
        ' "<1/6>". "<SR>" is added only when the configuration turns the footer off.
        parTexto = "<@ " & glbnmEstado & "@>" _
                 & "<@ " & locExercicio & "@>" _
                 & "<@ " & glbnmPrefeitura & "@>" _
                 & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" _
                 & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" _
                 & "<1/6>" _
                 & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If either subscriber publishing or report start fails, the cursor is reset and nothing
        ' is printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, i, enuTipoSaidaRelatorio.enuTexto, parTexto) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, parTexto) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        locTotalEmpenhado = 0
        locTotalAnulado = 0
        locTotalReversao = 0
        locSaldoAnterior = 0
        locTotalLiquidado = 0
        locTotalPago = 0
        locTotalArrecadado = 0
        locAPagar = 0
        locEmpenhado = 0
        locAnulado = 0
        locReversao = 0
        locArrecadado = 0

        ' The payable balance opens at the earlier net of liquidated minus paid. In January it
        ' opens at zero, and a null sum also counts as zero.
        If Val(mskdtMes.Text) > 1 Then
            If IsNull(snpSaldoAnterior("SaldoAnterior").Value) Then
                locAPagar = 0
            Else
                locAPagar = snpSaldoAnterior("SaldoAnterior").Value
            End If
        End If

        ' Stops early when the report is cancelled; totals and footer still print for the rows
        ' done so far.
        While Not snpRelatorio.EOF AndAlso Not glbRelatorioCancelado

            ' Each new page repeats the unit line (left out when the code is 9999) and the two
            ' column header rows.
            If glbSaltouPagina Then

                locLinha = String6(132, " ")
                If Val(mskcdUG.Text) <> 9999 Then
                    supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                    supImprimeLinha(locLinha)
                    supImprimeLinha(locLinha)
                End If

                parTexto = "       ---------------------------------------------- DESPESA -----------------------------------------------------   -- RECEITA --"
                supImprimeLinha(parTexto, "<N>")

                parTexto = " Dia       Empenhado         Anulado      Reversão   Saldo Anterior       Liquidado            Pago         A Pagar      Arrecadado"
                supImprimeLinha(parTexto, "<N>")

                locLinha = String6(132, " ")
                supImprimeLinha(locLinha)

            End If

            ' The day comes from the first two characters of the date value, so the value must
            ' begin with the day.
            supMontaLinha(locLinha, Format6(Mid(snpRelatorio("DataMovimento").Value, 1, 2), "00"), 2, "D", 3)

            ' Null columns print the literal "0,00" and add nothing to the totals.
            If IsNull(snpRelatorio("Empenhado").Value) Then
                supMontaLinha(locLinha, "0,00", 16, "D", 5)
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("Empenhado").Value, "#####,###,##0.00"), 16, "D", 5)
                locEmpenhado = snpRelatorio("Empenhado").Value
                locTotalEmpenhado += locEmpenhado
            End If

            If IsNull(snpRelatorio("Anulado").Value) Then
                supMontaLinha(locLinha, "0,00", 16, "D", 21)
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("Anulado").Value, "#####,###,##0.00"), 16, "D", 21)
                locAnulado = snpRelatorio("Anulado").Value
                locTotalAnulado += locAnulado
            End If

            If IsNull(snpRelatorio("Reversao").Value) Then
                supMontaLinha(locLinha, "0,00", 14, "D", 37)
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("Reversao").Value, "###,###,##0.00"), 14, "D", 37)
                locReversao = snpRelatorio("Reversao").Value
                locTotalReversao += locReversao
            End If

            ' Saldo Anterior shows the balance before this day's movement and A Pagar the balance
            ' after it. Example: opening 1.000,00, liquidated 300,00 and paid 100,00 give 1.000,00
            ' and 1.200,00, and the next day opens at 1.200,00.
            locSaldoAnterior = locAPagar

            supMontaLinha(locLinha, Format6(locSaldoAnterior, "##,###,###,##0.00"), 17, "D", 51)

            If IsNull(snpRelatorio("Liquidado").Value) Then
                supMontaLinha(locLinha, "0,00", 16, "D", 68)
                locLiquidado = 0
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("Liquidado").Value, "#####,###,##0.00"), 16, "D", 68)
                locLiquidado = snpRelatorio("Liquidado").Value
                locTotalLiquidado += locLiquidado
            End If

            If IsNull(snpRelatorio("Pago").Value) Then
                supMontaLinha(locLinha, "0,00", 16, "D", 84)
                locPago = 0
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("Pago").Value, "#####,###,##0.00"), 16, "D", 84)
                locPago = snpRelatorio("Pago").Value
                locTotalPago += locPago
            End If

            locAPagar += locLiquidado - locPago

            supMontaLinha(locLinha, Format6(locAPagar, "#####,###,##0.00"), 16, "D", 100)

            If IsNull(snpRelatorio("Arrecadado").Value) Then
                supMontaLinha(locLinha, "0,00", 16, "D", 116)
            Else
                supMontaLinha(locLinha, Format6(snpRelatorio("Arrecadado").Value, "#####,###,##0.00"), 16, "D", 116)
                locArrecadado = snpRelatorio("Arrecadado").Value
                locTotalArrecadado += locArrecadado
            End If

            ' Lines with no movement are not printed, but the balance has already been carried.
            ' Revenue uses <> 0 because net collection can be negative.
            If locEmpenhado > 0 Or locAnulado > 0 Or locReversao > 0 Or locLiquidado > 0 Or locPago > 0 Or locArrecadado <> 0 Then
                supImprimeLinha(locLinha)
            End If

            snpRelatorio.MoveNext()

        End While

        ' On the Total line both the Saldo Anterior and A Pagar columns show the closing payable
        ' balance.
        locAPagarv = locAPagar

        supImprimeLinha(locLinha)

        supMontaLinha(locLinha, "Total", 5, "E", 1)
        supMontaLinha(locLinha, Format6(locTotalEmpenhado, "####,###,##0.00"), 15, "D", 6)
        supMontaLinha(locLinha, Format6(locTotalAnulado, "####,###,##0.00"), 15, "D", 22)
        supMontaLinha(locLinha, Format6(locTotalReversao, "###,###,##0.00"), 14, "D", 37)
        supMontaLinha(locLinha, Format6(locAPagarv, "###,###,##0.00"), 17, "D", 51)
        supMontaLinha(locLinha, Format6(locTotalLiquidado, "#####,###,##0.00"), 16, "D", 68)
        supMontaLinha(locLinha, Format6(locTotalPago, "#####,###,##0.00"), 16, "D", 84)
        supMontaLinha(locLinha, Format6(locAPagar, "#####,###,##0.00"), 16, "D", 100)
        supMontaLinha(locLinha, Format6(locTotalArrecadado, "#####,###,##0.00"), 16, "D", 116)

        supImprimeLinha(locLinha)

        ' Imprime as informações adicionais
        If Not fugImprimeInformacaoAdicionalRelatorio(CInt(i), loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, CDate6(locDataInicial), CDate6(locDataFinal)) Then
            ImprimeComentarioFinal()
        End If

        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prints up to three configured comments, indented as a block based on the longest one.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim i As Int16
        Dim QuantidadeCaracteres As Int16
        Dim cont As Int16
        Dim espaco As Int16

        'Adiciona quantidade de linhas de salto de comentário
        For i = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supImprimeLinha(" ")
        Next i

        'Verificar qual Comentario tem a maior quantidade de caracteres.
        QuantidadeCaracteres = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        ' Compares lengths after RTrim only, so leading spaces count toward the longest length.
        QuantidadeCaracteres = If(QuantidadeCaracteres > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), QuantidadeCaracteres, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        QuantidadeCaracteres = If(QuantidadeCaracteres > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), QuantidadeCaracteres, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

        ' The indent moves 10 columns left for every full 20 characters. A longest length of 45
        ' gives Int(2.25) = 2, cont = 4 and espaco = 41. Comments that are all empty give 61.
        cont = 6 - Int(QuantidadeCaracteres / 20)
        espaco = 1 + (cont * 10)

        ' Sends a form feed (character 12) when the page has fewer lines left than the comment
        ' block needs: 3 when comments 2 and 3 are both set, 2 when only comment 2 is set.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S))
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S))
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = String6(132, " ")
            ' Adds the leading-space count (RTrim length minus Trim length) to the start column,
            ' so a comment's own indent is kept. "  Abc" starts two columns after espaco.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", espaco + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", espaco + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha)
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", espaco + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha)
        End If

    End Sub

    ''' <summary>
    ''' Releases the group object when the form unloads; handlers that use it after this would find
    ''' Nothing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Hide()
        clsGrupoUnidadeGestora = Nothing

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG)
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        ' Validates the group code against all group types. A user whose permission is not 9999
        ' may only enter the code equal to that permission.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas) Then
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Accepts only months 1 to 12 before computing the date range.
    ''' </summary>
    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave

        If supValidaCampo((mskdtMes)) Then
            If supCampoPreenchido(mskdtMes) Then

                If Val(mskdtMes.Text) > 12 Or Val(mskdtMes.Text) < 1 Then
                    supSMsgBox("M1604 - Mês inválido!", vbExclamation)
                    supVoltaCampo(mskdtMes)
                Else
                    ConsisteMes()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The date range is rebuilt here because the spin buttons change the month without calling
    ''' ConsisteMes.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        DoEvents6()

        If supCampoPreenchido(mskdtMes) Then

            ConsisteMes()

            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
            ' Print stays disabled after one run until the clear handler enables it again.
            sbbButtonBar.ButtonEnabled("Imprime") = False

            glbFuncao = Caption
            glbServico = "Relatório: mês " & Val(mskdtMes.Text)

            ' Nothing is queried unless the consultation log entry is recorded.
            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico) Then

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Expense and revenue rows are joined with UNION ALL, each side filling the
                ' other's columns with zero. GROUP BY then gives one row per date with both sides
                ' summed. Reversal is always 0.
                glbSQL = "SELECT dtMovimento AS DataMovimento, "
                glbSQL += " sum(vlEmpenhadobruto) as Empenhado, "
                glbSQL += " SUM(vlLiquidadoMenosEstorno) as Liquidado, "
                glbSQL += " SUM(vlAnulado) as Anulado, "
                glbSQL += " 0 as reversao, "
                glbSQL += " SUM(vlPagoMenosEstorno) as Pago , "
                glbSQL += " SUM(vlReceitaArrecadadaLiquida) as arrecadado "
                glbSQL += " FROM ("
                glbSQL += "        SELECT dtMovimento, vlEmpenhadoBruto, vlLiquidadoMenosEstorno, vlAnulado, "
                glbSQL += "               vlPagoMenosEstorno, 0 vlReceitaArrecadadaLiquida"
                glbSQL += "          FROM DATAVIEW_SALDO_DESPESA "
                glbSQL += "         WHERE dtMovimento BETWEEN " & funSQLAjustaData(locDataInicial) & " AND " & funSQLAjustaData(locDataFinal)
                glbSQL += "           AND (vlEmpenhadoBruto <> 0 OR vlLiquidadoMenosEstorno <> 0 OR vlAnulado <> 0 OR vlPagoMenosEstorno <> 0)"
                ' The unit filter is added only when the group is not consolidated; the same rule
                ' applies to the revenue part and the balance query.
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL &= "        AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                glbSQL += "       UNION ALL "
                glbSQL += "        SELECT dtMovimento, 0 vlEmpenhadoBruto, 0 vlLiquidadoMenosEstorno, 0 vlAnulado, "
                glbSQL += "               0 vlPagoMenosEstorno, vlReceitaArrecadadaLiquida"
                glbSQL += "          FROM DATAVIEW_SALDO_RECEITA "
                glbSQL += "         WHERE dtMovimento BETWEEN " & funSQLAjustaData(locDataInicial) & " AND " & funSQLAjustaData(locDataFinal)
                glbSQL += "           AND vlReceitaArrecadadaLiquida <> 0"
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL &= "        AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                glbSQL += "     ) Tabela"
                glbSQL += " GROUP BY dtMovimento "
                glbSQL += " ORDER BY dtMovimento "

                ' If supCreateRecordset returns a Boolean, success gives Not True = False, which
                ' equals 0, so this block runs only when the recordset was created.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelatorio)) = 0 Then
                    If Val(mskdtMes.Text) > 1 Then
                        ' The prior balance nets liquidated minus paid over all dates before the
                        ' first day of the month, with no lower bound. The date goes into a
                        ' #mm/dd/yyyy# literal.
                        glbSQL = "SELECT "
                        glbSQL += " SUM(vlLiquidadoMenosEstorno)  - "
                        glbSQL += " SUM(vlPagoMenosEstorno)  AS SaldoAnterior "
                        glbSQL += " FROM DATAVIEW_SALDO_DESPESA "
                        glbSQL += " WHERE dtMovimento < #"
                        glbSQL += Format6(locDataInicial, "mm/dd/yyyy") & "# "
                        If Not clsGrupoUnidadeGestora.Consolidado Then
                            glbSQL &= " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpSaldoAnterior) Then
                            Exit Sub
                        End If

                    End If

                    If snpRelatorio.EOF Then
                        supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
                    Else
                        funImprimeRelatorio()
                    End If

                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    snpRelatorio.Close()

                    ' Uses the same month test that opened snpSaldoAnterior, so only an opened
                    ' recordset is closed.
                    If Val(mskdtMes.Text) > 1 Then
                        snpSaldoAnterior.Close()
                    End If

                    supLimpaForm(Me)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Restores defaults: the current movement month, report code 106 and its title. The unit comes
    ''' from the creation unit when permission is 9999, otherwise from the permitted unit. The group
    ''' record is loaded so its filter data is ready for printing.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskdtMes.Text = Month(glbDtMovimento)
        lblDsMesExtenso.Caption = ""

        loccdRelatorio = 106
        locdsTitulo1 = "Resumo Despesa e Receita Diária"
        locdsTitulo2 = ""

        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If

        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora()

        sbbButtonBar.ButtonEnabled("Imprime") = True
        supVoltaCampo(mskcdUG)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Only the "Configura" event is handled; other names do nothing. Errors are shown as a
            ' translated critical message.
            Select Case parEvento
                Case Is = "Configura"
                    cmdConfigura_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Values above 12 fall back to 12, and the month does not go below 1; only the label is
    ''' refreshed.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        ElseIf Val(mskdtMes.Text) > 1 Then
            mskdtMes.Text = Val(mskdtMes.Text) - 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    ''' <summary>
    ''' Increments up to 12; values already at or above 12 are left unchanged.
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(glbDtMovimento)

    End Sub

End Class

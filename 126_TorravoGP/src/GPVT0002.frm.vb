' Maintains employee transport-voucher movements for a discount month and prints them as a report
' with totals by organizational level. Form_Load checks the reference date and the InstalacaoGeral
' break indicator. The first Form_Paint then fills in missing discount months in
' MovimentoTransporte, clears the form and seeds the selection dates. The month buttons step the
' discount month and reload through ReabreArquivo, and glfMovimento backs the grid rows that
' excluilinha compacts. The print helpers share the glfGqt accumulators, glfTabNiveis and
' snpControleQuebra, and ImpTotLinha prints and then zeroes the running totals; glfAviso, set by
' that fill-in step, makes Escape show a recalculation warning.
Imports GP
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrManutencaoValeTransporte
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Screen controls with events; txtNmFuncionario, txtCdMatricula and mskSqContrato are handed
    ''' to the employee-selection helper in Form_Load.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtRefDesconto As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents trgMovimento As SUControls.ISUGrid
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents mskDtDescIni As SUControls.ISUMask
    Public WithEvents mskDtDescFim As SUControls.ISUMask


    ''' <summary>
    ''' Form_Load sets this to -1 (True in VB), so Form_Paint does its one-time setup on the first
    ''' paint only.
    ''' </summary>
    Dim glfPrimeiraVez As Short
    ''' <summary>
    ''' Break indicator read from InstalacaoGeral.InQuebraValeTransporte; Form_Load refuses to open
    ''' when it is null or blank.
    ''' </summary>
    Dim glfInQuebraVale As Short
    Dim glfCdOrganograma As Short

    ''' <summary>
    ''' Print-state flags follow the VB convention of 0 for False and any non-zero value for True.
    ''' </summary>
    Dim glfImprimeTotal As Short
    Dim glfImprimeCabecalho As Short
    Dim glfSaltarDePagina As Short
    Dim glfQuebrouCargo As Short
    ''' <summary>
    ''' Running totals for the current group of lines; ImpTotLinha prints them and then resets them
    ''' to zero.
    ''' </summary>
    Dim glfGqtPorDia As Short
    Dim glfGqtEmDiasCalc As Double
    Dim glfGqtEmDiasInfo As Double
    Dim glfGqtMensalCalc As Double
    Dim glfGqtMensalInfo As Double

    Dim glfGqtExtraCalc As Double
    Dim glfGqtExtraInfo As Double
    Dim glfGqtDevolvida As Double
    Dim glfGqtTotal As Double
    Dim glfGVlGasto As Double
    ''' <summary>
    ''' Number of lines added to the running totals; ImpTotLinha prints a total only when it is
    ''' greater than 1.
    ''' </summary>
    Dim glfImpTot As Short
    ''' <summary>
    ''' Grid rows map to elements 1 through the grid's row count, so an upper bound of 0 means no
    ''' rows.
    ''' </summary>
    Dim glfMovimento() As typMovimentoValeTransporte
    Dim glfTabNiveis() As GlbTotais    ''tabela das lotacoes

    Dim snpInstalacaoGeral As DAORecordset
    ''' <summary>
    ''' Current break-control row; Imprimir_Totais_Por_Nivel reads its nrNivel to decide on page
    ''' skips, so it must be positioned before totals are printed.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset


    ''' <summary>
    ''' Sets the selection screen's S/N option flags and shows it, then copies the chosen from and
    ''' to dates into glfDtDescIni and glfDtDescFim.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            ' The dates below are read after Show returns, so they reflect whatever the selection
            ' screen left in dadosSelecaoFuncionario.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            glfDtDescIni = dadosSelecaoFuncionario.dtDe
            ' Only month and year are shown; a date in March displays as 03 followed by the
            ' four-digit year.
            mskDtDescIni.Text = Format6(glfDtDescIni, "mmyyyy", 0, 0)
            glfDtDescFim = dadosSelecaoFuncionario.dtAte
            mskDtDescFim.Text = Format6(glfDtDescFim, "mmyyyy", 0, 0)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected grid row by copying each later element of glfMovimento one slot down,
    ''' field by field, and then dropping the last slot. With 3 rows and row 2 selected, element 3
    ''' overwrites element 2 and the upper bound becomes 2. Nothing happens when RowIndex is 0 or
    ''' less.
    ''' </summary>
    Private Sub excluilinha()
        'exclui linha
        Dim contador As Short
        If (Me.trgMovimento.RowIndex > 0) = True Then
            ' The loop reads up to element Rows, so the array's upper bound must be at least the
            ' grid's row count.
            For contador = Me.trgMovimento.RowIndex + 1 To Me.trgMovimento.Rows
                glfMovimento(contador - 1).CdEmpresaTransp = glfMovimento(contador).CdEmpresaTransp
                glfMovimento(contador - 1).DsEmpresa = glfMovimento(contador).DsEmpresa
                glfMovimento(contador - 1).CdLinhaTransp = glfMovimento(contador).CdLinhaTransp
                glfMovimento(contador - 1).DsLinha = glfMovimento(contador).DsLinha
                glfMovimento(contador - 1).CdPeriodoTransp = glfMovimento(contador).CdPeriodoTransp
                glfMovimento(contador - 1).dtInicioPeriodo = glfMovimento(contador).dtInicioPeriodo
                glfMovimento(contador - 1).dtFimPeriodo = glfMovimento(contador).dtFimPeriodo
                glfMovimento(contador - 1).InSentido = glfMovimento(contador).InSentido
                glfMovimento(contador - 1).QtDiasCalculado = glfMovimento(contador).QtDiasCalculado
                glfMovimento(contador - 1).QtDiasInformado = glfMovimento(contador).QtDiasInformado
                glfMovimento(contador - 1).QtMensal = glfMovimento(contador).QtMensal
                glfMovimento(contador - 1).QtMensalInformado = glfMovimento(contador).QtMensalInformado
                glfMovimento(contador - 1).QtExtra = glfMovimento(contador).QtExtra
                glfMovimento(contador - 1).QtExtraInformado = glfMovimento(contador).QtExtraInformado
                glfMovimento(contador - 1).QtCedido = glfMovimento(contador).QtCedido
                glfMovimento(contador - 1).QtDevolvida = glfMovimento(contador).QtDevolvida
                glfMovimento(contador - 1).VlGasto = glfMovimento(contador).VlGasto
                glfMovimento(contador - 1).DtRefDesconto = glfMovimento(contador).DtRefDesconto
                glfMovimento(contador - 1).inSuspenso = glfMovimento(contador).inSuspenso
                glfMovimento(contador - 1).dtFimSuspenso = glfMovimento(contador).dtFimSuspenso
                glfMovimento(contador - 1).QtVales = glfMovimento(contador).QtVales
                glfMovimento(contador - 1).QtValesPorDia = glfMovimento(contador).QtValesPorDia
                glfMovimento(contador - 1).VlTarifa = glfMovimento(contador).VlTarifa
                glfMovimento(contador - 1).inTarifaMensal = glfMovimento(contador).inTarifaMensal
                glfMovimento(contador - 1).QtDiasPeriodo = glfMovimento(contador).QtDiasPeriodo
                glfMovimento(contador - 1).QtDiasDescontados = glfMovimento(contador).QtDiasDescontados
                glfMovimento(contador - 1).nrVersaoCalculo = glfMovimento(contador).nrVersaoCalculo
                glfMovimento(contador - 1).nrCartao = glfMovimento(contador).nrCartao
                glfMovimento(contador - 1).QtTotal = glfMovimento(contador).QtTotal
                glfMovimento(contador - 1).cdverba = glfMovimento(contador).cdverba
                glfMovimento(contador - 1).cdverbaDesconto = glfMovimento(contador).cdverbaDesconto
                glfMovimento(contador - 1).NrInicioValeTransporte = glfMovimento(contador).NrInicioValeTransporte
                glfMovimento(contador - 1).NrFinalValeTransporte = glfMovimento(contador).NrFinalValeTransporte
            Next

            'atualiza array
            ReDim Preserve glfMovimento(UBound6(glfMovimento, 1) - 1)
            ' Deleting the only row leaves an upper bound of 0, so a new blank row is added
            ' instead of leaving the grid empty.
            If UBound6(glfMovimento, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                ' The grid row count follows the new upper bound, which keeps row N aligned with
                ' element N.
                trgMovimento.Rows = UBound6(glfMovimento, 1)
                trgMovimento.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Escape, warns that the voucher and monthly payroll calculations must be rerun when
    ''' glfAviso is set; other keys are ignored.
    ''' </summary>
    Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
                Case Keys.Escape
                    If glfAviso Then
                        supSMsgBox("Atenção houve alteração, é necessário fazer o cálculo do Vale Transporte e Folha Mensal para que estas alterações tenham efeito.", vbInformation + vbOKOnly)
                    End If
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Advances the discount month by one. If glfDtRefDesconto falls on day 15 of month 03, the
    ''' mask shows month 04 and glfDtRefDesconto becomes day 01 of month 04 before the data is
    ''' reloaded. If glfDtRefDesconto is not a valid date, the mask value is used as typed.
    ''' </summary>
    Sub cmdMesProximo_Click()
        Try
            If mskDtRefDesconto.Text <> "" Then
                If IsDate6(glfDtRefDesconto) Then
                    mskDtRefDesconto.Text = Format6(DateAdd6("m", 1, glfDtRefDesconto), "MM/YYYY", 0, 0)
                End If
                ' Rebuilt from the mask rather than from the DateAdd result, so the reference
                ' always falls on the first day of the month.
                glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
                Call ReabreArquivo()
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors cmdMesProximo_Click one month back; from month 01, DateAdd moves to month 12 of the
    ''' previous year.
    ''' </summary>
    Sub cmdMesAntes_Click()
        Try
            If mskDtRefDesconto.Text <> "" Then
                If IsDate6(glfDtRefDesconto) Then
                    mskDtRefDesconto.Text = Format6(DateAdd6("m", -1, glfDtRefDesconto), "MM/YYYY", 0, 0)
                End If
                glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText

                Call ReabreArquivo()
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each failed precondition shows a message, sends Ctrl+F4 to close the form and leaves the
    ''' method early.
    ''' </summary>
    Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Save and delete start disabled, and the selection button is hidden.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Seleciona").Visible = False

            ' -1 is True in VB, which turns on the one-time setup in Form_Paint.
            glfPrimeiraVez = -1

            ' glbDtRef must already hold a valid date; it seeds both the reference date and the
            ' discount month.
            If Not IsDate(glbDtRef) Then
                supSMsgBox("Falta data referência", vbExclamation)
                SendKeys("^{F4}", False)
                Exit Sub
            Else
                glfDtRef = glbDtRef
                glfDtRefDesconto = glbDtRef
            End If

            '-- Verifica se existe instalacao geral e se esta com o funcionario com Quebra de Desconto
            If supCreateRecordset("Select * from InstalacaoGeral", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpInstalacaoGeral) Then

                If snpInstalacaoGeral.EOF Then
                    supSMsgBox("Instalação Geral não está cadastrada", vbExclamation)
                    SendKeys("^{F4}", False)
                    Exit Sub
                End If

                ' Null and blank values get the same message; the second check catches an empty or
                ' all-space value that is not null.
                If IsNull(snpInstalacaoGeral("InQuebraValeTransporte").Value) Then
                    supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado", vbCritical)
                    SendKeys("^{F4}", False)
                    Exit Sub
                End If
                If Trim(snpInstalacaoGeral("InQuebraValeTransporte").Value & "") = "" Then
                    supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado", vbCritical)
                    SendKeys("^{F4}", False)
                    Exit Sub
                End If
                ' The text is converted to Short on assignment, so a non-numeric indicator raises
                ' an error that ends in the Catch handler.
                glfInQuebraVale = snpInstalacaoGeral("InQuebraValeTransporte").Value & ""
                If glfInQuebraVale = 0 Then
                    glfTeste = Space(1)
                End If

                snpInstalacaoGeral.Close()
            End If

            ' The lotation mask is looked up from the main organogram code, so this lookup has to
            ' come first.
            glfCdOrganograma = ProcuraOrganogramaPrincipal()
            glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)

            Call MaximizaForm(Me.Form)

            '-- Padroniza as propriedades dos controles (DataBind, Digitos Permitidos...)
            ajustaPropriedadesPadrao(Me.Form)

            ' Column indexes are hard-coded here; column 14 gets a help button and column 11 is
            ' hidden.
            Me.trgMovimento.Column(14).HelpButton = True
            Me.trgMovimento.ColumnVisible(11) = False

            glbCdAtivo = 0

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Cleared at the end of loading, so only changes made after this point trigger the
            ' Escape warning.
            glfAviso = False
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does its work on the first paint only: it fills in missing discount months, clears the form
    ''' and seeds the selection dates. Later paints exit at once.
    ''' </summary>
    Sub Form_Paint()
        Try

            Dim snpTM As DAORecordset


            If glfPrimeiraVez Then
                ' Cleared before the queries run, so an error or a failed query does not repeat
                ' the setup on the next paint.
                glfPrimeiraVez = False

                ' Lists each reference period that still has movements without a discount month.
                If supCreateRecordset(" " & _
                    "SELECT DISTINCT " & _
                    "   " & vbTab & "dtrefperiodo" & _
                    "   " & vbTab & ",dtrefdesconto" & _
                    "   FROM MovimentoTransporte" & _
                    "   WHERE dtrefdesconto IS NULL" & _
                    "   ORDER BY dtrefperiodo" & _
                    "   " & vbTab & ",dtrefdesconto DESC" & _
                    "", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTM) Then

                    With snpTM
                        If Not .EOF Then
                            .MoveFirst()
                            Do Until .EOF

                                ' Sets the discount month equal to the period month for those
                                ' movements; both placeholders receive DtRefPeriodo in mm/dd/yyyy
                                ' form.
                                supCreateRecordset(String.Format("UPDATE MovimentoTransporte SET " & vbCrLf & _
                                "                                DtRefDesconto = '{0}' " & vbCrLf & _
                                "                            WHERE dtrefdesconto IS NULL " & vbCrLf & _
                                "                                AND dtrefperiodo = '{1}'", _
                                Format6(snpTM("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0), _
                                Format6(snpTM("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0)), _
                                           128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                           TipoRecordset.InsertSQL, glbPlataforma)

                                .MoveNext()
                                ' Records that stored data changed, so Escape will warn that a
                                ' recalculation is needed.
                                glfAviso = True
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' If the listing query cannot be created, the method returns without calling
                    ' Limpa_Form or UltimaData.
                    Exit Sub
                End If

                Call Limpa_Form()
                Call UltimaData()
                ' With no earlier selection, both selection dates and the discount month come from
                ' glbDtRef. Otherwise all three come from glfDtDescIni, which makes the range a
                ' single month.
                If glfDtDescIni = "" Then
                    dadosSelecaoFuncionario.dtDe = glbDtRef
                    dadosSelecaoFuncionario.dtAte = glbDtRef
                    mskDtRefDesconto.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
                Else
                    dadosSelecaoFuncionario.dtDe = glfDtDescIni
                    dadosSelecaoFuncionario.dtAte = glfDtDescIni
                    mskDtRefDesconto.Text = Format6(glfDtDescIni, "mmyyyy", 0, 0)
                End If
            Else
                Exit Sub
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the role heading as code, dash and description with the &lt;N&gt; tag, followed by a
    ''' blank line; for example, code 12 prints as "12 - Analista". Also clears glfQuebrouCargo.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        Dim lcStr As String

        lcStr = CStr(parcdCargo) & " - " & parDsCargo

        supImprimeLinha(lcStr, "<N>")
        lcStr = ""
        supImprimeLinha(lcStr, "")
        glfQuebrouCargo = 0

    End Sub
    ''' <summary>
    ''' Prints the lotation names for levels 1 through parNivel from glfTabNiveis, each indented by
    ''' its Nivel value in spaces; Nivel 3 gives three leading spaces. Clears glfImprimeCabecalho
    ''' first and ends with a blank line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim lcNivel As Integer
        Dim lcStr As String


        glfImprimeCabecalho = 0
        For lcNivel = 1 To parNivel
            lcStr = String6(glfTabNiveis(lcNivel).Nivel, " ") & glfTabNiveis(lcNivel).nome
            supImprimeLinha(lcStr, "<N>")
        Next
        lcStr = ""
        supImprimeLinha(lcStr, "")
    End Sub

    ''' <summary>
    ''' Prints the total block for one level, but only when the level is within nrNivelTotalizacao
    ''' and at least one record was counted for it.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim lcStr As String

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If glfTabNiveis(Nivel).reglidos <> 0 Then
                ' Requests a page skip when the current break level is at or below
                ' nrNivelSaltoPagina and no skip has happened yet.
                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
                    glfSaltarDePagina = True
                End If

                ' Set so the heading is printed again after this total block.
                glfImprimeCabecalho = True
                If glfImprimeTotal Then
                    lcStr = ""
                    supImprimeLinha(lcStr, "")
                    glfImprimeTotal = 0
                End If

                ' Lines of 141 underscores frame the level name.
                lcStr = String6(141, "_")
                supImprimeLinha(lcStr, "")
                lcStr = "            " & glfTabNiveis(Nivel).nome
                supImprimeLinha(lcStr, "<N><CR>")

                lcStr = String6(141, "_")
                supImprimeLinha(lcStr, "<CR>")
                ' Each number is right-aligned by adding spaces equal to the field width minus its
                ' formatted length. For example, reglidos 1234 formats as "1,234" (5 characters)
                ' and gets 5 spaces to fill its 10-character field.
                glfLinhaDetalhe = ""
                glfLinhaDetalhe += Space(10 - Len(Format6(glfTabNiveis(Nivel).reglidos, "#,###,##0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).reglidos, "#,###,##0", 0, 0)
                glfLinhaDetalhe += Space(59) & "|"
                glfLinhaDetalhe += Space(5 - Len(Format6(glfTabNiveis(Nivel).valor1, "####0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).valor1, "####0", 0, 0)
                glfLinhaDetalhe += "|"
                glfLinhaDetalhe += Space(4 - Len(Format6(glfTabNiveis(Nivel).valor2, "###0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).valor2, "###0", 0, 0)
                glfLinhaDetalhe += "|"
                glfLinhaDetalhe += Space(4 - Len(Format6(glfTabNiveis(Nivel).valor3, "###0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).valor3, "###0", 0, 0)
                glfLinhaDetalhe += "|"
                glfLinhaDetalhe += Space(4 - Len(Format6(glfTabNiveis(Nivel).valor4, "###0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).valor4, "###0", 0, 0)
                glfLinhaDetalhe += "|"
                glfLinhaDetalhe += Space(4 - Len(Format6(glfTabNiveis(Nivel).Valor(5), "###0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).Valor(5), "###0", 0, 0)
                glfLinhaDetalhe += "|"
                glfLinhaDetalhe += Space(4 - Len(Format6(glfTabNiveis(Nivel).Valor(6), "###0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).Valor(6), "###0", 0, 0)
                ' An empty 4-character column sits between Valor(6) and Valor(7).
                glfLinhaDetalhe += "|" & Space(4) & "| "
                glfLinhaDetalhe += Space(4 - Len(Format6(glfTabNiveis(Nivel).Valor(7), "###0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).Valor(7), "###0", 0, 0) & "|"
                glfLinhaDetalhe += Space(7 - Len(Format6(glfTabNiveis(Nivel).ValAnt, "###,##0", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).ValAnt, "###,##0", 0, 0)
                glfLinhaDetalhe += "|"
                glfLinhaDetalhe += Space(11 - Len(Format6(glfTabNiveis(Nivel).ValAtu, "####,##0.00", 0, 0)))
                glfLinhaDetalhe += Format6(glfTabNiveis(Nivel).ValAtu, "####,##0.00", 0, 0)
                glfLinhaDetalhe += " |"
                supImprimeLinha(glfLinhaDetalhe, "")

            End If  ''If glfTabNiveis(NIVEL).reglidos <> 0 then
        End If
    End Sub

    ''' <summary>
    ''' Prints a total line only when the start and end dates are equal, more than one line was
    ''' added and the total quantity is positive. In every case it then zeroes all accumulators and
    ''' glfImpTot, so the next group starts from zero.
    ''' </summary>
    Private Sub ImpTotLinha()
        If CDate(Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)) = CDate(Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)) Then
            If glfImpTot > 1 Then
                If glfGqtTotal > 0 Then
                    glfLinhaDetalhe = ""
                    glfLinhaDetalhe += Space(116)
                    glfLinhaDetalhe += Format6(glfGqtTotal, "##,##0", 0, 0)
                    glfLinhaDetalhe += "   "
                    ' The quantity starts after 116 spaces, and the value is right-aligned in 10
                    ' characters; 1234.5 formats as "1,234.50" (8 characters) and gets 2 leading
                    ' spaces.
                    glfLinhaDetalhe += Space(10 - Len(Format6(glfGVlGasto, "###,##0.00", 0, 0)))
                    glfLinhaDetalhe += Format6(glfGVlGasto, "###,##0.00", 0, 0)
                    glfLinhaDetalhe += "  "
                    supImprimeLinha(glfLinhaDetalhe, "")
                End If
            End If
        End If
        glfGqtPorDia = 0
        glfGqtEmDiasCalc = 0
        glfGqtEmDiasInfo = 0
        glfGqtMensalCalc = 0
        glfGqtMensalInfo = 0

        glfGqtExtraCalc = 0
        glfGqtExtraInfo = 0
        glfGqtDevolvida = 0
        glfGqtTotal = 0
        glfGVlGasto = 0
        glfImpTot = 0
    End Sub
End Class

' Drives the parameter form for the "Razão da Despesa" report. The user picks a managing unit, an
' expense code (999999 means all expenses), a date range and a record-type option. Leave handlers
' check each field as focus moves: the expense code is looked up in Despesa and then in
' DespesaSecundaria, and the dates must fall in the movement year. The results go into form-level
' state (locdtInicial, locdtFinal, locTipoDespesa, loccdRelatorio) that the print handler reads
' later. The clear handler sets loccdRelatorio and the defaults, so it must run before printing.
#Region "Option Explicit"
Option Explicit On
#End Region

Imports GARMETIX.Financeira.Dados

Partial Public Class frmRazaoDespesa
    Inherits SUControls.SUForm

#Region "Variaveis do programa"

    'declaracao dessa variavel de instancia do objeto que fica a logica, inclusive com variaveis de instancia

#End Region

#Region "Propriedades"
#End Region


#Region "Eventos do Form"
    ''' <summary>
    ''' After this runs, glfFiltroTipoRegistro is Nothing, so the option, clear and closed-exercise
    ''' routines that call it must not run on this instance afterwards.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        'finaliza a instancia
        glfFiltroTipoRegistro = Nothing
    End Sub
#End Region
    Private Sub mskCdDespesa_ButtonClick() Handles mskCdDespesa.ButtonClick
        ' The lookup position is the field's own offset plus the form's offset plus fixed amounts,
        ' stored in globals. For example, Top 500 and Me.Top 1000 give 500 + 1000 + 1260 = 2760.
        glbTopCalendario = mskCdDespesa.Top + Me.Top + 1260
        glbLeftCalendario = mskCdDespesa.Left + mskCdDespesa.Width + Me.Left + 100
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' The lookup leaves the chosen code in glbItemSelect, and an empty value means nothing was
        ' picked.
        sugMostraParametroConsultaDespesa(Me, "Todas", "")

        If glbItemSelect <> "" Then
            mskCdDespesa.Text = glbItemSelect
            ' The global is reset so a later lookup does not reuse this code. The TAB then moves
            ' focus out of the field, which raises its Leave event and validates the chosen code.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdDespesa_Leave() Handles mskCdDespesa.Leave

        Dim rst As DAORecordset

        If supValidaCampo(mskCdDespesa) Then
            If supCampoPreenchido(mskCdDespesa) Then

                ' 999999 is the all-expenses value that the clear routine puts in by default, so
                ' no database lookup is done. The secondary-listing box is enabled only when the
                ' system uses secondary expenses.
                If mskCdDespesa.Text = "999999" Then
                    lblProgramaTrabalho.Caption = "Todas"
                    If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                        chkListaDespSecundaria.Enabled = True
                    Else
                        chkListaDespSecundaria.Enabled = False
                        chkListaDespSecundaria.Value = 0
                    End If
                    sbbButtonBar.ButtonEnabled("Imprime") = True
                    chkListaDespSecundaria.Value = 0
                Else
                    ' For a single code the secondary listing does not apply, so the box is
                    ' disabled and unchecked.
                    chkListaDespSecundaria.Enabled = False
                    chkListaDespSecundaria.Value = 0
                    glbSQL = "SELECT * FROM Despesa"
                    ' Val turns the typed text into a number, so "000123" becomes 123 in the SQL.
                    ' When the unit group is not consolidated, the query is also limited to the
                    ' group's unit list.
                    glbSQL = glbSQL & " WHERE cdDespesa = " & Val(mskCdDespesa.Text)
                    If Not glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                        Exit Sub
                    End If

                    ' If the main table has no match, the same number is looked up as a secondary
                    ' expense. A hit there sets locTipoDespesa to 1. That is the only place in
                    ' this form where it is set to 1; otherwise it keeps its earlier value, which
                    ' the clear routine sets to 0.
                    If rst.EOF Then
                        rst.Close()
                        glbSQL = "SELECT * FROM DespesaSecundaria"
                        glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & Val(mskCdDespesa.Text)
                        If Not glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado Then
                            glbSQL = glbSQL & " AND cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                            Exit Sub
                        End If
                        If rst.EOF Then
                            supSMsgBox("M1100 - Despesa não cadastrada!", vbExclamation)
                            rst.Close()
                            supVoltaCampo(mskCdDespesa)
                            Exit Sub
                        Else
                            locTipoDespesa = 1
                        End If
                    End If
                    ' The record's unit code is padded to four digits (7 becomes "0007") and then
                    ' checked against the selected unit group before access is tested.
                    mskcdUG.Text = VBLibrary.VB6Methods.Format6(rst("cdUnidadeGestora").Value, "0000", 0, 0)
                    If Me.glfPesquisaUnidadeGestora.GrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(Me.mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

                        Dim varcdOrgao As Short = rst("cdOrgao").Value
                        Dim varcdUnidade As Short = rst("cdUnidade").Value

                        ' Access is checked on the record's organ and unit pair. On refusal the
                        ' recordset is closed and the expense field is sent back.
                        If Not funVerificaAcessoOrgao(varcdOrgao, varcdUnidade) Then
                            supSMsgBox("M1114 - Usuário sem permissão de acesso à Despesa.", vbExclamation)
                            rst.Close()
                            supVoltaCampo(mskCdDespesa)
                            Exit Sub
                        Else
                            ' An empty description means the nature code has no registered
                            ' category, and the expense is rejected.
                            locAuxcdCatEconomica = fugRetornacdNaturezaDespesa(rst("idNaturezaDespesa").Value)
                            lbldsContaDespesa.Caption = fugRetornadsCatNaturezaDespesa(locAuxcdCatEconomica, "")
                            If lbldsContaDespesa.Caption = "" Then
                                supSMsgBox("M1031 - Natureza da Despesa não cadastrada.", vbExclamation)
                                rst.Close()
                                supVoltaCampo(mskCdDespesa)
                                Exit Sub
                            End If

                            ' funMascaraDespesa fills the glbMascDespesa globals. Their four
                            ' parts, joined with dots, become the work-program caption.
                            If funMascaraDespesa(mskCdDespesa.Text) Then
                                lblProgramaTrabalho.Caption = Trim(glbMascDespesaOU) & "." & Trim(glbMascDespesaFun.Value) & "." & Trim(glbMascDespesaPA.Value) & "." & Trim(glbMascDespesaCat.Value)
                                rst.Close()
                                sbbButtonBar.ButtonEnabled("Imprime") = True
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        If Not fugMostraTelaCalendario(Me, Me.mskdtFinal) Then
            supVoltaCampo(mskdtFinal)
        End If
    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
        If supValidaCampo(Me.mskdtFinal) Then
            ' The start date is checked again here, because locdtInicial may not yet hold a valid
            ' value if the user never left the start field cleanly.
            If Not supValidaData(mskdtInicial, locdtInicial) Then
                supVoltaCampo(mskdtInicial)
            Else
                If Not supValidaData(mskdtFinal, locdtFinal) Then
                    supVoltaCampo(mskdtFinal)
                Else
                    If mskdtFinal.Text <> "" Then
                        ' Both dates must be in the same year as glbDtMovimento.
                        If Year(locdtFinal) <> Year(glbDtMovimento) Then
                            supSMsgBox("M1624 - Data inválida. ", vbExclamation)
                            supVoltaCampo(mskdtFinal)
                            Exit Sub
                        End If
                    End If

                    ' A negative day difference means the end date is before the start date. For
                    ' example, a start on day 10 and an end on day 5 of the same month give -5, so
                    ' the end date is cleared.
                    If VBLibrary.VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        supSMsgBox("M1625 - Data Final inválida. ", vbExclamation)
                        mskdtFinal.Text = ""
                        supVoltaCampo(mskdtFinal)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        If Not fugMostraTelaCalendario(Me, Me.mskdtInicial) Then
            supVoltaCampo(mskdtInicial)
        End If
    End Sub

    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo(Me.mskdtInicial) Then
            If Not supValidaData(mskdtInicial, locdtInicial) Then
                supVoltaCampo(mskdtInicial)
            Else
                If mskdtInicial.Text <> "" Then
                    If Year(locdtInicial) <> Year(glbDtMovimento) Then
                        supSMsgBox("M1624 - Data inválida. ", vbExclamation)
                        supVoltaCampo(mskdtInicial)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub optOpcao_Click(ByRef Index As Short)
        ' Option 3 is checked first, so it wins over option 4, and any other option means all
        ' records. The click passes False as the fifth argument, while the leave handler below
        ' passes True.
        glfFiltroTipoRegistro.sugHabilitaDatas(If(optOpcao(3).Value, enuFiltroTipoRegistro.ITAnoComDataDiferente, If(optOpcao(4).Value, enuFiltroTipoRegistro.ITExercicioEncerrado, enuFiltroTipoRegistro.ITTodosRegistros)), mskdtInicial, mskdtFinal, False, False, Nothing)
    End Sub

    Private Sub optOpcao_Leave(ByRef Index As Short)
        If supValidaCampo(optOpcao(Index)) Then
            glfFiltroTipoRegistro.sugHabilitaDatas(If(optOpcao(3).Value, enuFiltroTipoRegistro.ITAnoComDataDiferente, If(optOpcao(4).Value, enuFiltroTipoRegistro.ITExercicioEncerrado, enuFiltroTipoRegistro.ITTodosRegistros)), mskdtInicial, mskdtFinal, False, True, Nothing)
        End If
    End Sub

#Region "Imprimir - Cronograma Desembolso"
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Pending interface messages are processed before the fields are read.
        Call VBLibrary.VB6Methods.DoEvents6()
        If supCampoPreenchido(mskCdDespesa) Then
            If Not supValidaData(mskdtInicial, locdtInicial) Then
                supVoltaCampo(mskdtInicial)
                Exit Sub
            End If
            If Not supValidaData(mskdtFinal, locdtFinal) Then
                supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
            If Me.mskcdUG.Text = "" Then
                Me.mskcdUG.Text = glbCdUgCriacao
            End If
            ' The period text is the zero-padded day, the month name and the year of the end date.
            ' For example, day 5 becomes "05 de " followed by the month name.
            locExercicio = VBLibrary.VB6Methods.Format6(Day(locdtFinal), "00", 0, 0) & " de " & funMesExtenso(CShort(Month(locdtFinal))) & " de " & (Year(locdtFinal))
            glbFuncao = Me.Caption
            glbServico = "Relatório: código " & Me.mskCdDespesa.Text & ", referente " & locExercicio

            ' Printing goes ahead only if the consultation log entry is written.
            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)
                ' Lançamento numbering is "S" only when the report's first parameter is exactly
                ' "S"; any other value gives "N".
                locidNumeraLancamento = If(ConfiguracaoRelatorio.CodigoItemInformadoParametro1 <> "S", "N", "S")
                sbbButtonBar.ButtonEnabled("Imprime") = False
                Call ImprimeDespesas()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                ' The form is reset after every print, which puts back the defaults, including the
                ' all-expenses code.
                supLimpaForm(Me)
            End If
        End If
    End Sub

    Public Sub ImprimeCabecalhoCronogramaDesembolso()

        ' ImprimeNomeConta is reset to 0 before the movement header and the two section title
        ' lines are printed.
        ImprimeNomeConta = 0
        Call CabecalhoMovimento()
        supMontaLinha(locLinha, "Cronograma de Desembolso", 24, "D", 20)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Mês          Valor", 18, "D", 22)
        supImprimeLinha(locLinha, "")

    End Sub
#End Region

#Region "Limpa"
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' A permission value of 9999 falls back to the creation unit; any other value uses the
        ' user's permitted unit.
        If glbPermissaoUG = 9999 Then
            Me.mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsUGCriacao
        Else
            Me.mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsPermissaoUG
        End If
        glfPesquisaUnidadeGestora.Limpar()
        mskCdDespesa.Text = ""
        locExercicio = ""
        ' The field is first emptied and then filled with the all-expenses code, matching the
        ' "Todas" caption below.
        mskCdDespesa.Text = "999999"
        lblProgramaTrabalho.Caption = "Todas"
        lbldsContaDespesa.Caption = ""
        mskdtInicial.Text = glbDtMovimento
        mskdtFinal.Text = glbDtMovimento
        Me.optOpcao.Item(0).Value = True
        ' This report code is what the print handler passes to the report configuration lookup.
        loccdRelatorio = 48
        locdsTitulo1 = "Razão da Despesa"
        locdsTitulo2 = ""
        locidNumeraLancamento = "N"
        chkListaDespSecundaria.Enabled = True
        chkListaDespSecundaria.Value = 0
        chkListaCronDesembolso.Value = 0
        sbbButtonBar.ButtonEnabled("Imprime") = True
        locTipoDespesa = 0
        locSaldoAnterior = 0
        locSaldoMovimentacao = 0
        ' This must come after mskcdUG is set, because the visibility of the closed-exercise
        ' option depends on that unit code.
        Call subHabilitaOpcaoEncerramento()
        glfFiltroTipoRegistro.sugHabilitaDatas(If(optOpcao(3).Value, enuFiltroTipoRegistro.ITAnoComDataDiferente, If(optOpcao(4).Value, enuFiltroTipoRegistro.ITExercicioEncerrado, enuFiltroTipoRegistro.ITTodosRegistros)), mskdtInicial, mskdtFinal, False, False, Nothing)
        supVoltaCampo(mskcdUG)

    End Sub
#End Region

#Region "Rotinas de apoio"
    Private Sub subWordWrapImprime(ByVal parMargemEsquerda As Short, ByVal parStringImprimir As String)
        ' When a page break has been flagged globally, the local flag is set and the movement
        ' header is printed again before the line.
        If glbSaltouPagina Then
            locSaltouPagina = True
            CabecalhoMovimento()
        End If
        ' The left margin is made of spaces, so a margin of 4 with "abc" prints "    abc".
        Dim wlcLinha As String = VBLibrary.VB6Methods.String6(parMargemEsquerda, " ") & parStringImprimir
        supImprimeLinha(wlcLinha, "")

    End Sub

    Private Sub subHabilitaOpcaoEncerramento()

        ' Option 4 is shown only when the unit's exercise is partly or fully closed. The selection
        ' is then forced back to option 0, so a hidden option cannot stay selected.
        optOpcao(4).Visible = glfFiltroTipoRegistro.fugExercicioEncerradoParcial_ou_Total(CShort(Val(mskcdUG.Text)))

        optOpcao(0).Value = True

    End Sub
#End Region

#Region "Cliques da Button Bar"
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Only the "Configura" event is handled here. Any exception it raises is passed to
            ' sugTrataMensagensSistema instead of reaching the button bar.
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select
        Catch EX As Exception
            sugTrataMensagensSistema(EX)
        End Try
    End Sub
#End Region

    Private Sub glfPesquisaUnidadeGestora_ValidacoesAdicionaisLeaveUnidadeGestora(ByVal sender As Object, ByVal e As UnidadeGestoraCamposEventArgs) Handles glfPesquisaUnidadeGestora.ValidacoesAdicionaisLeaveUnidadeGestora
        ' When the unit field is left, the unit code is copied to a global and the closed-exercise
        ' option is refreshed for the new unit.
        glbcdUGArgumento = e.UnidadeGestora.CdUnidadeGestora
        subHabilitaOpcaoEncerramento()
    End Sub

End Class

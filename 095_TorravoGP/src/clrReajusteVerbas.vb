' Applies a raise to fixed payroll entries (MovimentoFixo rows) for a chosen set of employees, and
' can print a report grouped by lotação level and, optionally, by cargo. The active tab picks the
' method: a fixed value (tab 0), a fixed or variable percentage over verbas listed in a grid (tab
' 1), or a salary-band percentage over verbas in a second grid (tab 2). Form_Load reads company
' and installation data and builds both grids. The "Gera" button then runs cmdGera_Click, which
' validates the input, opens an employee cursor and a lotação cursor sorted the same way, and for
' each employee loads its fixed entries and hands them to ReajustaMovimentofixo. That method
' computes each new value and passes it to TrataAtualizacaoRelatorio to print and write it. Level
' totals live in glfTabNiveis and are rolled up by Analisar_Quebra_De_Nivel as the lotação cursor
' moves forward.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.eSocial.Layouts

Public Class clrReajusteVerbas
    Inherits SUControlador

    ''' <summary>
    ''' Lotação mask used by supEditaMascara to format level names; LeituraOrganograma loads it from
    ''' the main organogram, and cmdGera_Click replaces it with the mask of the selected organogram.
    ''' </summary>
    Dim glfMascara As String = ""
    ''' <summary>
    ''' Company payroll date (Empresa.dtFolha). It is the history date given to
    ''' GeraHistoricoSalarial and the lower bound for MovimentoFuncao.DtInicio.
    ''' </summary>
    Dim glfDtReajuste As String = ""
    ''' <summary>
    ''' Band percentage found by ProcuraPercentualFaixa; 0 means the value fell above every band,
    ''' and the entry is then left untouched.
    ''' </summary>
    Dim glfPercentual As Double
    ''' <summary>
    ''' Passed to supTiraMascara by every Enter handler that strips a field's mask.
    ''' </summary>
    Dim glfRetorno As Short
    ''' <summary>
    ''' Tab index captured when generation starts. The verba grid for tabs 1 and 2 is
    ''' GetGridDataByIndex(glfIndex - 1), so tab 1 maps to the percentage grid and tab 2 to the band
    ''' grid.
    ''' </summary>
    Dim glfIndex As Short
    Dim glfCdcargoAnt As Short
    ''' <summary>
    ''' Matrícula and contract sequence of the last employee printed by ImprimeReajuste. A second
    ''' entry for the same pair prints with the employee columns blank.
    ''' </summary>
    Dim glfMatriculaAnt As Integer
    Dim glfSeqAnt As Short
    ''' <summary>
    ''' Edit state shared by GridToForm, MostraDadosNoGrid and VerificaVerbaInformada. GridToForm
    ''' sets glfAlterou, glfRow (the grid row being edited) and glfCdVerbaSel (its original code).
    ''' MostraDadosNoGrid clears glfAlterou and glfRow when it saves the row.
    ''' </summary>
    Dim glfAlterou As Short
    Dim glfRow As Short
    Dim glfCdVerbaSel As Short
    Dim snpEmpresa As DAORecordset
    Dim snpFuncionario As DAORecordset
    ''' <summary>
    ''' Installation record opened at load and checked for rows again in Form_Unload before it is
    ''' closed.
    ''' </summary>
    Dim snpInstalacaoGeral As DAORecordset
    ''' <summary>
    ''' Lotação cursor ordered by cdLotacao. Its current row decides which level is being totalled,
    ''' which level counts a row in TrataAtualizacaoRelatorio, and what name
    ''' Inicializar_Array_De_Niveis stores.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Fixed entries of the current employee, reopened for every employee inside the generation
    ''' loop and walked by ReajustaMovimentofixo.
    ''' </summary>
    Dim snpMovimentoFixo As DAORecordset
    Dim glfInQuebra As Short
    Dim glfImprimiuTotal As Short
    ''' <summary>
    ''' Object-typed new value and old value of the current entry. ImprimeReajuste and
    ''' TrataAtualizacaoRelatorio read them after ReajustaMovimentofixo sets them.
    ''' </summary>
    Dim glfVlMovimento As Object
    Dim glfVlMovimentoAnt As Object
    Dim glfBaseAtual As Object
    Dim glfBaseAnterior As Object
    Dim glfTotalBaseAtual As Object
    Dim glfTotalBaseAnterior As Object
    ''' <summary>
    ''' Index into glfTabNiveis of the deepest level currently open. ImprimeReajuste adds into this
    ''' slot and the one below it.
    ''' </summary>
    Dim glfIndNivel As Object
    Dim glfCdOrganogramaPrincipal As Short
    ''' <summary>
    ''' Deeper of the totalization level and the page-break level. 0 turns off all lotação grouping,
    ''' the prefix column in the query and the cursor walk.
    ''' </summary>
    Dim glfNivelCabecalho As Short
    ''' <summary>
    ''' Number of leading characters of cdLotacao that identify a lotação at glfNivelCabecalho,
    ''' measured from Monta_Lotacao. Employee and lotação codes are compared on this prefix.
    ''' </summary>
    Dim glfTamanhoMascara As Short
    Dim glfImprimeCabecalho As Short
    Dim glfImprimeTotal As Short
    Dim glfLinhaImpressao As String = ""
    Dim glfESocialHabilitado As Boolean
    ''' <summary>
    ''' Selection criteria filled by frmSeleciona. Generation reads from it the organogram, the
    ''' period, the totalization and page-break levels, the ordering and the cargo-break flags.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Cargo of the last cargo break and the counter printed as its quantity.
    ''' Analisar_Quebra_De_Cargo prints the total only when the counter is above zero and then
    ''' resets it.
    ''' </summary>
    Dim glfCdCargoAnterior As Short
    Dim glfVlrTotalCargo As Double
    ''' <summary>
    ''' Page-break request and cargo-header request. The generation loop reads and clears both
    ''' before printing the next employee.
    ''' </summary>
    Dim glfSaltarDePagina As Short
    Dim glfQuebrouCargo As Short
    ' Grid da folha
    Dim glfVerbasSQL As String = ""
    ''' <summary>
    ''' Percentage from the retiree index for the employee's retirement month.
    ''' BuscaIndiceAposentados sets it and leaves it at 0 when no rate is found.
    ''' </summary>
    Dim glfPcReajusteFixoAposenta As Double
    ''' <summary>
    ''' Base value of the current entry before the raise: vlAnterior, or vlMovimento when
    ''' chkinValorAtual is ticked.
    ''' </summary>
    Dim glfValorMovimento As Double
    ''' <summary>
    ''' Level totals. Slot 0 is the grand total and slots 1..glfNivelCabecalho hold one lotação
    ''' level each.
    ''' </summary>
    Dim glfTabNiveis() As GlbTotais
    ''' <summary>
    ''' Keys of entries updated in this run. Slot 0 is an empty placeholder created by ReDim (0 To
    ''' 0), so readers loop from 1.
    ''' </summary>
    Dim glfIncluidos() As typListaItem
    ''' <summary>
    ''' Backing fields for the lazily created grid data of the percentage and band tabs.
    ''' </summary>
    Dim glfGridPercentual_lazy As clsGridData
    Dim glfGridFaixa_lazy As clsGridData

    Public WithEvents mskdtMinimaAposent As ISUMask
    Public WithEvents mskcdIndiceAposent As ISUMask
    Public WithEvents grdRegistrosFaixa As ISUGrid
    Public WithEvents grdRegistrosPercentual As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskDtInicioValidade As ISUMask
    Public WithEvents mskCdMotivoReajuste As ISUMask
    Public WithEvents txtArredondamento As ISUMask
    Public WithEvents mskCdVerbaValor As ISUMask
    Public WithEvents txtValorDe As ISUMask
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents optDePara As ISUOptionButton
    Public WithEvents txtValor As ISUMask
    Public WithEvents optPercentualFixo As ISUOptionButton
    Public WithEvents txtPcReajusteFixo As ISUMask
    Public WithEvents txtVlLimitePcIntegral As ISUMask
    Public WithEvents txtPercentualIntegral As ISUMask
    Public WithEvents txtPercentualReduzido As ISUMask
    Public WithEvents mskCdVerba_000 As ISUMask
    Public WithEvents mskCdVerba_001 As ISUMask
    Public WithEvents optSimular As ISUOptionButton
    Public WithEvents optAtualizar As ISUOptionButton
    Public WithEvents chkRelatorioAtualizacao As ISUCheckBox
    Public WithEvents picInformacoesGerais As ISUPictureBox
    Public WithEvents picValor As ISUPictureBox
    Public WithEvents picPercentual As ISUPictureBox
    Public WithEvents picFaixa As ISUPictureBox
    Public WithEvents txtValorPara As ISUMask
    Public WithEvents optPercentualVariavel As ISUOptionButton
    Public WithEvents chkinValorAtual As ISUCheckBox
    Public WithEvents optValor As ISUOptionButton

    ''' <summary>
    ''' The form is passed to SUControlador; the control fields below are used only after Form_Load.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Creates the grid data on first access, so callers never receive Nothing. This is why the Is
    ''' Nothing checks in Limpa_form always find an object.
    ''' </summary>
    Private Property glfGridPercentual As clsGridData
        Get
            If glfGridPercentual_lazy Is Nothing Then
                glfGridPercentual_lazy = New clsGridData
            End If
            Return glfGridPercentual_lazy
        End Get
        Set(value As clsGridData)
            glfGridPercentual_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation for the band grid data.
    ''' </summary>
    Private Property glfGridFaixa As clsGridData
        Get
            If glfGridFaixa_lazy Is Nothing Then
                glfGridFaixa_lazy = New clsGridData
            End If
            Return glfGridFaixa_lazy
        End Get
        Set(value As clsGridData)
            glfGridFaixa_lazy = value
        End Set
    End Property

    '---------------------------------------------- ROTINAS GLOBAIS E PRIVADAS ------------------------------------------------
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        If glfCdCargoAnterior <> CargoLido Then
            If glfVlrTotalCargo > 0 Then
                glfQuebrouCargo = True
                Dim lcStr As String = ""
                supImprimeLinha(lcStr, "")
                glfImprimeTotal = False
                lcStr = "                   Total do Cargo "
                supImprimeLinha(lcStr, "<CR>")
                lcStr = String6(61, " ") & "Quantidade ==> " & Format6(glfVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(lcStr, "")
            End If
            ' A page break is wanted when the current lotação level is within the configured
            ' page-break level, or when cargo page breaks are on. It is skipped when a page was
            ' just broken, so two breaks never happen in a row.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                glfSaltarDePagina = True
            End If
            glfCdCargoAnterior = CargoLido
            glfVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps the level stack in step with the lotação cursor, given the level of the row just
    ''' reached. A deeper level opens one slot. A sibling at the same level prints and replaces the
    ''' current slot. A shallower level unwinds every slot from the current one down to it. Each
    ''' closed slot passes its ValAtu and row count to its parent before printing.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)
        Dim lcNivel As Short
        ' Only one slot is opened per call, even when the new level is more than one deeper; the
        ' caller calls this for every lotação row it passes.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then 'Está Entrando em outro nível
            glfIndNivel += 1
            Inicializar_Array_De_Niveis(glfIndNivel, False)
        ElseIf glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
            ' Same level but a different lotação: the current group is finished. Its totals go to
            ' the parent, it is printed, and the slot is refilled from the new row.
            If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                glfTabNiveis(glfIndNivel - 1).ValAtu += glfTabNiveis(glfIndNivel).ValAtu
                glfTabNiveis(glfIndNivel - 1).reglidos += glfTabNiveis(glfIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(glfIndNivel)
                Inicializar_Array_De_Niveis(glfIndNivel, False)
            End If
        Else
            ' Example: glfIndNivel 2 and NivelLido 1. Iteration 2 rolls slot 2 into slot 1, prints
            ' it and blanks it (ZeraNivel True because 2 > 1). Iteration 1 rolls slot 1 into slot
            ' 0, prints it and refills it from the current lotação. The loop ends with lcNivel 0,
            ' so glfIndNivel becomes 1.
            For lcNivel = glfIndNivel To NivelLido Step -1
                If lcNivel > 0 Then
                    'Soma Niveis
                    glfTabNiveis(lcNivel - 1).ValAtu += glfTabNiveis(lcNivel).ValAtu
                    glfTabNiveis(lcNivel - 1).reglidos += glfTabNiveis(lcNivel).reglidos
                    'fim soma niveis
                End If
                ' The slot is printed after its totals are passed to the parent. Slot 0, the grand
                ' total, is printed only when unwinding to level 0.
                Imprimir_Totais_Por_Nivel(lcNivel)
                If lcNivel > NivelLido Then
                    Inicializar_Array_De_Niveis(lcNivel, True)
                Else
                    Inicializar_Array_De_Niveis(lcNivel, False)
                End If
            Next
            ' A For loop leaves its counter one step past the end, here NivelLido - 1. Adding 1
            ' points back at the slot just refilled. Unwinding to 0 gives -1 and then index 0.
            glfIndNivel = IIf(lcNivel >= 0, lcNivel + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the retiree raise rate from table Cotacao for the chosen monthly indicator. The
    ''' month used is the employee's retirement month, raised to the minimum month when it is
    ''' earlier. The rate found is stored in glfPcReajusteFixoAposenta.
    ''' </summary>
    Private Sub BuscaIndiceAposentados(ByVal PData As String)
        Dim lcRetorno As Integer
        Dim lcSnp As DAORecordset = Nothing

        ' Reset first, so a failed or empty lookup means "no retiree rate" for this entry instead
        ' of keeping the previous employee's rate.
        glfPcReajusteFixoAposenta = 0

        ' Months are compared as "yyyy/mm" strings, whose text order matches calendar order.
        ' Example: retirement in month 03 of a year before the minimum month 06 gives PData
        ' "01/06/<minimum year>". Otherwise the day is forced to 01 of the retirement month.
        If Format6(PData, "yyyy/mm", 0, 0) < Format6("01/" & mskdtMinimaAposent.FormattedText, "yyyy/mm", 0, 0) Then
            PData = "01/" & mskdtMinimaAposent.FormattedText
        Else
            PData = "01/" & Format6(PData, "mm/yyyy", 0, 0)
        End If

        ' The stored quotation date is the first day of the month, written in mm/dd/yyyy for the
        ' query.
        lcRetorno = supCreateRecordset("SELECT * 
            FROM Cotacao
            WHERE cdIndicador = " & Val(mskcdIndiceAposent.Text) & "
                AND dtCotacao = '" & Format6(PData, "mm/dd/yyyy", 0, 0) & "'",
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma,
            lcSnp)
        If Not lcRetorno Then Exit Sub

        Try
            If Not lcSnp.EOF Then
                glfPcReajusteFixoAposenta = lcSnp("VlCotacao").Value
            End If
        Finally
            lcSnp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a band-grid row loads that row into the verba field for editing.
    ''' </summary>
    Public Sub grdRegistrosFaixa_DblClick()
        Try
            GridToForm(glfGridFaixa)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid's delete removes the row at the data cursor, which RowChange keeps on the clicked
    ''' row.
    ''' </summary>
    Public Sub grdRegistrosFaixa_RowDelete(Row As Integer)
        Try
            ExcluirLinha(glfGridFaixa)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub grdRegistrosFaixa_RowChange() Handles grdRegistrosFaixa.RowChange
        Try
            ' Keeps the grid data cursor on the visible row, so Delete, GridToForm and
            ' MostraDadosNoGrid act on the row the user selected.
            glfGridFaixa.Dados.Index = grdRegistrosFaixa.RowIndex
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub grdRegistrosPercentual_DblClick()
        Try
            GridToForm(glfGridPercentual)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub grdRegistrosPercentual_RowDelete(Row As Integer)
        Try
            ExcluirLinha(glfGridPercentual)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row under the data cursor, re-sorts by verba code so the list stays ordered, and
    ''' redraws the grid.
    ''' </summary>
    Private Sub ExcluirLinha(parGridData As clsGridData)
        parGridData.Dados.Delete()
        parGridData.Dados.OrderBy("cdVerba")
        parGridData.Atualiza()
    End Sub

    Public Sub grdRegistrosPercentual_RowChange() Handles grdRegistrosPercentual.RowChange
        Try
            glfGridPercentual.Dados.Index = grdRegistrosPercentual.RowIndex
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Custom button-bar events. Errors here are shown as a translated message box instead of going
    ''' to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    cmdGera_Click()
            End Select
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the calendar with the payroll reference date. The modal calendar opens only on
    ''' desktop, placed just below and to the right of the field. Its result is read back from
    ''' glbdtCalendario in either case.
    ''' </summary>
    Public Sub mskDtInicioValidade_ButtonClick()

        Try
            glbdtCalendario = CDate6(glbDtRef)

            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + mskDtInicioValidade.Top + mskDtInicioValidade.Height
                glbLeftCalendario = Form.Left + mskDtInicioValidade.Left + mskDtInicioValidade.Width
                CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            End If

            Me.mskDtInicioValidade.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            supVoltaCampo(Me.mskDtInicioValidade)
            ' Moves focus on after the date is filled in, so the field is left the same way as
            ' after typing.
            SendKeys("{TAB}", False)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same calendar flow for the minimum retirement month, but the result is written as "mmyyyy"
    ''' because this field holds only month and year.
    ''' </summary>
    Public Sub mskdtMinimaAposent_ButtonClick()

        Try
            glbdtCalendario = CDate6(glbDtRef)
            glbTopCalendario = Form.Top + mskdtMinimaAposent.Top + mskdtMinimaAposent.Height
            glbLeftCalendario = Form.Left + mskdtMinimaAposent.Left + mskdtMinimaAposent.Width
            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            Me.mskdtMinimaAposent.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)
            supVoltaCampo(Me.mskdtMinimaAposent)
            SendKeys("{TAB}", False)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup over MotivoEvolucao by filling the shared lookup globals
    ''' first. The chosen code comes back in glbItemSelect, empty when nothing was picked.
    ''' </summary>
    Public Sub mskCdMotivoReajuste_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Motivo Evolução Salarial / Cargo"
            glbNomeTabela = "MotivoEvolucao"
            glbCampo = "[CdMotivo][DsMotivo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdMotivo"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Me.mskCdMotivoReajuste.Text = glbItemSelect
                ' Reads the description so the field shows it, then moves to the rounding field,
                ' the next input in the flow.
                LeituraMotivoReajuste()
                supVoltaCampo(Me.txtArredondamento)
            Else
                supVoltaCampo(Me.mskCdMotivoReajuste)
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup of the economic indicator used for retirees. After a choice, focus moves to its
    ''' paired minimum-date field.
    ''' </summary>
    Public Sub mskcdIndiceAposent_ButtonClick()

        Try
            ConsultaTabela("Indicador Economico Mensal", "")

            If glbItemSelect <> "" Then
                Me.mskcdIndiceAposent.Text = glbItemSelect
                supVoltaCampo(Me.mskdtMinimaAposent)
            Else
                supVoltaCampo(Me.mskcdIndiceAposent)
                Exit Sub
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' 0 selects the percentage grid and any other value the band grid. cmdGera_Click passes tab -
    ''' 1, and the verba handlers pass 0 or 1.
    ''' </summary>
    Private Function GetGridDataByIndex(parIndex As Short) As clsGridData
        If parIndex = 0 Then
            Return glfGridPercentual
        Else
            Return glfGridFaixa
        End If
    End Function

    ''' <summary>
    ''' Lookup for the single verba of the value tab. The code is accepted only if LeituraVerba
    ''' finds a description; otherwise focus returns to the field.
    ''' </summary>
    Public Sub mskCdVerbaValor_ButtonClick()

        Try
            DoEvents6()
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                Me.mskCdVerbaValor.Text = glbItemSelect
                mskCdVerbaValor.Description = LeituraVerba(Me.mskCdVerbaValor.Text)
                If mskCdVerbaValor.Description = "" Then
                    supVoltaCampo(Me.mskCdVerbaValor)
                    Exit Sub
                Else
                    supVoltaCampo(Me.txtValorDe)
                End If
            Else
                supVoltaCampo(Me.mskCdVerbaValor)
                Exit Sub
            End If

        Catch
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole raise. It validates the active tab, builds the employee and lotação cursors,
    ''' and walks the employees inside one transaction, printing and updating their fixed entries.
    ''' After commit it queues eSocial events and clears the form. Any validation failure shows a
    ''' message, puts focus on the missing field and returns before anything is written.
    ''' </summary>
    Private Sub cmdGera_Click()

        ' Starts a fresh list of updated entries. Slot 0 stays unused, so
        ' TrataAtualizacaoRelatorio appends from 1.
        ReDim glfIncluidos(0 To 0)

        glfIndex = picTabs.Tab
        ' Cleared so the first printed entry always shows the employee columns.
        glfMatriculaAnt = 0

        Try
            ' Value tab: a verba is required. De/Para needs a "from" value; the plain mode needs a
            ' non-zero amount, where "0,00" is what the masked field holds for zero.
            If picTabs.Tab = 0 Then
                If Me.mskCdVerbaValor.Text = "" Then
                    supSMsgBox("Falta Informar Código da Verba para Reajuste", vbExclamation)
                    supVoltaCampo(Me.mskCdVerbaValor)
                    Exit Sub
                Else
                    If optDePara.Value Then
                        If Me.txtValorDe.Text = "" Then
                            supSMsgBox("Falta Informar Valor para Reajuste", vbExclamation)
                            supVoltaCampo(Me.txtValorDe)
                            Exit Sub
                        End If
                    Else
                        If Me.txtValor.Text = "" Or Me.txtValor.Text = "0,00" Then
                            supSMsgBox("Falta Informar o Valor para Reajuste", vbExclamation)
                            supVoltaCampo(Me.txtValor)
                            Exit Sub
                        End If
                    End If
                End If
            ElseIf picTabs.Tab = 1 Then
                ' Percentage tab, fixed mode: either a percentage or a retiree indicator is
                ' enough. "0,000000" is the masked empty percentage that the Leave handlers write.
                If optPercentualFixo.Checked Then
                    If (Me.txtPcReajusteFixo.Text = "" Or Me.txtPcReajusteFixo.Text = "0,000000") And Val(mskcdIndiceAposent.Text) = 0 Then
                        supSMsgBox("Falta Informar Percentual/Indicador de Aposentados para Reajuste do Movto Fixo", vbExclamation)
                        supVoltaCampo(Me.txtPcReajusteFixo)
                        Exit Sub
                    End If
                Else
                    ' Variable mode needs all three values: the ceiling for the full rate, the
                    ' full rate and the reduced rate.
                    If Me.txtVlLimitePcIntegral.Text = "" Or Me.txtVlLimitePcIntegral.Text = "0,00" Then
                        supSMsgBox("Falta Informar Valor Limite para Percentual Integral", vbExclamation)
                        supVoltaCampo(Me.txtVlLimitePcIntegral)
                        Exit Sub
                    ElseIf Me.txtPercentualIntegral.Text = "" Or Me.txtPercentualIntegral.Text = "0,000000" Then
                        supSMsgBox("Falta Informar Percentual Integral", vbExclamation)
                        supVoltaCampo(Me.txtPercentualIntegral)
                        Exit Sub
                    ElseIf Me.txtPercentualReduzido.Text = "" Or Me.txtPercentualReduzido.Text = "0,000000" Then
                        supSMsgBox("Falta Informar Percentual Reduzido", vbExclamation)
                        supVoltaCampo(Me.txtPercentualReduzido)
                        Exit Sub
                    End If
                End If
                ' The retiree indicator and the minimum retirement month must be given together:
                ' each is rejected when the other is missing.
                If Val(Me.mskcdIndiceAposent.Text) > 0 Then
                    If Not IsDate6("01/" & mskdtMinimaAposent.FormattedText) Then
                        supSMsgBox("Falta Informar Data Mínima para Aposentadoria", vbExclamation)
                        supVoltaCampo(Me.mskdtMinimaAposent)
                        Exit Sub
                    End If
                Else
                    If IsDate6("01/" & mskdtMinimaAposent.FormattedText) Then
                        supSMsgBox("Falta Informar o Índice para Aposentadoria", vbExclamation)
                        supVoltaCampo(Me.mskcdIndiceAposent)
                        Exit Sub
                    End If
                End If
            End If

            ' Tabs 1 and 2 raise only the verbas in their grid, so an empty grid has nothing to
            ' select.
            If picTabs.Tab = 1 Or picTabs.Tab = 2 Then
                Dim lcGridData As clsGridData = GetGridDataByIndex(CType(glfIndex - 1, Short))
                If lcGridData.Dados.Count = 0 Then
                    supSMsgBox("Falta Informar Verba para Reajuste", vbExclamation)
                    If picTabs.Tab = 1 Then
                        supVoltaCampo(Me.mskCdVerba_000)
                    ElseIf picTabs.Tab = 2 Then
                        supVoltaCampo(Me.mskCdVerba_001)
                    End If
                    Exit Sub
                End If
            End If

            If Not optSimular.Checked And Not optAtualizar.Checked Then
                supSMsgBox("Falta Opção de Simular ou Atualizar", vbExclamation)
                supVoltaCampo(Me.optSimular)
                Exit Sub
            ElseIf optSimular.Checked Then
                ' A simulation writes only simulated columns, so the report is its only visible
                ' result and is required.
                If Not chkRelatorioAtualizacao.Checked Then
                    supSMsgBox("Relatório de Atualização é Obrigatório para Opção de Simulação ", vbExclamation)
                    supVoltaCampo(Me.chkRelatorioAtualizacao)
                    Exit Sub
                End If
            End If

            ' In update mode, when the start date falls in the payroll movement period, a non-zero
            ' VerificaCalculoFechado aborts before any change.
            If optAtualizar.Value Then
                If (VerificaDataMovimentoFolha(Me.mskDtInicioValidade.Text, Me.mskDtInicioValidade.Text)) Then
                    If VerificaCalculoFechado(-1, 9) <> 0 Then Exit Sub
                End If
            End If

            'Inicializa variaveis utilizadas na Impressão
            glfBaseAtual = 0
            glfBaseAnterior = 0
            glfTotalBaseAtual = 0
            glfTotalBaseAnterior = 0
            glfCdcargoAnt = 0
            glfImprimiuTotal = 0

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Mask of the selected organogram, used to format level names; it replaces the mask
            ' read at load.
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Variáveis utilizadas para o cabeçalho do Funcionário
            glfNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            glfTamanhoMascara = 0
            If glfNivelCabecalho > 0 Then
                ' The prefix length comes from the code built for that level by Monta_Lotacao.
                glfTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), glfNivelCabecalho))
            End If

            Dim lcSelecaoAtual As Object = "Funcionario"
            Dim lcSQL As String
            Dim lcStr As String

            'Quando o Mês/Ano da seleção é diferente do Mês/Ano da Data Folha, o processamento utiliza uma tabela de trabalho.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                lcSelecaoAtual = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(lcSelecaoAtual, dadosSelecaoFuncionario, False, False, False)
            End If

            lcSQL = "Select Pessoa.NmFuncionario, funcionario.CdCargo, Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.DtAdmissao, Lotacao.cdLotacao,nrNivelCargo,"
            lcSQL = lcSQL & " Funcionario.tpPagamento, Funcionario.dtAposentadoria, cdFuncaoCargo, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa, Funcionario.cdPessoa "

            ' Adds the lotação prefix as column x. Platform 2 uses substring and the others use
            ' substr.
            If glfNivelCabecalho > 0 Then
                If glbPlataforma = 2 Then
                    lcSQL = lcSQL & ", substring(Lotacao.cdLotacao,1, " & glfTamanhoMascara & ") as x "
                Else
                    lcSQL = lcSQL & ", substr(Lotacao.cdLotacao,1, " & glfTamanhoMascara & ") as x "
                End If
            End If

            lcSQL = lcSQL & " FROM Pessoa, Funcionario, Lotacao"
            lcSQL = lcSQL & " WHERE Funcionario.CdLocal = Lotacao.cdLocal"
            lcSQL = lcSQL & " AND Pessoa.CdPessoa = Funcionario.CdPessoa"
            lcSQL = lcSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' With no fixed percentage but a retiree indicator, only employees with a retirement
            ' date are selected. The test reads only these two fields, not the active tab.
            If (Me.txtPcReajusteFixo.Text = "" Or Me.txtPcReajusteFixo.Text = "0,000000") And Val(mskcdIndiceAposent.Text) > 0 Then
                lcSQL = lcSQL & " AND not(dtAposentadoria is null)"
            End If

            lcSQL = lcSQL & funSQLSelecao(lcSelecaoAtual, dadosSelecaoFuncionario)

            ' Example: a grid with verbas 1003 and 1280 gives " ( 1003,1280)". The comma is
            ' skipped for the row whose index is 1, which is the first row.
            glfVerbasSQL = " ( "
            If picTabs.Tab = 0 Then
                glfVerbasSQL = glfVerbasSQL & Val(mskCdVerbaValor.Text)
            Else
                Dim lcGridData As clsGridData = GetGridDataByIndex(CType(glfIndex - 1, Short))
                lcGridData.Dados.MoveFirst()
                While Not lcGridData.Dados.EOF
                    If lcGridData.Dados.Index <> 1 Then
                        glfVerbasSQL = glfVerbasSQL & ","
                    End If

                    glfVerbasSQL = glfVerbasSQL & Val(lcGridData.Dados.FieldByName("cdVerba").AsString)
                    lcGridData.Dados.MoveNext()
                End While
            End If
            glfVerbasSQL = glfVerbasSQL & ")"

            ' The ordering must match the lotação cursor, which is sorted by cdLotacao and only
            ' moves forward. Cargo goes first or after lotação depending on the sequence chosen,
            ' then name or matrícula/contract depending on inOrdemClass.
            lcSQL = lcSQL & " ORDER BY "
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                lcSQL = lcSQL & "funcionario.CdCargo,"
            End If
            If glfNivelCabecalho > 0 Then
                If glbPlataforma = 2 Then
                    lcSQL = lcSQL & "Lotacao.cdLotacao, substring(Lotacao.cdLotacao,1, " & glfTamanhoMascara & "), "
                Else
                    lcSQL = lcSQL & "Lotacao.cdLotacao, substr(Lotacao.cdLotacao,1, " & glfTamanhoMascara & "), "
                End If
            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                lcSQL = lcSQL & "Funcionario.CdCargo,"
            End If
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                lcSQL = lcSQL & " Pessoa.nmFuncionario"
            Else
                lcSQL = lcSQL & " Funcionario.cdMatricula, Funcionario.sqContrato"
            End If

            If lcSelecaoAtual <> "Funcionario" Then
                ' Rewrites the query to read from the work table instead of Funcionario.
                lcSQL = subTabWorkFuncionarioSubstituicao(lcSelecaoAtual, lcSQL)
            End If

            'Cursor com Funcionários para processamento
            If Not supCreateRecordset(lcSQL,
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma,
                snpFuncionario) Then
                supSMsgBox("Não foi possível executar a seleção", vbExclamation)
                Exit Sub
            End If

            If snpFuncionario.EOF Then
                supSMsgBox("Não existe empregado para esta seleção", vbExclamation)
                Exit Sub
            End If

            ' Lotações of the organogram down to the header level, in code order. Stepping through
            ' them in parallel with the sorted employees drives the level breaks.
            lcSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If glfNivelCabecalho > 0 Then
                lcSQL = lcSQL & " AND Lotacao.nrNivel <= " & glfNivelCabecalho
            End If
            lcSQL = lcSQL & " order by Lotacao.CdLotacao"

            'Cursor com Lotacoes do Organograma (Menor que o Nivel de totalização plano, via query de filtro)
            If Not supCreateRecordset(lcSQL,
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma,
                snpControleQuebra) Then
                Exit Sub
            End If

            If snpControleQuebra.EOF Then
                supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
                supVoltaCampo(Me.mskCdMotivoReajuste)
                Exit Sub
            End If

            'Prepara Saida da impressão
            If chkRelatorioAtualizacao.Checked Then
                ' Report 43 with company name, title and payroll month as its header parameters.
                If Not supInicializaRelatorio(43, "<@" & glbNomeEmpresa & "@><@Classificação@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    supVoltaCampo(Me.mskCdMotivoReajuste)
                    Exit Sub
                End If
            End If

            ' Updates, history generation and calculation deletes for all employees run under this
            ' transaction, committed only after the final totals.
            supBeginTrans()

            Try
                If glfNivelCabecalho > 0 Then
                    ' One slot per level plus slot 0; with no grouping two slots are still made,
                    ' because ImprimeReajuste and the break logic touch slots 0 and 1.
                    Redim6(glfTabNiveis, 0, glfNivelCabecalho)
                Else
                    Redim6(glfTabNiveis, 0, 1)
                End If
                glfTabNiveis(0).Nivel = 0
                glfTabNiveis(0).cdLotacao = ""
                glfTabNiveis(0).nome = "Total Geral"
                glfTabNiveis(0).ValAtu = 0
                glfTabNiveis(0).reglidos = 0
                glfCdCargoAnterior = 0
                glfVlrTotalCargo = 0
                ' Primes the level stack from the first lotação row before any employee is read.
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                End If

                While Not snpFuncionario.EOF

                    ' Loads the employee's entries for the selected verbas that are still valid at
                    ' the first day of the start month, newest start first. The start date is
                    ' re-dated to day 01 and written as mm/dd/yyyy.
                    lcSQL = String.Format("SELECT * 
                        FROM MovimentoFixo 
                        WHERE CdMatricula = {0}
                            AND SqContrato = {1}
                            AND CdVerba in{2}
                            AND dtFinalValidade >= '{3}'
                        ORDER BY DtInicioValidade DESC",
                        snpFuncionario("cdMatricula").Value,
                        snpFuncionario("Sqcontrato").Value,
                        glfVerbasSQL,
                        Format6("01/" & Format6(Me.mskDtInicioValidade.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0))

                    If Not supCreateRecordset(lcSQL,
                        0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma,
                        snpMovimentoFixo) Then
                        Exit Sub
                    End If

                    With snpMovimentoFixo

                        ' An employee with no matching entries is skipped without touching levels,
                        ' cargo or the report.
                        If .EOF Then
                            .Close()
                            snpFuncionario.MoveNext()
                        Else

                            ' With cargo before lotação, each new cargo restarts the lotação
                            ' sequence. The cursor is rewound and the levels are closed down to 1.
                            If glfCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                    snpControleQuebra.MoveFirst()
                                    Analisar_Quebra_De_Nivel(1)
                                End If
                            End If
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                            End If
                            'Procura próxima Lotação que seja pai do Funcionário (no caso /01 /01/ /01 / /01/04/)
                            While Not (Left$(snpControleQuebra("cdLotacao").Value, glfTamanhoMascara) = Left$(snpFuncionario("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0)
                                snpControleQuebra.MoveNext()
                                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            End While

                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                            End If

                            If glfNivelCabecalho > 0 And chkRelatorioAtualizacao.Checked Then
                                If glfSaltarDePagina Then
                                    ' Form feed (character 12) starts a new page. glbSaltouPagina
                                    ' then suppresses a second break and the two blank lines
                                    ' before the header.
                                    lcStr = Chr6(12)
                                    supImprimeLinha(lcStr, "")
                                    glbSaltouPagina = True
                                    glfSaltarDePagina = False
                                    glfImprimeCabecalho = True
                                End If
                            End If

                            ' A cancelled report skips the remaining employees but still closes
                            ' the levels and commits what was already updated.
                            If glbRelatorioCancelado Then GoTo saida_Impressao

                            ' Prints the header block for a new page or group: lotação names, plus
                            ' the cargo name when cargo comes first. If no header is due, the
                            ' cargo name is printed alone after a cargo break.
                            If (glbSaltouPagina Or glfImprimeCabecalho) And chkRelatorioAtualizacao.Checked Then
                                glfImprimeCabecalho = False
                                If glbSaltouPagina = 0 Then
                                    lcStr = ""
                                    supImprimeLinha(lcStr, "")
                                    lcStr = ""
                                    supImprimeLinha(lcStr, "")
                                End If
                                glbSaltouPagina = False
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        ImprimeNomeLotacoes(glfNivelCabecalho)
                                    Else
                                        ImprimeNomeCargo(snpFuncionario("cdCargo").Value, snpFuncionario("dsCargo").Value)
                                        ImprimeNomeLotacoes(glfNivelCabecalho)
                                    End If
                                Else
                                    ImprimeNomeLotacoes(glfNivelCabecalho)
                                End If

                            Else
                                If glfQuebrouCargo Then ImprimeNomeCargo(snpFuncionario("cdCargo").Value, snpFuncionario("dsCargo").Value)
                            End If

                            ' Raises and writes every entry loaded for this employee; the fields
                            ' read there come from the employee and entry cursors at their current
                            ' rows.
                            ReajustaMovimentofixo()

                            ' In update mode within the movement period, the employee's existing
                            ' calculation is deleted so it no longer holds the old values.
                            If optAtualizar.Value Then
                                If (VerificaDataMovimentoFolha(Me.mskDtInicioValidade.Text, Me.mskDtInicioValidade.Text)) Then
                                    DeletaCalculoMatricula(snpFuncionario("cdPessoa").Value, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                                End If
                            End If
                            snpFuncionario.MoveNext()
                        End If
                    End With
                End While

' End of run: closes the open levels, flushes the last cargo with code 0, then unwinds to level 0
' to print the grand total. Without cargo breaks only the grand-total unwind is needed.
saida_Impressao:
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Analisar_Quebra_De_Nivel(1)
                    Analisar_Quebra_De_Cargo(0)
                    Analisar_Quebra_De_Nivel(0)
                Else
                    Analisar_Quebra_De_Nivel(0)
                End If

                supCommitTrans()

            Catch
                ' Undoes every write of this run and rethrows, so the outer handler reports the
                ' error and the Finally still closes the cursors.
                supRollback()
                Throw

            End Try

            ' eSocial events are queued only after commit and only for real updates, never for a
            ' simulation.
            If optAtualizar.Checked Then
                eSocial_EnviaFilaInclusaoVerbaValorFixo(glfIncluidos)
            End If

            If chkRelatorioAtualizacao.Checked Then
                supFinalizaRelatorio(Nothing)
            End If
            Limpa_form()

            If lcSelecaoAtual <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(lcSelecaoAtual)
            End If
        Catch
            supTrataErro(Err, Nothing)

        Finally
            ' Runs after success, validation exits and errors alike, closing the two cursors this
            ' method opened.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If Not snpControleQuebra Is Nothing Then
                snpControleQuebra.Close()
            End If
            If Not snpFuncionario Is Nothing Then
                snpFuncionario.Close()
            End If
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try
            Limpa_form()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which parts of the selection screen are shown, then opens it on the shared criteria
    ''' object so its choices feed the next generation.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads whether eSocial is enabled, loads the company (payroll date and mask) and installation
    ''' data, and builds both verba grids. Tabs and the Gera button stay hidden or disabled while
    ''' the first tab is set up. The start date defaults to the payroll reference date, and function
    ''' selection is turned off for this screen.
    ''' </summary>
    Public Sub Form_Load()

        Try
            glfESocialHabilitado = CBool(funHabilitaeSocial("SEMTAGESOCIAL", False) <> 0)
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            LeituraEmpresa()
            LeituraInstalacaoGeral()
            InicializaGrid(grdRegistrosPercentual, glfGridPercentual)
            InicializaGrid(grdRegistrosFaixa, glfGridFaixa)
            picTabs.Visible = False
            sbbButtonBar.Buttons("Gera").Enabled = False
            picInformacoesGerais.Visible = True
            TrocaTab(picTabs, 0)

            picTabs.Visible = True
            picValor.Visible = True
            picPercentual.Visible = True
            picFaixa.Visible = True
            sbbButtonBar.Buttons("Gera").Enabled = True
            Me.mskDtInicioValidade.Text = glbDtRef
            dadosSelecaoFuncionario.dtAte = glbDtRef
            dadosSelecaoFuncionario.inFuncao = False
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskCdMotivoReajuste)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up a read-only verba grid: no typing or inserting, but rows can be deleted. It has two
    ''' columns, the 4-character verba code and a 50-character description, sorted by code. Rows are
    ''' added only through MostraDadosNoGrid.
    ''' </summary>
    Private Sub InicializaGrid(parGrid As SUGrid, parGridData As clsGridData)
        parGridData.Grid = parGrid
        parGridData.Dados.OrderBy("cdVerba")
        parGridData.PermiteExcluirRegistros = True
        parGridData.PermiteInserirRegistros = False
        parGridData.ExcluirLinhaVaziaAoSair = False
        parGridData.PermiteInserirRegistros = False
        parGridData.Editavel = False
        parGrid.ExitMode = SUGridSelectionExitMode.ExtendLastCell
        parGrid.Editable = False
        parGrid.ExtendLastColumn = True
        parGridData.AdicionaColuna("cdVerba", enuGridColumnType.gcTypeMask, "Verba")
        With parGridData.ColunaPorNome("cdVerba")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.LeftMargin
            .AlinhamentoTitulo = SUGridAlignment.LeftMargin
        End With
        parGridData.AdicionaColuna("dsVerba", enuGridColumnType.gcTypeText, "Descrição")
        With parGridData.ColunaPorNome("dsVerba")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 50
            .Largura = 50
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.LeftMargin
            .AlinhamentoTitulo = SUGridAlignment.LeftMargin
        End With
        parGridData.MontaGrid()
    End Sub

    ''' <summary>
    ''' Warns about missing installation or company data and asks the shell to close with Ctrl+F4.
    ''' Function selection is restored only when both checks pass. The Finally closes the recordsets
    ''' opened at load and during generation.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            If snpInstalacaoGeral.RecordCount = 0 Then
                supSMsgBox("Falta Instalação Geral", vbExclamation)
                SendKeys("^{F4}", False)
                Exit Sub
            End If
            If snpEmpresa.RecordCount = 0 Then
                supSMsgBox("Data da folha não Cadastrada", vbExclamation)
                SendKeys("^{F4}", False)
                Exit Sub
            ElseIf Not IsDate6(snpEmpresa("dtFolha").Value) Then
                supSMsgBox("Data da folha não Cadastrada", vbExclamation)
                SendKeys("^{F4}", False)
                Exit Sub
            End If
            dadosSelecaoFuncionario.inFuncao = -1
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        Finally
            Call snpEmpresa.FecharRecordSet()
            Call snpInstalacaoGeral.FecharRecordSet()
            Call snpMovimentoFixo.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected row into the verba field of its tab and remembers its code and row
    ''' index. It sets glfAlterou so the next confirmation replaces this row instead of adding one.
    ''' The grid stays disabled until MostraDadosNoGrid finishes the edit.
    ''' </summary>
    Private Sub GridToForm(parGridData As clsGridData)
        'Atualiza Grid com o Reg Digitado
        If parGridData.Dados.Count = 0 Then Exit Sub
        If GetIndexByGridData(parGridData) = 0 Then
            mskCdVerba_000.Text = parGridData.Dados.FieldByName("cdVerba").AsString
            mskCdVerba_000.Description = parGridData.Dados.FieldByName("dsVerba").AsString
            glfCdVerbaSel = CShort(mskCdVerba_000.Text)
            supVoltaCampo(mskCdVerba_000)
        Else
            mskCdVerba_001.Text = parGridData.Dados.FieldByName("cdVerba").AsString
            mskCdVerba_001.Description = parGridData.Dados.FieldByName("dsVerba").AsString
            glfCdVerbaSel = CShort(mskCdVerba_001.Text)
            supVoltaCampo(mskCdVerba_001)
        End If

        parGridData.Dados.Index = parGridData.Grid.RowIndex
        glfAlterou = True
        glfRow = parGridData.Dados.Index
        parGridData.Grid.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns 0 only for the percentage grid; anything else counts as the band grid.
    ''' </summary>
    Private Function GetIndexByGridData(parGridData As clsGridData) As Short
        If parGridData Is glfGridPercentual Then
            Return 0
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Prints the "code - description" line of a cargo followed by a blank line, and clears the
    ''' pending cargo-header flag. It does nothing without the report.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        If chkRelatorioAtualizacao.Checked Then
            glbSQL = parCdCargo & " - " & parDsCargo
            supImprimeLinha(glbSQL, "<N>")
            Dim lcStr As String = ""
            supImprimeLinha(lcStr, "")
            glfQuebrouCargo = False
        End If
    End Sub

    ''' <summary>
    ''' Prints the names of levels 1 to parNivel, each indented by as many spaces as its level
    ''' number, then a blank line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim lcNivelLotacao As Short
        Dim lcStr As String

        If chkRelatorioAtualizacao.Checked Then
            For lcNivelLotacao = 1 To parNivel
                glbSQL = String6(glfTabNiveis(lcNivelLotacao).Nivel, " ") & glfTabNiveis(lcNivelLotacao).nome
                supImprimeLinha(glbSQL, "<N>")
            Next
            lcStr = ""
            supImprimeLinha(lcStr, "")
        End If
    End Sub

    ''' <summary>
    ''' Fills report columns 1-15 for one raised entry and prints them. It then adds the old value,
    ''' the new value and the difference into the current level slot and its parent.
    ''' </summary>
    Private Sub ImprimeReajuste()
        Dim lcAvancoBase As Object
        Dim lcNome As String
        Dim lcVerba As VB6FixedString
        lcVerba = New VB6FixedString(10)

        ' A second entry of the same employee and contract blanks the identity columns, so
        ' matrícula, name and cargo appear only on the first line.
        If (snpFuncionario("cdMatricula").Value = glfMatriculaAnt And snpFuncionario("Sqcontrato").Value = glfSeqAnt) Then
            glbColunas(1).dsTexto = " "
            glbColunas(2).dsTexto = " "
            glbColunas(3).dsTexto = " "
            glbColunas(4).dsTexto = " "
            glbColunas(5).dsTexto = " "
            glbColunas(6).dsTexto = " "
            glbColunas(7).dsTexto = " "
            glbColunas(8).dsTexto = " "
        Else
            glfMatriculaAnt = snpFuncionario("cdMatricula").Value
            glfSeqAnt = snpFuncionario("Sqcontrato").Value
            glbColunas(1).dsTexto = snpFuncionario("cdMatricula").Value
            glbColunas(2).dsTexto = " "
            glbColunas(3).dsTexto = snpFuncionario("Sqcontrato").Value
            glbColunas(4).dsTexto = " "
            glbColunas(5).dsTexto = snpFuncionario("nmFuncionario").Value
            glbColunas(6).dsTexto = " "
            lcNome = LeituraCargo(snpFuncionario("cdCargo").Value)
            glbColunas(7).dsTexto = Format6(Format6(snpFuncionario("cdCargo").Value, "@@@", 0, 0), "!!!", 0, 0) & "-" & lcNome
            glbColunas(8).dsTexto = " "
        End If

        lcVerba.Value = LeituraVerbaImp(snpMovimentoFixo("cdVerba").Value)
        glbColunas(9).dsTexto = Format6(Format6(snpMovimentoFixo("cdVerba").Value, "@@@@", 0, 0), "!!!!", 0, 0) & "-" & lcVerba.Value
        glbColunas(10).dsTexto = " "
        glbColunas(11).dsTexto = Format6(glfVlMovimentoAnt, "###,###,##0.00", 0, 0)
        glbColunas(12).dsTexto = " "
        glbColunas(13).dsTexto = Format6(glfVlMovimento, "###,###,##0.00", 0, 0)
        glbColunas(14).dsTexto = " "
        ' Difference between new and old value. Example: old 1000.00 and new 1050.00 print 50.00
        ' in column 15.
        lcAvancoBase = glfVlMovimento - glfVlMovimentoAnt
        glbColunas(15).dsTexto = Format6(lcAvancoBase, "###,###,##0.00", 0, 0)
        supMontaImprimeLinhaDetalhe()
        'Soma Totais do Funcionario
        glfTotalBaseAnterior += glfVlMovimentoAnt
        glfTotalBaseAtual += glfVlMovimento
        'Soma Niveis
        glfTabNiveis(glfIndNivel).valor1 += glfVlMovimentoAnt
        glfTabNiveis(glfIndNivel).valor2 += glfVlMovimento
        glfTabNiveis(glfIndNivel).valor3 += lcAvancoBase
        glfTabNiveis(glfIndNivel - 1).valor1 += glfVlMovimentoAnt
        glfTabNiveis(glfIndNivel - 1).valor2 += glfVlMovimento
        glfTabNiveis(glfIndNivel - 1).valor3 += lcAvancoBase

    End Sub

    ''' <summary>
    ''' Prints one level's totals: old value, new value and difference, placed 14 wide at columns
    ''' 71, 87 and 102, then the employee count. It runs only with the report on, for levels within
    ''' the totalization level that counted at least one row. A page break is requested when the
    ''' current lotação is within the page-break level.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)

        If chkRelatorioAtualizacao.Checked Then
            If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
                If glfTabNiveis(Nivel).reglidos Then
                    If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                        If Not glbSaltouPagina Then glfSaltarDePagina = True
                    End If
                    glfImprimeCabecalho = True
                    ' Adds the blank separator line once after a cargo total, then clears the
                    ' flag.
                    If glfImprimeTotal Then
                        Dim lcStr As String = ""
                        supImprimeLinha(lcStr, "")
                        glfImprimeTotal = False
                    End If
                    glfLinhaImpressao = Space(132)
                    Dim lcStr2 As String = "Total " & glfTabNiveis(Nivel).nome
                    supImprimeLinha(lcStr2, "<CR>")
                    supMontaLinha(glfLinhaImpressao, Format6(glfTabNiveis(Nivel).valor1, "###,###,##0.00", 0, 0), 14, "D", 71)
                    supMontaLinha(glfLinhaImpressao, Format6(glfTabNiveis(Nivel).valor2, "###,###,##0.00", 0, 0), 14, "D", 87)
                    supMontaLinha(glfLinhaImpressao, Format6(glfTabNiveis(Nivel).valor3, "###,###,##0.00", 0, 0), 14, "D", 102)
                    supImprimeLinha(glfLinhaImpressao, "")
                    lcStr2 = String6(61, " ") & "Quantidade de Funcionarios: " & Format6(glfTabNiveis(Nivel).reglidos, "@@@@", 0, 0)
                    supImprimeLinha(lcStr2, "")
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resets a level slot. ZeraNivel empties it (level, code and name) for a level that is closed
    ''' and not reopened. Otherwise it takes the current lotação row, naming it "&lt;masked
    ''' code&gt;-&lt;lotação name&gt;". The accumulators are zeroed in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Boolean)

        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        glfTabNiveis(Nivel).valor1 = 0
        glfTabNiveis(Nivel).valor2 = 0
        glfTabNiveis(Nivel).valor3 = 0
        glfTabNiveis(Nivel).reglidos = 0
    End Sub

    ''' <summary>
    ''' Returns the cargo description, or "" when the query fails or the cargo does not exist.
    ''' </summary>
    Private Function LeituraCargo(ByVal pCargo As Short) As String

        Dim lcRetorno As Integer
        Dim lcSnp As DAORecordset = Nothing

        lcRetorno = supCreateRecordset("SELECT * FROM Cargo WHERE cdCargo = " & pCargo,
                                       0,
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma,
                                       lcSnp)

        If Not lcRetorno Then Return ""

        Try
            If Not lcSnp.EOF Then
                Return lcSnp("dsCargo").Value
            End If
        Finally
            lcSnp.Close()
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Loads the company row, kept open until unload. A missing row or an invalid payroll date
    ''' sends Ctrl+F4 to close the screen. Otherwise it stores the payroll date and main organogram
    ''' and reads that organogram's mask.
    ''' </summary>
    Private Sub LeituraEmpresa()
        Dim lcRetorno As Integer
        lcRetorno = supCreateRecordset("SELECT * FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEmpresa)

        If Not lcRetorno Then
            SendKeys("^{F4}", False)
        End If
        If Not snpEmpresa.EOF Then
            If Not IsDate6(snpEmpresa("dtFolha").Value) Then
                SendKeys("^{F4}", False)
            Else
                glfDtReajuste = snpEmpresa("dtFolha").Value
                glfCdOrganogramaPrincipal = snpEmpresa("cdOrganograma").Value
                LeituraOrganograma()
            End If
        Else
            SendKeys("^{F4}", False)
        End If
    End Sub

    ''' <summary>
    ''' Loads the installation row, kept open until unload; a missing row sends Ctrl+F4.
    ''' </summary>
    Private Sub LeituraInstalacaoGeral()

        Dim lcRetorno As Integer
        lcRetorno = supCreateRecordset("Select * from InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoGeral)
        If Not lcRetorno Then
            SendKeys("^{F4}", False)
        End If
        If Not snpInstalacaoGeral.EOF Then
            'Carrega Informações
            glfInQuebra = snpInstalacaoGeral("InQuebraGeral").Value
        Else
            SendKeys("^{F4}", False)
        End If
    End Sub

    ''' <summary>
    ''' Clears the description first, so it stays "" when the query fails or the motivo is missing;
    ''' callers test that empty description. It reads from glbDatabase, not the company database.
    ''' </summary>
    Private Sub LeituraMotivoReajuste()

        Dim lcRetorno As Integer
        Dim lcSnp As DAORecordset = Nothing
        Me.mskCdMotivoReajuste.Description = ""

        lcRetorno = supCreateRecordset("SELECT * FROM MotivoEvolucao where cdMotivo = " & Val(Me.mskCdMotivoReajuste.Text),
                                       0,
                                       glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma,
                                       lcSnp)
        If Not lcRetorno Then Exit Sub

        Try
            If Not lcSnp.EOF Then
                Me.mskCdMotivoReajuste.Description = lcSnp("DsMotivo").Value
            End If
        Finally
            lcSnp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the lotação mask of the main organogram into glfMascara and leaves it unchanged when
    ''' not found.
    ''' </summary>
    Private Sub LeituraOrganograma()

        Dim lcRetorno As Integer
        Dim lcSnp As DAORecordset = Nothing

        lcRetorno = supCreateRecordset("SELECT * FROM Organograma where cdOrganograma = " & glfCdOrganogramaPrincipal,
                                       0,
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma,
                                       lcSnp)
        If Not lcRetorno Then Exit Sub

        Try
            If Not lcSnp.EOF Then
                glfMascara = lcSnp("dsMascara").Value
            End If
        Finally
            lcSnp.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the verba description. A failed query returns "" silently. A missing verba shows
    ''' "Verba não cadastrada" and returns "". Callers treat "" as a rejected code.
    ''' </summary>
    Private Function LeituraVerba(ByVal PVerba As Short) As String
        Dim lcRetorno As Integer
        Dim pDsVerba As String
        Dim lcSnp As DAORecordset = Nothing
        lcRetorno = supCreateRecordset("Select DsVerba, TpReferencia from Verba where cdVerba = " & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcSnp)
        If Not lcRetorno Then
            pDsVerba = ""
        Else
            Try
                If Not lcSnp.EOF Then
                    ' Returning from inside Try still runs the Finally, so the recordset is closed
                    ' before the description is handed back.
                    Return lcSnp("DsVerba").Value
                End If
            Finally
                lcSnp.Close()
            End Try
            supSMsgBox("Verba não cadastrada", vbExclamation)
            pDsVerba = ""
        End If

        Return pDsVerba

    End Function

    ''' <summary>
    ''' Returns the abbreviated verba name for the report, or Nothing when the query fails or the
    ''' verba is missing.
    ''' </summary>
    Private Function LeituraVerbaImp(ByVal PVerba As Short) As String
        Dim pDSAbreviada As String = Nothing
        Dim lcRetorno As Integer
        Dim lcSnp As DAORecordset = Nothing
        lcRetorno = supCreateRecordset("Select DsAbreviada from Verba where cdVerba = " & Val(PVerba), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcSnp)
        ' The double negation only tests that lcRetorno is non-zero.
        If Not CBool(Not lcRetorno) Then
            Try
                If Not lcSnp.EOF Then
                    pDSAbreviada = lcSnp("DsAbreviada").Value
                End If
            Finally
                lcSnp.Close()
            End Try
        End If

        Return pDSAbreviada

    End Function

    ''' <summary>
    ''' Resets every input to its default: fixed-percentage mode, empty values, and both verba grids
    ''' emptied and redrawn. It then returns focus to the motivo field, the first field of the flow.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            Me.mskCdMotivoReajuste.Clear()
            txtArredondamento.Clear()
            mskCdVerbaValor.Clear()
            txtValorDe.Clear()
            txtValorPara.Clear()
            txtValor.Clear()
            optPercentualFixo.Value = True
            optPercentualVariavel.Value = False
            txtPcReajusteFixo.Clear()
            txtVlLimitePcIntegral.Clear()
            txtPercentualIntegral.Clear()
            txtPercentualReduzido.Clear()
            mskcdIndiceAposent.Clear()
            mskdtMinimaAposent.Clear()
            Me.chkinValorAtual.Checked = False
            If Not glfGridPercentual Is Nothing Then
                glfGridPercentual.Dados.DeleteAll()
                glfGridPercentual.Atualiza()
            End If
            If Not glfGridFaixa Is Nothing Then
                glfGridFaixa.Dados.DeleteAll()
                glfGridFaixa.Atualiza()
            End If
            supVoltaCampo(mskCdMotivoReajuste)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the verba typed in the active tab's field into its grid. When a row is being edited
    ''' (glfAlterou), an unchanged code or a single-row grid updates that row in place; a changed
    ''' code deletes the row and inserts a new one. Otherwise a new row is inserted. The grid is
    ''' then re-sorted by code. Example: editing code 10 and retyping 10 updates in place; typing 20
    ''' replaces the row.
    ''' </summary>
    Private Sub MostraDadosNoGrid(parGridData As clsGridData)
        'Atualiza Grid com o Reg Digitado
        Dim cdVerba As Integer
        Dim dsVerba As String
        If GetIndexByGridData(parGridData) = 0 Then
            cdVerba = Val(mskCdVerba_000.Text)
            dsVerba = mskCdVerba_000.Description
            mskCdVerba_000.Clear()
            supVoltaCampo(mskCdVerba_000)
        Else
            cdVerba = Val(mskCdVerba_001.Text)
            dsVerba = mskCdVerba_001.Description
            mskCdVerba_001.Clear()
            supVoltaCampo(mskCdVerba_001)
        End If
        ' Re-enables the grid that GridToForm disabled while the edit was open.
        parGridData.Grid.Enabled = True
        If glfAlterou Then
            glfAlterou = False
            glfRow = 0
            If cdVerba = glfCdVerbaSel Or parGridData.Dados.Count = 1 Then
                parGridData.Dados.FieldByName("cdVerba").AsInteger = cdVerba
                parGridData.Dados.FieldByName("dsVerba").AsString = dsVerba
            Else
                parGridData.Dados.Delete()
                parGridData.Dados.Insert()
                parGridData.Dados.FieldByName("cdVerba").AsInteger = cdVerba
                parGridData.Dados.FieldByName("dsVerba").AsString = dsVerba
            End If
        Else
            parGridData.Dados.Insert()
            parGridData.Dados.FieldByName("cdVerba").AsInteger = cdVerba
            parGridData.Dados.FieldByName("dsVerba").AsString = dsVerba
        End If
        parGridData.Dados.OrderBy("cdVerba")
        parGridData.Atualiza()
    End Sub

    ''' <summary>
    ''' A typed indicator must exist in IndicadorEconomico with type "M"; blank or 0 is accepted,
    ''' meaning no retiree index.
    ''' </summary>
    Public Sub mskcdIndiceAposent_Leave()
        Try
            If Not supValidaCampo(mskcdIndiceAposent) Then Exit Sub
            If Val(mskcdIndiceAposent.Text) = 0 Then Exit Sub

            glbParametro = BuscaDescricao("IndicadorEconomico", mskcdIndiceAposent.Text, "CdIndicador", "TpIndicador", "")

            If glbParametro = "" Then
                supSMsgBox("Indicador Econômico não Cadastrado", vbExclamation)
                supVoltaCampo(Me.mskcdIndiceAposent)
            Else
                If glbParametro <> "M" Then
                    supSMsgBox("Indicador Econômico deve ser Mensal", vbExclamation)
                    supVoltaCampo(Me.mskcdIndiceAposent)
                End If
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects 0 or blank, then requires that a description can be read, so only existing motivos
    ''' remain in the field.
    ''' </summary>
    Public Sub mskCdMotivoReajuste_Leave()

        Try
            If Not supValidaCampo(mskCdMotivoReajuste) Then Exit Sub
            If Val(mskCdMotivoReajuste.Text) = 0 Then
                supSMsgBox("Motivo do Reajuste não cadastrado", vbExclamation)
                supVoltaCampo(Me.mskCdMotivoReajuste)
                Exit Sub
            End If

            If Me.mskCdMotivoReajuste.Text <> "" And Val(mskCdMotivoReajuste.Text) <> 0 Then
                LeituraMotivoReajuste()
                If Me.mskCdMotivoReajuste.Description = "" Then
                    supSMsgBox("Motivo do Reajuste não cadastrado", vbExclamation)
                    supVoltaCampo(Me.mskCdMotivoReajuste)
                End If
            Else
                Me.mskCdMotivoReajuste.Description = ""
                Me.mskCdMotivoReajuste.Text = "0"
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A non-zero verba must have a description; an empty field or 0 passes untouched.
    ''' </summary>
    Public Sub mskCdVerbaValor_Leave()

        Try
            If Not supValidaCampo(mskCdVerbaValor) Then Exit Sub
            If Not Me.mskCdVerbaValor.Text = "" Then
                If Val(mskCdVerbaValor.Text) <> 0 Then
                    mskCdVerbaValor.Description = LeituraVerba(Me.mskCdVerbaValor.Text)
                    If mskCdVerbaValor.Description = "" Then
                        supVoltaCampo(Me.mskCdVerbaValor)
                        Exit Sub
                    End If
                End If
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty start date defaults to the payroll reference date when the field is entered.
    ''' </summary>
    Public Sub mskDtInicioValidade_Enter()

        Try
            If Me.mskDtInicioValidade.Text = "" Then Me.mskDtInicioValidade.Text = glbDtRef
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only non-empty text is checked, and it must parse as a date.
    ''' </summary>
    Public Sub mskDtInicioValidade_Leave()
        'DATAS VALIDAS
        Try

            If Not supValidaCampo(Me.mskDtInicioValidade) Then Exit Sub
            If (Me.mskDtInicioValidade.Text <> "") Then
                'Datas e Horas ANTES de Leaves:
                If Not IsDate6(Me.mskDtInicioValidade.Text) Then
                    supSMsgBox("Data de início inválida!", vbExclamation)
                    supVoltaCampo(Me.mskDtInicioValidade)
                End If
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty minimum month defaults to the payroll reference date when the field is entered.
    ''' </summary>
    Public Sub mskdtMinimaAposent_Enter()

        Try
            If Me.mskdtMinimaAposent.Text = "" Then Me.mskdtMinimaAposent.Text = glbDtRef
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The minimum retirement month must parse once day 01 is added, and cannot be after the
    ''' payroll month. Months are compared as "yyyy/mm" text.
    ''' </summary>
    Public Sub mskdtMinimaAposent_Leave()

        Try
            If Not supValidaCampo(Me.mskDtInicioValidade) Then Exit Sub

            If Me.mskdtMinimaAposent.Text = "" Then Exit Sub
            If (Me.mskdtMinimaAposent.Text <> "") Then
                'Datas e Horas ANTES de Leaves:
                If Not IsDate6("01/" & mskdtMinimaAposent.FormattedText) Then
                    supSMsgBox("Data inválida!", vbExclamation)
                    supVoltaCampo(Me.mskdtMinimaAposent)
                    Exit Sub
                End If
            End If

            If Format6(mskdtMinimaAposent.FormattedText, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                supSMsgBox("Data maior que Data Folha!", vbExclamation)
                supVoltaCampo(Me.mskdtMinimaAposent)
                Exit Sub
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' De/Para mode enables the from/to pair and clears the single amount; the other state does the
    ''' opposite. optValor_Click mirrors this.
    ''' </summary>
    Public Sub optDePara_Click()

        Try
            If optDePara.Value = True Then
                Me.txtValorDe.Enabled = True
                Me.txtValorPara.Enabled = True
                Me.txtValor.Enabled = False
                txtValor.Clear()
            Else
                Me.txtValorDe.Enabled = False
                Me.txtValorPara.Enabled = False
                txtValorDe.Clear()
                txtValorPara.Clear()
                Me.txtValor.Enabled = True
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving fixed mode clears the variable-mode values, so cmdGera_Click and
    ''' ReajustaMovimentofixo never mix the two modes.
    ''' </summary>
    Public Sub optPercentualFixo_Leave()

        Try
            If Not supValidaCampo(Me.optPercentualFixo) Then Exit Sub
            txtVlLimitePcIntegral.Clear()
            txtPercentualIntegral.Clear()
            txtPercentualReduzido.Clear()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving variable mode clears the fixed percentage.
    ''' </summary>
    Public Sub optPercentualVariavel_Leave()

        Try
            If Not supValidaCampo(Me.optPercentualVariavel) Then Exit Sub
            txtPcReajusteFixo.Clear()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optValor_Click()

        Try
            If optValor.Value Then
                txtValorDe.Enabled = False
                txtValorPara.Enabled = False
                txtValor.Enabled = True
                txtValorDe.Clear()
                txtValorPara.Clear()
            Else
                txtValorDe.Enabled = True
                txtValorPara.Enabled = True
                txtValor.Enabled = False
                txtValor.Clear()
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picTabs_Click(ByRef PreviousTab As Short)

        Try
            ' Puts focus on the first input of the tab just opened: the value verba, the selected
            ' percentage option, or the band verba.
            Select Case picTabs.Tab + 1

                Case 1 'Valor
                    supVoltaCampo(mskCdVerbaValor)
                Case 2 'Percentual
                    If Me.optPercentualVariavel.Value Then
                        supVoltaCampo(Me.optPercentualVariavel)
                    Else
                        supVoltaCampo(Me.optPercentualFixo)
                    End If
                Case 3 'Faixa
                    supVoltaCampo(mskCdVerba_001)
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the band percentage for glfValorMovimento. It takes the first FaixaReajusteSalarial
    ''' row, in the order the query returns them, whose vlFaixaSalarial is not below the value.
    ''' Example: rows 1000 at 10% and 3000 at 5%, and value 2500, give 5%. A value above every
    ''' ceiling leaves 0.
    ''' </summary>
    Private Sub ProcuraPercentualFaixa()
        Dim lcRetorno As Integer
        Dim lcSnp As DAORecordset = Nothing
        glfPercentual = 0
        lcRetorno = supCreateRecordset("Select * from FaixaReajusteSalarial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcSnp)
        If Not lcRetorno Then Exit Sub
        While Not lcSnp.EOF
            If glfValorMovimento <= lcSnp("vlFaixaSalarial").Value Then
                glfPercentual = lcSnp("PcReajusteFaixa").Value
                Exit While
            End If
            lcSnp.MoveNext()
        End While
        lcSnp.Close()
    End Sub

    ''' <summary>
    ''' Prints a total line for one level, naming it by the text after the first "-" and formatting
    ''' old, new and difference with two decimals. It adds a blank line before the first such total.
    ''' </summary>
    Private Sub Quebrar_nivel_primario(Nivel As Short)
        Dim lcVlAvanco As Double
        Dim lcStr As String

        If chkRelatorioAtualizacao.Checked Then
            lcStr = "                        " & "Total "
            lcStr = lcStr & Mid$(glfTabNiveis(Nivel).nome, InStr(glfTabNiveis(Nivel).nome, "-") + 1, Len6(glfTabNiveis(Nivel).nome) - InStr(glfTabNiveis(Nivel).nome, "-"))

            If glfImprimiuTotal = 0 Then
                Dim lcStr2 As String = ""
                supImprimeLinha(lcStr2, "")
            End If

            supImprimeLinha(lcStr, "<N><CR>")

            glbColunas(11).dsTexto = Format6(glfTabNiveis(Nivel).ValAnt, "0.00", 0, 0)
            glbColunas(13).dsTexto = Format6(glfTabNiveis(Nivel).ValAtu, "0.00", 0, 0)
            lcVlAvanco = glfTabNiveis(Nivel).ValAtu - glfTabNiveis(Nivel).ValAnt
            glbColunas(15).dsTexto = Format6(lcVlAvanco, "0.00", 0, 0)
            glfImprimiuTotal = True
            supMontaImprimeLinhaDetalhe()
        End If
    End Sub

    ''' <summary>
    ''' Walks the employee's loaded entries, computes each new value into glfVlMovimento by the
    ''' active tab and mode, and sends it to TrataAtualizacaoRelatorio. Entries that do not qualify
    ''' are skipped and not written.
    ''' </summary>
    Private Sub ReajustaMovimentofixo()
        While Not snpMovimentoFixo.EOF
            ' The base is vlAnterior by default, or the current vlMovimento when the "current
            ' value" box is ticked; it is also kept as the old value.
            glfValorMovimento = snpMovimentoFixo("vlAnterior").Value
            glfVlMovimentoAnt = snpMovimentoFixo("vlAnterior").Value
            If chkinValorAtual.Checked Then
                glfValorMovimento = snpMovimentoFixo("vlMovimento").Value
                glfVlMovimentoAnt = snpMovimentoFixo("vlMovimento").Value
            End If

            If picTabs.Tab = 0 Then 'Valor
                ' De/Para replaces only entries whose base equals the "from" value exactly. Plain
                ' mode adds the amount to every entry; with Option Strict Off the field text is
                ' converted to a number for the addition.
                If optDePara.Value Then
                    If glfValorMovimento = CDec(txtValorDe.Text) Then
                        glfVlMovimento = Me.txtValorPara.Text
                        TrataAtualizacaoRelatorio(glfIndex)
                    End If
                Else
                    glfVlMovimento = glfValorMovimento + Me.txtValor.Text
                    TrataAtualizacaoRelatorio(glfIndex)
                End If
            Else
                ' Percentage and band raises apply only to positive bases.
                If glfValorMovimento > 0.0 Then
                    If picTabs.Tab = 2 Then 'Faixa
                        ProcuraPercentualFaixa()
                        If glfPercentual Then
                            glfVlMovimento = glfValorMovimento + glfValorMovimento * glfPercentual / 100
                            TrataAtualizacaoRelatorio(glfIndex)
                        End If
                    ElseIf optPercentualFixo.Value Then
                        ' Retirees with an indicator use the index rate for their retirement
                        ' month. Example: base 1000 and a rate of 4.5 give 1045. A missing rate
                        ' leaves the value unchanged, but the entry is still written.
                        If Val(Me.mskcdIndiceAposent.Text) > 0 And IsDate6(snpFuncionario("dtAposentadoria").Value) Then
                            BuscaIndiceAposentados(snpFuncionario("dtAposentadoria").Value)
                            If glfPcReajusteFixoAposenta > 0 Then
                                glfVlMovimento = glfValorMovimento + glfValorMovimento * glfPcReajusteFixoAposenta / 100
                            Else
                                glfVlMovimento = glfValorMovimento
                            End If
                        ElseIf Me.txtPcReajusteFixo.Text <> "0,000000" And Me.txtPcReajusteFixo.Text <> "" Then
                            glfVlMovimento = glfValorMovimento + glfValorMovimento * Me.txtPcReajusteFixo.Text / 100
                        Else
                            glfVlMovimento = glfValorMovimento
                        End If
                        TrataAtualizacaoRelatorio(glfIndex)
                    ElseIf optPercentualVariavel.Value Then

                        ' Variable mode, above the ceiling: the part up to the ceiling gets the
                        ' full rate and the excess gets the reduced rate. Example: ceiling 2000,
                        ' rates 10% and 5%, and base 3000 give 2200 + 1050 = 3250. A base of 1500
                        ' gets only the full rate: 1650.
                        If glfValorMovimento > CDec(Me.txtVlLimitePcIntegral.Text) Then
                            Dim lcValor1 As Double
                            Dim lcValor2 As Double

                            lcValor1 = Me.txtVlLimitePcIntegral.Text
                            lcValor2 = glfValorMovimento - Me.txtVlLimitePcIntegral.Text
                            lcValor1 = lcValor1 + lcValor1 * Me.txtPercentualIntegral.Text / 100
                            lcValor2 = lcValor2 + lcValor2 * Me.txtPercentualReduzido.Text / 100
                            glfVlMovimento = lcValor1 + lcValor2

                            TrataAtualizacaoRelatorio(glfIndex)
                        Else
                            glfVlMovimento = glfValorMovimento + glfValorMovimento * Me.txtPercentualIntegral.Text / 100
                            TrataAtualizacaoRelatorio(glfIndex)
                        End If
                    End If
                End If
            End If

            snpMovimentoFixo.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Finishes one raised entry. It rounds the value, prints it, counts it in the current
    ''' lotação's level, and writes it back to MovimentoFixo. On success it records the key, deletes
    ''' the stored filter result and, for verbas 1280 and 1003, generates salary history.
    ''' </summary>
    Private Sub TrataAtualizacaoRelatorio(PIndex As Short)
        Dim lcRetorno As Integer
        Dim lcUpdate As String

        'Valores arredondados
        glfVlMovimento += Arredondamento(CDbl(glfVlMovimento), CDbl(txtArredondamento.Text))

        glfVlMovimento = funFormataValor(glfVlMovimento, 2)

        If chkRelatorioAtualizacao.Checked Then
            ImprimeReajuste()
        End If

        ' The row is counted in the slot matching the level of the current lotação row, which
        ' Imprimir_Totais_Por_Nivel later needs to be non-zero.
        glfTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1

        lcUpdate = "UPDATE MovimentoFixo SET "

        ' Update mode writes the new value and start date. vlAnterior is set to the new value when
        ' the old or new value is zero, or to the old value when the current value was the base.
        ' Simulation writes only the simulated value and date.
        If optAtualizar.Checked Then
            lcUpdate = lcUpdate & "vlMovimento = " & supConverteNumeroFormatoAmericano(glfVlMovimento)
            lcUpdate = lcUpdate & ", DtInicioValidade = #" & Format6(Me.mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"

            If glfVlMovimentoAnt = 0 Or glfVlMovimento = 0 Then
                lcUpdate = lcUpdate & ", vlAnterior =" & supConverteNumeroFormatoAmericano(glfVlMovimento)
            ElseIf chkinValorAtual.Checked Then
                lcUpdate = lcUpdate & ", vlAnterior =" & supConverteNumeroFormatoAmericano(glfVlMovimentoAnt)
            End If
        Else
            lcUpdate = lcUpdate & "vlSimulado = " & supConverteNumeroFormatoAmericano(glfVlMovimento)
            lcUpdate = lcUpdate & ", dtInicioSimulado = #" & Format6(Me.mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' The entry is identified by matrícula, contract, verba, calculation type and movement
        ' start date, all taken from the current entry row.
        lcUpdate = lcUpdate & " WHERE "
        lcUpdate = lcUpdate & "CdMatricula = " & snpMovimentoFixo("cdMatricula").Value
        lcUpdate = lcUpdate & " AND SqContrato = " & snpMovimentoFixo("Sqcontrato").Value
        lcUpdate = lcUpdate & " AND CdVerba = " & snpMovimentoFixo("cdVerba").Value
        lcUpdate = lcUpdate & " AND TpCalculo = " & snpMovimentoFixo("tpCalculo").Value
        lcUpdate = lcUpdate & " AND DtInicioMovto =#" & Format6(snpMovimentoFixo("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "#"

        lcRetorno = supCreateRecordset(lcUpdate,
                                       0,
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        If lcRetorno = True Then
            ' Grows the list by one and fills the new last slot, so slot 0 stays unused.
            ReDim Preserve glfIncluidos(UBound6(glfIncluidos, 1) + 1)
            glfIncluidos(UBound6(glfIncluidos, 1)).cdMatricula = snpMovimentoFixo("cdMatricula").Value
            glfIncluidos(UBound6(glfIncluidos, 1)).Sqcontrato = snpMovimentoFixo("Sqcontrato").Value
            glfIncluidos(UBound6(glfIncluidos, 1)).cdVerba = snpMovimentoFixo("cdVerba").Value

            DeletaFiltroResultado(CInt(snpMovimentoFixo("cdMatricula").Value), CShort(snpMovimentoFixo("Sqcontrato").Value), "MovimentoFixo", 0)

            ' For verba 1280 the history is built from the employee's function movements since the
            ' payroll date. Only the first row read is used, and the recordset is closed even if
            ' generation fails.
            If snpMovimentoFixo("cdVerba").Value = 1280 Then

                'Atualiza tb a Função para poder fazer a Referência de Progressão em cima da Função.
                lcUpdate = "Select * from MovimentoFuncao"
                lcUpdate = lcUpdate & " where cdMatricula =" & snpFuncionario("cdMatricula").Value
                lcUpdate = lcUpdate & " and sqContrato =" & snpFuncionario("Sqcontrato").Value
                lcUpdate = lcUpdate & " and DtInicio >=#" & Format6(glfDtReajuste, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(lcUpdate,
                                       0,
                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

                glfFormOrigem = Me.Form.Name
                Try
                    'Gera o movimento na Movimentação Funcional.
                    GeraHistoricoSalarial(snpFuncionario("cdMatricula").Value,
                                          snpFuncionario("Sqcontrato").Value,
                                          glfDtReajuste,
                                          snpWork("cdFuncao").Value,
                                          snpWork("nrNivelCargo").Value,
                                          snpWork("cdFuncaoCargo").Value,
                                          Me.mskCdMotivoReajuste.Text,
                                          0,
                                          snpWork("nrSequenciaFaixa").Value,
                                          snpWork("cdGrupoFaixaSalarial").Value,
                                          snpWork("cdEstruturaSalarial").Value,
                                          Me.mskDtInicioValidade.Text,
                                          "",
                                          True,
                                          snpWork("tpPagamentoFuncao").Value,
                                          optSimular.Value,
                                          8,
                                          False,
                                          0,
                                          False)
                Finally
                    snpWork.Close()
                End Try
            ElseIf snpMovimentoFixo("cdVerba").Value = 1003 Then
                glfFormOrigem = Me.Form.Name
                'Gera o movimento na Movimentação Funcional.
                GeraHistoricoSalarial(snpFuncionario("cdMatricula").Value,
                                      snpFuncionario("Sqcontrato").Value,
                                      glfDtReajuste,
                                      snpFuncionario("cdCargo").Value,
                                      snpFuncionario("nrNivelCargo").Value,
                                      snpFuncionario("cdFuncaoCargo").Value,
                                      Me.mskCdMotivoReajuste.Text,
                                      0,
                                      snpFuncionario("nrSequenciaFaixa").Value,
                                      snpFuncionario("cdGrupoFaixaSalarial").Value,
                                      snpFuncionario("cdEstruturaSalarial").Value,
                                      Me.mskDtInicioValidade.Text,
                                      "",
                                      False,
                                      snpFuncionario("tpPagamento").Value,
                                      optSimular.Value,
                                      8,
                                      False,
                                      0,
                                      False)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Each Enter handler strips the field's mask before editing, KeyDown passes special keys to
    ''' supVerificaTeclasEspeciais, and Leave writes the masked zero when the field is left empty.
    ''' </summary>
    Public Sub txtArredondamento_Enter()

        Try
            txtArredondamento.Text = supTiraMascara(txtArredondamento.Text, glfRetorno)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtArredondamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtArredondamento, KeyCode)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtArredondamento_Leave()

        Try
            If Not supValidaCampo(Me.txtArredondamento) Then Exit Sub
            If txtArredondamento.Text = "" Then
                ' The rounding field falls back to "0,00", which TrataAtualizacaoRelatorio then
                ' passes to Arredondamento as 0.
                txtArredondamento.Text = "0,00"
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPcReajusteFixo_Enter()

        Try
            txtPcReajusteFixo.Text = supTiraMascara(txtPcReajusteFixo.Text, glfRetorno)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPcReajusteFixo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtPcReajusteFixo, KeyCode)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPcReajusteFixo_Leave()

        Try
            If Not supValidaCampo(Me.txtPcReajusteFixo) Then Exit Sub
            If Me.txtPcReajusteFixo.Text = "" Then
                ' Empty percentages become "0,000000", the same text cmdGera_Click and
                ' ReajustaMovimentofixo treat as "not given".
                txtPcReajusteFixo.Text = "0,000000"
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPercentualIntegral_Enter()

        Try
            txtPercentualIntegral.Text = supTiraMascara(txtPercentualIntegral.Text, glfRetorno)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPercentualIntegral_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtPercentualIntegral, KeyCode)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPercentualIntegral_Leave()

        Try
            If Not supValidaCampo(Me.txtPercentualIntegral) Then Exit Sub
            If Me.txtPercentualIntegral.Text = "" Then
                txtPercentualIntegral.Text = "0,000000"
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPercentualReduzido_Enter()

        Try
            txtPercentualReduzido.Text = supTiraMascara(txtPercentualReduzido.Text, glfRetorno)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPercentualReduzido_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtPercentualReduzido, KeyCode)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtPercentualReduzido_Leave()

        Try
            If Not supValidaCampo(Me.txtPercentualReduzido) Then Exit Sub
            If Me.txtPercentualReduzido.Text = "" Then
                txtPercentualReduzido.Text = "0,000000"
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtValor_Enter()

        Try
            txtValor.Text = supTiraMascara(txtValor.Text, glfRetorno)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtValor, KeyCode)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtValor_Leave()

        Try
            If Not supValidaCampo(Me.txtValor) Then Exit Sub
            If Me.txtValor.Text = "" Then
                ' Empty amounts become "0,00", which cmdGera_Click rejects as a missing raise
                ' amount.
                txtValor.Text = "0,00"
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtValorDe_Enter()

        Try
            txtValorDe.Text = supTiraMascara(txtValorDe.Text, glfRetorno)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtValorDe, KeyCode)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorDe_Leave()

        Try
            If Not supValidaCampo(Me.txtValorDe) Then Exit Sub
            If Me.txtValorDe.Text = "" Then
                txtValorDe.Text = "0,00"
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtValorPara_Enter()

        Try
            txtValorPara.Text = supTiraMascara(txtValorPara.Text, glfRetorno)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorPara_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtValorPara, KeyCode)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorPara_Leave()

        Try
            If Not supValidaCampo(Me.txtValorPara) Then Exit Sub
            If Me.txtValorPara.Text = "" Then
                txtValorPara.Text = "0,00"
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlLimitePcIntegral_Enter()

        Try
            txtVlLimitePcIntegral.Text = supTiraMascara(txtVlLimitePcIntegral.Text, glfRetorno)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlLimitePcIntegral_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supVerificaTeclasEspeciais(Me.txtVlLimitePcIntegral, KeyCode)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlLimitePcIntegral_Leave()

        Try
            If Not supValidaCampo(Me.txtVlLimitePcIntegral) Then Exit Sub
            If Me.txtVlLimitePcIntegral.Text = "" Then
                txtVlLimitePcIntegral.Text = "0,00"
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the verba already exists in the grid at a row other than the one being
    ''' edited (glfRow). With no edit open glfRow is 0, so any match counts. The result is a Short:
    ''' True converts to -1, which callers test as non-zero. Example: editing row 2 with code 10 and
    ''' retyping 10 finds row 2 and is not a duplicate.
    ''' </summary>
    Private Function VerificaVerbaInformada(PVerba As Short, Index As Short) As Short
        Dim Regpos As Short
        Dim lcGridData As clsGridData

        lcGridData = GetGridDataByIndex(Index)

        Regpos = -1
        If lcGridData.Dados.LocateWhere("cdVerba = " & PVerba, True) Then
            Regpos = lcGridData.Dados.Index
        End If

        VerificaVerbaInformada = (Regpos > -1 And Regpos <> glfRow)

        ' LocateWhere moves the cursor, so it is put back on the edited row and the grid selection
        ' follows.
        lcGridData.Dados.Index = glfRow
        lcGridData.Grid.RowIndex = glfRow

    End Function

    ''' <summary>
    ''' Queues an S2200 layout inclusion for each updated entry of verba 1003. This happens only
    ''' when eSocial is enabled, the employee event is enabled, and the initial load of S2200 or
    ''' S2300 was already sent. Slot 0 is skipped. Errors are reported without undoing the committed
    ''' raise.
    ''' </summary>
    Private Sub eSocial_EnviaFilaInclusaoVerbaValorFixo(ByRef locIncluidos() As typListaItem)
        Dim lcReg As Integer
        Dim lclayoutS2200 As New clseSocialLayoutS2200

        Try

            If Not glfESocialHabilitado Then Exit Sub

            'Envia este Evento para fila apenas se o Empregado já tiver enviado a Carga Inicial
            If funHabilitaeSocial("Empregado", False) <> 0 Then
                If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Or
                    eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2300, 0) Then

                    For lcReg = 1 To UBound6(locIncluidos, 1)
                        If locIncluidos(lcReg).cdVerba = 1003 Then
                            lclayoutS2200.Incluir(locIncluidos(lcReg).cdMatricula, locIncluidos(lcReg).Sqcontrato)
                        End If
                    Next
                End If
            End If

        Catch

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' Tab changes are cancelled when ValidaTab rejects the current tab's fields.
            If Not ValidaTab(Me.Form, picTabs) Then Cancel = True
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup for a verba of the percentage grid. The chosen code must have a description and must
    ''' not already be in the grid, excluding the row being edited. It is then saved through
    ''' MostraDadosNoGrid.
    ''' </summary>
    Public Sub mskCdVerba_000_ButtonClick()
        Try
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                Me.mskCdVerba_000.Text = glbItemSelect
                mskCdVerba_000.Description = LeituraVerba(Me.mskCdVerba_000.Text)
                If mskCdVerba_000.Description = "" Then
                    supVoltaCampo(Me.mskCdVerba_000)
                    Exit Sub
                Else
                    If VerificaVerbaInformada(Me.mskCdVerba_000.Text, 0) Then
                        supSMsgBox("Verba já Informada", vbExclamation)
                        mskCdVerba_000.Description = ""
                        supVoltaCampo(Me.mskCdVerba_000)
                        Exit Sub
                    Else
                        MostraDadosNoGrid(GetGridDataByIndex(0))
                        supVoltaCampo(Me.mskCdVerba_000)
                    End If
                End If
            Else
                supVoltaCampo(Me.mskCdVerba_000)
            End If
        Catch
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Validates a typed verba for the percentage grid the same way as the lookup and saves it to
    ''' the grid. For codes 1003 and 1280 it also warns and returns focus to the start date when
    ''' that date is later than the payroll reference date.
    ''' </summary>
    Public Sub mskCdVerba_000_Leave(sender As Object, e As EventArgs)
        Try
            If Not supValidaCampo(mskCdVerba_000) Then Exit Sub
            If Not Me.mskCdVerba_000.Text = "" Then
                If Val(mskCdVerba_000.Text) <> 0 Then
                    mskCdVerba_000.Description = LeituraVerba(Me.mskCdVerba_000.Text)
                    If mskCdVerba_000.Description = "" Then
                        supVoltaCampo(Me.mskCdVerba_000)
                        Exit Sub
                    Else
                        If VerificaVerbaInformada(Me.mskCdVerba_000.Text, 0) Then
                            supSMsgBox("Verba já Informada", vbExclamation)
                            mskCdVerba_000.Description = ""
                            supVoltaCampo(Me.mskCdVerba_000)
                            Exit Sub
                        Else
                            MostraDadosNoGrid(GetGridDataByIndex(0))
                        End If
                    End If
                End If
            End If
            If CDate6(Me.mskDtInicioValidade.Text) > CDate6(glbDtRef) Then
                If mskCdVerba_000.Text = "1003" Or mskCdVerba_000.Text = "1280" Then
                    supSMsgBox("Data de início não deve ser menor do que a data da Folha", vbExclamation)
                    supVoltaCampo(mskDtInicioValidade)
                End If
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup for a verba of the band grid, with the same existence and duplicate checks as the
    ''' percentage grid.
    ''' </summary>
    Public Sub mskCdVerba_001_ButtonClick()
        Try
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")
            If glbItemSelect <> "" Then
                Me.mskCdVerba_001.Text = glbItemSelect
                mskCdVerba_001.Description = LeituraVerba(Me.mskCdVerba_001.Text)
                If mskCdVerba_001.Description = "" Then
                    supVoltaCampo(Me.mskCdVerba_001)
                    Exit Sub
                Else
                    If VerificaVerbaInformada(Me.mskCdVerba_001.Text, 1) Then
                        supSMsgBox("Verba já Informada", vbExclamation)
                        mskCdVerba_001.Description = ""
                        supVoltaCampo(Me.mskCdVerba_001)
                        Exit Sub
                    Else
                        MostraDadosNoGrid(GetGridDataByIndex(1))
                        supVoltaCampo(Me.mskCdVerba_001)
                    End If
                End If
            Else
                supVoltaCampo(Me.mskCdVerba_001)
            End If
        Catch
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Band-grid counterpart of mskCdVerba_000_Leave: the same existence, duplicate and start-date
    ''' checks, but without its own error handler.
    ''' </summary>
    Public Sub mskCdVerba_001_Leave(sender As Object, e As EventArgs)
        If Not supValidaCampo(mskCdVerba_000) Then Exit Sub
        If Not Me.mskCdVerba_001.Text = "" Then
            If Val(mskCdVerba_001.Text) <> 0 Then
                mskCdVerba_001.Description = LeituraVerba(Me.mskCdVerba_001.Text)
                If mskCdVerba_001.Description = "" Then
                    supVoltaCampo(Me.mskCdVerba_001)
                    Exit Sub
                Else
                    If VerificaVerbaInformada(Me.mskCdVerba_001.Text, 1) Then
                        supSMsgBox("Verba já Informada", vbExclamation)
                        mskCdVerba_001.Description = ""
                        supVoltaCampo(Me.mskCdVerba_001)
                        Exit Sub
                    Else
                        MostraDadosNoGrid(GetGridDataByIndex(1))
                    End If
                End If
            End If
        End If
        If CDate6(Me.mskDtInicioValidade.Text) > CDate6(glbDtRef) Then
            If mskCdVerba_001.Text = "1003" Or mskCdVerba_001.Text = "1280" Then
                supSMsgBox("Data de início não deve ser menor do que a data da Folha", vbExclamation)
                supVoltaCampo(mskDtInicioValidade)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Key of one updated fixed entry, collected in glfIncluidos and read back when eSocial events
    ''' are queued.
    ''' </summary>
    Friend Structure typListaItem
        Public cdMatricula As Integer
        Public Sqcontrato As Short
        Public cdVerba As Short
    End Structure
End Class

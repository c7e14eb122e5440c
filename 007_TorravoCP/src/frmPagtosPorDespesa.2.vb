' Builds and drives a form for filtering payments by expense, likely the input for a report. It
' takes a date range, a management unit, an economic category, an expense, an organ and unit, and
' optionally an expense group. Form_Load adapts the layout to the year of glbDtMovimento and the
' department setting. The group checkbox toggles between the group filter and the individual
' filters, and writes the "all" filler codes into the filters it disables. The first Paint after
' load clears the form once, and the configure and table buttons open modal dialogs.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Class frmPagtosPorDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Designer-declared controls bound WithEvents so that Handles clauses like
    ''' ChkListarPorGrupoDespesa.Click can attach to them.
    ''' </summary>
    Public WithEvents fraOpcoes As SUControls.SUFrame
    Public WithEvents fraDespesasAgrupadas As SUControls.SUFrame
    Public WithEvents ChkListarPorGrupoDespesa As SUControls.SUCheckBox
    Public WithEvents mskcdAgrupamentoDespesa As SUControls.SUMask
    Public WithEvents fraOrgao As SUControls.SUFrame
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdUnidadeOrcamentaria As SUControls.SUMask
    Public WithEvents lbldsOrgao As SUControls.SULabel
    Public WithEvents fraDespesa As SUControls.SUFrame
    Public WithEvents mskcdDespesa As SUControls.SUMask
    Public WithEvents lbldsDespesa As SUControls.SULabel
    Public WithEvents FraListar As SUControls.SUFrame
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraCategoriaEconomica As SUControls.SUFrame
    Public WithEvents mskCdCatEconomica As SUControls.SUMask
    Public WithEvents lblDsCatEconomica As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdDepartamento As SUControls.SUMask

    ''' <summary>
    ''' Enables printing before opening the expense-group table as a modal dialog (Show(1)), then
    ''' returns focus to the management-unit field once it closes.
    ''' </summary>
    Private Sub cmdTabela_Click()
        sbbButtonBar.ButtonEnabled("Imprime") = True
        Call frmDespesaAgrupada.Show(1)
        Call supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Resets the shared report globals, then seeds the report code and two titles with widths 50
    ''' and 80 before opening the configuration dialog with daily period selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim clr As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        clr.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        supAbreFormModal(clr, "", True)
        supVoltaCampo(mskdtInicial)
    End Sub
    ''' <summary>
    ''' When checked, the group filter is only enabled if at least one row exists in
    ''' RelAgrupamentoDespesa; with no rows the box is unchecked again and a warning is shown.
    ''' </summary>
    Private Sub ChkListarPorGrupoDespesa_Click() Handles ChkListarPorGrupoDespesa.Click
        If ChkListarPorGrupoDespesa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "SELECT cdAgrupamento FROM RelAgrupamentoDespesa "
            ' The branch runs only when Not of the call's result equals zero, that is, when the
            ' call returns True (-1).
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                If glbSnapShot.EOF Then
                    Call supSMsgBox("M1302 - Não existem Agrupamentos de despesa cadastrados!", MsgBoxStyle.Exclamation)
                    ChkListarPorGrupoDespesa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                    Call supVoltaCampo(ChkListarPorGrupoDespesa)
                    Exit Sub
                Else
                    mskcdAgrupamentoDespesa.Enabled = True
                    ' An empty or zero group code defaults to 99999, shown with an "all"
                    ' description, while a code the user already typed is kept.
                    If Val(mskcdAgrupamentoDespesa.Text) = 0 Then
                        mskcdAgrupamentoDespesa.Text = "99999"
                        mskcdAgrupamentoDespesa.Description = "99999 - Todas"
                    End If
                    fraCategoriaEconomica.Enabled = False
                    mskCdCatEconomica.Text = "999999999999"
                    lblDsCatEconomica.Caption = "999999999999 - Todas"
                    fraDespesa.Enabled = False
                    mskcdDespesa.Text = "99999"
                    lbldsDespesa.Caption = "99999-Todas Despesas"
                    fraOrgao.Enabled = False
                    mskcdOrgao.Text = "99"
                    lbldsOrgao.Caption = "99-Todos Órgãos"

                    mskCdCatEconomica.Enabled = False
                    mskcdDespesa.Enabled = False
                    mskcdOrgao.Enabled = False
                    lblDsCatEconomica.Enabled = False
                    lbldsDespesa.Enabled = False
                    lbldsOrgao.Enabled = False
                    ' The "all" unit code is as many nines as the unit mask is wide, e.g. width 3
                    ' gives "999" and Val yields 999.
                    mskcdUnidadeOrcamentaria.Text = Val(String6(glbTamMascaraUnidade, "9"))
                    mskcdUnidadeOrcamentaria.Description = String6(glbTamMascaraUnidade, "9") & " - Todas"
                    If glbUsaDepartamento Then
                        mskcdDepartamento.Text = Val(String6(glbTamMascaraDepartamento, "9"))
                        mskcdDepartamento.Description = String6(glbTamMascaraDepartamento, "9") & " - Todos"
                    End If
                End If
            End If
        Else

            ' Unchecking restores the individual filters and resets the group code to the 99999
            ' "all" value, so no stale group stays selected.
            mskcdAgrupamentoDespesa.Enabled = False
            mskcdAgrupamentoDespesa.Text = "99999"
            mskcdAgrupamentoDespesa.Description = "99999 - Todas"

            fraCategoriaEconomica.Enabled = True
            fraDespesa.Enabled = True
            fraOrgao.Enabled = True
            mskCdCatEconomica.Enabled = True
            mskcdDespesa.Enabled = True
            mskcdOrgao.Enabled = True
            lblDsCatEconomica.Enabled = True
            lbldsDespesa.Enabled = True
            lbldsOrgao.Enabled = True
        End If
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        ' locExercicio holds the movement date in words, e.g. day 5 of month 3 gives "5 de <month
        ' name> de <year>".
        locExercicio = Day(glbDtMovimento) & " de " &
                       Trim(funMesExtenso(Month(glbDtMovimento))) &
                       " de " & Year(glbDtMovimento)
        supTornaLabelTransparente(Me)
        ' The unit mask is "#0" for two-digit units and "##0" otherwise.
        mskcdUnidadeOrcamentaria.Mask = If(glbTamMascaraUnidade = 2, "#0", "##0")
        optMovimentacoes(0).Value = True
        ' From 2008 onward the table button, the group frame, the second listing option and the
        ' unit field appear, and the frame and form heights grow to fit them.
        If Year(glbDtMovimento) >= 2008 Then
            sbbButtonBar.Buttons("Tabela").Visible = True
            FraListar.Caption = "Opção"
            FraListar.Left = 4200
            OptListar(1).Visible = True
            Me.fraDespesasAgrupadas.Visible = True
            fraOrgao.Caption = "Classificação Institucional"
            mskcdUnidadeOrcamentaria.Visible = True
            If glbUsaDepartamento Then
                mskcdDepartamento.Visible = True
                mskcdDepartamento.Mask = String6(glbTamMascaraDepartamento, "#")
                ' The department caption is the header text up to its first period, so
                ' glbDesCabDepartamento must contain a period or Left gets a length of -1.
                locdsTitDepartamento = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".", vbBinaryCompare) - 1)
                mskcdDepartamento.Caption = locdsTitDepartamento & ":"
                fraOrgao.Height = 1455
                Me.Height = 9160
            Else
                mskcdDepartamento.Visible = False
                fraOrgao.Height = 1095
                Me.Height = 8800
            End If
        Else
            sbbButtonBar.Buttons("Tabela").Visible = False
            Me.Height = 7600
            FraListar.Caption = "Listar Por"
            FraListar.Left = 120
            OptListar(1).Visible = False
            Me.fraDespesasAgrupadas.Visible = False
            fraOrgao.Height = 735
            mskcdDepartamento.Visible = False
            mskcdUnidadeOrcamentaria.Visible = False
        End If
        supCentralizaForm(Me)
        ' The tag defers supLimpaForm to the first Paint, so the clearing happens after the layout
        ' set above is applied.
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' The tag is cleared first, so the form is cleared and KeyPreview set only once, not on
        ' every repaint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub
    ''' <summary>
    ''' Hides the form and releases the unit-group object; when glbChamadoIGcetil is nonzero it also
    ''' sends Alt+F4 to close the window that then has focus.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
        If glbChamadoIGcetil <> 0 Then
            Call modRotinas.SendKeys("%{F4}", False)
        End If
    End Sub

End Class

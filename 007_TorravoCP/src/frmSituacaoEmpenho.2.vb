' Part of a form that gathers report filters: tie the date, unit and expense fields to pop-up
' calendars and lookup dialogs, check that an empenho type is ticked, and open the report
' configuration dialog. The handlers talk to those modal forms only through shared globals.
' Position and filter values (glbTopCalendario, glbLeftCalendario, glbWhere, glbDtCalendario) must
' be set before the modal form is shown. The chosen value comes back in glbDtCalendario or
' glbItemSelect once the form closes.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary

Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraTotal As SUControls.SUFrame
    Public WithEvents fraDespesa As SUControls.SUFrame
    Public WithEvents mskCdDespesa As SUControls.SUMask
    Public WithEvents lblReceita As SUControls.SULabel
    Public WithEvents lbldsContaDespesa As SUControls.SULabel
    Public WithEvents lblProgramaTrabalho As SUControls.SULabel
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents chkLiquido As SUControls.SUCheckBox
    Public WithEvents chkItensEmpenho As SUControls.SUCheckBox
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents chkCategoriaEconomica As SUControls.SUCheckBox
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lbldsDepartamento As SUControls.SULabel
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents lbldsOrgao As SUControls.SULabel
    Public WithEvents lbldsUnidade As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents mskDtMes As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents lblMovtoAteMes As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents fraTipoEmpenho As SUControls.SUFrame
    Public WithEvents chkEstimativa As SUControls.SUCheckBox
    Public WithEvents chkGlobal As SUControls.SUCheckBox
    Public WithEvents chkOrdinario As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar


    ''' <summary>
    ''' Runs only when focus leaves chkEstimativa. If all three type boxes read 0, it warns and
    ''' sends focus back to chkOrdinario, so the user cannot move past the group with nothing
    ''' ticked.
    ''' </summary>
    Private Sub chkEstimativa_Leave() Handles chkEstimativa.Leave
        If chkOrdinario.Value = 0 And chkGlobal.Value = 0 And chkEstimativa.Value = 0 Then
            supSMsgBox("M1586 - Assinale o Tipo de Empenho!", vbExclamation)
            supVoltaCampo(chkOrdinario)
        End If
    End Sub

    ''' <summary>
    ''' Cancel is left untouched, so the unload goes ahead; the form is hidden and its
    ''' clsGrupoUnidadeGestora reference released.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Entering the organ field unlocks the unit field, and also the department field when
    ''' glbUsaDepartamento is set.
    ''' </summary>
    Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter
        mskcdUnidade.Enabled = True
        If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only the "Configura" event is acted on; any other event name falls through and does nothing.
    ''' Errors are shown as a translated message built from Err.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cmdConfigura_Click()
        ' The global report variables are cleared first, so clearing cannot wipe the code and
        ' titles set next.
        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 40
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        ' The configuration dialog opens modally with daily period selection.
        Dim controlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        With controlador
            .PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
            Call supAbreFormModal(controlador, "", True)
        End With
    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        glbDtCalendario = locdtFinal
        ' The calendar's top is the field top plus the form top plus 2850, capped at 4140. For
        ' example, 600 + 1000 + 2850 = 4450, which becomes 4140.
        glbTopCalendario = mskdtFinal.Top + Top + 2850
        If glbTopCalendario > 4140 Then glbTopCalendario = 4140
        glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Left + 270
        ' If the computed left exceeds Screen6.Height, the calendar is shifted 2655 to the left.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        Call CPGeral.frmCalendario.Show(vbModal, Nothing)
        ' Only a valid date is written back, so closing the calendar without picking a date leaves
        ' the field as it was.
        If VB6Methods.IsDate6(glbDtCalendario) Then mskdtFinal.Text = glbDtCalendario
    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        glbDtCalendario = locdtInicial
        glbTopCalendario = mskdtInicial.Top + Top + 2850
        If glbTopCalendario > 4140 Then glbTopCalendario = 4140
        glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        Call CPGeral.frmCalendario.Show(vbModal, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then mskdtInicial.Text = glbDtCalendario
    End Sub

    Private Sub mskCdDespesa_ButtonClick() Handles mskCdDespesa.ButtonClick
        ' Only position globals are set here; unlike the calendar buttons, the top is not capped.
        glbTopCalendario = mskCdDespesa.Top + Top + 1260
        glbLeftCalendario = mskCdDespesa.Left + mskCdDespesa.Width + Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        Call sugMostraParametroConsultaDespesa(Me, "Todas", "")
        ' After a pick, glbItemSelect is reset to Null6 so a later lookup cannot reuse a stale
        ' value. The TAB keystroke then moves focus on, as if the user had typed the value.
        If glbItemSelect <> "" Then
            mskCdDespesa.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        ' The department lookup runs only once a unit is filled in.
        If supCampoPreenchido(mskcdUnidade) Then
            ' The filter is built by joining the raw organ and unit text onto a clause that starts
            ' with AND.
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & mskcdOrgao.Text & " AND OrgaoUnidade.cdUnidade = " & mskcdUnidade.Text
            Call funConsultaTabela("Departamento", True)
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub

End Class

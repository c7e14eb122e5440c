' Checks the tax-incidence codes of an item (verba) against registered court processes, and turns
' the save and delete buttons of the button bar on or off. funValidaeSocial reads the
' process-number masks and fills the IDProcesso fields. It returns False at the first incidence
' that fails, after showing a message. HabilitaBotoes reads mskcdVerba and calls VerbaDoSistema
' twice. As a result, locLimite and the 4000–5999 band decide which items can be saved but not
' deleted.
Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

    Private locDataBaseSegurancaODBC As VBLibrary.DAODatabase
    Private snpVerba As VBLibrary.DAORecordset
    Private locBotao1 As Boolean
    Private locSequencia As Short
    Private locOrigemDragDrop As Short
    Private locVerbaPendente() As typVerbaPendente
    Private locIndice As Short
    Private locFormula As Short
    Private locArrayProporcional() As typQualquer
    Private locProcessando As Short
    Private locMatrizVerbasFicha() As Short
    ''' <summary>
    ''' Upper bound for user codes: VerbaDoSistema treats any code above it that lies outside
    ''' 4000–5999 as a system item.
    ''' </summary>
    Private locLimite As Short
    Private arrayVerbaSequencia() As VerbaSequencia
    Private arrayVerbaApontador() As VerbaApontador
    Private locArrayIncidencia() As Object
    ''' <summary>
    ''' Tested with Not in HabilitaBotoes: when it is 0, the delete button follows
    ''' supPermiteExclusao; when it is -1 (True), the delete button is left unchanged.
    ''' </summary>
    Private locInclusao As Short
    Private x As Short
    Private locAtualiza As Short
    Private locTipo As Short
    Private locCategoria As Short
    Private locReferencia As Short
    Private locLerFichaFinanceira As Short
    ''' <summary>
    ''' Filled by funValidaeSocial and reset to 0 after a failed lookup; a field keeps its earlier
    ''' value when its incidence needs no process.
    ''' </summary>
    Private IDProcessoCP As Integer
    Private IDSuspensaoCP As Integer
    Private IDProcessoIRRF As Integer
    Private IDSuspensaoIRRF As Integer
    Private IDProcessoFGTS As Integer
    Private IDProcessoCS As Integer
    Private glfProcesso05 As Boolean
    Private locBtnAto As Boolean
    Private tempoAnterior As Integer
    Private tempoInicial As Integer
    Private locPrimeira As Boolean
    Private locRubricaeSocial As Integer

    Private locArrayIncidenciaCalculo() As Object

    'geraçaõ verbo no historico de acordo com ocorre no calculo
    Private glfTiposProcessoAnterior As SULibrary.clsContainer

    ''' <summary>
    ''' When True, Grava stays disabled for non-system items, but system items still get Grava
    ''' enabled.
    ''' </summary>
    Private somenteConsulta As Boolean
    Private Const TIPO_PROCESSO_PREMIO_ASSIDUIDADE As Short = 39

    Private locFactoryTriggerTCE As ITriggerTCE
    Private glfclseSocialValida As clseSocialValida
    Private glfIDtpProcesso As Short
    Private WithEvents glfGridAfastamentos As SULibrary.clsGridData
    Private WithEvents glfGridFaltas As SULibrary.clsGridData

#Region " VB6 Added Code "
    Public WithEvents mskPrevidencia As SUControls.ISUMask
    Public WithEvents mskNrProcessoINSS As SUControls.ISUMask
    Public WithEvents cboextDecisao As SUControls.ISUComboBox
    Public WithEvents mskIRRF As SUControls.ISUMask
    Public WithEvents mskNrProcessoIRRF As SUControls.ISUMask
    Public WithEvents mskFGTS As SUControls.ISUMask
    Public WithEvents mskNrProcessoFGTS As SUControls.ISUMask
    Public WithEvents mskSindical As SUControls.ISUMask
    Public WithEvents mskNrProcessoSindical As SUControls.ISUMask
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
#End Region

    Private Function funValidaeSocial() As Boolean
        ' Stays False unless every incidence that requires a process resolves to a registered one;
        ' the first failure exits through proc_Sair.
        funValidaeSocial = False

        If glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncCP", mskPrevidencia.Text) Then
            ' ValidaProcesso gives -1 when the number is not registered; the last argument is 1
            ' for CP and IRRF, 7 for FGTS and 8 for the union contribution.
            IDProcessoCP = ValidaProcesso(CStr(glfIDtpProcesso), mskNrProcessoINSS.Text, 1)
            If IDProcessoCP = -1 Then
                SULibrary.supSMsgBox("Processo judicial não cadastrado para incidência tributária da Previdência.", vbCritical)
                ' Both the process ID and the suspension ID are cleared, so no stale ID remains
                ' after a failed lookup.
                IDProcessoCP = 0
                IDSuspensaoCP = 0
                GoTo proc_Sair
            ElseIf Me.cboextDecisao.ListIndex = -1 Then
                SULibrary.supSMsgBox("Extensão da Decisão / Sentença do Processo judicial deve ser infomado.", vbCritical)
                GoTo proc_Sair

            End If
        End If

        If glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncIRRF", mskIRRF.Text) Then
            IDProcessoIRRF = ValidaProcesso(CStr(glfIDtpProcesso), mskNrProcessoIRRF.Text, 1)
            If IDProcessoIRRF = -1 Then
                SULibrary.supSMsgBox("Processo judicial não cadastrado para incidência tributária do IRRF.", vbCritical)
                IDProcessoIRRF = 0
                IDSuspensaoIRRF = 0
                GoTo proc_Sair
            End If
        End If

        If glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncFGTS", mskFGTS.Text) Then
            IDProcessoFGTS = ValidaProcesso(CStr(glfIDtpProcesso), mskNrProcessoFGTS.Text, 7)
            If IDProcessoFGTS = -1 Then
                SULibrary.supSMsgBox("Processo judicial não cadastrado para incidência tributária do FGTS.", vbCritical)
                IDProcessoFGTS = 0
                GoTo proc_Sair
            End If
        End If

        If glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso("codIncSIND", mskSindical.Text) Then
            IDProcessoCS = ValidaProcesso(CStr(glfIDtpProcesso), mskNrProcessoSindical.Text, 8)
            If IDProcessoCS = -1 Then
                SULibrary.supSMsgBox("Processo judicial não cadastrado para incidência tributária da Contribuição Sindical.", vbCritical)
                IDProcessoCS = 0
                GoTo proc_Sair
            End If
        End If

        funValidaeSocial = True
proc_Sair:
    End Function

    Private Sub HabilitaBotoes()
        ' Lets pending UI events run before the control state is read.
        VBLibrary.VB6Methods.DoEvents6()

        ' Code 1446 has both buttons disabled here, but the later VerbaDoSistema block re-enables
        ' Grava whenever 1446 exceeds locLimite, because 1446 lies outside 4000–5999.
        If mskcdVerba.Text = "1446" Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Else
            If Not VerbaDoSistema() Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = Not somenteConsulta
                If Not locInclusao Then
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = SULibrary.supPermiteExclusao(Me.Form, False, False)
                End If
            End If
        End If

        ' Runs after the branches above and overrides them: system items can always be saved and
        ' never deleted, whatever somenteConsulta holds.
        If VerbaDoSistema() Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        End If
    End Sub

    Private Function VerbaDoSistema() As Boolean
        ' Val turns the mask text into a number, so empty or non-numeric text gives 0. With
        ' locLimite 1000, code 1500 gives True, 4500 gives False because it falls in the reserved
        ' band, and 800 gives False.
        If (Val(mskcdVerba.Text) > locLimite And Not (Val(mskcdVerba.Text) >= 4000 And Val(mskcdVerba.Text) <= 5999)) Then VerbaDoSistema = True Else VerbaDoSistema = False
    End Function

End Class

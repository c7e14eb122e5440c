' Runs a report form for expense totals. On load it reads a movement parameter, sets default
' options and input masks, and marks itself so that the first paint clears its fields. Expense
' totals come from a SQL sum over the Despesa and SaldoDespesa tables. The selected option picks
' which column is summed, and the unit and month fields limit the rows. The configure button loads
' shared report globals and opens the report configuration form modally for monthly selection.
' Every handler traps errors and shows them in a message box with the translated error text.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class frmControleDespesaOrgao
    Inherits SUControls.SUForm
    Public WithEvents Frame3D4 As SUControls.SUFrame
    ''' <summary>
    ''' Unit code for the total query. The value 9999 drops the unit filter. Any other value passes
    ''' through Val, so an empty field filters on unit 0.
    ''' </summary>
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents lbldsDepartamento As SUControls.SULabel
    Public WithEvents lblDsOrgao As SUControls.SULabel
    Public WithEvents lblDsUnidade As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    ''' <summary>
    ''' Both month bounds pass through Val into an inclusive BETWEEN on dtMesMovimento. If the start
    ''' is later than the end, no rows match.
    ''' </summary>
    Public WithEvents mskDtMesInicial As SUControls.SUMask
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents lblMesInicial As SUControls.SULabel
    Public WithEvents lblMesFinal As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Private Sub CalculaTotalDespesas()
        Try
            ' The option index picks the measure. Index 0 sums VlOrcado, 1 gives VlEmpenhado minus
            ' VlAnulado, 2 sums VlLiquidado and 3 sums VlPago. Any other state returns two
            ' columns, Soma and SomaPago.
            If optOpcaoRelatorio1(0).Value = True Then
                glbSQL = "SELECT Sum(VlOrcado) as Soma"
            ElseIf optOpcaoRelatorio1(1).Value = True Then 'Empenhada
                glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma"
            ElseIf optOpcaoRelatorio1(2).Value = True Then 'Liquidada
                glbSQL = "SELECT Sum(VlLiquidado) as Soma"
            ElseIf optOpcaoRelatorio1(3).Value = True Then 'Paga
                glbSQL = "SELECT Sum(VlPago) as Soma"
            Else 'Empenhada e Paga
                glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma, Sum(VlPago) as SomaPago"
            End If
            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            ' Only expenses whose first category level is 3, 4, 7 or 9 are summed, whichever
            ' option is chosen.
            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 IN (3,4,7,9)"
            If Val(mskcdUG.Text) <> 9999 Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If
            ' With months 1 and 3, this appends "AND dtMesMovimento BETWEEN 1 AND 3".
            glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
            ' The sum is read as a snapshot from the movement database into snpDespesaGeral.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpDespesaGeral) Then
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: CalculaTotalDespesas" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), vbOKOnly Or vbCritical)
        End Try
    End Sub
    Private Sub cmdConfigura_Click()
        Try
            VBLibrary.VB6Methods.DoEvents6()
            'Faz a iniciação das váriaveis gerais usadas nos relatórios
            supLimpaVariaveisRelatorio()
            'Atribui valores importantes para montagem da tela de seleção
            'e já chama a tela de seleção
            glbcdRelatorio = loccdRelatorio
            glbdsTitulo1.Value = locdsTitulo1
            ' The titles and their numbers are set after the report variables are reset.
            glbnrTitulo1 = 50
            glbdsTitulo2.Value = locdsTitulo2
            glbnrTitulo2 = 80
            Dim cConf As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
            ' The configuration form is set to monthly period selection before it opens modally.
            ' Focus then returns to the first report option.
            cConf.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
            supAbreFormModal(cConf, "", True)
            'fim da chamada de tela de seleção
            supVoltaCampo(optOpcaoRelatorio(0))
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: cmdConfigura_Click" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), vbOKOnly Or vbCritical)
        End Try
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Try
            subPoeHelpContexIdObjetos(Me)
            Me.mskcdUG.HelpContextID = 880000003
            supAtribuiPermissaoBotoes(Me)
            supCentralizaForm(Me)
            supTornaLabelTransparente(Me)
            glbSQL = "Select * From ParametrosMovimento"
            ' If the parameter query fails, loading stops here. The option defaults, the masks and
            ' the #LIMPAR# marker below are then never set, so the first paint does not clear the
            ' form.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            End If
            ' An empty parameter table leaves locidCategoriaDespesa unchanged.
            If Not glbSnapShot.EOF Then
                locidCategoriaDespesa = glbSnapShot("idCategoriaDespesa").Value
            End If
            glbSnapShot.Close()
            optOpcaoRelatorio(0).Value = True
            optOpcaoRelatorio1(0).Value = True
            ' A unit size of 2 gives mask #0, and any other size gives ##0.
            If glbTamMascaraUnidade = 2 Then
                mskCdUnidade.Mask = "#0"
            Else
                mskCdUnidade.Mask = "##0"
            End If
            If glbUsaDepartamento Then
                mskcdDepartamento.Visible = True
                lbldsDepartamento.Visible = True
                lblmskDepartamento.Visible = True
                ' A department size of 2 gives #0 and 3 gives ##0. Any other size gives ###0.
                If glbTamMascaraDepartamento = 2 Then
                    mskcdDepartamento.Mask = "#0"
                ElseIf glbTamMascaraDepartamento = 3 Then
                    mskcdDepartamento.Mask = "##0"
                Else
                    mskcdDepartamento.Mask = "###0"
                End If
                ' The caption keeps the header text before its first period and adds a colon. For
                ' example, a header of Depto.Nome gives Depto:.
                lblmskDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) + ":"
            Else
                mskcdDepartamento.Visible = False
                lbldsDepartamento.Visible = False
                lblmskDepartamento.Visible = False
            End If
            ' Form_Paint reads this marker so the form is cleared once, after it is first drawn.
            Me.Tag = "#LIMPAR#"
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Form_Load" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), vbOKOnly Or vbCritical)
        End Try
    End Sub
    Private Sub Form_Paint() Handles Me.Paint
        Try
            If Me.Tag = "#LIMPAR#" Then
                ' The Tag is emptied before clearing so later repaints skip this block. Key
                ' preview is turned on only after that first clear.
                Me.Tag = ""
                supLimpaForm(Me)
                Me.KeyPreview = True
            End If
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: Form_Paint" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True), vbOKOnly Or vbCritical)
        End Try
    End Sub
End Class

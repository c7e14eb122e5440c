' Prepares and resets a payroll emission screen by setting the shared employee-selection record,
' the competence date and the option controls. It also builds an SQL filter fragment and splits a
' phone number into area code and digits. Form_Load opens the single-row company recordset
' snpEmpresa, which the reset routine reads again for the branch code, and Form_Unload closes it,
' so the reset depends on a successful load. dadosSelecaoFuncionario and locDtCompetencia are
' shared state that load, reset and the selection dialog each rewrite.
Option Explicit On

Imports VBLibrary
Imports Torravo.GP.Rotinas
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.GPLegacy

Partial Public Class clrEmissaoGps
    Inherits SULibrary.SUControlador


    Public WithEvents chkIncluirTomador As SUControls.ISUCheckBox
    Public WithEvents OptInGeraTrabalhador As SUControls.ISUOptionButton
    Public WithEvents chkSomenteTotalGeral As SUControls.ISUCheckBox


    ''' <summary>
    ''' Returns AND conditions to append after an existing WHERE clause that already joins alias FW
    ''' and FichaFinanceira. The date is written as MM/dd/yyyy between # delimiters. Type 1 and
    ''' sequence 2 yield "FW.tpCalculo = 1" and "FW.sqHabilitacao = 2". The verba code is fixed.
    ''' </summary>
    Private Function funBuscaFuncionariosRecalculoEncargosPatronal(pData As Date, pTpCalculo As Integer, pSqHabilitacao As Integer) As String

        funBuscaFuncionariosRecalculoEncargosPatronal =
            $" and FW.dtCompetencia = #{pData.ToString("MM/dd/yyyy")}#
                     and FW.cdMatricula = FichaFinanceira.cdMatricula
                     and FW.sqContrato = FichaFinanceira.sqContrato
                     and FW.tpCalculo = {pTpCalculo}
                     and FW.sqHabilitacao = {pSqHabilitacao}
                     and FW.cdVerba = 1485
                     "

    End Function

    Public Sub sbbButtonBar_Limpa()

        ' Any failing step is skipped and the rest of the reset still runs, for example when
        ' snpEmpresa is not open.
        On Error Resume Next
        modGPLIB.LimpaFormNovo(Me.Form)

        ReDim glbSelecaoAutonomo2(0)

        ' Reads the branch from the company row that Form_Load opened, so this needs a prior
        ' successful load.
        BuscaDadosEmpresa(snpEmpresa("cdFilial").Value)
        Me.MskCdFilial.Enabled = False
        Me.chkEmitirPorFilial.Enabled = True

        ' Adds one month to the reference date and subtracts one day. A reference on the 1st of a
        ' 30-day month gives the 30th, so the range covers the whole competence month.
        dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
        dadosSelecaoFuncionario.dtDe = glbDtRef
        dadosSelecaoFuncionario.inAnalitico = vbTrue

        ' The full day/month/year is kept in locDtCompetencia, while the masked field shows only
        ' month/year.
        locDtCompetencia = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "dd/mm/yyyy", 0, 0)
        Me.mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)

        Me.mskdtCompetencia.Enabled = False
        Me.chkAutonomo.Value = vbFalse
        glbSelecaoAutonomo.inOpcaoConsiderar = 0
        Me.chkCompetencia13.Value = vbFalse
        Me.chkVerifica13Anual.Value = vbFalse
        Me.chkVerifica13Anual.Enabled = False
        Me.chkEmissaoGPSPendente.Value = vbFalse
        Me.chkEmissaoGPSPendente.Enabled = True

        Me.OptInGeraTrabalhador.Value = True
        Me.chkIncluirTomador.Enabled = True

        Me.optGPSNormal.Value = True

        Me.chkConsideraMembro.Value = 1

        Me.chkSomenteTotalGeral.Enabled = True
        Me.chkSomenteTotalGeral.Value = vbFalse
        Call supVoltaCampo(Me.chkCompetencia13)

    End Sub

    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inFuncao = vbTrue
            dadosSelecaoFuncionario.inAnalitico = vbTrue

            ' The selection dialog offers a from/to date range only when the 13th-salary
            ' competence box is checked.
            If Me.chkCompetencia13.Value Then
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            Else
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            End If

            dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0
            dadosSelecaoFuncionario.nrNivelSaltoPagina = 0

            ' All four functional-situation flags are set to -1, the VB true value, before each
            ' selection.
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' The competence follows whatever start date the dialog leaves in dtDe.
            locDtCompetencia = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            Me.mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

            ' "Only grand total" is available only for analytical selections, and it is cleared
            ' otherwise so that a disabled box cannot stay checked.
            Me.chkSomenteTotalGeral.Enabled = (dadosSelecaoFuncionario.inAnalitico)
            If Not dadosSelecaoFuncionario.inAnalitico Then Me.chkSomenteTotalGeral.Value = False
        Catch exErr As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()
        Try

            modGPLIB.ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Only the first company row is read. If the recordset cannot be created, the cursor
            ' is restored and loading stops, leaving the combo and the selection defaults unset.
            glbSQL = "Select TOP 1 * from Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpEmpresa) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            BuscaDadosEmpresa(snpEmpresa("cdFilial").Value)

            ' Index -1 appends each item, so Normal is entry 0 and Rural is entry 1.
            Me.CboTpAtividade.AddItem("Normal", -1)
            Me.CboTpAtividade.AddItem("Rural", -1)

            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
            dadosSelecaoFuncionario.dtDe = glbDtRef

            locDtCompetencia = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "dd/mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0
            ' The first load starts with a non-analytical selection, while the reset routine sets
            ' it to analytical.
            dadosSelecaoFuncionario.inAnalitico = 0
            dadosSelecaoFuncionario.nrNivelSaltoPagina = 0
            glbSelecaoAutonomo.inOpcaoConsiderar = 0

            Me.OptInGeraTrabalhador.Text = "&" & glbNomeEmpresa
            Me.chkConsideraMembro.Value = 1

            Call BuscaInstalacao13()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch exErr As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()
        Try
            ' An empty competence field on repaint causes the whole form to be cleared.
            If Me.mskdtCompetencia.Text = "" Then
                supLimpaForm(Me.Form)
            End If
        Catch exErr As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' The guard covers a failed load, where the recordset may never have been assigned.
            If Not snpEmpresa Is Nothing Then snpEmpresa.Close()

        Catch exErr As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Function funEditaTelefoneFax(parTelefone) As Object
        Dim locTelefone As String : Dim locDDD As String

        funEditaTelefoneFax = "0"

        If parTelefone = "0" Then Exit Function

        ' Digits are counted after numeric conversion, so leading zeros are dropped. Non-numeric
        ' text makes CDec raise an error, which this function does not handle.
        If VB6Methods.Len6(VB6Methods.Format6(CDec(Trim(parTelefone)), "#", 0, 0)) <= 8 Then
            locTelefone = VB6Methods.Format6(parTelefone, "######-0000", 0, 0)
            locDDD = ""
        Else
            locTelefone = VB6Methods.Format6(parTelefone, "\(00\)0000-0000", 0, 0)
            ' The length is the position of ")" minus 2, so with "(" at position 1 the two
            ' area-code digits are taken.
            locDDD = Mid(locTelefone, InStr(locTelefone, "(") + 1, InStr(locTelefone, ")") - 2)
        End If

        Dim locTemp1 As String

        ' Without ")", InStr returns 0 and Mid starts at position 1, taking the whole "####-####"
        ' part. With ")", Mid starts just after it.
        locTemp1 = Trim(Mid(locTelefone, InStr(locTelefone, ")") + 1, 9))
        Dim DPT As String = Mid(locTemp1, 1, InStr(locTemp1, "-") - 1)
        DPT = DPT & Mid(locTemp1, InStr(locTemp1, "-") + 1, 4)

        funEditaTelefoneFax = locDDD & "@" & DPT

    End Function

End Class

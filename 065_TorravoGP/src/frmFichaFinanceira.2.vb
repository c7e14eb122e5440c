' Prepares a payroll record screen when it opens. The Show overload stores the display mode flags,
' and Form_Load uses them to pick the caption and button states. Form_Load loads the lock and
' NBCASP dates, the custom pay item codes and the process types. It then passes all of these, plus
' a callback, to a clsFichaFinanceira helper that drives the grid. The order matters: the dates
' and codes must be loaded before that helper is built.
Imports System.Windows.Forms
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.Calculos
Imports GP.Global
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Versioned

Partial Public Class frmFichaFinanceira
    Inherits Torravo.GP.frmBase

    Public WithEvents chkConsDadosAlt As SUControls.SUCheckBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cboTipoProcesso As SUControls.SUComboBox
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskLiquido As SUControls.SUMask
    Public WithEvents mskDescontos As SUControls.SUMask
    Public WithEvents mskVantagens As SUControls.SUMask
    Public WithEvents mskProventos As SUControls.SUMask
    Public WithEvents mskDtPgto As SUControls.SUMask
    Public WithEvents mskNrRecibo As SUControls.SUMask
    Public WithEvents cmdMesFichaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoMesFicha As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblNBCASP As SUControls.SULabel
    Public WithEvents lbldtNBCASP As SUControls.SULabel
    Public WithEvents lbldtBloqueio As SUControls.SULabel
    Public WithEvents lblBloqueio As SUControls.SULabel
    Public WithEvents lblSimulada As SUControls.SULabel
    Public WithEvents trgFichaFinanceira As SUControls.SUGrid
    Public WithEvents lblSemFichas As SUControls.SULabel
    Public WithEvents lblCarregandoFichas As SUControls.SULabel

    'VARIAVEIS LOCAIS

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Stores the mode flags in fields before calling the base Show, so Form_Load can read them
    ''' when it sets the caption and the Limpa button.
    ''' </summary>
    Public Overloads Sub Show(ByVal somenteConsulta As Boolean, ByVal chamadoPeloCalculo As Boolean, Optional ByVal tipoCalculo As Enums.TipoCalculo = Enums.TipoCalculo.Nenhum, Optional ByVal dadosSelecaoFuncionario As Seleciona = Nothing)
        _somenteConsulta = somenteConsulta
        _chamadoPeloCalculo = chamadoPeloCalculo
        _tipoCalculo = tipoCalculo
        _dadosSelecaoFuncionario = dadosSelecaoFuncionario
        Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Exposes the read-only mode that was set through the Show overload.
    ''' </summary>
    Public ReadOnly Property SomenteConsulta() As Boolean
        Get
            Return _somenteConsulta
        End Get
    End Property

    Private Sub Form_Load() Handles MyBase.Load
        Try
            ' The hourglass is restored in Finally, so it is reset even when a load step throws.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            VerificarDataDaFolhaNaEmpresa()
            SelecaoFuncionario = New clsSelecionarFuncionario(Me, txtNmFuncionario, txtCdMatricula, mskSqContrato, , False)

            ' Resets the header array to a single element at index 0.
            ReDim locArrayHeader(0 To 0)

            glfPodeVoltarLinha = False

            locExecutaReabre = True

            locPrimeiraVez = True

            ajustaPropriedadesPadrao(Me)

            lblSimulada.ForeColor = Color.Red
            lblSimulada.Caption = "Simulada"

            MaximizaForm(Me)

            AjustaDefinicoesGridVerbasModelo()
            ' Read-only mode takes precedence: if both flags are true, the caption is the plain
            ' consulta one.
            If _somenteConsulta Then
                Caption = "Ficha Financeira Consulta"
            ElseIf _chamadoPeloCalculo Then
                Caption = "Ficha Financeira Consulta Cálculo"
            Else
                Caption = "Ficha Financeira"
            End If

            TrocaPaginaTabControl(picTabs, 1)

            CarregaDatasBloqueioENbCasp()

            CarregarVerbasPersonalizadas()

            CarregaTipoProcesso()

            ' The dates are read as loose values, so anything IsDate6 rejects becomes Nothing and
            ' the helper gets a null date instead of an invalid one.
            Dim locDataBloqueioAux As Date? = If(IsDate6(locDataBloqueio), CDate6(locDataBloqueio), CType(Nothing, Date?))
            Dim locDataNbcaspAux As Date? = If(IsDate6(locDataNbcasp), CDate6(locDataNbcasp), CType(Nothing, Date?))

            ' Needs every code from CarregarVerbasPersonalizadas and both dates from
            ' CarregaDatasBloqueioENbCasp. Moving this call above them would pass unset values.
            FichaFinanceira = New clsFichaFinanceira(Me, TabTpCalculos, trgFichaFinanceira, locCdVerbaSalarioHora1017, locCdVerbaSalarioHora1198, locCdVerbaProvento, locCdVerbaDesconto, locCdVerbaSubDesconto, locCdVerbaVantagem, locCdVerbaSubVantagem, locCdVerbaLiquido, locCdVerbaLiquidoParcial, AddressOf ApurarInformacoesDaFicha, glbDtRef, locDataBloqueioAux, locDataNbcaspAux)

            ' Builds the work table name from Timer6 formatted as six digits, so two opens at
            ' different times get different names.
            locTabelaWork = "Work" & Format6(Timer6, "000000")
            ' Here 200 is joined to the format string, so the pattern passed to Format6 is
            ' "000000200".
            locTabelaWorkHistorico = "WorkHistorico" & Format6(Timer6, "000000" & 200)

            cboTipoProcesso.ListIndex = 0
            ' Printing starts disabled, and clearing is also disabled when the screen is opened
            ' from a calculation.
            sbbButtonBar.ButtonEnabled("Imprime") = False
            If _chamadoPeloCalculo Then
                sbbButtonBar.ButtonEnabled("Limpa") = False
            End If
        Catch ex As Exception
            ' Any failure during load goes to supTrataErro with the Err object, so the form still
            ' opens with whatever was set before the error.
            supTrataErro(Err, Me)
        Finally
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns early if the page is already selected. Otherwise it sets the "#TROCA#" tag before
    ''' changing the index, so the tag is present when the change event fires. The tag is not
    ''' cleared here.
    ''' </summary>
    Private Sub TrocaPaginaTabControl(ByVal parTab As TabControl, ByVal parIndice As Short)
        If parTab.SelectedIndex = parIndice Then Exit Sub

        parTab.Tag = "#TROCA#"
        parTab.SelectedIndex = parIndice
    End Sub

    'Implementação para correção de INC000016255571 - Parte 3
    Private Sub CarregaDatasBloqueioENbCasp()
        ' The history object exists only for these two reads. Finally releases it even if a read
        ' throws, and the Catch in Form_Load then handles the error.
        Try
            glfClasseHistorico = New clsHistorico()

            locDataBloqueio = glfClasseHistorico.DataBloqueio_Leitura
            lbldtBloqueio.Caption = Format6(locDataBloqueio, "mm/yyyy")

            locDataNbcasp = glfClasseHistorico.NBCASPData_Leitura
            lbldtNBCASP.Caption = Format6(locDataNbcasp, "mm/yyyy")
        Finally
            glfClasseHistorico = Nothing
        End Try
    End Sub

    Private Sub CarregarVerbasPersonalizadas()
        ' Each code is looked up by parameter number and converted with CInt. A non-numeric result
        ' makes CInt throw, which ends Form_Load through its Catch.
        locCdVerbaProvento = CInt(funVerbaPersonalizada("P", "155", "V"))
        locCdVerbaDesconto = CInt(funVerbaPersonalizada("P", "156", "V"))
        locCdVerbaVantagem = CInt(funVerbaPersonalizada("P", "157", "V"))
        locCdVerbaLiquido = CInt(funVerbaPersonalizada("P", "13", "V"))
        locCdVerbaLiquidoParcial = CInt(funVerbaPersonalizada("P", "241", "V"))
        locCdVerbaSubDesconto = CInt(funVerbaPersonalizada("P", "243", "V"))
        locCdVerbaSubVantagem = CInt(funVerbaPersonalizada("P", "244", "V"))
        '----------------------------------------------------------------------------------------
        'Obtem o Código da Verba Personalizada Salário-Hora 
        locCdVerbaSalarioHora1017 = CInt(funVerbaPersonalizada("P", "17", "V"))
        locCdVerbaSalarioHora1198 = CInt(funVerbaPersonalizada("P", "198", "V"))
    End Sub

    Private Sub AjustaDefinicoesGridVerbasModelo()
        ' Hides column 7, then turns on cell attributes for columns 1 through Columns, counting
        ' from one.
        trgHistorico.ColumnVisible(7) = False

        For i As Short = 1 To trgHistorico.Columns
            trgHistorico.ColumnCellAttrs(i) = True
        Next
    End Sub
End Class

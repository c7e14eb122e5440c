' Drives the annual financial record report: the user picks a reference date range, one or more
' calculation types and whether to print registration data, and the fields keep the report's
' running state between calls. Analisar_Quebra_De_Cargo and Analisar_Quebra_De_Nivel read the
' current record of snpControleQuebra to detect group breaks, print totals and set page-skip
' flags. They rely on locCdCargoAnterior, locVlrTotalCargo, locTabNiveis and locIndNivel keeping
' their values from one record to the next. The button bar's "Seleciona" event is routed to
' cmdSeleciona_Click.
Imports VBLibrary
Imports SULibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEmissaoFichaFinanceira
    Inherits frmBase

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Supplies the page-skip settings nrNivelSaltoPagina and inCargoSaltaPagina read during cargo
    ''' breaks.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Cargo code of the previous group; a break fires whenever the cargo read differs from it.
    ''' </summary>
    Private locCdCargoAnterior As Short
    Private locVlrTotalCargo As Double
    ''' <summary>
    ''' Short flags here use -1 for true, the VB6 convention, as in the break routines.
    ''' </summary>
    Private locSaltarDePagina As Short
    Private locQuebrouCargo As Short
    Private locImprimirCabecNome As Short
    Private locImprimirCabecMes As Short
    Private locImpressaoResumo As Short

    Private locIndice As Short
    Private locTotalProventos() As Double
    Private locTotalDescontos() As Double
    Private locTotalVantagens() As Double
    Private locTotalFormadora() As Double
    Private locTotalLiquido() As Double
    Private locPrimeiraVez As Short

    ''' <summary>
    ''' Its current record provides nrNivel and cdLotacao to the break routines, so it must be
    ''' positioned before they are called.
    ''' </summary>
    Private snpControleQuebra As DAORecordset
    Private snpFuncionario As DAORecordset
    Private SnpRelatorio As DAORecordset
    Private snpTipoCalculo As DAORecordset
    Private snpTabelaWork As DAORecordset

    Private locValorVerbas(,,,) As typEmFichaFinanceira
    Private locVerbas() As typEmFichaFinanceira1

    Private LocMascara As String
    Private LocTamanhoMascara As Short
    Private LocNrNiveisMascara As Short
    Private LoccdOrganograma As Short
    Private locImprimeCabecalho As Short
    Private locNivelCabecalho As Short
    Private locIndNivel As Short
    ''' <summary>
    ''' Stack of open organisational levels; locIndNivel points at the deepest one currently being
    ''' totalled.
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    Private locTpCalculo As Short
    Private locImprimeTotal As Short
    Private locNomeTabela As String
    Private locNomeTabelaWork As String
    Private locMatriculaAnt As Integer
    Private locSqContratoAnt As Short
    Private locNomeFuncionario As VB6FixedString
    Private LocCdCargo As Short
    Private locdsCargo As VB6FixedString
    Private locNrCarteiraProf As VB6FixedString
    Private locNrSerieCarteiraProf As VB6FixedString
    Private locSgEstadoCarteira As VB6FixedString
    Private locdtRescisao As String
    Private LocDtAdmissao As String
    Private locIndiceData As Short
    Private locTabelaWorkDadosCadastrais As String

    Private locTabelaWorkTemp
    Private locTotalProventos_Quadrimestre() As Double
    Private locTotalDescontos_Quadrimestre() As Double
    Private locTotalVantagens_Quadrimestre() As Double
    Private locTotalFormadora_Quadrimestre() As Double
    Private locTotalLiquido_Quadrimestre() As Double
    Private glfMaiorQuadrimestre As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoFichaFinanceira))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkImprimirDadosCadastrais = New SUControls.SUCheckBox
        Me.lstTpCalculo = New SUControls.SUListBox
        Me.mskDtDe = New SUControls.SUMask
        Me.mskDtAte = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label1 = New SUControls.SULabel
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkImprimirDadosCadastrais
        '
        Me.chkImprimirDadosCadastrais.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimirDadosCadastrais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimirDadosCadastrais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimirDadosCadastrais.Location = New System.Drawing.Point(124, 200)
        Me.chkImprimirDadosCadastrais.Name = "chkImprimirDadosCadastrais"
        Me.chkImprimirDadosCadastrais.Size = New System.Drawing.Size(155, 18)
        Me.chkImprimirDadosCadastrais.TabIndex = 5
        Me.chkImprimirDadosCadastrais.Text = "Imprimir dados &cadastrais"
        Me.chkImprimirDadosCadastrais.UseVisualStyleBackColor = False
        '
        'lstTpCalculo
        '
        Me.lstTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTpCalculo.Location = New System.Drawing.Point(124, 74)
        Me.lstTpCalculo.Name = "lstTpCalculo"
        Me.lstTpCalculo.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTpCalculo.Size = New System.Drawing.Size(201, 121)
        Me.lstTpCalculo.TabIndex = 2
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data Referência de:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.supMaskDate
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(20, 47)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.supNoBar
        Me.mskDtDe.Size = New System.Drawing.Size(190, 20)
        Me.mskDtDe.TabIndex = 0
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.supMaskDate
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(217, 47)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.supNoBar
        Me.mskDtAte.Size = New System.Drawing.Size(112, 20)
        Me.mskDtAte.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(338, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(17, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEmissaoFichaFinanceira
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(338, 220)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkImprimirDadosCadastrais)
        Me.Controls.Add(Me.lstTpCalculo)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 11480
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(347, 267)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoFichaFinanceira"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosEF"
        Me.Text = "Emissão Anual da Ficha Financeira"
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkImprimirDadosCadastrais As SUControls.SUCheckBox
    Public WithEvents lstTpCalculo As SUControls.SUListBox
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel

    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        ' On the first call the previous code is still 0, so any nonzero cargo counts as a break.
        If locCdCargoAnterior <> CargoLido Then
            ' A cargo that counted nothing gets no total block; the page-skip check below still
            ' runs.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                Call supImprimeLinha("", "")
                locImprimeTotal = False
                Call supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' 61 spaces, then the quantity formatted with "@@@@", which pads it to four
                ' characters.
                Call supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' A lower level number here means a higher level; glbSaltouPagina blocks a second skip
            ' when the page has just been changed.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And (Not glbSaltouPagina) Then
                locSaltarDePagina = -1
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim nivel As Short

        ' A deeper level opens a new entry without printing anything.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level but a new lotacao closes the sibling group. This reads index locIndNivel
            ' - 1, so locIndNivel must be at least 1 here.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                Call TabelaWorkAcumula(locIndNivel)
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
                Exit Sub
            End If
        Else
            ' Going back up closes every open level from the deepest down to NivelLido. For
            ' example, with locIndNivel = 3 and NivelLido = 1, levels 3 and 2 are reset with -1
            ' and level 1 with 0.
            For nivel = locIndNivel To NivelLido Step -1
                ' Level 0 has no parent to roll its counts into, so it is only printed and reset.
                If nivel > 0 Then
                    Call TabelaWorkAcumula(nivel)
                    locTabNiveis(nivel - 1).reglidos = locTabNiveis(nivel - 1).reglidos + locTabNiveis(nivel).reglidos
                End If

                Call Imprimir_Totais_Por_Nivel(nivel)

                If nivel > NivelLido Then
                    Call Inicializar_Array_De_Niveis(nivel, -1)
                Else
                    Call Inicializar_Array_De_Niveis(nivel, 0)
                End If
            Next

            ' After the loop nivel is NivelLido - 1, so the index returns to NivelLido (1 in the
            ' example above); if NivelLido is 0 the loop ends at -1 and the index goes back to 0.
            locIndNivel = If(nivel >= 0, nivel + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Any event name other than "Seleciona" is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch e As Exception
            ' 16 is the critical-icon message box style.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
End Class

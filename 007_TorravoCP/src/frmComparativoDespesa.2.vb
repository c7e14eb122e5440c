' Prints a per-department comparison of budgeted, special and realized amounts and prepares the
' form that requests it. Form_Load sizes the unit and department input masks from global widths
' and shows the department fields only when departments are in use. It also sets a marker that
' makes the first Paint clear the form. The report totals read the shared recordset snpValores,
' which must already hold rows grouped by orgão, unidade and departamento. cmdConfigura_Click
' fills the global report variables before opening the configuration dialog.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports CP.ExportadorStimulsoft
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class frmComparativoDespesa
  Inherits SUControls.SUForm

  Public WithEvents Frame3D1 As SUControls.SUFrame
  Public WithEvents Label3 As SUControls.SULabel
  Public WithEvents Frame3D4 As SUControls.SUFrame
  Public WithEvents Frame3D2 As SUControls.SUFrame
  Public WithEvents chkListaContasTitulo As SUControls.SUCheckBox
  Public WithEvents spnNivel As VBLibrary.VB6UpDown
  Public WithEvents lblNivel As SUControls.SULabel
  Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
  Public WithEvents fraPeriodo As SUControls.SUFrame
  Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
  Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
  Public WithEvents Label1 As SUControls.SULabel
  Public WithEvents lblPeriodo As SUControls.SULabel
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar


  ''' <summary>
  ''' Resets the report globals and sets this report's code and two titles, opens the configuration
  ''' dialog modally with monthly period selection, then puts focus back on the initial-month field.
  ''' </summary>
  Private Sub cmdConfigura_Click()

    supLimpaVariaveisRelatorio()
    glbcdRelatorio = loccdRelatorio 'de qual form esta sendo chamado o relatorio
    glbdsTitulo1.Value = locdsTitulo1 'titulo principal do relatorio
    glbnrTitulo1 = 50
    glbdsTitulo2.Value = locdsTitulo2 'subtitulo do relatorio
    glbnrTitulo2 = 80
    Dim ctlTelaConfiguraRelatorio As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
    ctlTelaConfiguraRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
    supAbreFormModal(ctlTelaConfiguraRelatorio, "", True)
    supVoltaCampo(mskdtMesInicial)
  End Sub
  ''' <summary>
  ''' Caller must set locOrgao and locUnidade and leave snpValores on a department's first row; it
  ''' sums that department's consecutive rows, rewinds, then prints its codes and description.
  ''' </summary>
  Private Sub funTotalizaDepartamento()

    locVlOrcado = 0
    locVlEspecial = 0
    locVlRealizado = 0

    If Not snpValores.EOF Then

      ReDim Preserve locChavePrev(0 To snpValores.Bookmark.Length - 1)

      ' The saved bookmark lets the cursor return to the department's first row after the scan, so
      ' the lines printed below read that row.
      locChavePrev = snpValores.Bookmark
      locDepartamento = snpValores.Fields("cdDepartamento").Value

      ' Runs at least once, because locDepartamento was just copied from the current row and
      ' locOrgao and locUnidade should match it.
      Do Until locOrgao <> snpValores.Fields("cdOrgao").Value Or
                locUnidade <> snpValores.Fields("cdUnidade").Value Or
                locDepartamento <> snpValores.Fields("cdDepartamento").Value
        ' Null amounts count as zero.
        locVlOrcado = locVlOrcado + IIf(IsNull(snpValores.Fields("ValorOrcado").Value), 0, snpValores.Fields("ValorOrcado").Value)
        locVlEspecial = locVlEspecial + IIf(IsNull(snpValores.Fields("ValorEspecial").Value), 0, snpValores.Fields("ValorEspecial").Value)
        ' Realized is taken net of the secondary value: 1000 realized with 150 secondary adds 850.
        locVlRealizado = locVlRealizado + (IIf(IsNull(snpValores.Fields("ValorRealizado").Value), 0, snpValores.Fields("ValorRealizado").Value) - IIf(IsNull(snpValores.Fields("ValorRealizadoSecund").Value), 0, snpValores.Fields("ValorRealizadoSecund").Value))

        snpValores.MoveNext()

        ' Leaving here keeps the Until test from reading fields past the last row.
        If snpValores.EOF Then Exit Do

      Loop

      snpValores.Bookmark = locChavePrev
    End If

    ' If the recordset was already at EOF, all three totals stay zero.
    locTotalOrcadoDepartamento = locVlOrcado
    locTotalEspecialDepartamento = locVlEspecial
    locTotalRealizadoDepartamento = locVlRealizado

    If Not snpValores.EOF Then

      Call supMontaLinha(locLinha, Format(snpValores.Fields("cdOrgao").Value, "00"), 2, "D", 1)

      ' The unit code is padded to 2 or 3 digits by glbTamMascaraUnidade; with width 3, unit 7
      ' prints as "007" from column 3.
      Call supMontaLinha(locLinha, Format(snpValores.Fields("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000")), glbTamMascaraUnidade, "D", 3)

      ' The department starts at column 5 or 6, after the 2- or 3-digit unit, and pads to 2, 3 or
      ' else 4 digits.
      Call supMontaLinha(locLinha, Format(snpValores.Fields("cdDepartamento").Value, IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000"))), 4, "D", IIf(glbTamMascaraUnidade = 2, 5, 6)) ''''ALTERAÇÃO 22/08/2017

      supImprimeLinha(locLinha, "")

      ' After a page break the header is reprinted before the description line.
      If glbSaltouPagina Then funImprimeCabecalho()

      locdsOrgaoUnidade = funBuscaOrgaoUnidadeDepartamento(snpValores.Fields("cdOrgao").Value, snpValores.Fields("cdUnidade").Value, snpValores.Fields("cdDepartamento").Value, 9999, False)

      ' An empty lookup prints a placeholder; otherwise the description is cut to 30 characters.
      If locdsOrgaoUnidade = "" Then
        supMontaLinha(locLinha, "Unidade não Cadastrada", 30, "E", 1)
      Else
        supMontaLinha(locLinha, Mid(locdsOrgaoUnidade, 1, 30), 30, "E", 1)
      End If

      funImprimeLinha("")

      locImprimiuLinhaDetalhe = False

    End If

  End Sub
  ''' <summary>
  ''' Help ids, masks and department visibility are set from globals, and the department label
  ''' caption comes from the first ParametrosOrcamento row.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load

    subPoeHelpContexIdObjetos(Me)
    mskcdUG.HelpContextID = 880000003

    mskCdUnidade.Mask = IIf(glbTamMascaraUnidade = 2, "#0", "##0")

    If glbUsaDepartamento Then

      mskcdDepartamento.Visible = True
      lblmskDepartamento.Visible = True

      mskcdDepartamento.Mask = IIf(glbTamMascaraDepartamento = 2, "#0", IIf(glbTamMascaraDepartamento = 3, "##0", "###0"))

      glbSQL = "SELECT * " &
               "FROM ParametrosOrcamento"

      ' On failure it exits early, skipping permissions, centering and the clear marker.
      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpValores) Then
        VisualBasic6_Support.Screen6.MousePointer = 0
        Exit Sub
      End If

      If Not snpValores.EOF Then

        lblmskDepartamento.Caption = funBuscaCabecalhoDepartamento(lblmskDepartamento.Width, snpValores.Fields("dsDepartamento").Value, Me)

      End If

      ' Closed because the same recordset variable holds the report rows later.
      snpValores.Close()

    Else

      mskcdDepartamento.Visible = False
      lblmskDepartamento.Visible = False

    End If

    supAtribuiPermissaoBotoes(Me)

    supCentralizaForm(Me)

    locAnoMvto = Format(glbDtMovimento, "yyyy")

    supTornaLabelTransparente(Me)

    ' Clearing is deferred to the first Paint through this marker.
    Me.Tag = "#LIMPAR#"

  End Sub
  ''' <summary>
  ''' Only the first paint clears the controls and turns on KeyPreview; blanking the Tag makes later
  ''' paints do nothing.
  ''' </summary>
  Private Sub Form_Paint() Handles Me.Paint

    If Me.Tag = "#LIMPAR#" Then

      Me.Tag = ""
      supLimpaForm(Me)
      KeyPreview = True
    End If

  End Sub

End Class

' Drives a modal form that details a TCE current-account entry. A caller first hands over the
' element, movement and accounting-entry containers through RepassaContainer, then calls
' funAbreTelaDetalhamento. That call loads the form, which runs Form_Load, fills the header
' labels, shows the form modally and returns whether changes were saved. Form_Load loads the
' parameter and nature-vigency objects and creates the empty glfCampoValor container and detail
' grid; subLimpaValoresGrid then turns the not-informed elements of glfElementosCC into rows of
' glfCampoValor. The lookup routines read the year, number and type rows of glfCampoValor, open a
' search and leave the chosen code in glbItemSelect.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio

Imports Torravo.CP.Enumeracao
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDetalhamentoContaCorrenteTCE
  Inherits SUControls.SUForm

#Region " Variáveis Globais "



#End Region


  ''' <summary>
  ''' Returns True when the year, number and type rows of glfCampoValor all hold non-zero values and
  ''' the type is 1. Only then does it open the sub-commitment search and put the chosen sub number
  ''' in glbItemSelect.
  ''' </summary>
  Private Function funConsultaSubEmpenho() As Boolean
    Dim lobjEmpenho As objEmpenho
    Dim lmskNrEmpenhoConsulta As SUControls.SUMask
    Dim lmskdtAnoEmissaoConsulta As SUControls.SUMask
    Dim lmsknrSubEmpenhoConsulta As SUControls.SUMask

    Dim lctlControl As Object

    Try

      funConsultaSubEmpenho = False

      ' The LocateWhere calls below move the container's current row, so its position is saved
      ' here and restored by LoadIndex at the end, leaving the caller's current row as it was.
      glfCampoValor.SaveIndex()


      ' The search routines take mask controls as in/out parameters, so hidden masks are created
      ' on the form at runtime to carry the commitment data to and from the search; they are
      ' removed again after the search.
      lmskNrEmpenhoConsulta = Me.Controls6.Add("suMask.ocxMask", "mskNrEmpenhoConsulta", Me)
      lmskNrEmpenhoConsulta.Visible = False
      lmskNrEmpenhoConsulta.DataType = SUControls.SUMaskDataType.Texto
      lmskNrEmpenhoConsulta.MaxLength = 10
      lmskNrEmpenhoConsulta.Clear()

      ' The year mask is a four-digit integer, later compared with glbExercicio to choose the
      ' search.
      lmskdtAnoEmissaoConsulta = Me.Controls6.Add("suMask.ocxMask", "mskdtAnoEmissaoConsulta", Me)
      lmskdtAnoEmissaoConsulta.Visible = False
      lmskdtAnoEmissaoConsulta.DataType = SUControls.SUMaskDataType.Inteiro
      lmskdtAnoEmissaoConsulta.Mask = "####"

      lmsknrSubEmpenhoConsulta = Me.Controls6.Add("suMask.ocxMask", "msknrSubEmpenhoConsulta", Me)
      lmskNrEmpenhoConsulta.Visible = False
      lmskNrEmpenhoConsulta.DataType = SUControls.SUMaskDataType.Texto
      lmskNrEmpenhoConsulta.MaxLength = 10
      lmskNrEmpenhoConsulta.Clear()

      ' Each of year, number and type must be found and non-zero in turn; if any check fails
      ' nothing is searched and the result stays False.
      If glfCampoValor.LocateWhere("idElementoComum=" & enumElementoComum.AnoEmpenho, True) Then
        If glfCampoValor.FieldByName("idvalor").AsInteger <> 0 Then

          lmskdtAnoEmissaoConsulta.Text = glfCampoValor.FieldByName("idValor").AsInteger

          If glfCampoValor.LocateWhere("idElementoComum=" & enumElementoComum.NumeroEmpenho, True) Then
            If glfCampoValor.FieldByName("idvalor").AsInteger <> 0 Then

              lmskNrEmpenhoConsulta.Text = glfCampoValor.FieldByName("idValor").AsString

              If glfCampoValor.LocateWhere("idElementoComum=" & enumElementoComum.Tipo, True) Then
                If glfCampoValor.FieldByName("idvalor").AsInteger = 1 Then
                  lobjEmpenho = New objEmpenho
                  ' A year equal to the current exercise uses the current-year sub-commitment
                  ' search; any other year uses the carried-over search, which also receives the
                  ' year mask.
                  If Val(lmskdtAnoEmissaoConsulta.Text) = glbExercicio Then
                    lobjEmpenho.subChamaConsultaSubempenho(Me.glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsString, lmskNrEmpenhoConsulta, lmsknrSubEmpenhoConsulta, 0, False)
                  Else
                    lobjEmpenho.subChamaConsultaSubempenhoRestos(Me.glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsString, lmskNrEmpenhoConsulta, lmsknrSubEmpenhoConsulta, lmskdtAnoEmissaoConsulta, 0, False)
                  End If
                  ' Cleared first so that a cancelled search or a blank or zero sub number leaves
                  ' glbItemSelect empty instead of holding an earlier pick.
                  glbItemSelect = ""
                  If Val(lmsknrSubEmpenhoConsulta.Text) > 0 Then
                    glbItemSelect = lmsknrSubEmpenhoConsulta.Text
                  End If
                  funConsultaSubEmpenho = True
                End If
              End If
            End If
          End If

        End If
      End If

      ' Removes the temporary masks by name: InStr compares case-insensitively and returns
      ' non-zero when a control's name occurs inside the space-separated list, which holds the
      ' three names created above.
      For Each lctlControl In Me.Controls6
        Select Case InStr(1, "mskNrEmpenhoConsulta mskdtAnoEmissaoConsulta msknrSubEmpenhoConsulta", lctlControl.Name, CompareMethod.Text)
          Case Is <> 0
            Me.Controls6.Remove(lctlControl.Name)
        End Select
      Next

      lobjEmpenho = Nothing

      lmskNrEmpenhoConsulta = Nothing
      lmskdtAnoEmissaoConsulta = Nothing
      lmsknrSubEmpenhoConsulta = Nothing

      glfCampoValor.LoadIndex()

    Catch ex As Exception
      ' Any error is shown as a translated critical message, and the function returns whatever
      ' value was last assigned to it.
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try
  End Function

  ''' <summary>
  ''' Opens the commitment search chosen by the type row of glfCampoValor and returns True whenever
  ''' that row holds a non-zero type, whether or not a commitment is picked; the chosen number is
  ''' placed in glbItemSelect.
  ''' </summary>
  Private Function funConsultaEmpenho() As Boolean
    Dim lobjEmpenho As objEmpenho

    Dim lmskNrEmpenhoConsulta As SUControls.SUMask
    Dim lmskdtAnoEmissaoConsulta As SUControls.SUMask

    Dim lctlControl As Object

    Dim lintAnoExercicio As Short

    Try

      funConsultaEmpenho = False

      glfCampoValor.SaveIndex()

      lmskNrEmpenhoConsulta = Me.Controls6.Add("suMask.ocxMask", "mskNrEmpenhoConsulta", Me)
      lmskNrEmpenhoConsulta.Visible = False
      lmskNrEmpenhoConsulta.DataType = SUControls.SUMaskDataType.Texto
      lmskNrEmpenhoConsulta.MaxLength = 10
      lmskNrEmpenhoConsulta.Clear()

      lmskdtAnoEmissaoConsulta = Me.Controls6.Add("suMask.ocxMask", "mskdtAnoEmissaoConsulta", Me)
      lmskdtAnoEmissaoConsulta.Visible = False
      lmskdtAnoEmissaoConsulta.DataType = SUControls.SUMaskDataType.Inteiro
      lmskdtAnoEmissaoConsulta.Mask = "####"

      ' The year comes from funRetornaAnoEmissaoEmpenho rather than from the container, and it
      ' decides below between the current-year and carried-over searches.
      lintAnoExercicio = funRetornaAnoEmissaoEmpenho()

      lmskdtAnoEmissaoConsulta.Text = lintAnoExercicio

      If glfCampoValor.LocateWhere("idElementoComum=" & enumElementoComum.Tipo, True) Then
        If glfCampoValor.FieldByName("idvalor").AsInteger <> 0 Then

          Dim lintTipo As Short = glfCampoValor.FieldByName("idvalor").AsInteger

          lobjEmpenho = New objEmpenho

          ' Type 2 always goes to the extra-budgetary search whatever the year; other types use
          ' the budgetary search when the year equals the exercise and the carried-over search
          ' otherwise.
          If lintTipo = 2 Then
            'Extraorçamentários

            lobjEmpenho.subChamaConsultaEmpenhoExtra(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsString, lmskNrEmpenhoConsulta, lmskdtAnoEmissaoConsulta, False)

          ElseIf Val(lmskdtAnoEmissaoConsulta.Text) = glbExercicio Then

            lobjEmpenho.subChamaConsultaEmpenhoOrcamentario(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsString, lmskNrEmpenhoConsulta, False)

          Else

            lobjEmpenho.subChamaConsultaEmpenhoRestos(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsString, lmskNrEmpenhoConsulta, lmskdtAnoEmissaoConsulta, False)

          End If
          glbItemSelect = ""
          ' The number text must have a positive Val, so a blank or "0" mask leaves glbItemSelect
          ' empty.
          If Val(lmskNrEmpenhoConsulta.Text) > 0 Then
            glbItemSelect = lmskNrEmpenhoConsulta.Text
          End If
          funConsultaEmpenho = True

        End If
      End If

      ' Same cleanup as in the sub-commitment lookup, this time matching the two mask names
      ' created here.
      For Each lctlControl In Me.Controls6
        Select Case InStr(1, "mskNrEmpenhoConsulta mskdtAnoEmissaoConsulta", lctlControl.Name, CompareMethod.Text)
          Case Is <> 0
            Me.Controls6.Remove(lctlControl.Name)
        End Select
      Next
      lobjEmpenho = Nothing

      lmskNrEmpenhoConsulta = Nothing
      lmskdtAnoEmissaoConsulta = Nothing

      glfCampoValor.LoadIndex()

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try
  End Function


  ''' <summary>
  ''' Runs a single-selection nature search valid from the start of the exercise and leaves the
  ''' chosen revenue or expense nature code in glbItemSelect, or an empty string when Consultar
  ''' returns False.
  ''' </summary>
  Private Sub subConsultaNatureza(parTipoConsulta As enuTipoConsulta, parPermiteSelecionarSintetico As Boolean)

    Dim lclsConsulta As clsConsulta

    lclsConsulta = New clsConsulta
    lclsConsulta.Tipo = parTipoConsulta

    ' The vigency date is 1 January of the exercise year, built from a day/month/year string.
    lclsConsulta.DataVigencia = CDate6("01/01/" & glbExercicio)
    lclsConsulta.SelecaoMultipla = False
    lclsConsulta.PermiteSelecionarNivelSuperior = parPermiteSelecionarSintetico

    ' Deactivated records are included only when funFoiChamadaPelaImplantacao returns True.
    lclsConsulta.ConsideraRegistrosDesativados = funFoiChamadaPelaImplantacao()

    If parTipoConsulta = enuTipoConsulta.NaturezaReceita Then

      ' Revenue natures are filtered by idOrigemNatureza = 1 for exercises after 2017; earlier
      ' exercises apply no filter.
      If glbExercicio > 2017 Then
        lclsConsulta.Where = "idOrigemNatureza = 1"
      End If

    End If

    glbItemSelect = ""


    ' For a tipo other than revenue or expense nature, a successful search still leaves
    ' glbItemSelect empty.
    If lclsConsulta.Consultar(0) Then
      If parTipoConsulta = enuTipoConsulta.NaturezaReceita Then
        glbItemSelect = lclsConsulta.Registros.FieldByName("cdNaturezaReceita").AsString
      ElseIf parTipoConsulta = enuTipoConsulta.NaturezaDespesa Then
        glbItemSelect = lclsConsulta.Registros.FieldByName("cdNaturezaDespesa").AsString
      End If

    End If

    lclsConsulta = Nothing

  End Sub

  ''' <summary>
  ''' Creates a new glfCampoValor, discarding any previous rows, with the five fields read by the
  ''' lookups and the grid. idValor is text, so a single column can hold the value of any element
  ''' type.
  ''' </summary>
  Private Sub subInicializaContainerGrid()

    Try

      glfCampoValor = New SULibrary.clsContainer

      glfCampoValor.AddField("idElementoComum", SULibrary.enuContainerDataType.Inteiro)
      glfCampoValor.AddField("dsCampoElementoComum", SULibrary.enuContainerDataType.Texto)
      glfCampoValor.AddField("dsDescricaoElemento", SULibrary.enuContainerDataType.Texto)
      glfCampoValor.AddField("idValor", SULibrary.enuContainerDataType.Texto)
      glfCampoValor.AddField("dsDescricao", SULibrary.enuContainerDataType.Texto)

      '********** Alimentação da Grid de Detalhamento **********
      'Inicializa a grid
      With Me.trgDetalhamento
        .HeaderBackColor = System.Drawing.SystemColors.ActiveCaption
        .HeaderForeColor = System.Drawing.SystemColors.ActiveCaptionText
        .Clear()
        ' Enter adds no rows, because the row count is set from glfCampoValor.Count by
        ' subLimpaValoresGrid.
        .InsertEmptyRowOnEnter = False
        .MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
        .LineInsertType = False
        .UserLayout = True
      End With

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try

  End Sub

  ''' <summary>
  ''' Rebuilds the revenue identifier grid through a grid-data helper: every column is defined first
  ''' and MontaGrid builds the grid last, so new columns must be added before that call.
  ''' </summary>
  Private Sub subInicializaGridIdentificador()

    Try

      'Monta a Grid
      Me.trgIdentificadorReceita.Clear()

      ' fugLiberaCriaGridData receives the previous helper and returns the one used from here on,
      ' bound to the identifier grid.
      glfGridDataIdentificador = fugLiberaCriaGridData(glfGridDataIdentificador)
      glfGridDataIdentificador.Grid = Me.trgIdentificadorReceita

      glfGridDataIdentificador.PermiteInserirRegistros = True
      glfGridDataIdentificador.ExcluirLinhaVaziaAoSair = True

      ' The nature code is required and editable and shows a search button; the form itself
      ' receives the button-click and cell-validation callbacks.
      Call glfGridDataIdentificador.AdicionaColuna("cdNaturezaReceita", SULibrary.enuGridColumnType.Char, "Natureza da Receita")
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").Editavel = True
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").Obrigatorio = True
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").Tamanho = 21
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").Visivel = True
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").ExibirBotaoConsulta = True
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").subClickButton = Me
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").subValidateCell = Me
      glfGridDataIdentificador.ColunaPorNome("cdnaturezaReceita").SaiVazio = True


      ' A hidden column holds the nature id next to the visible code.
      Call glfGridDataIdentificador.AdicionaColuna("idNaturezaReceita", SULibrary.enuGridColumnType.Char, "")
      glfGridDataIdentificador.ColunaPorNome("idNaturezaReceita").Visivel = False

      Call glfGridDataIdentificador.AdicionaColuna("dsNaturezaReceita", SULibrary.enuGridColumnType.Char, "Descrição")
      glfGridDataIdentificador.ColunaPorNome("dsNaturezaReceita").Editavel = False
      glfGridDataIdentificador.ColunaPorNome("dsNaturezaReceita").Tamanho = 50

      Call glfGridDataIdentificador.AdicionaColuna("vlSaldo", SULibrary.enuGridColumnType.Decimal, "Vl. Saldo")
      glfGridDataIdentificador.ColunaPorNome("vlSaldo").Visivel = True
      glfGridDataIdentificador.ColunaPorNome("vlSaldo").Editavel = False
      glfGridDataIdentificador.ColunaPorNome("vlSaldo").ExibirBotaoConsulta = False
      glfGridDataIdentificador.ColunaPorNome("vlSaldo").Tamanho = 18

      ' The entered value is required, and the form receives both the validate and after-validate
      ' callbacks for it; the after-insert and after-delete hooks below also point to the form.
      Call glfGridDataIdentificador.AdicionaColuna("vlNatureza", SULibrary.enuGridColumnType.Decimal, "Vl. Lançamento")
      glfGridDataIdentificador.ColunaPorNome("vlNatureza").Visivel = True
      glfGridDataIdentificador.ColunaPorNome("vlNatureza").Editavel = True
      glfGridDataIdentificador.ColunaPorNome("vlNatureza").ExibirBotaoConsulta = False
      glfGridDataIdentificador.ColunaPorNome("vlNatureza").Tamanho = 18
      glfGridDataIdentificador.ColunaPorNome("vlNatureza").Obrigatorio = True
      glfGridDataIdentificador.ColunaPorNome("vlNatureza").subValidateCell = Me
      glfGridDataIdentificador.ColunaPorNome("vlNatureza").subAfterValidateCell = Me

      glfGridDataIdentificador.PermiteInserirRegistros = True
      glfGridDataIdentificador.subDepoisInserir = Me


      glfGridDataIdentificador.PermiteExcluirRegistros = True
      glfGridDataIdentificador.subDepoisExcluir = Me

      glfGridDataIdentificador.MontaGrid()

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try

  End Sub

  ''' <summary>
  ''' Returns the element's label for the current account from PPACC_TCE_Elementos. It falls back to
  ''' parDescricao when the query cannot be opened, finds no row or holds a blank label.
  ''' </summary>
  Private Function funRetornaDescricaoElemento(ByVal paridElemento As Integer, ByVal parDescricao As String) As String
    Dim lstrSQL As String, lstrDescricao As String, lrecRecordSetElementos As DAORecordset

    funRetornaDescricaoElemento = parDescricao

    lstrSQL = "SELECT dsElemento"

    lstrDescricao = parDescricao

    lstrSQL = lstrSQL & "  FROM PPACC_TCE_Elementos"
    lstrSQL = lstrSQL & " WHERE idElementoComum = " & paridElemento
    ' The account code is taken from the mask through Val, so a blank mask queries code 0.
    lstrSQL = lstrSQL & "   AND cdContaCorrenteTCE = " & Val(mskcdContaCorrente.Text)
    If Not supCreateRecordset(lstrSQL, 0, Nothing, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, 2, lrecRecordSetElementos) Then
      Exit Function
    End If

    If lrecRecordSetElementos.EOF Then
      lrecRecordSetElementos.Close()
      Exit Function
    Else
      If Trim(lrecRecordSetElementos("dsElemento").Value) <> "" Then
        lstrDescricao = lrecRecordSetElementos("dsElemento").Value

        ' The source-of-funds element is relabelled "Detalhamento da Fonte" when source detail is
        ' in use, but only when the table held a non-blank label. This reads
        ' glfParametrosMovimento, which Form_Load creates.
        If paridElemento = enumElementoComum.Fonterecurso And glfParametrosMovimento.UtilizaDetalhamentoFR Then
          lstrDescricao = "Detalhamento da Fonte"
        End If

      End If
      lrecRecordSetElementos.Close()
    End If

    funRetornaDescricaoElemento = lstrDescricao

  End Function

  ''' <summary>
  ''' Resets the detail: clears glfCampoValor and the grid, walks glfElementosCC adding an
  ''' empty-valued row for each element flagged as not informed, then sizes the grid to the
  ''' container's row count.
  ''' </summary>
  Private Sub subLimpaValoresGrid()

    Dim lobjFundoRecebedorSRV As FundoRecebedorSRV
    Try

      ' Zeroed together with the rows, so no contract year remains from an earlier fill.
      glfAnoContrato = 0

      lobjFundoRecebedorSRV = New FundoRecebedorSRV

      glfCampoValor.DeleteAll()

      Me.trgDetalhamento.Rows = 0

      ' Walks the element container from its first row; afterwards its position is left at EOF.
      glfElementosCC.MoveFirst()
      Do While Not glfElementosCC.EOF

        ' Only elements whose NaoInformado field equals -1 are processed; all others are skipped.
        If (glfElementosCC.FieldByName("NaoInformado").AsInteger = -1) Then
          ' A commitment number or event element first adds the Tipo and AnoEmpenho rows, each
          ' only if not yet present, because the lookup routines read those rows.
          If glfElementosCC.FieldByName("idElementoComum").AsInteger = enumElementoComum.NumeroEmpenho Or glfElementosCC.FieldByName("idElementoComum").AsInteger = enumElementoComum.Evento Then
            If Not glfCampoValor.Locate("idElementoComum", enumElementoComum.Tipo) Then
              glfCampoValor.Insert()
              glfCampoValor.FieldByName("idElementoComum").AsInteger = enumElementoComum.Tipo
              glfCampoValor.FieldByName("dsDescricaoElemento").AsString = "Tipo"
              glfCampoValor.FieldByName("dsCampoElementoComum").AsString = "idEmpenho"
              glfCampoValor.FieldByName("idValor").Value = VB6VariantMethods.Empty6
            End If

            If Not glfCampoValor.Locate("idElementoComum", enumElementoComum.AnoEmpenho) Then
              glfCampoValor.Insert()
              glfCampoValor.FieldByName("idElementoComum").AsInteger = enumElementoComum.AnoEmpenho
              glfCampoValor.FieldByName("dsDescricaoElemento").AsString = "Ano de Emissão do Empenho"
              glfCampoValor.FieldByName("dsCampoElementoComum").AsString = "dtAnoEmissao"
              glfCampoValor.FieldByName("idValor").Value = VB6VariantMethods.Empty6
            End If
            ' In this branch the element's own row is inserted without checking for an existing
            ' one.
            glfCampoValor.Insert()
            glfCampoValor.FieldByName("idElementoComum").AsInteger = glfElementosCC.FieldByName("idElementoComum").AsInteger
            glfCampoValor.FieldByName("dsDescricaoElemento").AsString = funRetornaDescricaoElemento(glfElementosCC.FieldByName("idElementoComum").AsInteger, glfElementosCC.FieldByName("dsElementoComum").AsString)
            glfCampoValor.FieldByName("dsCampoElementoComum").AsString = glfElementosCC.FieldByName("dsCampoElementoComum").AsString
            glfCampoValor.FieldByName("idValor").Value = VB6VariantMethods.Empty6

            ' A commitment number also gets a "Sub" row directly after it, holding the
            ' sub-commitment sequence.
            If glfElementosCC.FieldByName("idElementoComum").AsInteger = enumElementoComum.NumeroEmpenho Then
              glfCampoValor.Insert()
              glfCampoValor.FieldByName("idElementoComum").AsInteger = enumElementoComum.NrSequenciaSubEmpenho
              glfCampoValor.FieldByName("dsDescricaoElemento").AsString = "Sub"
              glfCampoValor.FieldByName("dsCampoElementoComum").AsString = "nrSequenciaSubEmpenho"
              glfCampoValor.FieldByName("idValor").Value = VB6VariantMethods.Empty6
            End If

          Else

            ' The financial quota element gets no grid row; its value from the fund-receiver
            ' service for the management unit is written directly into the matching movement
            ' field, when glfMovimentosCC has one.
            If glfElementosCC.FieldByName("idElementoComum").AsInteger = enumElementoComum.QuotaFinanceira Then

              If glfMovimentosCC.FieldExists(glfElementosCC.FieldByName("dsCampoElementoComum").AsString) Then
                glfMovimentosCC.FieldByName(glfElementosCC.FieldByName("dsCampoElementoComum").AsString).AsInteger = lobjFundoRecebedorSRV.ObterValorContaCorrente(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger)
              End If

            Else
              ' Other elements are added once each, so a repeated element id in glfElementosCC
              ' produces only one row.
              If Not glfCampoValor.Locate("idElementoComum", glfElementosCC.FieldByName("idElementoComum").AsInteger) Then
                glfCampoValor.Insert()
                glfCampoValor.FieldByName("idElementoComum").AsInteger = glfElementosCC.FieldByName("idElementoComum").AsInteger
                glfCampoValor.FieldByName("dsDescricaoElemento").AsString = funRetornaDescricaoElemento(glfElementosCC.FieldByName("idElementoComum").AsInteger, glfElementosCC.FieldByName("dsElementoComum").AsString)
                glfCampoValor.FieldByName("dsCampoElementoComum").AsString = glfElementosCC.FieldByName("dsCampoElementoComum").AsString
                glfCampoValor.FieldByName("idValor").Value = VB6VariantMethods.Empty6
              End If
            End If
          End If
        End If

        glfElementosCC.MoveNext()
      Loop

      ' Grid rows equal container rows; for example, a commitment number element alone yields
      ' Tipo, AnoEmpenho, the number and Sub, giving 4 rows.
      Me.trgDetalhamento.Rows = glfCampoValor.Count

      lobjFundoRecebedorSRV = Nothing

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try
  End Sub

  Private Sub Form_Load() Handles MyBase.Load

    Try

      Call supTornaLabelTransparente(Me)
      Call supAtribuiPermissaoBotoes(Me)

      Call supCentralizaForm(Me)

      ' Tab 1 is visible only when funVerificaElementoOriginal returns True for the account and
      ' its change date.
      glfElementoOriginal = funVerificaElementoOriginal(glfDadosFormulario.FieldByName("cdContaCorrenteTCE").AsInteger, glfDadosFormulario.FieldByName("dtAlteracao").AsDate)

      If glfElementoOriginal Then
        tabDetalhamento.TabVisible(1) = True
      Else
        tabDetalhamento.TabVisible(1) = False
      End If

      tabDetalhamento.Tab = 0

      ' The parameters are loaded here, before any description lookup, because
      ' funRetornaDescricaoElemento reads UtilizaDetalhamentoFR.
      glfParametrosMovimento = New clsParametrosPL
      glfParametrosMovimento.CarregaVigencia("")

      glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos
      glfMascaraAplicacao = ""
      ' The application-code mask takes precedence over the source-detail mask; when neither is in
      ' use the mask stays empty.
      If (glfParametrosMovimento.UtilizaCodigoAplicacao) Then
        glfMascaraAplicacao = glfParametrosMovimento.MascaraCodigoAplicacao

      ElseIf (glfParametrosMovimento.UtilizaDetalhamentoFR()) Then
        glfMascaraAplicacao = glfParametrosMovimento.MascaraDetalhamentoFR

      End If

      ' Revenue and expense natures are loaded for the vigency in force on 1 January of the
      ' exercise.
      glfNaturezaReceita = New clsNaturezaReceita
      glfNaturezaReceita.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & glbExercicio)

      glfNaturezaDespesa = New clsNaturezaDespesa
      glfNaturezaDespesa.VigenciaNaturezaDespesa.CarregaVigenciaData("01/01/" & glbExercicio)

      Call subInicializaContainerGrid()

      glfcdBanco = 0
      glfcdAgencia = ""

      glfcdOrgao = 0
      glfcdUnidade = 0

      glfIdUsaSubProjeto = funUsaSubProjeto("", "", "", "", "")
      ' When sub-projects are used, the project-activity mask gains three more digits.
      If glfIdUsaSubProjeto Then
        glfMascaraProjetoAtividade = "#.###.###"
      Else
        glfMascaraProjetoAtividade = "#.###"
      End If

      Me.trgDetalhamento.ColumnCellAttrs(2) = True
      Me.trgDetalhamento.ColumnDoNotFormat(2) = True

      subCarregaContainerGruposDespesa()
      subCarregaContainertipoDotacao()

      glfidPrimeiraVez = True

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try
  End Sub


  ''' <summary>
  ''' Fills the three header masks (current account, ledger account and standard entry) and their
  ''' descriptions from glfDadosFormulario, and sets the frame caption by entry side.
  ''' </summary>
  Private Sub subPreencheLabelsFormulario()
    Dim lclsConta As SULibrary.clsContainer

    lclsConta = New SULibrary.clsContainer

    ' Any tipoLancamento other than "D" is captioned as a credit entry.
    If glfDadosFormulario.FieldByName("tipoLancamento").Value = "D" Then
      fraDefinicao.Caption = "Definição - Lançamento Débito"
    Else
      fraDefinicao.Caption = "Definição - Lançamento Crédito"
    End If

    lclsConta = fugRetornaContaCorrenteTCE(glfDadosFormulario.FieldByName("cdContaCorrenteTCE").AsInteger, glfDadosFormulario.FieldByName("dtAlteracao").AsDate)
    mskcdContaCorrente.Text = glfDadosFormulario.FieldByName("cdContaCorrenteTCE").AsInteger
    mskcdContaCorrente.Description = lclsConta.FieldByName("dsIdentificador").AsString & " - " & lclsConta.FieldByName("dsDescricao").AsString

    lclsConta = Nothing

    VB6SpecialMethods.AutoNew6(lclsConta)


    ' Ledger account fields are read as of 31 December of the exercise, filtered by the account
    ' code.
    Call sugCarregaCamposPlano("DsConta, cdNivelContabil", CDate("31/12/" & glbExercicio), "PC.CdContaContabil = " & glfDadosFormulario.FieldByName("cdContaContabil").AsInteger, lclsConta, False, False, False)

    mskcdContaContabil.Text = glfDadosFormulario.FieldByName("cdContaContabil").AsInteger
    mskcdContaContabil.Description = lclsConta.FieldByName("cdNivelContabil").AsString & " - " & lclsConta.FieldByName("dsConta").AsString
    ' Keeps the accounting level for later use elsewhere in the form.
    glfcdNivelContabil = lclsConta.FieldByName("cdNivelContabil").AsString

    lclsConta = Nothing

    lclsConta = fugRetornaLancamentoPadronizado(glfDadosFormulario.FieldByName("idLancamento").AsInteger, glfDadosFormulario.FieldByName("dtMovimento").AsDate)
    mskLCP.Text = glfDadosFormulario.FieldByName("idLancamento").AsInteger
    mskLCP.Description = lclsConta.FieldByName("dsLancamento").AsString

    lclsConta = Nothing

  End Sub

  ''' <summary>
  ''' Must be called before the form is opened; subLimpaValoresGrid reads these containers. It
  ''' stores references to the caller's container objects, so changes the form makes to them are
  ''' seen by the caller.
  ''' </summary>
  Public Sub RepassaContainer(parElementos As SULibrary.clsContainer, parMovimentos As SULibrary.clsContainer, parLancamentoContabil As SULibrary.clsContainer, Optional parManutencaoRefaz As Boolean = False, Optional parNovo As Boolean = False)

    glfElementosCC = parElementos
    glfMovimentosCC = parMovimentos
    glfLancamentoContabil = parLancamentoContabil
    glfNovoItem = parNovo
    glfCarregandoDadosRefaz = parManutencaoRefaz

  End Sub

  ''' <summary>
  ''' glfGravaAlteracoes is reset to False before the form is shown, so the result is True only if
  ''' something sets it during the modal session.
  ''' </summary>
  Public Function funAbreTelaDetalhamento() As Boolean
    Dim frm As VB6Form
    If fugExecucaoDLL() Then
      frm = fugFormPorNome("frmSomenteSelecaoDLL", True, Nothing)
      frm.Show(0, Nothing)
      Unload6(frm)
    End If

    glfGravaAlteracoes = False

    ' Loading the form runs Form_Load first, so the parameters and the grid exist before the
    ' labels are filled and the button bar is cleared.
    Load6(Me)

    Call subPreencheLabelsFormulario()
    sbbButtonBar_Limpa()

    ' The refaz flag from RepassaContainer stays in effect only through the label fill and
    ' button-bar reset, and is cleared before the form is shown.
    glfCarregandoDadosRefaz = False

    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    ' Showing with style 1 is modal, so the result below is read only after the form closes.
    MyBase.Show(1, Nothing)

    funAbreTelaDetalhamento = glfGravaAlteracoes

  End Function

End Class

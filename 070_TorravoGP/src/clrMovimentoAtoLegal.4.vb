' Drives the legal act movement screen. cmdAtoLegal_Click gathers the employee, contract and act
' filter codes into shared globals, names a temporary table in glfNomeTabela2, and opens the legal
' act maintenance form. chkGera_Leave later queries that temporary table with the same filters and
' copies its document data into the in-memory glfMovimento array. MontaGrid loads the work table
' glfNomeTabela into trgDataControl, and header clicks on trgMovimento reload the movement rows in
' a new sort order. The flags glbFrmMovimentoLegalIndividual and glfMantemFormAberto link these
' steps to Form_Activate and Form_QueryUnload.
Imports SULibrary

Partial Public Class clrMovimentoAtoLegal
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Reloads trgDataControl from every row of the work table named in glfNomeTabela, ordered by
  ''' matriculation, contract and sequence; an empty table produces a warning instead of a grid.
  ''' </summary>
  Private Sub MontaGrid()

    'Limpa grid antes de carrega-la
    On Error Resume Next
    ' The recordset may not be open yet, for example on the first load, so any error from closing
    ' it is ignored for this one call only.
    snpDataControl.Close()
    On Error GoTo 0

    ' Clearing before the query means a failed or empty load leaves the grid empty rather than
    ' showing stale rows.
    trgDataControl.Clear()

    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

    Dim sql As String = String.Format("SELECT * " & vbNewLine &
                         "                         FROM {0}" & vbNewLine &
                         "                     ORDER BY cdMatricula,sqContrato,sequencia", glfNomeTabela)

    If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2 _
                       , glbPlataforma, snpDataControl) Then Exit Sub

    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    ' With no rows, the warning panel is hidden only in a desktop environment, while the cancel
    ' button is always hidden before the user is told there is nothing to show.
    If snpDataControl.EOF Then
      Dim blnAmbienteDesktop As Boolean
      blnAmbienteDesktop = supAmbienteDesktop()
      If blnAmbienteDesktop Then
        pnlAviso.Visible = False
      End If
      cmdCancelaProcesso.Visible = False
      Call supSMsgBox("Não há dados a serem consultados.", vbExclamation)
      snpDataControl.Close()
      VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Else
      ' Binding the open recordset to the grid, then refreshing, makes the rows visible; DoEvents
      ' lets the screen repaint.
      trgDataControl.Recordset = snpDataControl
      trgDataControl.Refresh(0)
      VBLibrary.VB6Methods.DoEvents6()
    End If

  End Sub
  ''' <summary>
  ''' A value of 1 means checked. Unchecking shows grid columns 8 to 10 and the data frame. Checking
  ''' hides the frame and immediately opens the maintenance form through cmdAtoLegal_Click.
  ''' </summary>
  Public Sub chkGera_Click()

    Try

      'Se marcou todos os meses da coluna pois campos ficam vazios
      fraDados.Visible = Not (chkGera.Value = 1)

      'Se Desmarcou campo gerar mostra a Grid...
      If chkGera.Value <> 1 Then
        trgDataControl.ColumnVisible(8) = True
        trgDataControl.ColumnVisible(9) = True
        trgDataControl.ColumnVisible(10) = True
        fraDados.Visible = True
      Else
        fraDados.Visible = False
        cmdAtoLegal_Click()
      End If

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub chkGera_Leave()

    Dim sql As String

    Try

      ' Moving focus to one of these controls skips validation, so changing the mode or opening
      ' the act form does not start generation.
      If Me.Form.ActiveControl6 Is Me.optMatricula Then Exit Sub
      If Me.Form.ActiveControl6 Is Me.optGeraSeleciona Then Exit Sub
      If Me.Form.ActiveControl6 Is Me.optOcorrencia Then Exit Sub
      If Me.Form.ActiveControl6 Is Me.cmdAtoLegal Then Exit Sub
      If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

      If supValidaCampo(chkGera) Then
        'Se desmarcou campo gerar mostra a Grid...
        If chkGera.Value <> 1 Then
          trgDataControl.ColumnVisible(8) = True
          trgDataControl.ColumnVisible(9) = True
          trgDataControl.ColumnVisible(10) = True
          fraDados.Visible = True
        Else
          Dim s As String

          VBLibrary.VB6Methods.DoEvents6()

          ' Reads the temporary table filled by the maintenance form, filtered by the globals set
          ' in cmdAtoLegal_Click. Each optional filter is appended only when its code is positive;
          ' for example, an effectiveness code of 3 adds " AND cdTipoEfetividade =3".
          s = String.Format("SELECT * " & vbNewLine &
                              "                             FROM {0}" & vbNewLine &
                             "                            WHERE cdMatricula = {1}" & vbNewLine &
                               "                              AND sqContrato  = {2}", glfNomeTabela2, GlbCdMatriculaAtoL, GlbSqContratoAtoL)
          If GlbcdTipoMovimentoAto > 0 Then
            s = s & " AND cdTipoMovimentoAto =" & CStr(GlbcdTipoMovimentoAto)
          End If
          If GlbcdTipoEfetividade > 0 Then
            s = s & " AND cdTipoEfetividade   =" & CStr(GlbcdTipoEfetividade)
          End If
          If glbcdTipoDocumento > 0 Then
            s = s & " AND CdTipoDocumentoLegal  =" & CStr(glbcdTipoDocumento)
          End If
          If glbcdAtoLegal > 0 Then
            s = s & " AND cdAtoPessoal =" & CStr(glbcdAtoLegal)
          End If
          If Not supCreateRecordset(s, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2 _
                             , glbPlataforma, snpWk) Then Exit Sub

          ' Document data is copied only when the temporary table holds at least one matching row,
          ' and only the values of that first row are used.
          If Not snpWk.EOF Then
            If optGeraSeleciona.Value Then
              If chkGera.Value <> 1 Then

                sql = String.Format("SELECT * " & vbNewLine &
                                         "                                         FROM {0}" & vbNewLine &
                                     "                                     ORDER BY cdMatricula,sqContrato,sequencia", glfNomeTabela)
                If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2 _
                               , glbPlataforma, snpw1) Then Exit Sub
                If Not snpw1.EOF Then
                  sql = String.Format("UPDATE {0} " & vbNewLine &
                                              "                                              SET CdAtoPessoal         = {1}, " & vbNewLine &
                                                  "                                                  DsAtoPessoal         = ""{2}"", " & vbNewLine &
                                                  "                                                  CdTipoDocumentoLegal = {3}, " & vbNewLine &
                                                  "                                                  DsTipoDocumentoLegal = ""{4}"", " & vbNewLine &
                                                  "                                                  DtAnoDocumentoLegal  = {5}, " & vbNewLine &
                                                  "                                                  NrDocumentoLegal     = ""{6}""" & vbNewLine &
                                            "                                            WHERE CdTipoDocumentoLegal = 0", glfNomeTabela,
                                           snpWk("cdAtoPessoal").Value, supDuplicaAspas(BuscaDescricao("AtoPessoal", CStr(snpWk("cdAtoPessoal").Value), "CdAtoPessoal", "DsAtoPessoal", "")),
                                           snpWk("cdTipoDocumentoLegal").Value, supDuplicaAspas(BuscaDescricao("TipoDocumentoLegal", CStr(snpWk("cdTipoDocumentoLegal").Value), "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")),
                                           snpWk("dtAnoDocumentoLegal").Value, supDuplicaAspas(CStr(snpWk("nrDocumentoLegal").Value)))
                  If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4 _
                              , glbPlataforma) Then Exit Sub
                End If
                snpw1.Close()
              End If
            Else
              ' glfMovimento is indexed as (field, row), so this walks rows 1 to the upper bound
              ' of the second dimension. Only rows whose document type in field 11 is still 0 are
              ' filled, which keeps documents already entered.
              Me.glfContador = 1
              Do While Me.glfContador <= VBLibrary.VB6ArrayMethods.UBound6(glfMovimento, 2)
                ' In matriculation mode, a row qualifies when field 8 holds a valid date; in the
                ' other mode, it qualifies when field 1 holds a positive value.
                If optMatricula.Value Then
                  If VBLibrary.VB6Methods.IsDate6(glfMovimento(8, Me.glfContador)) Then
                    If Val(glfMovimento(11, Me.glfContador)) = 0 Then
                      glfMovimento(11, Me.glfContador) = CStr(snpWk("cdTipoDocumentoLegal").Value)
                      ' The description lookup runs only when the copied document type is
                      ' positive, so a zero code leaves field 12 unchanged while fields 13 and 14
                      ' still receive the year and number.
                      If Val(glfMovimento(11, Me.glfContador)) > 0 Then
                        glfMovimento(12, Me.glfContador) = BuscaDescricao("TipoDocumentoLegal", CStr(snpWk("cdTipoDocumentoLegal").Value), "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                      End If
                      glfMovimento(13, Me.glfContador) = CStr(snpWk("dtAnoDocumentoLegal").Value)
                      glfMovimento(14, Me.glfContador) = CStr(snpWk("nrDocumentoLegal").Value)
                    End If
                  End If
                Else
                  If Val(glfMovimento(1, Me.glfContador)) > 0 Then
                    If Val(glfMovimento(11, Me.glfContador)) = 0 Then
                      glfMovimento(11, Me.glfContador) = CStr(snpWk("cdTipoDocumentoLegal").Value)
                      If Val(glfMovimento(11, Me.glfContador)) > 0 Then
                        glfMovimento(12, Me.glfContador) = BuscaDescricao("TipoDocumentoLegal", CStr(snpWk("cdTipoDocumentoLegal").Value), "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                      End If
                      glfMovimento(13, Me.glfContador) = CStr(snpWk("dtAnoDocumentoLegal").Value)
                      glfMovimento(14, Me.glfContador) = CStr(snpWk("nrDocumentoLegal").Value)
                    End If
                  End If
                End If
                Me.glfContador = Me.glfContador + 1
              Loop
              ' The grid is refreshed because it only shows array changes on redraw.
              trgMovimento.Refresh(0)
            End If
          End If

          snpWk.Close()
          ' The same filtered query runs again to decide the outcome. With no data, the user is
          ' warned, focus returns to the checkbox, and chkGera_Click runs again, which reopens the
          ' maintenance form while the box stays checked. Otherwise control passes to
          ' ReabreArquivo.
          sql = String.Format("SELECT * " & vbNewLine &
                              "                             FROM {0}" & vbNewLine &
                             "                            WHERE cdMatricula = {1}" & vbNewLine &
                               "                              AND sqContrato  = {2}", glfNomeTabela2, GlbCdMatriculaAtoL, GlbSqContratoAtoL)
          If GlbcdTipoMovimentoAto > 0 Then
            sql = sql & " AND cdTipoMovimentoAto =" & CStr(GlbcdTipoMovimentoAto)
          End If
          If GlbcdTipoEfetividade > 0 Then
            sql = sql & " AND cdTipoEfetividade   =" & CStr(GlbcdTipoEfetividade)
          End If
          If glbcdTipoDocumento > 0 Then
            sql = sql & " AND CdTipoDocumentoLegal  =" & CStr(glbcdTipoDocumento)
          End If
          If glbcdAtoLegal > 0 Then
            sql = sql & " AND cdAtoPessoal =" & CStr(glbcdAtoLegal)
          End If
          If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2 _
                      , glbPlataforma, snpWk) Then Exit Sub
          If snpWk.EOF Then
            Call supSMsgBox("É necessário informar os dados do Ato Legal para geração.", vbExclamation)
            snpWk.Close()
            supVoltaCampo(chkGera)
            chkGera_Click()
          Else
            snpWk.Close()
            ReabreArquivo()
          End If
        End If
      End If

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Leaving toward chkGera skips this check. In selection mode, each of the three codes that is
  ''' not exactly "0" must resolve to a description. The first code without one shows a message,
  ''' returns focus to its field and stops before ReabreArquivo.
  ''' </summary>
  Public Sub chkTodasVencidas_Leave()


    Try
      If Me.Form.ActiveControl6 Is Me.chkGera Then Exit Sub

      If supValidaCampo(chkTodasVencidas) Then

        If optGeraSeleciona.Value Then
          If Not mskcdTipoAto.Text = "0" Then
            ' The trimmed description is stored on the field itself, so an empty result means the
            ' code is not registered.
            mskcdTipoAto.Description = Trim(BuscaDescricao("AtoPessoal", mskcdTipoAto.Text, "CdAtoPessoal", "DsAtoPessoal", ""))
            If mskcdTipoAto.Description = "" Then
              supSMsgBox("Tipo do Ato não cadastrado.", vbExclamation)
              supVoltaCampo(mskcdTipoAto)
              Return
            End If
          End If
          If Not mskcdTipoEfetividade.Text = "0" Then
            mskcdTipoEfetividade.Description = Trim(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "cdTipoEfetividade", "dsTipoEfetividade", ""))
            If mskcdTipoEfetividade.Description = "" Then
              supSMsgBox("Tipo de Efetividade não cadastrado.", vbExclamation)
              supVoltaCampo(mskcdTipoEfetividade)
              Return
            End If
          End If
          If Not mskcdTipoDocumento.Text = "0" Then
            mskcdTipoDocumento.Description = Trim(BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumento.Text, "cdTipoDocumentoLegal", "dsTipoDocumentoLegal", ""))
            If mskcdTipoDocumento.Description = "" Then
              supSMsgBox("Tipo de Documento não cadastrado.", vbExclamation)
              supVoltaCampo(mskcdTipoDocumento)
              Return
            End If
          End If
          ReabreArquivo()
        End If
      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub
  ''' <summary>
  ''' cmdAtoLegal_Click sets this flag before showing the maintenance form. While it is set, this
  ''' form is disabled and any activation sends focus back to that form.
  ''' </summary>
  Public Sub Form_Activate()
    Try
      'Se Geração for individual por funcionário, desabilita os controles do Form

      If glbFrmMovimentoLegalIndividual Then
        Me.Form.Enabled = False
        supVoltaCampo(GPForms.frmCadastraAtoLegal)
      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
    Try
      ' While generation runs from cmdAtualiza_Click, closing is cancelled and the progress window
      ' is destroyed and recreated, so the user still sees it.
      If glfMantemFormAberto Then
        Cancel = True
        Call InstanciaProgressoDestroi()
        Call InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Tabs 0, 1 and 2 each send focus to their own grid; any other tab leaves focus unchanged.
  ''' </summary>
  Public Sub ocxTab1_Click(ByRef PreviousTab As Short)
    Try
      If ocxTab1.Tab = 0 Then
        supVoltaCampo(trgTipoMovimento)
      ElseIf ocxTab1.Tab = 1 Then
        supVoltaCampo(trgOcorrencias)
      ElseIf ocxTab1.Tab = 2 Then
        supVoltaCampo(trgDocumento)
      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
  Public Sub optInicioFim_Leave()
    Try
      trgOcorrencias.Refresh(0)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  Public Sub optValidade_Leave()
    Try
      supValidaCampo(optValidade)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Routes named button bar events to their handlers and ignores unknown names. Errors here are
  ''' shown as a translated critical message rather than going through supTrataErro.
  ''' </summary>
  Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
    Try
      Select Case parEvento
        Case "Seleciona"
          cmdSeleciona_Click()
        Case "Atualiza"
          cmdAtualiza_Click(dadosSelecaoFuncionario)
      End Select
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
    End Try
  End Sub

  Public Sub cmdAtoLegal_Click()

    Try

      'Caso de individual
      If optMatricula.Value Then

        ' The globals are updated only for a positive employee code; otherwise they keep the
        ' values from the previous call.
        If Val(SelecaoFuncionario.Codigo) > 0 Then
          'Armazena funcionário em global  para abertura da tela
          GlbCdMatriculaAtoL = SelecaoFuncionario.Codigo
          GlbSqContratoAtoL = SelecaoFuncionario.Contrato
        End If
      Else
        ' In the non-individual modes, matriculation and contract 0 are passed to the maintenance
        ' form.
        GlbCdMatriculaAtoL = 0
        GlbSqContratoAtoL = 0
      End If

      GlbcdTipoMovimentoAto = 0

      'Gera name para tabela temporaria utilizada em tela seguinte
      Dim temp As String
      temp = "000000"
      ' The table name is the timer value formatted to six digits; for example, 3725.4 gives
      ' "TMP003725".
      glfNomeTabela2 = "TMP" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), temp, 0, 0)

      'Envia tabela temporária para validação dos dados digitados nas rotinas de manutenção de ato legal
      glbItemSelect = "AL@" & glfNomeTabela2

      If optOcorrencia.Value Then
        If VBLibrary.VB6Methods.IsDate6(mskDtInicioValidade.FormattedText) Then
          glbItemSelect = glbItemSelect & ("@" & VBLibrary.VB6Methods.Format6(mskDtInicioValidade.FormattedText, "dd/mm/yyyy", 0, 0))
          If VBLibrary.VB6Methods.IsDate6(mskDtFinalValidade.Text) Then
            glbItemSelect = glbItemSelect & ("@" & VBLibrary.VB6Methods.Format6(mskDtFinalValidade.FormattedText, "dd/mm/yyyy", 0, 0))
          Else
            glbItemSelect = glbItemSelect & ("@")
          End If
        Else
          glbItemSelect = glbItemSelect & ("@@")
        End If
      Else
        glbItemSelect = glbItemSelect & ("@@")
      End If

      'Dispara tela de manutenção do Ato Legal para informar os dados manualmente
      '------------------------------------------------------------------------------------------------------------
      GlbcdTipoMovimentoAto = 0
      GlbcdTipoEfetividade = 0
      glbcdTipoDocumento = 0
      glbcdAtoLegal = 0
      '------------------------------------------------------------------------------------------------------------
      If ((optOcorrencia.Value) Or (optGeraSeleciona.Value)) Then
        ' The movement type is looked up in the AtoPessoal table for the chosen act. CShort raises
        ' an error for text outside the Short range, and that error is handled by the Catch.
        If Val(mskcdTipoAto.Text) > 0 Then
          glbcdAtoLegal = CShort(mskcdTipoAto.Text)
          GlbcdTipoMovimentoAto = CShort(BuscaDescricao("AtoPessoal", mskcdTipoAto.Text, "cdAtoPessoal", "cdTipoMovimentoAto", ""))
        Else
          GlbcdTipoMovimentoAto = 0
        End If
        If Val(mskcdTipoEfetividade.Text) > 0 Then
          GlbcdTipoEfetividade = CShort(mskcdTipoEfetividade.Text)
        Else
          GlbcdTipoEfetividade = 0
        End If
        If Val(mskcdTipoDocumento.Text) > 0 Then
          glbcdTipoDocumento = CShort(mskcdTipoDocumento.Text)
        End If
      End If
      glbDocumentoLegal.cdReferencia = "0"


      'Variáveis globais necessárias para controle da tela de Manutenção de Ato Legal

      glbNmModulo = "ATO1" ' Identifica que foi aberta pela rotina de integração
      ' Setting this flag makes Form_Activate disable this form while the maintenance form is
      ' open.
      glbFrmMovimentoLegalIndividual = True


      supLePermissoesFuncao(sbbButtonBar.Menu)
      ' Opened modeless, so this procedure returns at once; the generated data is read later in
      ' chkGera_Leave.
      GPForms.frmCadastraAtoLegal.Show(0, Nothing)

      VBLibrary.VB6Methods.DoEvents6()

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub


  ''' <summary>
  ''' Runs generation only after a Yes answer. glfMantemFormAberto is True during the call, so
  ''' Form_QueryUnload refuses to close the form meanwhile.
  ''' </summary>
  Private Sub cmdAtualiza_Click(ByVal dadosSelecaoFuncionario As Seleciona)


    Try

      'Confirma Gravação
      If supFMsgBox("Confirma Atualização do Movimento de Ato Legal? " _
                    & "Rotina de Inclusão no Movimentos de Ato Legal a partir da apuração de movimentação de funcionário que tem Tipo do Movimento=Integração instalada na Tabela de Tipo de Efetividade uma forma automática de atualização. ",
                    vbQuestion + vbYesNo, 0) = vbYes Then
        'Atualiza a tabela de Atos Legais
        glfMantemFormAberto = True
        GeraMovimentoIntegracaoAtoLegal(dadosSelecaoFuncionario)
        glfMantemFormAberto = False

      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try

  End Sub

  Public Sub trgDataControl_Leave()

    Try
      supValidaCampo(trgDataControl)

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' A header click (row 0) on column 4, 6, 8, 10 or 11 reloads the employee's movement rows sorted
  ''' by that column. Nothing happens without loaded data or an active filter.
  ''' </summary>
  Public Sub trgMovimento_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)

    Dim sql As String

    Try

      If VBLibrary.VB6ArrayMethods.UBound6(glfMovimento, 1) < 2 Then Exit Sub

      If Me.glfInFilter = False Then Exit Sub

      ' The focused column is saved and the grid is moved to column 0 while reloading. Focus is
      ' restored at the end, falling back to column 1 when none was saved.
      If trgMovimento.ColumnIndex > 0 Then
        Me.glfColunaFocu = trgMovimento.ColumnIndex
      End If
      trgMovimento.ColumnIndex = 0


      If col = 4 Or col = 6 Or col = 8 Or col = 10 Or col = 11 Then
        Me.Coluna = col
        Me.linha = Row
        glfColuna = Coluna

        If Me.linha = 0 Then
          If VBLibrary.VB6ArrayMethods.UBound6(glfMovimento, 1) > 1 Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'Valida se clicou na mesma coluna de antes
            If Me.glfColunaAnt = Me.glfColuna Then
              If Me.glfClass = 1 Then
                Me.glfClass = 2
              Else
                Me.glfClass = 1
              End If
            Else
              Me.glfColunaAnt = glfColuna
              If Me.glfClass = 1 Then
                Me.glfClass = 2
              Else
                Me.glfClass = 1
              End If
            End If

            Me.glfColunaF = Coluna

            'Monta string de select com ordem definida de acordo com coluna
            sql = "SELECT * FROM MovimentoAtoLegal "
            ' The query reads the company database's MovimentoAtoLegal table for glfcdMatricula
            ' and the numeric value of the contract field.
            sql = sql & " WHERE  cdMatricula = " & Me.glfcdMatricula & " and sqContrato = " & CStr(Val(mskSqContrato.Text)) & " order by "
            If Me.glfColunaF = 4 Then
              sql = sql & " cdAtoPessoal "
            ElseIf Me.glfColunaF = 6 Then
              sql = sql & " cdtipoEfetividade "
            ElseIf Me.glfColunaF = 8 Then
              sql = sql & " DtInicioValidade "
            ElseIf Me.glfColunaF = 10 Then
              sql = sql & " DtFinalValidade "
            ElseIf Me.glfColunaF = 11 Then
              sql = sql & " CdTipoDocumentoLegal "
            End If
            If Me.glfClass = 1 Then
              sql = sql & " ASC "
            Else
              sql = sql & " DESC "
            End If

            Call funCreateRecordsetEx(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Me.snpWorkFilter)

            ' The arrays are reset to an empty second dimension so that CarregaGrid rebuilds them
            ' from the reordered recordset, one call per row.
            ReDim glfMovimento(31, 0)
            ReDim glfDtInicioValidade(0)
            ReDim glfDtFimValidade(0)
            ReDim ArrayAnterior(31, 0)
            Do While Not snpWorkFilter.EOF
              Call CarregaGrid()
              snpWorkFilter.MoveNext()

            Loop
            snpWorkFilter.Close()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            Call IncluiNovaLinha()

            ' The row count follows the array's second-dimension upper bound after IncluiNovaLinha
            ' has run.
            trgMovimento.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfMovimento, 2)
            VBLibrary.VB6Methods.DoEvents6()
          End If
        End If
      End If
      trgMovimento.ColumnIndex = Me.glfColunaFocu
      If trgMovimento.ColumnIndex = 0 Then trgMovimento.ColumnIndex = 1


    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub
End Class

' Drives a data-entry screen where the user picks a time-band code in mskcdFaixaTempo and then
' edits a grid of registration/contract rows tied to that band. Form_Load builds the grid. Leaving
' the band field validates it, loads the existing rows through glfMovimentoGeracao, appends one
' blank row stamped with the band code and locks the field until Limpa runs. Grid events fill and
' validate registration, contract, name, role and dates, and make rows read-only when
' ValidaSqContratoMsg returns True. Grava and Exclui write the band code onto the first row and
' hand the whole grid container to a fresh business object inside a transaction. The lookup
' dialogs return their choices through the shared globals glbItemSelect, glbCdMatricula and
' glbSqContrato, which handlers clear after use.
#Region " Option(s) "
Option Explicit On
#End Region

#Region " Imports(s) "
Imports SUControls
Imports SULibrary
Imports VBLibrary
#End Region

Public Class clrMovtoGeracaoBeneficioMatricula
  Inherits SUControlador

#Region " Atributo(s) "
  ''' <summary>
  ''' Business object created in Form_Load; its Dados holds the rows loaded for the band, FaixaTempo
  ''' holds the band lookup, and its validations are used by every grid handler.
  ''' </summary>
  Private glfMovimentoGeracao As clsMovtoGeracaoBenefMat
  ''' <summary>
  ''' Wraps the grid control; its Dados is the row container edited on screen and passed to
  ''' Grava/Exclui, and WithEvents lets the ClickButton, DepoisInserir and ValidateCell handlers
  ''' below fire.
  ''' </summary>
  Private WithEvents glfGrid As clsGridData
  Private locCol As Short
  Private locRow As Short
  Private glfTeste As Boolean
  ''' <summary>
  ''' Set True on load so that only the first Form_Paint clears the form.
  ''' </summary>
  Private glfIdPrimeiraVez As Boolean
#End Region

#Region " Propriedade(s) "
  Public WithEvents mskcdFaixaTempo As SUControls.ISUMask
  Public WithEvents trgMovGeraBeneficio As SUControls.ISUGrid
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
#End Region

#Region " Método(s) "
  ''' <summary>
  ''' Walks glfGrid.Dados from its current position without rewinding first, and returns True at the
  ''' first row for which ValidaSqContratoMsg returns True; with no such row the cursor ends at EOF
  ''' and the result stays False.
  ''' </summary>
  Private Function funHabilitaExclui() As Boolean
    Dim locMsgErro As String
    Dim locParSqContrato As Integer

    locMsgErro = ""
    funHabilitaExclui = False
    locParSqContrato = 0

    While Not glfGrid.Dados.EOF
      If glfMovimentoGeracao.ValidaSqContratoMsg(glfGrid.Dados.Fields("CD_MATRICULA").AsInteger,
        glfGrid.Dados.Fields("SQ_CONTRATO").AsInteger, mskcdFaixaTempo.Text, locMsgErro) Then
        funHabilitaExclui = True
        ' Rewinds before leaving so later code starts from the first row.
        glfGrid.Dados.MoveFirst()
        Exit While
      End If
      glfGrid.Dados.MoveNext()
    End While

  End Function
  Public Sub Form_Load()
    Try

      ' Default properties are applied before the business object and grid exist.
      Call ajustaPropriedadesPadrao(Form)

      glfIdPrimeiraVez = True

      glfMovimentoGeracao = New clsMovtoGeracaoBenefMat

      ' The grid must be built here because every grid handler dereferences glfGrid.
      Call subInicializaGrid()


    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Recreates glfGrid over the grid control, declares seven columns in display order, then
  ''' MontaGrid builds the layout and Atualiza refreshes it; the column names are the field names
  ''' that the handlers read and write by string, so renaming one here means renaming it there too.
  ''' </summary>
  Private Sub subInicializaGrid()

    'Limpa Grid
    trgMovGeraBeneficio.Clear()

    'Cria e inicializa novo GridData
    glfGrid = New clsGridData
    glfGrid.Grid = trgMovGeraBeneficio
    glfGrid.PermiteInserirRegistros = True
    glfGrid.PermiteExcluirRegistros = True
    glfGrid.ExcluirLinhaVaziaAoSair = False
    glfGrid.Editavel = True

    If supAmbienteDesktop() Then
      ' Set through a late-bound object reference obtained with CObj, and only in the desktop
      ' environment.
      CObj(trgMovGeraBeneficio).ExitMode = SUGridSelectionExitMode.SUGridExitByNone
    End If

    Dim columnMatric As clsGridColumn = Nothing

    ' Registration column: editable, mandatory, with a lookup button routed to
    ' glfGrid_ButtonClick, and an eight-digit mask.
    glfGrid.AdicionaColuna("CD_MATRICULA", enuGridColumnType.enuMaskedEdit, "Matrícula")
    columnMatric = glfGrid.ColunaPorNome("CD_MATRICULA")
    columnMatric.Editavel = True
    columnMatric.ExibirBotaoConsulta = True
    columnMatric.Obrigatorio = True
    columnMatric.Tamanho = 12
    columnMatric.Mascara = "########"
    columnMatric.AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
    columnMatric.AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
    columnMatric.SaiZerado = True
    columnMatric.SaiVazio = True

    Dim columnContrato As clsGridColumn = Nothing

    ' Contract column: its two-digit mask keeps values within what CellValidate converts with
    ' CShort.
    glfGrid.AdicionaColuna("SQ_CONTRATO", enuGridColumnType.enuMaskedEdit, "Contrato")
    columnContrato = glfGrid.ColunaPorNome("SQ_CONTRATO")
    columnContrato.Editavel = True
    columnContrato.ExibirBotaoConsulta = True
    columnContrato.Obrigatorio = True
    columnContrato.Tamanho = 8
    columnContrato.Mascara = "##"
    columnContrato.AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
    columnContrato.AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter

    Dim columnNome As clsGridColumn = Nothing

    ' Name and role are display-only and are filled by CellValidate or ButtonClick from lookup
    ' data.
    glfGrid.AdicionaColuna("nmPessoa", enuGridColumnType.enuTextBox, "Nome")
    columnNome = glfGrid.ColunaPorNome("nmPessoa")
    columnNome.Editavel = False
    columnNome.ExibirBotaoConsulta = False
    columnNome.Obrigatorio = False
    columnNome.Tamanho = 40
    columnNome.Mascara = "##"
    columnNome.AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
    columnNome.AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft

    Dim columnCargo As clsGridColumn = Nothing

    glfGrid.AdicionaColuna("dsCargo", enuGridColumnType.enuTextBox, "Cargo")
    columnCargo = glfGrid.ColunaPorNome("dsCargo")
    columnCargo.Editavel = False
    columnCargo.ExibirBotaoConsulta = False
    columnCargo.Obrigatorio = False
    columnCargo.Tamanho = 30
    columnCargo.Mascara = "##"
    columnCargo.AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
    columnCargo.AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft

    '   Admissão
    Dim columnDtAdm As clsGridColumn = Nothing
    ' Admission date is read-only and copied from glfMovimentoGeracao.Dados when the registration
    ' is validated.
    glfGrid.AdicionaColuna("dtAdmissao", enuGridColumnType.enuDateTime, "Data de Admissão")
    columnDtAdm = glfGrid.ColunaPorNome("dtAdmissao")
    columnDtAdm.Editavel = False
    columnDtAdm.Visivel = True
    columnDtAdm.ExibirBotaoConsulta = False
    columnDtAdm.Obrigatorio = False
    columnDtAdm.Tamanho = 20
    columnDtAdm.AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
    columnDtAdm.AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft

    '   Início Benefício
    Dim columnDtInicio As clsGridColumn = Nothing
    ' Editable and mandatory; CellValidate rejects dates after today.
    glfGrid.AdicionaColuna("DT_INICIO_BENEFICIO", enuGridColumnType.enuDateTime, "Data de Início do Benefício no GP")
    columnDtInicio = glfGrid.ColunaPorNome("DT_INICIO_BENEFICIO")
    columnDtInicio.Editavel = True
    columnDtInicio.Visivel = True
    columnDtInicio.ExibirBotaoConsulta = False
    columnDtInicio.Obrigatorio = True
    columnDtInicio.Tamanho = 30
    columnDtInicio.AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
    columnDtInicio.AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft

    '   Períodos Anteriores
    Dim columnPeriodos As clsGridColumn = Nothing
    ' Mask "#0" accepts up to two digits for the count of earlier periods.
    glfGrid.AdicionaColuna("NR_PERIODOS_ANTERIORES", enuGridColumnType.enuMaskedEdit, "Períodos Anteriores ao Início no GP")
    columnPeriodos = glfGrid.ColunaPorNome("NR_PERIODOS_ANTERIORES")
    columnPeriodos.Editavel = True
    columnPeriodos.Visivel = True
    columnPeriodos.ExibirBotaoConsulta = False
    columnPeriodos.Obrigatorio = False
    columnPeriodos.Tamanho = 6
    columnPeriodos.Mascara = "#0"
    columnPeriodos.AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
    columnPeriodos.AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter

    glfGrid.MontaGrid()
    glfGrid.Atualiza()

  End Sub

  ''' <summary>
  ''' Paint can fire many times; the flag limits supLimpaForm to the first one.
  ''' </summary>
  Public Sub Form_Paint()
    Try

      If glfIdPrimeiraVez Then
        glfIdPrimeiraVez = False

        Call supLimpaForm(Form)
      End If

    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Handles the lookup buttons in the grid; the data cursor is moved to the grid's current row
  ''' first, so whatever the lookup returns is written to that row.
  ''' </summary>
  Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

    Dim vlMsgErro As String = ""

    Try
      ' Cleared first so a cancelled lookup leaves it empty and the If checks below skip the
      ' update.
      glbItemSelect = ""
      glfGrid.Dados.Index = glfGrid.Grid.RowIndex


      Select Case ColumnName
        Case "CD_MATRICULA"
          Call Objeto_cmdBotaoConsultaMatricula(Form, 0, "Grid")
          glbItemSelect = glbCdMatricula

          If glbItemSelect <> "" Then
            ' A non-empty termination date stops the lookup with a warning and writes nothing to
            ' the row.
            If BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtRescisao") <> "" Then
              Call supSMsgBox("Funcionário demitido.", vbExclamation)
              Exit Sub
            End If

            ' When this returns True, the globals are cleared and only the chosen registration is
            ' put in the cell; otherwise registration, contract and name are written straight into
            ' the row's fields.
            If glfMovimentoGeracao.ValidaSqContratoMsg(glbCdMatricula, glbSqContrato, mskcdFaixaTempo.Text, vlMsgErro) Then
              glbCdMatricula = ""
              glbSqContrato = 0
              glfGrid.Atualiza()
              glfGrid.PreencheCelulaAtiva(glbItemSelect)
              ' TAB moves focus on to the next cell after the value is placed.
              SendKeys("{TAB}", True)
              glbItemSelect = VB6VariantMethods.Null6
            Else
              glfGrid.Dados.Fields(ColumnName).AsString = glbItemSelect
              glfGrid.Dados.Fields("SQ_CONTRATO").AsInteger = glbSqContrato
              glfGrid.Dados.Fields("nmPessoa").AsString = glbNmFuncionario
              If glfMovimentoGeracao.ValidaMatricula(glbCdMatricula, glbSqContrato) Then
                glfGrid.AtualizaLinha(trgMovGeraBeneficio.ReferenceRow)
              End If
              glfGrid.Atualiza()
              glfGrid.PreencheCelulaAtiva(glbItemSelect)
              SendKeys("{TAB}", True)
              glbItemSelect = VB6VariantMethods.Null6
            End If
          End If

        ' Passes the current row's registration to the contract list dialog through
        ' glbCdMatricula; the choice comes back in glbItemSelect.
        Case "SQ_CONTRATO"

          'Passa Matricula para a procura dos contratos
          glbCdMatricula = glfGrid.Dados.Fields("CD_MATRICULA").AsString

          'Chama Relacionar Contratos
          Call Objeto_Relacionar_Contratos_Da_Matrícula(Form)

          If glbItemSelect <> "" Then
            glfGrid.Dados.Fields(ColumnName).AsString = glbItemSelect
            glfGrid.Atualiza()
            glfGrid.PreencheCelulaAtiva(glbItemSelect)
            SendKeys("{TAB}", True)
            glbItemSelect = VB6VariantMethods.Null6
          End If

        Case Else

      End Select

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Stamps the header's band code on each new row; Val turns empty or non-numeric text into 0.
  ''' Leave also calls it directly for the blank row it appends.
  ''' </summary>
  Public Sub glfGrid_DepoisInserir(ByVal Row As Integer) Handles glfGrid.DepoisInserir

    Try
      glfGrid.Dados.Index = Row
      glfGrid.Dados.Fields("CD_FAIXA_TEMPO").AsInteger = Val(mskcdFaixaTempo.Text)

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Cancel = True keeps the user in the cell. Each case acts only when the grid's active column is
  ''' the one being validated; when nothing cancels, the row is written back by AtualizaLinha at the
  ''' end.
  ''' </summary>
  Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, _
                                  ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

    Dim lclMsgErro As String

    lclMsgErro = ""

    Try
      glfGrid.Dados.Index = Row

      Select Case ColumnName
        Case "CD_MATRICULA"

          '       Verifica Matrícula duplicadas
          If trgMovGeraBeneficio.ColumnIndex = col Then
            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
              If glfGrid.Dados.Fields("CD_MATRICULA").AsInteger = Value And Not (glfGrid.Dados.Index = trgMovGeraBeneficio.RowIndex) Then
                Call supSMsgBox("Contrato já foi informado!", vbExclamation)
                Cancel = True
                glfGrid.Dados.Index = Row
                Exit Sub
              End If
              glfGrid.Dados.MoveNext()
            End While
            glfGrid.Dados.Index = Row

            ' A non-empty ProcuraPessoa result means the registration exists; glbSqContrato = 0
            ' means no contract has been chosen yet, so the contract dialog is opened.
            If ProcuraPessoa(Value) <> "" Then
              If glbSqContrato = 0 Then

                glbCdMatricula = Value
                GlbDarExitSub = ""

                Call Relacionar_Todos_Contratos_da_Matricula(Form)

                ' Continues only if the contract dialog left GlbDarExitSub empty.
                If GlbDarExitSub = "" Then

                  'valida se possui somente um contrato ativo
                  If glfMovimentoGeracao.ValidaSqContratoMsg(Value, glbSqContrato, mskcdFaixaTempo.Text, lclMsgErro) Then
                    Call supSMsgBox(lclMsgErro, vbExclamation)
                    Cancel = True
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    Exit Sub
                  Else
                    glfGrid.Dados.Fields("SQ_CONTRATO").AsInteger = CStr(glbSqContrato)
                    ' When ValidaMatricula succeeds, name, role and admission date are copied from
                    ' the business object's current data row.
                    If glfMovimentoGeracao.ValidaMatricula(Value, glfGrid.Dados.Fields("SQ_CONTRATO").AsInteger) Then
                      glfGrid.Dados.Fields("nmpessoa").AsString = glfMovimentoGeracao.Dados.Fields("NmPessoa").AsString
                      glfGrid.Dados.Fields("dsCargo").AsString = glfMovimentoGeracao.Dados.Fields("DsCargo").AsString
                      glfGrid.Dados.Fields("dtAdmissao").AsDate = glfMovimentoGeracao.Dados.Fields("dtAdmissao").AsDate
                    End If

                  End If
                End If
              End If
              ' Globals are cleared after every registration check so the next entry starts with
              ' glbSqContrato = 0 and reopens the contract dialog.
              glbCdMatricula = ""
              glbSqContrato = 0
            Else
              Call supSMsgBox("Matrícula não cadastrada.", vbExclamation)
              Cancel = True
              Exit Sub
            End If
          End If

        Case "SQ_CONTRATO"

          If trgMovGeraBeneficio.ColumnIndex = col Then
            ' CShort throws on non-numeric text, and the exception goes to the Catch below.
            If (ProcuraFuncionario(glfGrid.Dados.Fields("CD_MATRICULA").AsInteger, CShort(Value)) = "") Then
              Call supSMsgBox("Matrícula/Contrato inválido.", vbExclamation)
              Cancel = True
              Exit Sub
            ElseIf BuscaInformacaoFuncionario(glfGrid.Dados.Fields("CD_MATRICULA").AsInteger, CShort(Value), "dtRescisao") <> "" Then
              'Funcionário Demitido
              Call supSMsgBox("Funcionário demitido.", vbExclamation)
              Cancel = True
              Exit Sub
            End If
          End If

        Case "DT_INICIO_BENEFICIO"
          If trgMovGeraBeneficio.ColumnIndex = col Then
            If Not supValidaData(trgMovGeraBeneficio, Value) Then
              Cancel = True
              Exit Sub
            ElseIf Not supValidaData(trgMovGeraBeneficio, "") Then
              Exit Sub
            ElseIf VB6Methods.Format6(Value, "yyyymmdd", 0, 0) > VB6Methods.Format6(Today, "yyyymmdd", 0, 0) Then
              Call supSMsgBox("Data de Início do Benefício no GP não pode ser maior que a data atual.", vbExclamation)
              Cancel = True
              Exit Sub
            End If
          End If

      End Select

      ' Reached only when no case cancelled.
      Call glfGrid.AtualizaLinha(Row)

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' ConsultaBotao opens the band lookup. A selection comes back in glbItemSelect, goes into the
  ''' field, and TAB moves focus away from it.
  ''' </summary>
  Public Sub mskCdFaixaTempo_ButtonClick()
    Try
      glfMovimentoGeracao.ConsultaBotao()

      Call supVoltaCampo(mskcdFaixaTempo)

      If glbItemSelect <> "" Then
        mskcdFaixaTempo.Text = glbItemSelect
        SendKeys("{TAB}", False)
      End If

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Runs a chain of gates (valid field, filled field, ValidaFaixaTempo) and stops at the first
  ''' failure, leaving the field enabled for another try.
  ''' </summary>
  Public Sub mskCdFaixaTempo_Leave()

    Dim vlMsgErro As String
    Dim locParSqContrato As Integer

    vlMsgErro = ""
    locParSqContrato = 0

    Try
      glfTeste = True
      If Not supValidaCampo(mskcdFaixaTempo) Then Exit Sub

      If Not supCampoPreenchido(mskcdFaixaTempo) Then Exit Sub

      If Not glfMovimentoGeracao.ValidaFaixaTempo(mskcdFaixaTempo.Text, vlMsgErro) Then
        Call supSMsgBox(vlMsgErro, vbExclamation)
        Call supVoltaCampo(mskcdFaixaTempo)
        Exit Sub
      End If

      ' The band description is read only after validation has succeeded.
      mskcdFaixaTempo.Description = glfMovimentoGeracao.FaixaTempo.Dados.Fields("dsFaixa").AsString

      ' If loading fails, the grid keeps its contents and the field stays enabled.
      If Not glfMovimentoGeracao.Carrega(mskcdFaixaTempo.Text, vbEmpty, vbEmpty) Then Exit Sub

      'Habilita a Funcão Exclui, caso tenha um Contrato para exclusão
      If Not funHabilitaExclui() Then
        If glfMovimentoGeracao.Dados.Count > 0 Then
          sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        End If
      End If

      ' Copies the loaded rows into the grid's own container, which is what Grava and Exclui later
      ' receive.
      glfGrid.Dados.LoadFromContainer(glfMovimentoGeracao.Dados, "", False)

      'Inserir Registros para preencher a grid
      glfGrid.Dados.Insert()

      ' Called directly to stamp the band code on the blank row at the current index.
      Call glfGrid_DepoisInserir(glfGrid.Dados.Index)

      glfGrid.Atualiza()
      ' Locking the field keeps the grid tied to one band until Limpa re-enables it.
      mskcdFaixaTempo.Enabled = False

      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Empties the grid container, sets the edita field to N on any rows the cursor still walks, then
  ''' refreshes and rebuilds the grid layout.
  ''' </summary>
  Public Sub CarregaDados()

    Dim m_objMovtoGeracaoBeneficio As New clsMovtoGeracaoBenefMat

    glfGrid.Dados.DeleteAll()

    If glfGrid.Dados.Count > 0 Then
      glfGrid.Dados.MoveFirst()
    End If

    While Not glfGrid.Dados.EOF
      glfGrid.Dados.Fields("edita").AsString = "N"
      glfGrid.Dados.MoveNext()
    End While

    glfGrid.Atualiza()

    glfGrid.MontaGrid()

  End Sub

  ''' <summary>
  ''' Asks for confirmation and checks authorization, then deletes inside a transaction; rows go to
  ''' the business object as the whole grid container.
  ''' </summary>
  Public Sub sbbButtonBar_Exclui()

    Dim m_objMovtoGeracaoBeneficio As New clsMovtoGeracaoBenefMat

    On Error GoTo Erro
    If supFMsgBox("Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then

      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      supBeginTrans()

      glfGrid.Dados.MoveFirst()
      ' The band code is written on the first row, where the business object reads it.
      glfGrid.Dados.Fields("CD_FAIXA_TEMPO").AsInteger = mskcdFaixaTempo.Text

      ' A False result from Exclui triggers supRollback.
      If Not m_objMovtoGeracaoBeneficio.Exclui(glfGrid.Dados, sbbButtonBar) Then
        supRollback()
      End If

      supCommitTrans()

      Call supLimpaForm(Form)
    End If
    Exit Sub


' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears the
' form, and anything else only restores the mouse cursor.
Erro:

    Select Case supVerificaErro(Err())
      Case 1
        Resume
      Case 2
        Call supLimpaForm(Form)
      Case Else
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Select

  End Sub

  ''' <summary>
  ''' Same flow as Exclui but without confirmation: authorize, open a transaction, stamp the band
  ''' code on the first row, pass the container to Grava, then clear the form.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()

    Dim m_objMovtoGeracaoBeneficio As New clsMovtoGeracaoBenefMat

    On Error GoTo Erro

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
    End If

    supBeginTrans()

    glfGrid.Dados.MoveFirst()
    glfGrid.Dados.Fields("CD_FAIXA_TEMPO").AsInteger = CStr(mskcdFaixaTempo.Text)

    If Not m_objMovtoGeracaoBeneficio.Grava(glfGrid.Dados, sbbButtonBar) Then
      supRollback()
    End If

    supCommitTrans()

    Call supLimpaForm(Form)

    Exit Sub

' Same error routing as Exclui: 1 retries, 2 clears the form, other codes reset the cursor.
Erro:

    Select Case supVerificaErro(Err())
      Case 1
        Resume
      Case 2
        Call supLimpaForm(Form)
      Case Else
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Select

  End Sub

  ''' <summary>
  ''' Disables Grava and Exclui until Leave loads a new band, empties the field and grid, sets the
  ''' row count to zero, and re-enables the band field with focus on it.
  ''' </summary>
  Public Sub sbbButtonBar_Limpa()
    Try

      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False

      mskcdFaixaTempo.Clear()
      glfGrid.Dados.DeleteAll()
      trgMovGeraBeneficio.Clear()
      trgMovGeraBeneficio.Rows = 0
      mskcdFaixaTempo.Enabled = True
      glfGrid.Atualiza()

      supVoltaCampo(mskcdFaixaTempo)

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Moves the business object's index back to the grid row only when the grid row is at or before
  ''' it; for example, index 5 with grid row 3 becomes 3, while grid row 7 leaves it at 5.
  ''' </summary>
  Public Sub trgMovGeraBeneficio_ColumnChange()
    Try

      If trgMovGeraBeneficio.RowIndex <= glfMovimentoGeracao.Dados.Index Then
        glfMovimentoGeracao.Dados.Index = trgMovGeraBeneficio.RowIndex
      End If

      If trgMovGeraBeneficio.Editable Then
      End If


    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Called per cell with Row and col, but it positions the data by the grid's current row, so the
  ''' lock decision always reflects the current row. It is skipped when the container is empty or
  ''' the registration is 0.
  ''' </summary>
  Public Sub trgMovGeraBeneficio_FetchAttributes(ByVal Status As SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)

    Dim MsgErro As String = ""

    Try

      glfGrid.Dados.Index = trgMovGeraBeneficio.RowIndex()

      If glfGrid.Dados.Count > 0 And glfGrid.Dados.Fields("CD_MATRICULA").AsInteger <> 0 Then
        If glfMovimentoGeracao.ValidaSqContratoMsg(glfGrid.Dados.Fields("CD_MATRICULA").AsInteger,
            glfGrid.Dados.Fields("SQ_CONTRATO").AsInteger, mskcdFaixaTempo.Text, MsgErro) Then

          If trgMovGeraBeneficio.RowIndex = trgMovGeraBeneficio.RowIndex Then
            trgMovGeraBeneficio.Editable = False
            glfGrid.PermiteExcluirRegistros = False
          End If

          ' Only the active cell gets the special colours.
          If trgMovGeraBeneficio.RowIndex = Row And trgMovGeraBeneficio.ColumnIndex = col Then
            FgColor = 0
            BgColor = -2147483646
          End If

          ' When the current row index equals the row count, a blank row is appended and the grid
          ' refreshed.
          If glfGrid.Dados.Count = trgMovGeraBeneficio.RowIndex Then
            glfGrid.Dados.Insert()
            glfGrid.Atualiza()
          End If
        Else
          ' Rows for which ValidaSqContratoMsg returns False get editing and deletion back.
          trgMovGeraBeneficio.Editable = True
          glfGrid.PermiteExcluirRegistros = True
        End If
      End If

    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' On each row change, a locked row becomes read-only with deletion off, its message is shown,
  ''' and focus returns to column 1; other rows become editable. An empty band field is passed as 0,
  ''' while non-numeric text makes CInt throw into the Catch.
  ''' </summary>
  Public Sub trgMovGeraBeneficio_RowChange() Handles trgMovGeraBeneficio.RowChange
    Try
      Dim strMsgErro As String
      Dim parFaixa As Integer

      strMsgErro = ""
      parFaixa = 0

      glfGrid.Dados.Index = trgMovGeraBeneficio.RowIndex()
      If mskcdFaixaTempo.Text <> "" Then
        parFaixa = CInt(mskcdFaixaTempo.Text)
      End If
      If glfMovimentoGeracao.ValidaSqContratoMsg(glfGrid.Dados.Fields("CD_MATRICULA").AsInteger,
        glfGrid.Dados.Fields("SQ_CONTRATO").AsInteger, parFaixa, strMsgErro) Then
        trgMovGeraBeneficio.Editable = False
        glfGrid.PermiteExcluirRegistros = False
        Call supSMsgBox(strMsgErro, vbExclamation)
        trgMovGeraBeneficio.ColumnIndex = 1
        Call supVoltaCampo(trgMovGeraBeneficio)
      Else
        trgMovGeraBeneficio.Editable = True
        glfGrid.PermiteExcluirRegistros = True
      End If

    Catch e As Exception
      Call supTrataErro(Err, Nothing)
    End Try
  End Sub

#End Region

#Region " Construtor(es) "
  ''' <summary>
  ''' Passes the form to SUControlador, which exposes it as Form for the helpers used throughout.
  ''' </summary>
  Public Sub New(ByVal parForm As ISUForm)
    MyBase.New(parForm)
  End Sub
#End Region

End Class

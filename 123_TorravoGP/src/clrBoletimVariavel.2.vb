' Runs a variable-record entry form whose fields, held in the TabBoletim array, are spread over up
' to six grid tabs chosen by the type code in mskcdtipocadastro. Saving walks the fields in order
' and checks the required, lookup, numeric range and date rules; at the first failure it moves the
' focus to that tab and row and stops. Only when every field passes does it check permission,
' update the data inside a transaction, and then clear the filters and the form. Lookups build a
' query filtered by the fields above the current row, and unload closes the open recordsets.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrBoletimVariavel
  Inherits SULibrary.SUControlador


  'Variáveis Compartilhadas

  'Recordsets Locais

  'Variáveis Locais

  'Variável utilizada para indicar se é a primeira vez que o form está sendo carregado

  'Variável utilizada no form_load para carregar o nome do usuário que está utilizando o sistema

  'guarda o numero da ficha que esta sendo exibida




  'obrigatoriedade e consistência -> grava
  Public Sub sbbButtonBar_Grava()
    On Error GoTo TrataErroGeral
    Dim locI As Short
    Dim locx As Short
    ' Error trapping is switched off for the whole validation pass, so an error raised inside it
    ' goes to the caller rather than to a local handler.
    On Error GoTo 0
    AtualizaGrid()
    ' Field slots start at 1 and slot 0 is left unused. After a clear, UBound is 0, the loop does
    ' not run, and locx keeps its default of 0, so the save goes ahead.
    For locI = 1 To UBound(TabBoletim)
      If TabBoletim(locI).idObrigatorio = "S" Then
        If Trim(TabBoletim(locI).dsConteudoAtual) = "" Then
          MsgBox("O campo '" & TabBoletim(locI).dsLabelTela & "' é obrigatório.", vbExclamation, Rotinas.ObtemNomeAplicativo())
          ' Fichas are numbered from 1 and tabs from 0, so a field on ficha 3 selects tab 2. The
          ' grid row is then set and the CellChange handler runs so the display follows the
          ' failing field.
          TrocaTab(Me.picPrincipal, CShort(TabBoletim(locI).nrFicha - 1))
          Me.tgrBoletim(TabBoletim(locI).nrFicha).RowIndex = TabBoletim(locI).nrPosFicha
          gridBoletim_CellChange(TabBoletim(locI).nrFicha)
          locx = -1
          Exit For
        End If
      End If
      ' Only non-empty values are looked up. funProcuraTabelaDeCampo returning an empty code is
      ' taken as "not in the table".
      If TabBoletim(locI).dsConteudoAtual & "" <> "" Then
        locdsCodigo = ""
        If TabBoletim(locI).idConsistencia = "S" Then
          locdsCodigo = funProcuraTabelaDeCampo(mskcdtipocadastro.Text, TabBoletim(locI).nrCampoBoletim, TabBoletim(locI).dsConteudoAtual)
          If locdsCodigo = "" Then
            MsgBox("Valor informado para o campo '" & TabBoletim(locI).dsLabelTela & "' não é válido!", vbExclamation, Rotinas.ObtemNomeAplicativo())
            TrocaTab(Me.picPrincipal, CShort(TabBoletim(locI).nrFicha - 1))
            Me.tgrBoletim(TabBoletim(locI).nrFicha).RowIndex = TabBoletim(locI).nrPosFicha
            gridBoletim_CellChange(TabBoletim(locI).nrFicha)
            locx = -1
            Exit For
          End If
        End If
      End If
      ' Here the value is trimmed, unlike in the test above, so a value made only of spaces is
      ' still looked up but skips the type checks.
      If Trim(TabBoletim(locI).dsConteudoAtual) <> "" Then
        If TabBoletim(locI).tpCampo = "N" Then
          If IsNumeric(TabBoletim(locI).dsConteudoAtual) = False Then
            MsgBox("Valor informado para o campo '" & TabBoletim(locI).dsLabelTela & "' é inválido!", vbExclamation, Rotinas.ObtemNomeAplicativo())
            TrocaTab(Me.picPrincipal, CShort(TabBoletim(locI).nrFicha - 1))
            Me.tgrBoletim(TabBoletim(locI).nrFicha).RowIndex = TabBoletim(locI).nrPosFicha
            gridBoletim_CellChange(TabBoletim(locI).nrFicha)
            locx = -1
            Exit For
          Else
            ' And binds tighter than Or, so the range is checked for required fields always, and
            ' for optional fields only when the value is above 0. For example, an optional field
            ' holding 0 skips the check, while one holding 5 with a minimum of 10 fails.
            If TabBoletim(locI).idObrigatorio = "S" Or TabBoletim(locI).idObrigatorio = "N" And CDbl(TabBoletim(locI).dsConteudoAtual) > 0 Then
              If CDbl(TabBoletim(locI).dsConteudoAtual) < TabBoletim(locI).vlMinimo Then
                MsgBox("Valor informado para o campo '" & TabBoletim(locI).dsLabelTela & "' deve ser maior ou igual a " & TabBoletim(locI).vlMinimo & "!", vbExclamation, Rotinas.ObtemNomeAplicativo())
                TrocaTab(Me.picPrincipal, CShort(TabBoletim(locI).nrFicha - 1))
                Me.tgrBoletim(TabBoletim(locI).nrFicha).RowIndex = TabBoletim(locI).nrPosFicha
                gridBoletim_CellChange(TabBoletim(locI).nrFicha)
                locx = -1
                Exit For
              ElseIf CDbl(TabBoletim(locI).dsConteudoAtual) > TabBoletim(locI).vlMaximo Then
                MsgBox("Valor informado para o campo '" & TabBoletim(locI).dsLabelTela & "' deve ser menor ou igual a " & TabBoletim(locI).vlMaximo & "!", vbExclamation, Rotinas.ObtemNomeAplicativo())
                TrocaTab(Me.picPrincipal, CShort(TabBoletim(locI).nrFicha - 1))
                Me.tgrBoletim(TabBoletim(locI).nrFicha).RowIndex = TabBoletim(locI).nrPosFicha
                gridBoletim_CellChange(TabBoletim(locI).nrFicha)
                locx = -1
                Exit For
              Else
                ' Pads the fraction with zeros after a comma separator. With 2 decimals, "12"
                ' becomes "12,00"; "12,5" gives 4 - 3 = 1 digit, so one zero is added to make
                ' "12,50".
                If TabBoletim(locI).vlDecimaisCampo > 0 Then
                  If InStr(1, TabBoletim(locI).dsConteudoAtual, ",") = 0 Then
                    TabBoletim(locI).dsConteudoAtual = TabBoletim(locI).dsConteudoAtual & "," & VB6Methods.String6(TabBoletim(locI).vlDecimaisCampo, "0")
                  ElseIf Len(TabBoletim(locI).dsConteudoAtual) - InStr(1, TabBoletim(locI).dsConteudoAtual, ",") <> TabBoletim(locI).vlDecimaisCampo Then
                    TabBoletim(locI).dsConteudoAtual = TabBoletim(locI).dsConteudoAtual & VB6Methods.String6(TabBoletim(locI).vlDecimaisCampo - (Len(TabBoletim(locI).dsConteudoAtual) - InStr(1, TabBoletim(locI).dsConteudoAtual, ",")), "0")
                  End If
                End If
              End If
            End If
          End If
        ElseIf TabBoletim(locI).tpCampo = "D" Then
          If VB6Methods.IsDate6(TabBoletim(locI).dsConteudoAtual) = False Then
            MsgBox("Valor informado para o campo '" & TabBoletim(locI).dsLabelTela & "' é inválido!", vbExclamation, Rotinas.ObtemNomeAplicativo())
            TrocaTab(Me.picPrincipal, CShort(TabBoletim(locI).nrFicha - 1))
            Me.tgrBoletim(TabBoletim(locI).nrFicha).RowIndex = TabBoletim(locI).nrPosFicha
            gridBoletim_CellChange(TabBoletim(locI).nrFicha)
            locx = -1
            Exit For
          End If
        End If
      End If
      ' Reset after every field that passes, so -1 survives only when Exit For leaves the loop on
      ' a failure.
      locx = 0
    Next
    If locx <> 0 Then Exit Sub
    On Error GoTo TrataErro
    ' Permission is checked before any transaction is opened, so a refusal leaves nothing to roll
    ' back.
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
    Call supBeginTrans()
    ' DeletaFiltro and LimpaForm run whether or not funAtualizaDados returned True. The commit
    ' happens only on True.
    If funAtualizaDados() Then
      Call supCommitTrans()
    End If
    Call DeletaFiltro()
    Call LimpaForm()
    Exit Sub
TrataErro:
    If Err.Number = 3027 Or Err.Number = 3261 Or Err.Number = 3262 Then 'arquivo somente leitura,EOF ou BOF=True, registro Current foi excluido
      Call supRollback()
      MsgBox("Tabela " & mskcdtipocadastro.Text & " está sendo utilizada de modo exclusivo por outro usuário. Gravação não permitida.", vbExclamation + 0, Rotinas.ObtemNomeAplicativo())
      supLimpaForm(Me.Form)
      Exit Sub
    End If
    ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears
    ' the form, and any other value just leaves.
    Select Case supVerificaErro(Err)
    Case 1
      Resume
    Case 2
      supLimpaForm(Me.Form)
      Exit Sub
    Case Else
      Exit Sub
    End Select
TrataErroGeral:
    Call supTrataErro(Err, Nothing)
  End Sub


  ''' <summary>
  ''' Once past the first paint, if Grava is enabled (a record is loaded), clearing is left to
  ''' LimpaForm. Otherwise the full reset below runs.
  ''' </summary>
  Public Sub sbbButtonBar_Limpa()
    Try
      locLimpandoForm = True

      If Not locPrimeiraVez Then
        If sbbButtonBar.Buttons("Grava").Enabled Then
          Call LimpaForm()
          Exit Sub
        End If
      End If

      Dim locI As Short
      ' Grids are indexed 1 to 6 while their tabs are 0 to 5, matching the nrFicha - 1 mapping
      ' used elsewhere.
      For locI = 1 To 6
        Me.tgrBoletim(locI).Rows = 0
        Me.tgrBoletim(locI).Enabled = True
        Me.tgrBoletim(locI).Refresh(0)
      Next
      ' Each array shrinks back to a single slot 0, which the 1-based loops never read, so they
      ' become empty.
      ReDim TabBoletim(0)
      ReDim TabBoletimFicha1(0)
      ReDim TabBoletimFicha2(0)
      ReDim TabBoletimFicha3(0)
      ReDim TabBoletimFicha4(0)
      ReDim TabBoletimFicha5(0)
      ReDim TabBoletimFicha6(0)
      ReDim locTabItens(0)
      For locI = 0 To 5
        Me.picPrincipal.set_TabCaption(locI, "")
        Me.picPrincipal.set_TabVisible(locI, False)
      Next

      locnrFicha = 1
      Me.mskcdtipocadastro.Clear()
      Me.mskcdtipocadastro.Enabled = True
      Me.chkPadrao.Value = 0
      ' The action buttons stay disabled until a type code is entered again.
      Me.sbbButtonBar.Buttons("Grava").Enabled = False
      Me.sbbButtonBar.Buttons("Campos").Enabled = False
      Me.sbbButtonBar.Buttons("Padrão").Enabled = False
      Me.sbbButtonBar.Buttons("Exclui").Enabled = False
      lblMensagem.Caption = ""

      Me.picPrincipal.Visible = False
      Call supVoltaCampo(mskcdtipocadastro)
      locLimpandoForm = False
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  'dinamizar o cmd Nr Campo
  Private Sub cmdNavegaNrCampo_Click()
    Try
      Dim locFormNavega As clrNavegaCampoBoletim
      Dim locI As Short, locNrPosFicha As Short
      ' The navigation form hands its result back through glbParametro. On the desktop it is first
      ' loaded with this form's window handle.
      If supAmbienteDesktop() Then glbParametro = Me.Form.hWnd
      locFormNavega = supInicializaFormModal(Of frmNavegaCampoBoletim, clrNavegaCampoBoletim)()
      locFormNavega.glfCdTipoCadastro = Me.mskcdtipocadastro.Text
      Call supAbreFormModal(locFormNavega, "", True)

      ' An empty result, or a field number not found among the loaded fields, falls back to row 1
      ' of ficha 1.
      If glbParametro = "" Then
        locNrPosFicha = 1
        locnrFicha = 1
      Else
        locNrPosFicha = 0
        For locI = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)
          If glbParametro = TabBoletim(locI).nrCampoBoletim Then
            locNrPosFicha = TabBoletim(locI).nrPosFicha
            locnrFicha = TabBoletim(locI).nrFicha
            Exit For
          End If
        Next
        If locNrPosFicha = 0 Then
          supSMsgBox("Campo solicitado não está disponível para manutenção!", vbExclamation + vbOKOnly)
          locNrPosFicha = 1
          locnrFicha = 1
        End If
      End If

      ' Selects the chosen field's tab and row and fires CellChange so the grid state follows.
      TrocaTab(Me.picPrincipal, CShort(locnrFicha - 1))
      Me.tgrBoletim(locnrFicha).RowIndex = locNrPosFicha
      gridBoletim_CellChange(locnrFicha)

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub


  Private Sub ConsultaConformeTipoTabela()
    ' Types 1 and 2 have dedicated lookups for their first fields (person, employee, contract).
    ' All other cases fall through to the generic lookup on Var_Tabela plus the type code. The
    ' current field is always read through tgrBoletim(1).RowIndex.
    Select Case locTipoTabela
      Case 1
        If TabBoletim(tgrBoletim(1).RowIndex).nrCampoBoletim = 1 Then
          glbParametro = "Nmfuncionario"
          ConsultaTabela("Pessoa", "")
          Exit Sub
        End If
      Case 2
        If TabBoletim(tgrBoletim(1).RowIndex).nrCampoBoletim = 1 Then
          If Not glbHabiltaConsultaDemAtivos Then
            glbParametro = " and (dtrescisao is null"
            ' Employees dismissed before glbDtRef are excluded, using a #mm/dd/yyyy# date literal,
            ' unless glbHabiltaConsultaDemAtivos is set.
            glbParametro = glbParametro & " or dtRescisao >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
          End If
          glbParametro = glbParametro & " order by Pessoa.nmPessoa "
          glbCampo = "[CdMatricula][SqContrato]@[NmFuncionario][dsApelido][NmLotacao][DtRescisao]" & "[DtAdmissao]" & "[cdVinculoEmpregaticio][dsVinculoEmpregaticio]"
          ConsultaTabela("Classificacao/Funcionario/Pessoa", "")
          If glbItemSelect <> "" Then
            glbItemSelect = supRetiraRetorno()
          Else
            Exit Sub
          End If
          Exit Sub
        ElseIf TabBoletim(tgrBoletim(1).RowIndex).nrCampoBoletim = 2 Then
          ' The contract lookup is filtered by the value in the row just above, which holds the
          ' matricula.
          glbParametro = TabBoletim(tgrBoletim(1).RowIndex - 1).dsConteudoAtual
          ConsultaTabela("Contrato", "")
          Exit Sub
        End If
    End Select
    glbTituloConsulta = "Cadastro Variável"
    glbNomeTabela = "Var_Tabela" & mskcdtipocadastro.Text
    glbCampo = "campo" & TabBoletim(tgrBoletim(1).RowIndex).nrCampoBoletim
    glbTamanhoColunas = 40
    glbNomeColunas = "[Conteúdo]"
    glbRetorno = "campo" & TabBoletim(tgrBoletim(1).RowIndex).nrCampoBoletim
    glbSQL = "Select * from Var_Tabela" & mskcdtipocadastro.Text
    Dim locI As Short
    ' Constrains the lookup by every field above the current row. At row 3 with fields 4 and 7
    ' above, it appends " Where campo4 = x And campo7 = y", so the choices narrow as earlier
    ' fields are filled in.
    If tgrBoletim(1).RowIndex > 1 Then
      glbSQL = glbSQL & " Where "
      For locI = 1 To tgrBoletim(1).RowIndex - 1
        glbSQL = glbSQL & "campo" & TabBoletim(locI).nrCampoBoletim & " = "
        ' Type "A" becomes a quoted string with apostrophes doubled, "D" becomes a #mm/dd/yyyy#
        ' literal, and every other type goes through FormataNumeroSQL.
        If TabBoletim(locI).tpCampo = "A" Then
          glbSQL = glbSQL & "'" & Replace(TabBoletim(locI).dsConteudoAtual & "", "'", "''") & "'"
        ElseIf TabBoletim(locI).tpCampo = "D" Then
          glbSQL = glbSQL & "#" & VB6Methods.Format6(TabBoletim(locI).dsConteudoAtual, "mm/dd/yyyy", 0, 0) & "#"
        Else
          glbSQL = glbSQL & FormataNumeroSQL(TabBoletim(locI).dsConteudoAtual & "")
        End If
        If locI <> tgrBoletim(1).RowIndex - 1 Then glbSQL = glbSQL & " And "
      Next
    End If
    glbNomeDatabase = ""
    glbConnect = glbDatabaseEmpresaODBC.Connect
    Call supConsultaTabela("", Nothing)
  End Sub

  Private Function FormataNumeroSQL(ByVal pValor As String) As String
    ' Numbers are written in the invariant culture so the decimal point is always ".". Under a
    ' comma locale, "12,5" becomes 12.5. Non-numeric text, including "", becomes a quoted literal,
    ' so "" yields ''.
    If IsNumeric(pValor) Then
      Return CDbl(pValor).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End If
    Return "'" & Replace(pValor, "'", "''") & "'"
  End Function


  Private Sub DeletaFiltro()
    Dim locsnpFilho As DAORecordset

    ' For type 1, the first field is a person code, so the filter is cleared for every matricula
    ' and contract pair that person has. For type 2, the first two fields already hold the
    ' matricula and contract. Other types clear nothing.
    Select Case locTipoTabela
      Case 1
        glbSQL = "Select cdMatricula, sqContrato From Funcionario"
        glbSQL = glbSQL & " Where cdPessoa =" & FormataNumeroSQL(TabBoletim(1).dsConteudoAtual & "")
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rs, glbPlataforma, locsnpFilho) Then
          While locsnpFilho.EOF = False
            Call DeletaFiltroResultado(locsnpFilho("cdMatricula").Value, locsnpFilho("sqcontrato").Value, "Var_Tabela", mskcdtipocadastro.Text)
            locsnpFilho.MoveNext()
          End While
          locsnpFilho.Close()
        End If
      Case 2
        Call DeletaFiltroResultado(TabBoletim(1).dsConteudoAtual, TabBoletim(2).dsConteudoAtual, "Var_Tabela", mskcdtipocadastro.Text)
      Case Else
        Exit Sub
    End Select
  End Sub

  Public Sub Form_Load()
    Try
      supTornaLabelTransparente(Me.Form)
      ' The hourglass is shown only around the layout setup and is restored before the user
      ' lookup.
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      Me.locAtivaGridLostFocus = True
      Me.locAtivaButtonBarLostFocus = True
      locPrimeiraVez = True
      Me.locnrFicha = 1
      Call ajustaPropriedadesPadrao(Me.Form)
      Call supCentralizaForm(Me.Form)

      ReDim locTabItens(0)
      Me.picPrincipal.Visible = False

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      glbSQL = "SELECT NMUSUARIO FROM USUARIO WHERE USUARIO.CDUSUARIO = " & glbCdUsuario
      If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rs, glbPlataforma) Then
        ' A user code with no matching row gets a placeholder name instead of failing.
        If glbSnapShot.EOF Then
          locNmUsuario = "Usuário não está mais cadastrado"
        Else
          locNmUsuario = glbSnapShot("NmUsuario").Value
        End If
        glbSnapShot.Close()
      End If

      locLetrasCommandButton = " "

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub


  Public Sub Form_Paint()
    Try
      ' Clearing is deferred to the first paint. Resetting locPrimeiraVez here also lets later
      ' clears take the LimpaForm branch.
      If locPrimeiraVez = True Then
        supLimpaForm(Me.Form)
        locPrimeiraVez = False
        supVoltaCampo(Me.mskcdtipocadastro)
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub Form_Unload(ByRef Cancel As Short)
    On Error GoTo TrataErro
    ' This overrides the GoTo above, so a Close on a recordset that is not open is skipped
    ' silently and the remaining ones are still closed.
    On Error Resume Next
    snpCadastro.Close()
    snpEnderCorr.Close()
    snpCadastroVariavel.Close()
    snpCadastroPadrao.Close()
    snpCadastroPadraoN.Close()
    snpTabelaDeCampo.Close()
    snpChaveInscricao.Close()
    snpEstruturaChaveInscricao.Close()
    lblMensagem.Caption = ""
    Exit Sub
TrataErro:
    supTrataErro(Err, Nothing)
  End Sub


End Class

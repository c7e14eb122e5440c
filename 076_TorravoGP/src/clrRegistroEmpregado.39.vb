' Handles events on an employee registration form. It checks a holder's registration/contract pair
' and fills in the holder's name and original position. It also offers free registration numbers
' through a temporary work table and a lookup dialog, works out the registration check digit,
' reloads an existing employee and sets up the default-person entry. Routines share state through
' the glf* fields (glfcdMatricula, glfBancos, glfPesos, glfcdpessoa, glfEhInclusao) and
' snpFuncionario. They pass lookup settings to supConsultaTabela through the glb* globals, which
' must all be set before that call. The bank grid reads glfBancos by row index, and its event
' handlers depend on fixed row numbers.
Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports LayoutsESocial

Partial Public Class clrRegistroEmpregado
   Inherits SUControlador

   ''' <summary>
   ''' The F2 handler of msksqVaga moves focus to this button, so the contract-sequence lookup is
   ''' reached from the keyboard through it.
   ''' </summary>
   Public WithEvents cmdConsultaSequenciaVaga As SUControls.ISUCommandButton

   '=========================================================================================
   '
   ' DECLARACAO DE OBJETOS,19;53
   '
   ' Objeto, Descricao, Observacao
   ' snpFuncionario,   SnapShot da tabela de Funcionario, 
   '
   '=========================================================================================

   '=========================================================================================
   '
   ' DECLARACAO DAS VARIAVEIS LOCAIS
   '
   ' Variavel, Descricao, Observacao
   ' glfcdMatricula, Numero da matricula, 
   ' glfDigito, Numero do digito, 
   ' glfInModuloCalculoDigito, Da tabela de empresa, 
   ' glfPesos, Pesos para o calculo do Digito, 
   ' glfInDVResto, Tipo de calculo de resto para digito, 
   ' glfBancos, Array (Variant) de Bancos, 
   ' glfcdpessoa, Armazena a chave da tabela de pessoa relacional com gpfuncionario
   ' glfEhInclusao, Armazena se esta incluindo ou nao a pessoa e indica qual rotina tomara a 
   ' responsabilidade de incluir a pessoa
   '=========================================================================================
   '=========================================================================================
   '
   ' ATENCAO: O procedimento LOCK, UNLOCK e ROLLBACK foi desativado neste modulo
   '
   ' EVENTO: msksqContratoTit_Leave
   '
   '=========================================================================================
   Public Sub msksqContratoTit_Leave()

      '------- Início definição de variáveis -------
      Dim SQL As String
      ' Container for the name lookup; it is released with Nothing once its fields have been
      ' copied to the form.
      Dim snpwork As New clsContainer
      '------- Final definição de variáveis -------

      On Error GoTo TrataErro

      ' Description is cleared first because an empty Description after the lookup is the signal
      ' that the pair was not found.
      Me.msksqContratoTit.Description = ""
      ' A blank contract becomes 0 so the Val tests and the "0" comparison below work; for
      ' example, registration 1234 with a blank contract reaches the not-registered branch.
      If Me.msksqContratoTit.Text = "" Then
         Me.msksqContratoTit.Text = 0
      End If

      ' se não tem contrato e não tem matrícula, nada foi digitado
      If Val(Me.msksqContratoTit.Text) = 0 And Val(Me.mskcdMatriculaTit.Text) = 0 Then
         ' Both values zero means the user typed nothing, so the routine leaves without a message
         ' or a query.
         Exit Sub
      End If

      ' If the generic field validation fails, no lookup is attempted.
      If Not supValidaCampo(Me.msksqContratoTit) Then Exit Sub

      ' A registration with contract 0 cannot match a record, so the error is shown and focus
      ' returns without querying the database.
      If Val(Me.mskcdMatriculaTit.Text) <> 0 And Me.msksqContratoTit.Text = "0" Then

         Call supSMsgBox("Matrícula/Contrato não cadastrada.", vbExclamation)
         Call supVoltaCampo(Me.msksqContratoTit)

      Else

         '------- Busca do nome do funcionário ------
         SQL = String.Format("SELECT P.nmPessoa, F.cdCargo, C.dsCargo
                         FROM Funcionario F 
                            INNER JOIN Pessoa P ON P.cdPessoa = F.cdPessoa
                             LEFT JOIN Cargo C  ON C.cdCargo  = F.cdCargo  
                        WHERE F.cdMatricula = {0} 
                          AND F.sqContrato  = {1}", Val(Me.mskcdMatriculaTit.Text), Val(Me.msksqContratoTit.Text))

         ' The registration and contract are placed into the SQL as numbers by Val, so non-numeric
         ' text becomes 0.
         Call snpwork.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

         ' altera o cargo de desligamento para o cargo de origem do funcionário
         Me.mskcdCargoOrigem.Clear()
         ' The origin position is cleared before each lookup, so when no holder is found it stays
         ' empty instead of keeping a previous holder's value.
         Me.mskcdCargoOrigem.Description = ""
         If Not snpwork.EOF Then
            ' The holder's name in Description doubles as the found flag tested below.
            Me.msksqContratoTit.Description = snpwork.FieldByName("nmPessoa").AsString
            If Val(Me.mskcdCargoOrigem.Text) = 0 Then
               ' Because Cargo is LEFT JOINed, a holder with no matching position row gives an
               ' empty dsCargo description.
               Me.mskcdCargoOrigem.Text = snpwork.FieldByName("cdCargo").AsString
               Me.mskcdCargoOrigem.Description = snpwork.FieldByName("dsCargo").AsString
            End If
         End If
         snpwork = Nothing

         ' Reached both when no row matched and when the name was empty; either way focus is sent
         ' back to the contract field.
         If Me.msksqContratoTit.Description = "" Then
            Call supSMsgBox("Matrícula/Contrato não cadastrada.", vbExclamation)
            Call supVoltaCampo(Me.msksqContratoTit)
         End If

      End If

      Exit Sub
TrataErro:
      ' Any runtime error in the routine ends here and is handed to supTrataErro with the Err
      ' object.
      Call supTrataErro(Err, Nothing)
   End Sub

   '=========================================================================================
   '
   ' ATENCAO: O procedimento LOCK, UNLOCK e ROLLBACK foi desativado neste modulo
   '
   ' EVENTO: msksqVaga_KeyDown
   '
   '=========================================================================================
   Public Sub msksqVaga_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
      Try

         ' Only F2 is handled; every other key passes through unchanged.
         If KeyCode = 113 Then 'VK_F2
            Call supVoltaCampo(Me.cmdConsultaSequenciaVaga)
         End If

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   '=========================================================================================
   '
   ' Funcao: ProcuraFuncRelacionamentos
   '
   ' Verifica se o funcionario tem tabela relacional
   '
   '=========================================================================================
   Private Function ProcuraFuncRelacionamentos(ByVal parTabela As Object) As Short
      ' Returns glbTrue or glbFalse as a Short rather than a Boolean; parTabela is inserted as the
      ' table name and must have CdMatricula and sqContrato columns.
      Dim snpTRelacional As DAORecordset

      ' Defaults to false, so a recordset that cannot be opened is reported the same as having no
      ' related rows.
      ProcuraFuncRelacionamentos = glbFalse

      ' Traz a tabela de relacionamento do Funcionario
      If supCreateRecordset(String.Format("SELECT * 
                         FROM {0}
                        WHERE CdMatricula = {1}
                          AND sqContrato  = {2}", parTabela, glfcdMatricula, Val(Me.mskSqContrato.Text)),
                        glbFalse,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.supOpenForwardOnly,
                        glbPlataforma,
                        snpTRelacional) = True Then

         ' Any row at all for the current registration and contract counts as a relation.
         If Not snpTRelacional.EOF Then ProcuraFuncRelacionamentos = glbTrue
         snpTRelacional.Close()

      End If

   End Function

   ''' <summary>
   ''' Returns the salary of a structure/group/sequence band as text with two decimals. When the
   ''' query fails or finds no row, the return value is never assigned, so the String default
   ''' Nothing comes back.
   ''' </summary>
   Private Function ProcuraSalario(ByVal PcdEstruturaSalarial As Short, ByVal PGrupoFaixaSalarial As Short, ByVal PSequenciaFaixa As Short) As String
      Dim supSalarioFaixa As DAORecordset

      '----------------------------------
      'Busca o salario do cargo informado
      '----------------------------------
      If Not supCreateRecordset(String.Format("SELECT vlFaixaSalarial 
                         FROM SalarioFaixa 
                        WHERE cdEstruturaSalarial  = {0}
                          AND cdGrupoFaixaSalarial = {1}
                          AND nrSequenciaFaixa     = {2}", PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa),
                        glbFalse,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.supOpenForwardOnly,
                        glbPlataforma,
                        supSalarioFaixa) Then
         ' The mouse pointer is reset on failure because callers may have set the hourglass before
         ' calling.
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Function
      End If

      If Not supSalarioFaixa.EOF Then
         ' Format "0.00" gives, for example, 1520.5 as "1520.50".
         ProcuraSalario = VB6Methods.Format6(supSalarioFaixa("vlFaixaSalarial").Value, "0.00", 0, 0)
      End If

      supSalarioFaixa.Close()
   End Function

   ''' <summary>
   ''' Reloads snpFuncionario for glfcdMatricula and the contract on screen. The original position's
   ''' code and description are added under the aliases cdCargoOrigem and dsCargoOrigem, joined by
   ''' ID_CARGO_ORIGEM.
   ''' </summary>
   Private Sub ReabreFuncionario()

      If Not supCreateRecordset(String.Format("SELECT Funcionario.*, C.cdCargo cdCargoOrigem, C.dsCargo dsCargoOrigem 
                         FROM Funcionario 
                            LEFT JOIN CARGO C ON C.ID = Funcionario.ID_CARGO_ORIGEM
                        WHERE cdMatricula = {0} 
                          AND Sqcontrato  = {1}", glfcdMatricula, Val(Me.mskSqContrato.Text)),
                        glbFalse,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.supOpenForwardOnly,
                        glbPlataforma,
                        snpFuncionario) Then
         ' On failure snpFuncionario, glfcdpessoa and glfEhInclusao are left as they were.
         Exit Sub
      End If

      ' Takes the person key from the first row; the flag set next tells later routines that they
      ' are updating an existing person rather than inserting one.
      glfcdpessoa = snpFuncionario("cdPessoa").Value

      'todas as rotinas chamadas a partir daqui serao de alteracao
      glfEhInclusao = False

   End Sub

   ''' <summary>
   ''' Lists free registration numbers in a lookup dialog and, on selection, fills the registration
   ''' and check digit fields. It does this through a work table that is created, filled, shown and
   ''' dropped in that order.
   ''' </summary>
   Private Sub SequenciaLivre(ByVal locMatriculaDuplicada As Boolean)

      ' The hourglass is reset only at the end of the routine; the early exits leave it set.
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      '------- Início definição de variáveis -------
      Dim nmWork As String
      Dim inParam As Short
      Dim SQL As String
      '------- Final definição de variáveis -------

      nmWork = ""

      ' For a duplicated registration the list is limited to 10 without asking; otherwise inParam
      ' stays 0 (no limit) unless the user answers Yes.
      If locMatriculaDuplicada Then
         inParam = glbTrue
      ElseIf supFMsgBox("Exibir os primeiros 10 números vagos?", vbQuestion + vbYesNo, 0) = vbYes Then
         inParam = glbTrue
      End If

      SQL = "SELECT cdMatricula 
                    FROM Funcionario 
                ORDER BY cdMatricula"
      ' Opens every registration in order; it is used below only to detect an empty employee
      ' table.
      If Not supCreateRecordset(SQL,
                        glbFalse,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.supOpenForwardOnly,
                        glbPlataforma,
                        snpWork) Then Exit Sub

      'Deve-se mover para o ultimo para o count trazer o numero certo de registros
      If snpWork.RecordCount > 0 Then
         snpWork.MoveLast(0)
      Else
         ' With no employees there is nothing to list, so the routine stops after closing the
         ' recordset.
         Call supSMsgBox("Tabela vazia.", vbExclamation)
         snpWork.Close()
         Exit Sub
      End If

      ' The work table name comes from the seconds since midnight padded to six digits; at 4523
      ' seconds it is WORK004523.
      nmWork = "WORK" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

      ' The table has the two columns that the lookup dialog displays: the number and a
      ' 20-character description.
      SQL = String.Format(" CREATE TABLE [{0}] (cdMatricula Integer, descricao varchar(20))", nmWork)
      If Not supCreateRecordset(SQL,
                        glbFalse,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.supOpenDynamic,
                        glbPlataforma) Then Exit Sub

      ' The work table name is passed along with a limit of 10 when inParam is true and 0
      ' otherwise.
      ExisteMatriculaNoGrupoDeEmpresa(0, "", 0, If(inParam = glbTrue, 10, 0), nmWork, False, 0, 1)

      ' These globals configure supConsultaTabela: connection, title, source table, displayed
      ' fields, column headings, widths of 10 and 20, and cdMatricula as the returned value.
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      glbTituloConsulta = "Matrículas Vagas"
      glbNomeTabela = nmWork
      glbCampo = "@[cdMatricula] [descricao]"
      glbNomeColunas = "[Número] [Vago]"

      glbTamanhoColunas = "10 20"
      glbRetorno = "cdMatricula"

      ' Rows are ordered by description first and then by number within each description.
      glbSQL = String.Format(" SELECT * 
                      FROM {0} 
                  ORDER BY descricao , cdMatricula  ", nmWork)
      supConsultaTabela("", Nothing)

      ' An empty glbItemSelect means the dialog was closed without a choice, and the fields are
      ' left untouched.
      If glbItemSelect <> "" Then
         mskCdMatricula.Text = glbItemSelect
         ' The digit weights are loaded only once, when glfPesos is still blank.
         If Trim(glfPesos) = "" Then
            glfPesos = functionRetornaPesos()
         End If

         'Calcula o Digito da Matricula
         If Val(mskCdMatricula.Text) <> 0 Then
            ' For the company whose nrInscricao equals this fixed value, the digit is computed by
            ' module 11 over only the last five characters of the registration.
            If BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "nrInscricao", "") = "76002641000147" Then
               glfDigito = supCalculaDigitoModulo11(Right(mskCdMatricula.Text, 5), False)
            Else
               ' Any module other than 10 falls through to the module-11 calculation.
               If glfInModuloCalculoDigito = 10 Then
                  glfDigito = CalculaDigitoModulo10(mskCdMatricula.Text, glfPesos, glfInDVResto, 0)
               Else
                  glfDigito = CalculaDigitoModulo11(mskCdMatricula.Text, glfPesos, glfInDVResto, 0)
               End If
            End If

            mskCdDigito.Text = CStr(glfDigito)
            ' The working registration is the number with its digit appended, so 1234 with digit 7
            ' becomes 12347.
            glfcdMatricula = CInt(CStr(Val(mskCdMatricula.Text)) & CStr(Val(mskCdDigito.Text)))
         End If
         ' Sending TAB moves focus on so the registration field's own leave handling runs.
         SendKeys("{TAB}", False)
      End If

      ' The work table is dropped after the dialog closes.
      SQL = String.Format("DROP TABLE {0}", nmWork)
      If Not supCreateRecordset(SQL,
                        glbFalse,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.supOpenDynamic,
                        glbPlataforma) Then Exit Sub

      ' Errors while returning focus are ignored so the routine can still restore the pointer.
      If Me.mskCdMatricula.Enabled Then
         On Error Resume Next
         supVoltaCampo(Me.mskCdMatricula)
      End If

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

   End Sub

   ''' <summary>
   ''' Returns the first number at or after matriculaPar that ExisteMatriculaNoGrupoDeEmpresa
   ''' reports as free. For example, if 100 and 101 are taken, a call with 100 recurses twice and
   ''' returns 102. The recursive calls use the default limit.
   ''' </summary>
   Public Function verificarNumeroVago(ByVal matriculaPar As Integer, Optional ByVal parLimiteVagasLivres As Short = 0) As Integer

      Dim novaMatricula As Integer = matriculaPar
      Dim matricula As String = ""

      If ExisteMatriculaNoGrupoDeEmpresa(novaMatricula, matricula, 0, glbTrue, parLimiteVagasLivres, False, 0, 1) Then
         Return verificarNumeroVago(matriculaPar + 1)
      Else
         Return matriculaPar
      End If

   End Function

   Private Sub TrataFuncionarioPadrao()

      ' Editing on SelecaoFuncionario is enabled only for this block; Finally disables it again
      ' even when a step throws.
      Try
         'Chama funcao para habilitar os objetos da classe clsSelecionarFuncionario
         SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()

         ' Registration and digit are concatenated as text before conversion, the same way as in
         ' SequenciaLivre.
         glfcdMatricula = CInt(Val(mskCdMatricula.Text) & Val(mskCdDigito.Text))

         'Trata a o contrato 0 ao um para a pessoa padrao
         mskSqContrato.Text = "1"
         ' The contract is forced to 1 before loading, because the default person is read with
         ' contract 1.
         Call LeituraFuncionarioPadrao()

         TxtNmFuncionario.Text = "Pessoa Padrão"
         ' The key fields and the name are locked so the default person's identity cannot be
         ' changed.
         Me.TxtNmFuncionario.Enabled = False
         Me.mskSqContrato.Enabled = False
         Me.mskCdMatricula.Enabled = False
         Me.mskCdDigito.Enabled = False

         Me.mskSqContrato.Enabled = False

         ' Saving is allowed only when supPermiteGravacao grants it for this form.
         sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

         ' Switches to tab index 1 and puts focus on the admission date, where entry for the
         ' default person begins.
         TrocaTab(Me.SSTab1, 1)

         Me.trgConcurso.Enabled = False
         Me.trgProcessoJudicial.Enabled = False

         Call supVoltaCampo(mskDtAdmissao)

      Finally
         'Chama funcao para desabilitar os objetos da classe clsSelecionarFuncionario
         SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()
      End Try

   End Sub

   '=========================================================================================
   '
   ' EVENTO: TrgBancos - SUGrid
   '
   ' ATENCAO: O grid nao tem auto-incremento
   '
   ' DESCRICAO:
   ' Rotina geral de controle do stGrid
   '
   '=========================================================================================
   Public Sub trgBancos_CellChange()
      ' All cell-change handling is delegated to the shared grid routine.
      Try

         Call supTGCellChange(trgBancos)

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   '=========================================================================================
   '
   ' EVENTO: trgBancos_ButtonClick - SUGrid
   '
   ' DESCRICAO:
   ' Buscas do grid
   '
   '=========================================================================================
   Public Sub trgBancos_ButtonClick()
      Try

         ' The selection is cleared first so a cancelled lookup leaves it empty and the assignment
         ' below is skipped.
         glbItemSelect = VB6VariantMethods.Null6
         glbParametro = ""

         ' The current row decides which lookup opens. Agency rows pass the bank code from the row
         ' above as glbParametro; for example, row 5 filters agencies by the bank in row 4. Rows
         ' not listed open nothing.
         Select Case trgBancos.RowIndex
            Case 2 : Call ConsultaTabela("Banco", "")
            Case 3 : glbParametro = Val(glfBancos(trgBancos.RowIndex - 1).campo2) : Call ConsultaTabela("Agência", "")
            Case 4, 15 : Call ConsultaTabela("Banco", "")
            Case 5, 16 : glbParametro = Val(glfBancos(trgBancos.RowIndex - 1).campo2) : Call ConsultaTabela("Agência", "")
            Case 8, 13, 14, 19 : Call ConsultaTabela("Tipo de Conta Corrente", "")
            Case 9 : Call ConsultaTabela("Banco", "")
            Case 10 : glbParametro = Val(glfBancos(trgBancos.RowIndex - 1).campo2) : Call ConsultaTabela("Agência", "")
         End Select

         ' The chosen value is written into the current cell, and TAB moves to the next field.
         If glbItemSelect <> "" Then
            supTGItemSelect(trgBancos)
            trgBancos.Text = CStr(glbItemSelect)
            SendKeys("{TAB}", False)
         End If

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   '=========================================================================================
   '
   ' EVENTO: trgBancos_ColumnChange - SUGrid
   '
   ' DESCRICAO:
   ' Rotina geral de mudanca de linha
   '
   '=========================================================================================
   Public Sub trgBancos_ColumnChange()
      Try

         ' Columns 1 and 3 send focus back to column 2, so only the value column is edited.
         If trgBancos.ColumnIndex = 3 Or trgBancos.ColumnIndex = 1 Then
            trgBancos.ColumnIndex = 2
         End If

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   '=========================================================================================
   '
   ' EVENTO: trgBancos_Fetch - SUGrid
   '
   ' DESCRICAO:
   ' Rotina de busca dos campos do vetor
   '
   '=========================================================================================
   Public Sub trgBancos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgBancos.Fetch
      Try

         Select Case Col
            ' Column 1 is returned as stored, and columns 2 and 3 are trimmed; any other column
            ' leaves value unchanged.
            Case 1 : value = glfBancos(Row).campo1
            Case 2 : value = Trim(glfBancos(Row).campo2)
            Case 3 : value = Trim(glfBancos(Row).campo3)
         End Select

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   '=========================================================================================
   '
   ' ATENCAO: O procedimento LOCK, UNLOCK e ROLLBACK foi desativado neste modulo
   '
   ' EVENTO: trgBancos_Enter
   '
   '=========================================================================================
   Public Sub trgBancos_Enter()
      Try

         Call supTGGotFocus(trgBancos)

         ' Entering the grid always starts at the first row.
         trgBancos.RowIndex = 1

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

   '=========================================================================================
   '
   ' EVENTO: trgBancos_KeyPress
   '
   ' DESCRICAO:
   ' Rotina de chamada das listas verticais
   '
   '=========================================================================================
   Public Sub trgBancos_KeyPress(ByRef KeyAscii As Short)
      On Error GoTo TrataErro

      ' Row 8 accepts only digits and Backspace; setting KeyAscii to 0 discards any other key.
      If trgBancos.RowIndex = 8 Then
         If KeyAscii = Keys.Back Then Exit Sub
         If (KeyAscii < Keys.D0) Or (KeyAscii > Keys.D9) Then
            KeyAscii = 0
            Exit Sub
         End If
      End If

      ' The drop-down list for the current row comes from that row's campo4.
      trgBancos.VListData(1) = glfBancos(trgBancos.RowIndex).campo4

      Exit Sub
TrataErro:
      Call supTrataErro(Err, Nothing)
   End Sub

   '=========================================================================================
   ' EVENTO: trgBancos_RowChange
   '=========================================================================================
   Public Sub trgBancos_RowChange() Handles trgBancos.RowChange
      Try

         ' Row 0 is skipped because the lookups below start at row 1.
         If trgBancos.RowIndex = 0 Then Exit Sub
         ' Each row sets its own maximum length from campo5, and a nonzero campo6 shows the help
         ' button.
         trgBancos.Column(2).Length = CInt(glfBancos(trgBancos.RowIndex).campo5)
         trgBancos.Column(2).HelpButton = Not (Val(glfBancos(trgBancos.RowIndex).campo6) = 0)

         ' Copia os dados de Conta Corrente (4 a 7) para os dados de Dados de Crédito de Adiantamento (15 a 18), apenas se:
         '  - a linha esteja com as contas vazias (15 e 16)
         '  - houver outros dados sobre conta corrente (4 e 7) já cadastradas, mas que sejam diferentes (14 != 8)
         If trgBancos.RowIndex = 15 AndAlso
                   Val(glfBancos(trgBancos.RowIndex).campo3) = 0 AndAlso
                   Val(glfBancos(8).campo2) <> Val(glfBancos(14).campo2) Then
            ' Any answer other than No performs the copy. Both columns of rows 4 to 7 are copied
            ' into rows 15 to 18, and Refresh makes Fetch reread the changed rows.
            If supFMsgBox("Dados do Crédito de Adiantamento vazio. Deseja que seja copiado da Conta Corrente?", vbQuestion + vbYesNo, 0) <> vbNo Then
               glfBancos(15).campo2 = glfBancos(4).campo2
               glfBancos(15).campo3 = glfBancos(4).campo3

               glfBancos(16).campo2 = glfBancos(5).campo2
               glfBancos(16).campo3 = glfBancos(5).campo3

               glfBancos(17).campo2 = glfBancos(6).campo2
               glfBancos(17).campo3 = glfBancos(6).campo3

               glfBancos(18).campo2 = glfBancos(7).campo2
               glfBancos(18).campo3 = glfBancos(7).campo3

               trgBancos.Refresh(0)
            End If
         End If

      Catch ex As Exception
         ' Errors here, including from reading glfBancos out of range, are handed to supTrataErro.
         Call supTrataErro(Err, Nothing)
      End Try
   End Sub

End Class

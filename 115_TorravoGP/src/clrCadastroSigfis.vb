' Maintains one SigfisCadastro row per employee matricula and contract, with process and contest
' numbers, effective date, legal basis, education level, agreement and two flags. Picking an
' employee through clsSelecionarFuncionario raises AposSelecaoCompleta, which fills the read-only
' admission, rescission, branch, location and lotação displays and then calls LeCadastro.
' LeCadastro loads any existing row, sets glfExiste and locks the key fields. Grava then issues an
' UPDATE or an INSERT depending on glfExiste, and Exclui issues a DELETE, each inside a
' transaction with an audit log line. The key values come from the shared globals glbCdMatricula,
' glbSqContrato and glbCdPessoa, and the module-level glfExiste flag ties these steps together.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Public Class clrCadastroSigfis
    Inherits SUControlador

#Region "Atributos"
    ''' <summary>
    ''' Nonzero when a SigfisCadastro row exists for the current matricula and contract. LeCadastro
    ''' sets it and LimpaCampo and Inicializacao_de_Campos reset it to 0. Grava reads it to choose
    ''' UPDATE or INSERT, and it also stops MostraDados and the selection handler early.
    ''' </summary>
    Private glfExiste As Short
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs once after the
    ''' form is first drawn.
    ''' </summary>
    Private glfPrimeiraVez As Short
#End Region

#Region "Códigos Pedidos SELECAO DE MATRICULA"

    ''' <summary>
    ''' Built in Form_Load over the name, matricula and contract fields; its AposSelecaoCompleta
    ''' event starts the loading sequence.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

#End Region

    Public WithEvents mskConvenioFirmado As ISUMask

    Public WithEvents mskDtAdmissao As ISUMask

    Public WithEvents MskDtEfetivacao As ISUMask

    Public WithEvents msknivelInstrucao As ISUMask

    Public WithEvents txtFundLegal As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents txtNmFuncionario As ISUMask

    Public WithEvents txtCdMatricula As ISUMask

    Public WithEvents mskSqContrato As ISUMask

    Public WithEvents txtNrProcesso As ISUMask

    Public WithEvents txtNrConcurso As ISUMask

    Public WithEvents chkFirmouDeclaracao As ISUCheckBox

    Public WithEvents chkRemetidoTCE As ISUCheckBox

    Public WithEvents mskDtRescisao As ISUMask

    Public WithEvents lblFilial As ISULabel

    Public WithEvents lblLocal As ISULabel

    Public WithEvents lblLota As ISULabel

    Public WithEvents lblGrauInstrucao As ISULabel

    Public Sub mskConvenioFirmado_Leave()


        ' Runs only the generic field validation; any error goes to supTrataErro.
        On Error GoTo label
        Call supValidaCampo(mskConvenioFirmado)
        Exit Sub

label:
        Call supTrataErro(Err, vbNullString)
    End Sub

    Public Sub mskDtAdmissao_Leave()

        On Error GoTo label

        ' Runs the range checks only when the text parses as a date, so a partial or empty entry
        ' passes here untouched.
        If VB6Methods.IsDate6(mskDtAdmissao.Text) Then
            ' Compares year and month as one number, so 10/05/1752 becomes 175205, which is below
            ' 175302 and is rejected.
            If CDbl(VB6Methods.Format6(mskDtAdmissao.Text, "yyyymm", 0, 0)) < 175302 Then
                Call supSMsgBox("Data de Admissão não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskDtAdmissao.Text, "MM/YYYY", 0, 0) & ").", 48)
                Call supVoltaCampo(mskDtAdmissao)
                Exit Sub
            End If
            ' Mid$ from position 7 assumes the dd/mm/yyyy layout and takes the year, for example
            ' "1752" from "10/05/1752"; non-numeric text makes CDbl raise and lands in the error
            ' handler.
            If CDbl(Mid$(mskDtAdmissao.Text, 7)) < 1753 Then
                Call supSMsgBox("Data de Admissão não pode ser menor que 01/1753 (" & Mid$(mskDtAdmissao.Text, 4) & ").", 48)
                Call supVoltaCampo(mskDtAdmissao)
                Exit Sub
            End If
        End If
        Exit Sub

label:
        Call supTrataErro(Err, vbNullString)
        Exit Sub
    End Sub

    Public Sub MskDtEfetivacao_Leave()

        On Error GoTo label

        ' Same two range checks as the admission date, applied to the effective date.
        If VB6Methods.IsDate6(MskDtEfetivacao.Text) Then
            If CDbl(VB6Methods.Format6(MskDtEfetivacao.Text, "yyyymm", 0, 0)) < 175302 Then
                Call supSMsgBox("Data de Efetivação não pode ser menor que 01/1753 (" & VB6Methods.Format6(MskDtEfetivacao.Text, "MM/YYYY", 0, 0) & ").", 48)
                Call supVoltaCampo(MskDtEfetivacao)
                Exit Sub
            End If
            If CDbl(Mid$(MskDtEfetivacao.Text, 7)) < 1753 Then
                Call supSMsgBox("Data de Efetivação não pode ser menor que 01/1753 (" & Mid$(MskDtEfetivacao.Text, 4) & ").", 48)
                Call supVoltaCampo(MskDtEfetivacao)
                Exit Sub
            End If
        End If
        Exit Sub

label:
        Call supTrataErro(Err, vbNullString)
        Exit Sub
    End Sub

    Public Sub msknivelInstrucao_ButtonClick()


        Dim snpNivel As DAORecordset

        On Error GoTo Erro

        ' The lookup dialog is configured entirely through globals: title, table, field list,
        ' column captions, widths and the column whose value is returned.
        glbTituloConsulta = "Nível do Grau de Instrução"
        glbNomeTabela = "EventoOcorrenciaNivel"
        glbCampo = "[cdNivel][dsNivel]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdNivel"

        ' Lists only the levels of the education event's occurrences that belong to this person,
        ' joined through EventoFuncional and ordered by level code.
        glbSQL = "SELECT eventoocorrencianivel.cdNivel, dsNivel FROM EventoOcorrenciaNivel, EventoFuncional"
        glbSQL = glbSQL & " WHERE EventoOcorrenciaNivel.cdEvento = " & glbcdEventoInstrucao
        glbSQL = glbSQL & " AND cdPessoa = " & glbCdPessoa
        glbSQL = glbSQL & " AND EventoOcorrenciaNivel.cdOcorrencia = EventoFuncional.cdOcorrencia"
        glbSQL = glbSQL + " ORDER BY eventoocorrencianivel.cdNivel "

        ' If the query cannot be built, the method stops before the dialog is shown.
        If Not supCreateRecordset(glbSQL, 0, _
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
          TipoRecordset.Fws, _
          glbPlataforma, _
          snpNivel) Then
            Exit Sub
        End If

        glbTamanhoColunas = "10 50"
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        Call supConsultaTabela(vbNullString, Nothing)

        ' The dialog leaves its choice in glbItemSelect; when it is empty, nothing was picked and
        ' focus goes back to the field.
        If glbItemSelect <> vbNullString Then
            msknivelInstrucao.Text = glbItemSelect
            ' Sending TAB moves focus off the field so msknivelInstrucao_Leave validates the
            ' chosen code and fills its description.
            Call SendKeys("{TAB}", False)
        Else
            Call supVoltaCampo(msknivelInstrucao)
            Exit Sub
        End If

        If msknivelInstrucao.Text = vbNullString Then
            Call supVoltaCampo(msknivelInstrucao)
        End If

        Exit Sub

Erro:
        Call supTrataErro(Err, vbNullString)
        Exit Sub
    End Sub

    Public Sub msknivelInstrucao_Leave()

        Dim snpNivel As DAORecordset

        Try
            ' An empty level is accepted here, and Grava writes it as NULL.
            If Not supValidaCampo(msknivelInstrucao) Then
                Exit Sub
            End If

            If msknivelInstrucao.Text = vbNullString Then
                Exit Sub
            End If

            ' Checks the typed level against the same event-and-person filter as the lookup
            ' dialog. Val turns non-numeric text into 0, which normally matches no row.
            If Not supCreateRecordset(
                "SELECT EN.dsNivel " & vbCrLf &
                        "FROM EventoOcorrenciaNivel EN, EventoFuncional EF " & vbCrLf &
                        "WHERE EN.cdOcorrencia = EF.cdOcorrencia" & vbCrLf &
                        $"	AND EN.cdEvento = {glbcdEventoInstrucao}" & vbCrLf &
                        $"	AND EF.cdPessoa = {glbCdPessoa}" & vbCrLf &
                        $"	AND EN.cdNivel = {Val(msknivelInstrucao.Text)}",
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fws, glbPlataforma, snpNivel) Then
                Exit Sub
            End If

            Try
                ' With no matching row, the description is cleared and focus returns to the field,
                ' so an unknown code cannot be left silently described.
                If Not snpNivel.EOF Then
                    msknivelInstrucao.Description = snpNivel![dsNivel].Value
                Else
                    supSMsgBox("Nível do Grau de Instrução não cadastrado.", 48)
                    msknivelInstrucao.Description = ""
                    supVoltaCampo(msknivelInstrucao)
                    Exit Sub
                End If
            Catch ex As Exception
                Call snpNivel.Close()
            End Try

        Catch
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub txtFundLegal_Leave()

        On Error GoTo label
        Call supValidaCampo(txtFundLegal)
        Exit Sub
label:
        Call supTrataErro(Err, vbNullString)
    End Sub

    Public Sub sbbButtonBar_Exclui()


        Dim strSQL As String
        Dim strLog As String


        Try
            ' Confirmation is asked before the permission check, so the user confirms even when
            ' the delete will later be refused.
            If Not supConfirmaExclusao() Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' Deletes by the global matricula and contract, not by the values shown in the text
            ' boxes.
            strSQL = $"DELETE 
            FROM SigfisCadastro 
            WHERE CdMatricula = {glbCdMatricula}  
                AND SqContrato = {glbSqContrato}"
            ' For matricula 123 and contract 1 this gives " EXC SigfisCadastro FUNCIONARIO -
            ' Matricula:123 ;Contrato:1".
            strLog = " EXC SigfisCadastro " & "FUNCIONARIO" & " - Matricula:" & glbCdMatricula & " ;Contrato:" & glbSqContrato

            Call supBeginTrans()

            Try
                ' TipoRecordset.Execute runs a statement that returns no rows; a False result
                ' rolls back and leaves the form as it is.
                If Not supCreateRecordset(strSQL, 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TipoRecordset.Execute, _
                  glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' The log line is written before the commit, inside the transaction opened above.
                Call supLogAtualizacao(sbbButtonBar.Menu, strLog)
                Call supCommitTrans()
            Catch
                Call supRollback()
                ' After rolling back, the exception is rethrown so the outer handler reports it
                ' through supTrataErro.
                Throw
            End Try

            ' The form is cleared only after a successful commit.
            Call supLimpaForm(Form)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim strStatus As String
        Dim strSQL As String
        Dim strLog As String

        Try
            ' Name, matricula and contract must be filled, in that order, and the first empty one
            ' stops the save.
            If Not supCampoPreenchido(txtNmFuncionario) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If

            ' The process number is checked on trimmed text, so a value made only of spaces is
            ' also refused.
            If Trim(txtNrProcesso.Text) = vbNullString Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                Call supVoltaCampo(txtNrProcesso)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            If glfExiste Then ' Se existir - ALTERA
                strSQL = "UPDATE SigfisCadastro SET "
                ' Text values are wrapped in double quotes after supDuplicaAspas. When the field
                ' is empty, a single space is written instead.
                strSQL = strSQL & "NrConcurso = " & If(IsNull(txtNrConcurso.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrConcurso.Text = vbNullString, """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrConcurso.Text) & """")) & ", "
                strSQL = strSQL & "NrProcesso = " & If(IsNull(txtNrProcesso.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrProcesso.Text = vbNullString, """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrProcesso.Text) & """")) & ", "
                If MskDtEfetivacao.Text = vbNullString Then
                    strSQL = strSQL & "dtEfetivacao = NULL, "
                Else
                    ' The date is written as a #mm/dd/yyyy# literal, month first, so a date shown
                    ' as 05/10/2020 (5 October) is sent as #10/05/2020#.
                    strSQL = strSQL & "dtEfetivacao = #" & VB6Methods.Format6(MskDtEfetivacao.Text, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                ' Unlike the two numbers above, the legal basis gets no space substitution and is
                ' written as typed.
                strSQL = strSQL & "dsFundamentacaoLegal = """ & supDuplicaAspas(txtFundLegal.Text) & """, "
                ' Checkbox values go through Val and are stored as numbers.
                strSQL = strSQL & "InDeclaracaoAcumulacao = " & Val(chkFirmouDeclaracao.Value) & ", "
                strSQL = strSQL & "inRemetido = " & Val(chkRemetidoTCE.Value) & ","
                ' An empty level is stored as NULL; otherwise its numeric value is stored.
                If msknivelInstrucao.Text = vbNullString Then
                    strSQL = strSQL & "cdNivelGrauInstrucao = NULL, "
                Else
                    strSQL = strSQL & "cdNivelGrauInstrucao = " & Val(msknivelInstrucao.Text) & ","
                End If
                ' In the UPDATE, the agreement text is written as typed, without the space
                ' substitution used in the INSERT below.
                strSQL = strSQL & "dsConvenio = """ & supDuplicaAspas(mskConvenioFirmado.Text) & """"

                strSQL = strSQL & " WHERE "
                strSQL = strSQL & "CdMatricula = " & glbCdMatricula
                strSQL = strSQL & " AND SqContrato = " & glbSqContrato

                strStatus = "ALT"
            Else '                                 - INCLUI
                ' The INSERT also stores CdPessoa. The column list order must match the order in
                ' which the values are appended below.
                strSQL = "INSERT INTO SigfisCadastro ("
                strSQL = strSQL & "CdMatricula, "
                strSQL = strSQL & "SqContrato, "
                strSQL = strSQL & "CdPessoa, "
                strSQL = strSQL & "NrConcurso, "
                strSQL = strSQL & "NrProcesso,"
                strSQL = strSQL & "dtEfetivacao,"
                strSQL = strSQL & "dsFundamentacaoLegal,"
                strSQL = strSQL & "InDeclaracaoAcumulacao,"
                strSQL = strSQL & "inRemetido,"
                strSQL = strSQL & "cdNivelGrauInstrucao,"
                strSQL = strSQL & "dsConvenio) VALUES ("

                strSQL = strSQL & glbCdMatricula & ", "
                strSQL = strSQL & glbSqContrato & ", "
                strSQL = strSQL & glbCdPessoa & ", "
                strSQL = strSQL & If(IsNull(txtNrConcurso.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrConcurso.Text = vbNullString, """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrConcurso.Text) & """")) & ", "
                strSQL = strSQL & If(IsNull(txtNrProcesso.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrProcesso.Text = vbNullString, """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrProcesso.Text) & """")) & ", "
                If MskDtEfetivacao.Text = vbNullString Then
                    strSQL = strSQL & " NULL, "
                Else
                    strSQL = strSQL & "#" & VB6Methods.Format6(MskDtEfetivacao.Text, "mm/dd/yyyy", 0, 0) & "#, "
                End If
                strSQL = strSQL & """" & supDuplicaAspas(txtFundLegal.Text) & """, "
                strSQL = strSQL & Val(chkFirmouDeclaracao.Value) & ", "
                strSQL = strSQL & Val(chkRemetidoTCE.Value) & ", "
                If msknivelInstrucao.Text = vbNullString Then
                    strSQL = strSQL & " NULL, "
                Else
                    strSQL = strSQL & Val(msknivelInstrucao.Text) & ", "
                End If
                ' In the INSERT, an empty agreement is written as a single space.
                strSQL = strSQL & If(IsNull(mskConvenioFirmado.Text), """" & supDuplicaAspas(Space(1)) & """", If(mskConvenioFirmado.Text = vbNullString, """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(mskConvenioFirmado.Text) & """")) & ")"

                strStatus = "INC"
            End If

            ' Log
            strLog = strStatus & " SigfisCadastro " & "FUNCIONARIO" & " - Matricula:" & glbCdMatricula & " ;Contrato:" & glbSqContrato

            Call supBeginTrans()

            Try
                If Not supCreateRecordset(strSQL, 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TipoRecordset.Execute, _
                  glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                Call supLogAtualizacao(sbbButtonBar.Menu, strLog)
                Call supCommitTrans()
            Catch
                Call supRollback()
                Exit Sub
            End Try

            ' Clearing after a save resets glfExiste and disables the buttons again through the
            ' Limpa path.
            Call supLimpaForm(Form)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        On Error GoTo Erro

        Call Inicializacao_de_Campos()

        Exit Sub
Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Creates the selection helper before the form is adjusted and cleared, so its field bindings
    ''' exist from the start.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo Erro

        glfPrimeiraVez = True

        SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

        Call ajustaPropriedadesPadrao(Form)

        Call LimpaFormNovo(Form)

        Exit Sub
Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    Public Sub Form_Paint()

        On Error GoTo Erro

        ' The form is cleared only on the first paint; later repaints skip this block.
        If glfPrimeiraVez Then
            glfPrimeiraVez = False
            Call supLimpaForm(Form)
        End If

        Exit Sub
Erro:
        Call supTrataErro(Err, vbNullString)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Resets the display fields, then decides how much of the employee key to keep and where to
    ''' put focus, and finally clears the data fields through LimpaCampo.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        'Limpando informações da tela
        '------------------------------------------------------------------
        Call VB6Methods.DoEvents6()

        mskDtAdmissao.Clear()
        mskDtRescisao.Clear()
        MskDtEfetivacao.Clear()
        lblFilial.Caption = ""
        lblLocal.Caption = ""
        lblLota.Caption = ""
        lblGrauInstrucao.Caption = ""

        ' The rescission date stays hidden until a selection finds one.
        mskDtRescisao.Visible = False

        ' A disabled matricula means LeCadastro has locked the key fields. Name and matricula are
        ' re-enabled with their text kept, and focus goes to the matricula if it is filled,
        ' otherwise to the name.
        If Not txtCdMatricula.Enabled Then
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True

            glfExiste = 0

            If txtCdMatricula.Text = vbNullString Then
                Call supVoltaCampo(txtNmFuncionario)
            Else
                Call supVoltaCampo(txtCdMatricula)
            End If
        Else
            ' True whenever the matricula text is not empty. All three key fields are then cleared
            ' and focus goes to the name.
            If ((txtCdMatricula.Text <> vbNullString) Or (Val(txtCdMatricula.Text) > 0)) Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                glfExiste = 0
                Call supVoltaCampo(txtNmFuncionario)
            Else
                ' With an empty matricula, a disabled name is only cleared and re-enabled;
                ' otherwise all three key fields are cleared.
                If txtNmFuncionario.Enabled = False Then
                    txtNmFuncionario.Clear()
                    txtNmFuncionario.Enabled = True
                    Call supVoltaCampo(txtNmFuncionario)
                Else
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    glfExiste = 0
                    Call supVoltaCampo(txtNmFuncionario)
                End If
            End If
        End If
        ' Runs on every path, so the data fields and buttons are always reset at the end.
        Call LimpaCampo()
    End Sub

    ''' <summary>
    ''' Reads the row for the global matricula and contract, shows it, and locks the key fields so
    ''' the loaded record cannot be switched without clearing. If the query fails, nothing is
    ''' locked.
    ''' </summary>
    Private Sub LeCadastro()

        Dim snpCadastro As DAORecordset

        If Not supCreateRecordset("SELECT * " & vbCrLf &
            "FROM SigfisCadastro " & vbCrLf &
            $"WHERE CdMatricula = {Val(glbCdMatricula)}" & vbCrLf &
                $"AND SqContrato = {glbSqContrato}",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fws, glbPlataforma, snpCadastro) Then
            Exit Sub
        End If

        Try
            ' Not EOF gives True (-1) when a row exists and 0 otherwise, stored in the Short flag
            ' that MostraDados checks next.
            glfExiste = Not snpCadastro.EOF
            Call MostraDados(snpCadastro)
        Finally
            Call snpCadastro.Close()
        End Try

        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False

        ' Grava is enabled by permission in both cases, while Exclui is enabled only when a row
        ' already exists.
        If glfExiste Then
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Else
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        End If

        Call supVoltaCampo(txtNrProcesso)

    End Sub

    ''' <summary>
    ''' Returns the masked lotação code, " - " and its name for the given location within the main
    ''' organogram, taken from the first matching row; it returns empty text when the query fails or
    ''' finds nothing.
    ''' </summary>
    Private Function LeituraLotacao(ByVal PLocal) As String

        Dim snpLotacao As DAORecordset

        If Not supCreateRecordset(
        $"SELECT *
            FROM Lotacao, Organograma
            WHERE Lotacao.CdOrganograma = {glbcdOrganogramaPrincipal}
            	AND cdLocal = {PLocal}
            	AND Organograma.cdOrganograma = Lotacao.cdOrganograma",
                0, _
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
          TipoRecordset.Fws, _
          glbPlataforma, _
          snpLotacao) Then
            Return ""
        End If

        Try
            If Not snpLotacao.EOF Then
                Return supEditaMascara(snpLotacao![cdLotacao].Value, snpLotacao![dsMascara].Value) & " - " & snpLotacao![nmLotacao].Value
            End If
        Finally
            Call snpLotacao.Close()
        End Try

        Return vbNullString

    End Function

    ''' <summary>
    ''' Resets the existence flag and disables both buttons, so they stay off until the next
    ''' LeCadastro.
    ''' </summary>
    Private Sub LimpaCampo()

        glfExiste = 0

        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        txtNrProcesso.Clear()
        txtNrConcurso.Clear()
        msknivelInstrucao.Clear()
        msknivelInstrucao.Description = ""
        mskConvenioFirmado.Clear()
        MskDtEfetivacao.Clear()
        txtFundLegal.Clear()
        chkFirmouDeclaracao.Checked = False
        chkRemetidoTCE.Checked = False
    End Sub

    Private Sub MostraDados(ByVal snpCadastro As DAORecordset)

        Dim snpNivel As DAORecordset

        ' Does nothing for a new record, so LeCadastro must set glfExiste before calling this.
        If Not (glfExiste) Then
            Exit Sub
        End If

        ' Each column is copied to its control, and a NULL clears the control instead.
        If IsNull(snpCadastro!nrProcesso.Value) Then
            txtNrProcesso.Clear()
        Else
            txtNrProcesso.Text = snpCadastro!nrProcesso.Value
        End If

        If IsNull(snpCadastro!nrConcurso.Value) Then
            txtNrConcurso.Clear()
        Else
            txtNrConcurso.Text = snpCadastro!nrConcurso.Value
        End If

        If IsNull(snpCadastro!dtEfetivacao.Value) Then
            MskDtEfetivacao.Clear()
        Else
            MskDtEfetivacao.Text = snpCadastro!dtEfetivacao.Value
        End If

        If IsNull(snpCadastro!DsFundamentacaoLegal.Value) Then
            txtFundLegal.Clear()
        Else
            txtFundLegal.Text = snpCadastro!DsFundamentacaoLegal.Value
        End If

        If IsNull(snpCadastro!inDeclaracaoAcumulacao.Value) Then
            chkFirmouDeclaracao.Checked = False
        Else
            chkFirmouDeclaracao.Checked = snpCadastro!inDeclaracaoAcumulacao.Value
        End If

        If IsNull(snpCadastro!inRemetido.Value) Then
            chkRemetidoTCE.Checked = False
        Else
            chkRemetidoTCE.Checked = snpCadastro!inRemetido.Value
        End If

        If IsNull(snpCadastro!cdNivelGrauInstrucao.Value) Then
            msknivelInstrucao.Clear()
            msknivelInstrucao.Description = ""
        Else
            msknivelInstrucao.Text = snpCadastro!cdNivelGrauInstrucao.Value
            ' The description is looked up by level code alone, without the event and person
            ' filter used in the Leave check.
            If Not supCreateRecordset("SELECT dsnivel FROM eventoocorrencianivel WHERE cdNivel = " & (msknivelInstrucao.Text),
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fws, glbPlataforma, snpNivel) Then
                ' If this lookup fails, the jump skips the agreement field, which then keeps its
                ' previous content.
                GoTo EndOfFunction
            End If
            Try
                If Not snpNivel.EOF Then
                    msknivelInstrucao.Description = snpNivel![dsNivel].Value
                End If
            Finally
                Call snpNivel.Close()
            End Try
        End If

        If IsNull(snpCadastro![DSConvenio].Value) Then
            mskConvenioFirmado.Clear()
        Else
            mskConvenioFirmado.Text = snpCadastro![DSConvenio].Value
        End If

EndOfFunction:

    End Sub

    ''' <summary>
    ''' Fills the education label from the description of the education event occurrence matched by
    ''' one EventoFuncional row for this person. With no result, the label keeps the empty caption
    ''' set during clearing.
    ''' </summary>
    Private Sub subRetornaGrauInstrucao()

        Dim snpRetornaInstrucao As DAORecordset

        If supCreateRecordset(
            $"SELECT dsOcorrencia
            FROM EventoOcorrencia
            WHERE cdEvento = {glbcdEventoInstrucao}
            	AND cdOcorrencia = (
            		SELECT TOP 1 cdOcorrencia
            		FROM EVENTOFUNCIONAL
            		WHERE cdPessoa = {glbCdPessoa})",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fws, glbPlataforma, snpRetornaInstrucao) = True Then
            Try
                If Not snpRetornaInstrucao.EOF Then
                    lblGrauInstrucao.Caption = snpRetornaInstrucao![dsOcorrencia].Value
                End If
            Finally
                snpRetornaInstrucao.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the location description. On a failed query it returns empty text; with no row the
    ''' function is never assigned and returns Nothing, which concatenates as empty text.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PLocal) As String

        Dim snpOrgao As DAORecordset

        If Not supCreateRecordset("SELECT dsLocal FROM Local WHERE cdLocal =" & PLocal, 0, _
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
          TipoRecordset.Fws, _
          glbPlataforma, _
          snpOrgao) Then
            ProcuraLocal = vbNullString
            Exit Function
        End If

        Try
            If Not snpOrgao.EOF Then
                ProcuraLocal = snpOrgao![dsLocal].Value
            End If
        Finally
            Call snpOrgao.Close()
        End Try

    End Function

    Public Sub txtNrProcesso_Leave()

        On Error GoTo label

        ' Validation runs first, then the field is required to be filled.
        If Not supValidaCampo(txtNrProcesso) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNrProcesso) Then
            Exit Sub
        End If

        Exit Sub
label:
        Call supTrataErro(Err, vbNullString)
    End Sub

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        On Error GoTo Erro

        Dim Retorno As String
        Dim rsRetorno As String

        ' Recupera Retorno [Matricula + Contrato]
        If glfExiste Then
            Exit Sub
        End If

        Retorno = BuscaInformacaoFuncionario(glbCdMatricula,
                                                      glbSqContrato,
                                                      "DtAdmissao")
        ' Dates from the employee data are shown in dd/mm/yyyy.
        mskDtAdmissao.Text = VB6Methods.Format6(Retorno, "dd/mm/yyyy", 0, 0)

        Retorno = BuscaInformacaoFuncionario(glbCdMatricula,
                                                      glbSqContrato,
                                                      "DtRescisao")

        ' The rescission field is shown only when the employee has a rescission date.
        If Retorno <> "" Then
            mskDtRescisao.Visible = True
            mskDtRescisao.Text = VB6Methods.Format6(Retorno, "dd/mm/yyyy", 0, 0)
        Else
            mskDtRescisao.Visible = False
        End If

        Retorno = BuscaInformacaoFuncionario(glbCdMatricula,
                                                      glbSqContrato,
                                                     "CdFilial")
        ' Pads the branch code to three digits, so branch 7 shows as "007 - " followed by its
        ' name.
        rsRetorno = VB6Methods.Format6(Retorno, "000", 0, 0) & " - " &
                    BuscaDescricao("Filial",
                    Retorno,
                    "cdFilial",
                    "nmFilial",
                     "")
        lblFilial.Caption = rsRetorno

        Retorno = BuscaInformacaoFuncionario(glbCdMatricula,
                                                      glbSqContrato,
                                                      "CdLocal")
        lblLocal.Caption = VB6Methods.Format6(Retorno, "000", 0, 0) & " - " &
                                    ProcuraLocal(Retorno)

        ' Reuses Retorno, which still holds the location code from the previous call, so this line
        ' must stay before Retorno is reassigned.
        lblLota.Caption = LeituraLotacao(Retorno)

        subRetornaGrauInstrucao()
        ' Runs after the display fields are filled; it sets glfExiste and locks the key fields.
        Call LeCadastro()

        Exit Sub
Erro:
        Call supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Hands the form over to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

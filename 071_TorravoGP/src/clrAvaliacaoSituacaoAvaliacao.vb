' Maintains the AV_SituacaoAvaliacao table, where each row pairs a numeric code with a
' description, through a single-record form. Navigation buttons, the lookup dialog and typing a
' code each load one row, and the button bar saves, deletes or clears it. Every query goes through
' supCreateRecordset. Without an explicit recordset argument its result is read from glbSnapShot,
' which the navigation handlers clone into snpWk and close; TestaLido then copies snpWk's current
' row into the two fields. Loading a row disables the code field and enables Grava and Exclui
' according to permissions. Clearing re-enables the code field and fills it with the lowest unused
' code from Sequencia.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrAvaliacaoSituacaoAvaliacao
    Inherits SUControlador

#Region "Variaveis Locais"
    ''' <summary>
    ''' Set to True in Form_Load and reset on the first Form_Paint, so supLimpaForm runs once, after
    ''' the form is first drawn.
    ''' </summary>
    Dim locPrimeiraVez As Short  'Variável para controlar o paint do form
    ''' <summary>
    ''' Set to True by TestaLido when a row is shown. It is reset to 0 by navigation, by mskcd_Leave
    ''' and by Leitura when the code is not found.
    ''' </summary>
    Dim locTopicoExiste As Short 'Variável para controle da existência de tópico
    Dim x As Short

    ''' <summary>
    ''' Row currently being shown. Navigation fills it with a clone of glbSnapShot and Leitura fills
    ''' it directly; TestaLido reads it and each caller's Finally closes it.
    ''' </summary>
    Dim snpWk As DAORecordset

    Public WithEvents cmdAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcdSituacao As SUControls.ISUMask
    Public WithEvents txtDsSituacao As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimo As SUControls.ISUCommandButton

#End Region

    ''' <summary>
    ''' The form is handed to SUControlador, which exposes it as Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Command Buttons"

    'Botao Anterior
    Public Sub cmdAnterior_Click()

        Try
            ' When this button is already the form's active control, the click is ignored.
            If Form.ActiveControl6 Is cmdAnterior Then
                Exit Sub
            End If

            ' The button stays disabled while the query runs and is re-enabled on both the
            ' empty-result path and the success path.
            cmdAnterior.Enabled = False
            Screen6.MousePointer = vbHourGlass

            ' The previous row is the one with the largest code below the shown code. With codes
            ' 1, 3 and 5 and 5 shown, MAX of the codes below 5 is 3. An empty field gives Val 0,
            ' so only codes below 0 could match.
            If Not supCreateRecordset("SELECT * FROM " & _
                                  "AV_SituacaoAvaliacao " & _
                                  "WHERE " & _
                                  "cdSituacaoAvaliacao in (SELECT max(cdSituacaoAvaliacao) " & _
                                  "FROM AV_SituacaoAvaliacao " & _
                                  "WHERE " & _
                                  "cdSituacaoAvaliacao < " & CInt(Val(mskcdSituacao.Text)) & ")", _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpUmaConexaoSomenteLeitura, _
                                  glbPlataforma) Then

                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            With glbSnapShot
                ' There is no earlier row, so the shown record stays and focus goes to whichever
                ' field is still editable.
                If .EOF Then
                    .Close()
                    Screen6.MousePointer = vbDefault
                    cmdAnterior.Enabled = True
                    If mskcdSituacao.Enabled Then
                        supVoltaCampo(mskcdSituacao)
                    Else
                        supVoltaCampo(txtDsSituacao)
                    End If
                    Exit Sub
                End If
                ' The clone keeps the row after glbSnapShot is closed; TestaLido reads it and the
                ' Finally block closes it.
                snpWk = .Clone
                .Close()
            End With

            TestaLido()

            'Habilita os botões e propriedades após a operação
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            ' Grava and Exclui follow the form's permissions. The code field is locked because the
            ' code now identifies the loaded row.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdSituacao.Enabled = False

            supVoltaCampo(txtDsSituacao)

            'Volta o status do botão
            cmdAnterior.Enabled = True
            locTopicoExiste = 0

            Screen6.MousePointer = vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
            Exit Sub
        Finally
            ' Runs on every exit path, including the early Exit Sub branches.
            If snpWk IsNot Nothing Then snpWk.Close()
        End Try

    End Sub

#End Region

#Region "Campos do form"

#Region "MskCarregaTopico"
    ''' <summary>
    ''' Opens the shared lookup dialog on the situation table and loads the chosen code.
    ''' </summary>
    Public Sub mskcdSituacao_ButtonClick()

        Try
            DoEvents6()
            Screen6.MousePointer = vbHourGlass

            ' These globals configure supConsultaTabela: the dialog title, the table, the
            ' bracketed field list with matching column headers and widths, the column whose value
            ' is returned, and the listing query ordered by code.
            glbTituloConsulta = "Situação da Avaliação"
            glbNomeTabela = "AV_SituacaoAvaliacao"
            glbCampo = "[cdSituacaoAvaliacao]" & "[dsSituacaoAvaliacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdSituacaoAvaliacao"
            glbSQL = "SELECT * FROM AV_SituacaoAvaliacao"
            glbSQL = glbSQL & " ORDER BY cdSituacaoAvaliacao"
            glbNomeDatabase = ""

            ' The lookup runs on the connection of the company ODBC database.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' glbItemSelect carries the chosen code back. An empty value means nothing was picked,
            ' so focus returns to the code field.
            If glbItemSelect <> "" Then
                mskcdSituacao.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcdSituacao)
            End If

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
#End Region

#End Region

#Region "Rotinas do form"

#Region "RotinasDoSubButtonBar"


    ''' <summary>
    ''' Deletes the shown row after confirmation, provided no AV_Funcionario row uses its code.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim auxMsg As String

        auxMsg = Nothing
        ' The confirmation text is set only for a positive code.
        If Val(mskcdSituacao.Text) > 0 Then
            auxMsg = ("M0002 - Confirma a exclusão?")
        End If

        ' 36 equals vbYesNo + vbQuestion (4 + 32) in VB MsgBox terms, and the answer is compared
        ' with vbYes.
        If supFMsgBox(auxMsg, 36, 0) = vbYes Then

            '------------------ Verifica se existe som outras tabelas esse registro
            On Error GoTo TrataErro

            Dim die As String

            ' Any AV_Funcionario row with this code blocks the deletion before authorization is
            ' checked or a transaction is opened.
            die = "SELECT * FROM  AV_Funcionario"
            die = die & " WHERE cdSituacaoAvaliacao = " & CInt(Val(mskcdSituacao.Text))

            supCreateRecordset(die, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUmaConexaoSomenteLeitura, glbPlataforma)

            If Not glbSnapShot.EOF Then
                'Já existe, não permite exclusao
                Call supSMsgBox("Existem Avaliações usando este código.", vbExclamation)
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
            '----------------------------------------------------------------------------

            'Executa o delete
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' The DELETE runs inside a transaction on the snpDuasConexoes recordset type, the same
            ' type used for every write in this class.
            supBeginTrans()

            die = "DELETE FROM  AV_SituacaoAvaliacao"
            die = die & " WHERE cdSituacaoAvaliacao = " & CInt(Val(Me.mskcdSituacao.Text))

            ' A failed execution rolls back. Success commits and clears the form into inclusion
            ' mode.
            If Not supCreateRecordset(die, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDuasConexoes, glbPlataforma) Then
                'Erro no commit
                supRollback()
            Else
                supCommitTrans()

                'Limpa o Form e deixa no modo de inclusão
                supLimpaForm(Me.Form)
                Exit Sub

            End If

' Reached on a runtime error, and also by falling through after a rollback. If supVerificaErro
' returns 1, Resume retries the failing statement; 2 clears the form; any other value ends the
' sub.
TrataErro:
            Screen6.MousePointer = vbDefault

            Select Case supVerificaErro(Err())
                Case 1
                    Resume
                Case 2
                    'Limpa o Form e deixa no modo de inclusão
                    supLimpaForm(Me.Form)
                    Exit Sub
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Inserts or updates the row for the typed code with the typed description.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim nomeProcedure As String

        ' Checks run in order: save permission, a filled code, a filled description. The first
        ' failure leaves before the database is touched.
        If Not supPermiteGravacao(Form, False, True) Then
            Exit Sub
        End If

        'Valida se o código foi definido
        If Not supCampoPreenchido(mskcdSituacao) Then
            Exit Sub
        End If

        'Valida se a descrição foi definida
        If Not supCampoPreenchido(txtDsSituacao) Then
            Exit Sub
        End If

        Screen6.MousePointer = vbHourGlass

        'Grava os dados
        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The transaction opens before the existence check, so both the check and the write happen
        ' inside it.
        supBeginTrans()

        nomeProcedure = "SELECT TOP 1 * FROM AV_SituacaoAvaliacao "
        nomeProcedure = nomeProcedure & " where " & "  cdSituacaoAvaliacao = " & CInt(Val(Me.mskcdSituacao.Text))

        ' snpWork receives this result. Whether it is empty decides between INSERT and UPDATE.
        If Not supCreateRecordset(nomeProcedure, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUmaConexaoSomenteLeitura, glbPlataforma, snpWork) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            'Inclusão
            nomeProcedure = "INSERT INTO AV_SituacaoAvaliacao ("
            nomeProcedure = nomeProcedure & "cdSituacaoAvaliacao, "
            nomeProcedure = nomeProcedure & "dsSituacaoAvaliacao) VALUES ("

            nomeProcedure = nomeProcedure & CInt(Val(mskcdSituacao.Text)) & ", "
            ' The description goes through supDuplicaAspas before being placed between double
            ' quotes in the SQL literal.
            nomeProcedure = nomeProcedure & """" & supDuplicaAspas(txtDsSituacao.Text) & """)"
        Else
            'Alteração
            nomeProcedure = "UPDATE AV_SituacaoAvaliacao SET "
            nomeProcedure = nomeProcedure & "dsSituacaoAvaliacao = """ & supDuplicaAspas(txtDsSituacao.Text) & """"

            nomeProcedure = nomeProcedure & "WHERE cdSituacaoAvaliacao = " & CInt(Val(Me.mskcdSituacao.Text))

        End If

        ' Closed before the write, because only its EOF state was needed.
        snpWork.Close()

        If Not supCreateRecordset(nomeProcedure, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDuasConexoes, glbPlataforma) Then
            'Erro no commit
            supRollback()
        Else
            supCommitTrans()
        End If

        'Limpa o Form e deixa no modo de inclusão
        supLimpaForm(Me.Form)
        Exit Sub

TrataErro:
        Screen6.MousePointer = vbDefault

        ' Same handling as in sbbButtonBar_Exclui: 1 retries the failed statement, 2 clears the
        ' form.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                'Limpa o Form e deixa no modo de inclusão
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry: empty fields, the next free code proposed, and focus on the
    ''' code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Limpa_form()
            Sequencia()
            supVoltaCampo(mskcdSituacao)
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
#End Region

#Region "RotinasDoSubNavButtonBar"

    'Evento do botão Primeiro
    Public Sub cmdPrimeiro_Click()

        Try
            ' Same active-control guard as the other navigation buttons.
            If Form.ActiveControl6 Is cmdPrimeiro Then
                Exit Sub
            End If

            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = vbHourGlass
            ' The first row is the lowest code. An empty table leaves the form unchanged.
            If Not supCreateRecordset("SELECT TOP 1 * FROM AV_SituacaoAvaliacao ORDER BY cdSituacaoAvaliacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUmaConexaoSomenteLeitura, glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If

            ' The clone survives closing glbSnapShot and is closed in Finally.
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()

            'Habilita os botões e propriedades após a operação
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdSituacao.Enabled = False
            supVoltaCampo(txtDsSituacao)
            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = vbDefault
            locTopicoExiste = 0
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If snpWk IsNot Nothing Then snpWk.Close()
        End Try

    End Sub

    'Botao Proximo
    Public Sub cmdProximo_Click()

        Try
            If Form.ActiveControl6 Is cmdProximo Then
                Exit Sub
            End If

            cmdProximo.Enabled = False
            Screen6.MousePointer = vbHourGlass

            ' The next row is the first code above the shown one in ascending order. With codes 1,
            ' 3 and 5 and 3 shown, this gives 5. An empty field gives 0, so it yields the lowest
            ' code above 0.
            If Not supCreateRecordset("SELECT TOP 1 * FROM AV_SituacaoAvaliacao " & _
                                  "WHERE cdSituacaoAvaliacao > " & CInt(Val(mskcdSituacao.Text)) & " " & _
                                  "ORDER BY cdSituacaoAvaliacao ", _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpUmaConexaoSomenteLeitura, _
                                  glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            ' There is no later row; focus goes back to the editable field and the record is
            ' unchanged.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdProximo.Enabled = True
                If mskcdSituacao.Enabled Then
                    supVoltaCampo(mskcdSituacao)
                Else
                    supVoltaCampo(txtDsSituacao)
                End If

                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()
            'Habilita os botões e propriedades após a operação
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdSituacao.Enabled = False
            supVoltaCampo(txtDsSituacao)
            'Volta o status do botão
            cmdProximo.Enabled = True
            locTopicoExiste = 0

            Screen6.MousePointer = vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If snpWk IsNot Nothing Then snpWk.Close()
        End Try

    End Sub

    'Botao Ultimo
    Public Sub cmdUltimo_Click()
        Try
            If Form.ActiveControl6 Is cmdUltimo Then
                Exit Sub
            End If

            cmdUltimo.Enabled = False
            'Avisa ao usuário que o processamento será demorado
            Screen6.MousePointer = vbHourGlass

            ' Descending order with TOP 1 gives the highest code.
            If Not supCreateRecordset("SELECT TOP 1 * FROM AV_SituacaoAvaliacao " & _
                                  "ORDER BY cdSituacaoAvaliacao DESC", _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpUmaConexaoSomenteLeitura, _
                                  glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

            ' An empty table leaves the form unchanged.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            End If
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()

            TestaLido()

            'Habilita os botões e propriedades após a operação
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdSituacao.Enabled = False

            supVoltaCampo(txtDsSituacao)

            'Volta o status do botão
            cmdUltimo.Enabled = True
            locTopicoExiste = 0
            Screen6.MousePointer = vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            If snpWk IsNot Nothing Then snpWk.Close()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Initializes the form: default properties, the first-paint flag, empty fields and a proposed
    ''' code.
    ''' </summary>
    Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)
            ' True is stored in the Short as -1, and Form_Paint tests it as non-zero.
            locPrimeiraVez = True

            Limpa_form()

            'Busca do Próximo Código
            Sequencia()

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Sub Form_Paint()
        Try

            ' Only the first paint clears the form. Later repaints skip this block.
            If locPrimeiraVez Then

                locPrimeiraVez = False

                supLimpaForm(Me.Form)

            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns at once without setting Cancel, and any error is resumed past, so this handler never
    ''' blocks the unload.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo TrataErro

        Exit Sub
TrataErro:
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads the row whose code is in the code field, as set by the lookup or mskcd_Leave.
    ''' </summary>
    Private Sub Leitura()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            ' The code field is locked and the description cleared before querying. A code that is
            ' not found therefore leaves the typed code with an empty description, ready for Grava
            ' to insert.
            mskcdSituacao.Enabled = False

            txtDsSituacao.Clear()

            If Not supCreateRecordset("SELECT * FROM AV_SituacaoAvaliacao " & _
                                  "where cdSituacaoAvaliacao = " & Val(mskcdSituacao.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpUmaConexaoSomenteLeitura, glbPlataforma, snpWk) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            Else
                ' Not found: only the flag is reset. Exclui keeps its state, which Limpa_form
                ' leaves disabled.
                If snpWk.EOF Then
                    locTopicoExiste = 0
                    Exit Sub
                End If

                ' Found: the fields are filled from snpWk, deletion follows permissions, and focus
                ' moves to the description.
                TestaLido()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

                supVoltaCampo(txtDsSituacao)

                DoEvents6()

                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            ' The recordset passed to supCreateRecordset is closed on every path out of the Try.
            snpWk.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Restores inclusion mode. The code becomes editable and both Grava and Exclui are disabled
    ''' until a row is read.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdSituacao.Clear()
            txtDsSituacao.Clear()


            mskcdSituacao.Enabled = True

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Runs when focus leaves the code field. It acts only if supValidaCampo accepts the field.
    ''' </summary>
    Public Sub mskcd_Leave()

        Try
            If supValidaCampo(mskcdSituacao) Then
                ' An empty code sends focus back to the field instead of querying.
                If Not supCampoPreenchido(mskcdSituacao) Then
                    supVoltaCampo(mskcdSituacao)
                    Exit Sub
                End If
                'zera flag para buscar o tópico no BD
                locTopicoExiste = 0

                Leitura()

            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
            Exit Sub
        End Try

    End Sub

    ' Obtém o próximo cdSituacaoAvaliacao livre na tabela
    Private Sub Sequencia()

        Dim seq As DAORecordset
        Try

            ' The first branch yields 1 when rows exist but code 1 is missing. The second yields
            ' MIN of codes whose successor is absent, plus 1. The lowest value is read. With codes
            ' 1, 2 and 4: 1 exists, codes 2 and 4 lack successors, MIN is 2, so 3 is proposed.
            ' With codes 2 and 3 the branches give 1 and 4, so 1 is proposed.
            If Not supCreateRecordset(" SELECT 1 AS UltimoCod FROM AV_SituacaoAvaliacao WHERE NOT EXISTS (SELECT 1 FROM AV_SituacaoAvaliacao WHERE cdSituacaoAvaliacao = 1)" _
                                  & " Union" _
                                  & " SELECT MIN(cdSituacaoAvaliacao)+1 as UltimoCod" _
                                  & " FROM AV_SituacaoAvaliacao TP1" _
                                  & " WHERE Not Exists (SELECT 1 FROM AV_SituacaoAvaliacao TP2" _
                                  & " WHERE (TP1.cdSituacaoAvaliacao+1) = TP2.cdSituacaoAvaliacao)" _
                                  & " ORDER BY UltimoCod ASC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpUmaConexaoSomenteLeitura, glbPlataforma, seq) Then

                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' On an empty table the first branch returns no rows and MIN returns Null, so the code
            ' falls back to 1.
            If Not IsNull(seq("UltimoCod").Value) Then
                mskcdSituacao.Text = seq("UltimoCod").Value
            Else
                mskcdSituacao.Text = "1"
            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
            Exit Sub
        Finally
            seq.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Copies snpWk's current row into the fields. It expects snpWk to be open and positioned on a
    ''' row.
    ''' </summary>
    Private Sub TestaLido()

        mskcdSituacao.Text = snpWk.Item("cdSituacaoAvaliacao").Value

        ' A Null or blank description clears the field instead of assigning the raw value.
        If IsNullOrSpace(snpWk.Item("dsSituacaoAvaliacao").Value) Then
            txtDsSituacao.Clear()
        Else
            txtDsSituacao.Text = snpWk.Item("dsSituacaoAvaliacao").Value
        End If

        ' True is stored in the Short as -1.
        locTopicoExiste = True

    End Sub
#End Region

    ''' <summary>
    ''' Validates the description when focus leaves it. The validation result is not used, so focus
    ''' is not forced back.
    ''' </summary>
    Public Sub txtDs_Leave()
        Try
            supValidaCampo(txtDsSituacao)
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
            Exit Sub
        End Try
    End Sub
End Class

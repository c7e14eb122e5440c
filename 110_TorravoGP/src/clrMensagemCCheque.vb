' Controller for a screen that keeps one message record per employee contract in the
' FuncionarioMensagem table: a free-text message, an optional text code, a month/year validity
' date and an optional calculation type. Choosing an employee through the selection helper raises
' AposSelecaoCompleta, and ReabreArquivo then loads any existing row into the fields and enables
' the button bar. Leave handlers check each field as focus moves, and Grava repeats the key checks
' before replacing the row with a delete followed by an insert inside one transaction. Exclui
' deletes the row, and both actions clear the form afterwards.
Imports SULibrary
Imports SUControls
Imports LayoutsESocial
Imports VBLibrary
Public Class clrMensagemCCheque
    Inherits SUControlador
    ''' <summary>
    ''' Set in Form_Load and read by Form_Paint so that the form is cleared on the first paint only.
    ''' It is an Int16, so assigning True stores -1, which still tests as true.
    ''' </summary>
    Dim glfPrimeiraVez As Int16

    ' variável criada para verificar qual ação devemos mandar 
    ' para o Validates.
    ' Criada para resolver o bug que pedia confirmação da tecla TAB
    ' quando era teclado Enter fora do textlen
    Dim glfChecaObrigacao As Boolean
    ''' <summary>
    ''' Owns the employee name, registration and contract fields passed to it in Form_Load; its
    ''' AposSelecaoCompleta event is what loads the record.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

#Disable Warning IDE1006 ' Naming Styles
    Public WithEvents mskcdTexto As SUControls.ISUMask

    Public WithEvents mskDtValidade As SUControls.ISUMask

    Public WithEvents mskTpCalculo As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskSqContrato As SUControls.ISUMask

    Public WithEvents txtdsMensagem As SUControls.ISUMask

    Public WithEvents txtCdMatricula As SUControls.ISUMask

    Public WithEvents txtNmFuncionario As SUControls.ISUMask
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Fills the shared lookup globals, shows the Texto lookup and copies the chosen code into the
    ''' field together with its description. An empty glbItemSelect means nothing was picked, and
    ''' focus stays on the field.
    ''' </summary>
    Public Sub mskcdTexto_ButtonClick()
        Try
            glbTituloConsulta = "Texto"
            glbNomeTabela = "Texto"
            glbCampo = "[cdTexto][NmTexto]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdTexto"
            glbSQL = ""
            glbNomeDatabase = ""

            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdTexto.Text = glbItemSelect
                mskcdTexto.Description = ProcuraTexto(mskcdTexto.Text)
            Else
                supVoltaCampo(mskcdTexto)
                Exit Sub
            End If

            ' Once a code has been chosen, focus moves on to the validity date; an empty code
            ' keeps it here.
            If mskcdTexto.Text = "" Then
                supVoltaCampo(mskcdTexto)
            Else
                supVoltaCampo(mskDtValidade)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the TipoCalculo lookup and shows the description of the chosen code. Focus returns to
    ''' this field whether or not a value was picked.
    ''' </summary>
    Public Sub mskTpCalculo_ButtonClick()
        Try
            ConsultaTabela("TipoCalculo", "")
            If glbItemSelect <> "" Then
                mskTpCalculo.Text = glbItemSelect
                mskTpCalculo.Description = BuscaDescricao("TipoCalculo", CStr(Val(mskTpCalculo.Text)), "cdTipoCalculo", "dsTipoCalculo", "")
            Else
                supVoltaCampo(mskTpCalculo)
                Exit Sub
            End If

            supVoltaCampo(mskTpCalculo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Authorization is checked before the user is asked to confirm the delete. The row key is
    ''' taken from glbCdMatricula and the contract field.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            If supConfirmaExclusao() = False Then Exit Sub
            Dim Sql = String.Format("DELETE FROM FuncionarioMensagem 
                WHERE cdMatricula = {0} 
                    AND sqContrato = {1}", Val(glbCdMatricula), Val(mskSqContrato.Text))

            supBeginTrans()

            Try

                ' A False result rolls back and exits without clearing the form. An exception also
                ' rolls back and is rethrown to the outer handler.
                If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) Then
                    supRollBack()
                    Exit Sub
                End If
                supCommitTrans()

            Catch ex As Exception
                supRollBack()
                Throw
            End Try

            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the fields, then replaces the stored row. Nothing is written if a check fails,
    ''' because each failure shows a message, moves focus to the offending field and exits.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            glbParametro = txtdsMensagem.Text

            TiraEnter()

            ' Both Case labels are the empty string, so this branch runs when the message left in
            ' glbParametro by TiraEnter is blank. In that case a text code is required. Any
            ' non-blank message goes to Case Else.
            Select Case Trim(glbParametro)
                Case "", ""
                    If Val(mskcdTexto.Text) = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        supVoltaCampo(txtdsMensagem)
                        Exit Sub
                    End If
                Case Else
                    If Trim(glbParametro) <> "" And Trim(glbParametro) <> "" Or _
                        Val(mskcdTexto.Text) > 0 Then

                        If mskDtValidade.Text <> "" Then
                            ' Worked example: the text 052024 formats as 05/2024. The prefix 01/
                            ' makes it the first day of that month, and yyyymm then yields 202405,
                            ' which is compared with 175302.
                            If CDbl(VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
                                supSMsgBox("Data de Validade da Mensagem não pode ser menor que 01/1753 " & _
                                           "(" & VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0) & ")." _
                                    , 48)
                                supVoltaCampo(mskDtValidade)
                                Exit Sub
                            End If

                            ' Mid from position 4 of 05/2024 gives 2024, so this check rejects any
                            ' year before 1753.
                            If CDbl(Mid(VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0), 4)) < 1753 Then
                                supSMsgBox("Data de Validade da Mensagem não pode ser menor que 01/1753 " & _
                                           "(" & VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0) & ")." _
                                    , 48)
                                supVoltaCampo(mskDtValidade)
                                Exit Sub
                            End If
                        Else
                            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                            supVoltaCampo(mskDtValidade)
                            Exit Sub
                        End If

                        ' A calculation type is optional. A non-zero code must still exist in
                        ' TipoCalculo.
                        If Val(mskTpCalculo.Text) > 0 Then
                            Dim desc = BuscaDescricao("TipoCalculo", CStr(Val(mskTpCalculo.Text)), "cdTipoCalculo", "dsTipoCalculo", "")
                            If desc = "" Then
                                supSMsgBox("Tipo de Cáculo para a Mensagem não cadastrado.", 48)
                                supVoltaCampo(mskTpCalculo)
                                Exit Sub
                            End If
                        End If
                    End If
            End Select

            ' The blank-message branch above does not look at the date, so this line makes a date
            ' required whenever a text code is given.
            If mskDtValidade.Text = "" And Val(mskcdTexto.Text) > 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskDtValidade)
                Exit Sub
            End If

            If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") = False Then Exit Sub

            Dim sqlDelete = String.Format("DELETE FROM FuncionarioMensagem 
                WHERE cdMatricula = {0} 
                    AND sqContrato = {1}", Val(glbCdMatricula), Val(mskSqContrato.Text))

            ' The message is written between double quotes after supDuplicaAspas, and an empty
            ' message is stored as a single space. The date is written as the first of the month
            ' in mm/dd/yyyy, so 05/2024 becomes 05/01/2024.
            Dim sqlInsert = String.Format("INSERT INTO FuncionarioMensagem 
                (
                    CdMatricula
                    ,sqContrato
                    ,dsMensagem
                    ,CdTexto
                    ,dtValidade
                    ,cdTipoCalculo
                )
                 VALUES 
                (
                    {0} 
                    ,{1}
                    ,""{2}""
                    ,{3} 
                    ,'{4}'
                    ,{5}
                )", Val(glbCdMatricula), Val(mskSqContrato.Text), supDuplicaAspas(If(txtdsMensagem.Text = "", " ", txtdsMensagem.Text)),
           Val(mskcdTexto.Text), VB6Methods.Format6("01/" & mskDtValidade.FormattedText, "mm/dd/yyyy", 0, 0), supConverteNumeroFormatoAmericano(Val(mskTpCalculo.Text)))

            supBeginTrans()

            Try

                ' The existing row is always deleted first, so the insert that follows acts as a
                ' replace.
                If Not supCreateRecordset(sqlDelete, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) Then
                    supRollBack()
                    Exit Sub
                End If

                ' When both the message and the text code are empty, only the delete runs, so
                ' saving an empty form removes the record.
                If Trim(txtdsMensagem.Text) <> "" Or _
                    Val(mskcdTexto.Text) > 0 Then

                    If Not supCreateRecordset(sqlInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) Then
                        supRollBack()
                        Exit Sub
                    End If
                End If
                supCommitTrans()

            Catch ex As Exception
                supRollBack()
                Throw
            End Try

            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form in the same way as the first paint.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the employee selection helper and starts with the first-paint flag set and the
    ''' obligation flag cleared.
    ''' </summary>
    Public Sub Form_Load()

        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ajustaPropriedadesPadrao(Form)

            glfPrimeiraVez = True
            glbCdAtivo = 0
            glfChecaObrigacao = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub Form_Paint()
        Try
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                Limpa_Form()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Finalize is called on the selection helper as the form unloads.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            SelecaoFuncionario.Finalize()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' When both employee fields are enabled, they and glbCdMatricula are cleared and focus goes to
    ''' the name. Otherwise the two fields are re-enabled with their contents kept, and focus goes
    ''' to the registration.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            If txtCdMatricula.Enabled = True AndAlso txtNmFuncionario.Enabled = True Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                glbCdMatricula = ""
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If
            txtdsMensagem.Clear()
            mskcdTexto.Clear()
            mskcdTexto.Description = ""
            mskDtValidade.Clear()
            mskTpCalculo.Clear()
            mskTpCalculo.Description = ""
            ' Grava and Exclui stay disabled until ReabreArquivo loads a selected employee.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            glbCdAtivo = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A zero code is accepted unless txtdsMensagem_Leave found the message empty; in that case a
    ''' code is required. A non-zero code must resolve to a description through ProcuraTexto.
    ''' </summary>
    Public Sub mskcdTexto_Leave()
        Try
            If supValidaCampo(mskcdTexto) = False Then Exit Sub

            If glfChecaObrigacao = True AndAlso Val(mskcdTexto.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                mskcdTexto.Description = ""
                supVoltaCampo(mskcdTexto)
                Exit Sub
            ElseIf Val(mskcdTexto.Text) = 0 Then
                mskcdTexto.Description = ""
                Exit Sub
            End If

            mskcdTexto.Description = ProcuraTexto(mskcdTexto.Text)

            If mskcdTexto.Description = "" Then
                supSMsgBox("Código do Texto Legal não cadastrado.", 48)
                supVoltaCampo(mskcdTexto)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty date is allowed here, and Grava enforces its presence later. The first two checks
    ''' match those in Grava.
    ''' </summary>
    Public Sub mskDtValidade_Leave()
        Try
            If supValidaCampo(mskDtValidade) = False Then Exit Sub
            If mskDtValidade.Text = "" Then Exit Sub

            If CDbl(VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
                supSMsgBox("Data de Validade da Mensagem não pode ser menor que 01/1753 " & _
                           "(" & VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0) & ")." _
                    , 48)
                supVoltaCampo(mskDtValidade)
                Exit Sub
            End If

            If CDbl(Mid(VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0), 4)) < 1753 Then
                supSMsgBox("Data de Validade da Mensagem não pode ser menor que 01/1753 " & _
                           "(" & VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0) & ")." _
                    , 48)
                supVoltaCampo(mskDtValidade)
                Exit Sub
            End If

            ' Both sides are formatted as zero-padded yyyy/mm text, so the string comparison
            ' follows calendar order. For example, 2024/05 is less than 2024/06, which means a
            ' validity of 05/2024 is rejected when glbDtRef falls in June 2024.
            If VB6Methods.Format6("01/" & mskDtValidade.FormattedText, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                supSMsgBox("Data de Validade da Mensagem não pode ser menor que Data da Folha " & _
                           "(" & VB6Methods.Format6(mskDtValidade.Text, "00/0000", 0, 0) & ")." _
                    , 48)
                supVoltaCampo(mskDtValidade)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A zero or empty code clears the description and is accepted. Any other code must exist in
    ''' TipoCalculo.
    ''' </summary>
    Public Sub mskTpCalculo_Leave()
        Try
            If supValidaCampo(mskTpCalculo) = False Then Exit Sub

            If Val(mskTpCalculo.Text) = 0 Then
                mskTpCalculo.Description = ""
                Exit Sub
            End If

            mskTpCalculo.Description = BuscaDescricao("TipoCalculo", CStr(Val(mskTpCalculo.Text)), "cdTipoCalculo", "dsTipoCalculo", "")

            If mskTpCalculo.Description = "" Then
                supSMsgBox("Tipo de Cálculo para a Mensagem não cadastrado.", 48)
                ' Coloquei esta linha para apagar o campo no caso de erro não colocando data.
                ' mesmo problema que a dada complementar anterior.
                mskTpCalculo.Description = ""
                supVoltaCampo(mskTpCalculo)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the row for the matricula and contract held by the selection helper. When the query
    ''' fails, it exits without enabling any button. Exceptions are not caught here and reach the
    ''' caller.
    ''' </summary>
    Private Sub ReabreArquivo()
        Dim Sql = String.Format("SELECT * 
            FROM FuncionarioMensagem 
            WHERE cdMatricula = {0} 
                AND sqContrato = {1}", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato)

        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenKeyset, glbPlataforma, snpWork) Then Exit Sub

        Try

            If snpWork.EOF = False Then
                ' The stored message is cut to the field's MaxLength so that it fits the control.
                txtdsMensagem.Text = Mid(CStr(snpWork("dsMensagem").Value), 1, txtdsMensagem.MaxLength)
                mskcdTexto.Text = CStr(snpWork("cdtexto").Value)
                mskcdTexto.Description = ProcuraTexto(CStr(snpWork("cdtexto").Value))

                ' The stored date is shown as mmyyyy, the same digits the validity mask accepts.
                mskDtValidade.Text = VB6Methods.Format6(snpWork("dtValidade").Value, "mmyyyy", 0, 0)
                mskTpCalculo.Text = CStr(snpWork("cdTipoCalculo").Value)
                mskTpCalculo.Description = BuscaDescricao("TipoCalculo", CStr(Val(mskTpCalculo.Text)), "cdTipoCalculo", "dsTipoCalculo", "")

                ' Exclui is enabled only when a row exists, while Grava below is enabled after
                ' every successful query. The Finally block closes the recordset even if filling
                ' the fields throws.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)
            End If

        Finally
            'Fecha o Recordset
            snpWork.Close()
        End Try

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
    End Sub

    ''' <summary>
    ''' The flag is reset on every exit. It is set again only when the message passes field
    ''' validation and is empty, and mskcdTexto_Leave reads it to decide whether a code is required.
    ''' </summary>
    Public Sub txtdsMensagem_Leave()
        Try
            glfChecaObrigacao = False
            If supValidaCampo(txtdsMensagem) = False Then Exit Sub

            If txtdsMensagem.Text = "" Then
                glfChecaObrigacao = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once the selection helper reports a completed selection, and reloads the record for
    ''' that employee.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        ReabreArquivo()
    End Sub

    ''' <summary>
    ''' The form is handed to SUControlador, which the inherited members such as Form and the sup
    ''' routines rely on.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

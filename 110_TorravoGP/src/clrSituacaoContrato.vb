' Maintains the SituacaoContrato table, where each record has a code, a description and the
' Substitui and LiberaVaga flags, through a form controller. A record reaches the controls in one
' of three ways: by typing a code (Leitura runs when the field is left), by picking it from the
' generic lookup, or by the first, previous, next and last buttons. Each of these reloads the
' shared form-level recordset with the matching row. On Grava, the state of that recordset decides
' between INSERT and UPDATE. Saves and deletes run inside a transaction with a log entry, and they
' are refused while MovimentoFuncao rows reference the code. Clearing or loading the form proposes
' the highest code plus one.
Imports SULibrary
Imports VBLibrary

Public Class clrSituacaoContrato
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Form-level recordset holding the record last loaded by Form_Load, Leitura or a navigation
    ''' button. sbbButtonBar_Grava inserts when it is at EOF and updates otherwise, so every load
    ''' path must reassign it before a save. sequencia declares a local of the same name and leaves
    ''' this one untouched.
    ''' </summary>
    Dim snpSituacaoContrato As DAORecordset

#Region "Controles"

    ''' <summary>
    ''' Controls this controller reads and writes; the public Subs below follow the control_Event
    ''' naming to handle them.
    ''' </summary>
    Public WithEvents mskcdSituacaoContrato As SUControls.ISUMask
    Public WithEvents txtdsSituacaoContrato As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkSubstitui As SUControls.ISUCheckBox
    Public WithEvents chkLiberaVaga As SUControls.ISUCheckBox
    Public WithEvents cmdPrimeiroSituacaoContrato As SUControls.ISUCommandButton
    Public WithEvents cmdProximoSituacaoContrato As SUControls.ISUCommandButton
    Public WithEvents cmdSituacaoContratoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoSituacaoContrato As SUControls.ISUCommandButton

#End Region

#Region "Sub Botões"

    ''' <summary>
    ''' Opens the generic table lookup for this table and loads the picked code through Leitura. An
    ''' empty glbItemSelect means nothing was picked, and focus simply returns to the code field.
    ''' </summary>
    Public Sub mskcdSituacaoContrato_ButtonClick()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' supConsultaTabela takes no table arguments, so the title, table, bracketed field
            ' list, column captions and return field are set as globals right before the call.
            ' glbSQL and glbNomeDatabase are blanked so values left by an earlier lookup are not
            ' reused.
            glbTituloConsulta = "Situação do Contrato"
            glbNomeTabela = "SituacaoContrato"
            glbCampo = "[cdSituacaoContrato][DsSituacaoContrato]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdSituacaoContrato"
            glbSQL = ""

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdSituacaoContrato.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdSituacaoContrato)
                Exit Sub
            End If

            ' Covers a pick that still leaves the masked field empty; otherwise the record is read
            ' and focus moves on to the description.
            If mskcdSituacaoContrato.Text = "" Then
                supVoltaCampo(mskcdSituacaoContrato)
            Else
                Leitura()
                supVoltaCampo(txtdsSituacaoContrato)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' An empty description is taken to mean no record is loaded, so nothing is deleted and focus
    ''' goes back to the description.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If Trim(txtdsSituacaoContrato.Text) = "" Then
                supVoltaCampo(txtdsSituacaoContrato)
                Exit Sub
            End If

            ' Deletion is refused while MovimentoFuncao rows still reference this code; the check
            ' runs before confirmation, so the user is never asked in that case.
            If VerificaSeTemMovimento(mskcdSituacaoContrato.Text) Then
                supSMsgBox("Existe movimento.", vbExclamation)
                Exit Sub
            End If

            If supConfirmaExclusao() Then
                ' Authorization is checked only after the user confirms; a refusal exits with the
                ' form unchanged.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                Try

                    supBeginTrans()

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC SituacaoContrato =" & Format6(mskcdSituacaoContrato.Text, "000", 0, 0))

                    ' A False return from supCreateRecordset rolls back and exits before
                    ' supLimpaForm, so the record stays on screen.
                    If Not supCreateRecordset(
                            String.Format("DELETE FROM SituacaoContrato 
                                         WHERE cdSituacaoContrato = {0}", Val(mskcdSituacaoContrato.Text)),
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.Execucao, glbPlataforma) Then

                        supRollback()

                        Exit Sub

                    End If

                    supCommitTrans()

                Catch ex As Exception

                    ' Any exception rolls back and is rethrown to the outer handler, which reports
                    ' it through supTrataErro; the form is not cleared in that case.
                    supRollback()

                    Throw

                End Try

                supLimpaForm(Form)
            Else
                supVoltaCampo(txtdsSituacaoContrato)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Validates the screen, then inserts or updates the record inside a transaction, logs the
    ''' change and clears the form after commit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If Trim(txtdsSituacaoContrato.Text) = "" Then

                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)

                supVoltaCampo(txtdsSituacaoContrato)

                Exit Sub

            ElseIf (chkSubstitui.Value Or chkLiberaVaga.Value) Then
                If VerificaSeTemMovimento(mskcdSituacaoContrato.Text) Then
                    supSMsgBox("Existe movimento.", vbExclamation)
                    supVoltaCampo(chkSubstitui)
                    Exit Sub
                End If
            End If

            ' The hourglass is set only after validation. The Finally block restores the cursor on
            ' every exit, the early Exit Sub paths included.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try

                supBeginTrans()

                Dim intPos As Short
                Dim sSQL As String

                ' EOF means the last load found no row for this code, so the record is new. For
                ' example, typing code 9 when no row 9 exists leaves Leitura at EOF, and the save
                ' becomes an INSERT.
                If snpSituacaoContrato.EOF Then
                    ' The description goes through supDuplicaAspas because it is placed between
                    ' double quotes in the SQL text. Each flag is stored as Int of its checkbox
                    ' value.
                    sSQL =
                    String.Format("INSERT INTO SituacaoContrato 
                                    ( 
                                       cdSituacaoContrato
                                       ,dsSituacaoContrato
                                       ,inSubstitui
                                       ,inLiberaVaga
                                    ) 
                              VALUES 
                                    (
                                       {0}
                                       ,""{1}""
                                       ,{2}
                                       ,{3} 
                                    )", Val(mskcdSituacaoContrato.Text), supDuplicaAspas(txtdsSituacaoContrato.Text), Int(chkSubstitui.Value), Int(chkLiberaVaga.Value))
                    ' intPos only records which statement was built: 0 for INSERT, -1 for UPDATE.
                    ' It then chooses the INC or ALT prefix of the log entry.
                    intPos = 0
                Else
                    ' The code column is set to the same value the WHERE clause matches, so an
                    ' UPDATE never renumbers a record.
                    sSQL =
                    String.Format("UPDATE SituacaoContrato 
                                  SET  
                                      cdSituacaoContrato  = {0}
                                      ,dsSituacaoContrato = ""{1}""
                                      ,inSubstitui        = {2}
                                      ,inLiberaVaga       = {3}
                                WHERE cdSituacaoContrato  = {4}", Val(mskcdSituacaoContrato.Text), supDuplicaAspas(txtdsSituacaoContrato.Text), Int(chkSubstitui.Value), Int(chkLiberaVaga.Value), Val(mskcdSituacaoContrato.Text))
                    intPos = -1
                End If

                If Not supCreateRecordset(sSQL, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.Execucao, glbPlataforma) Then

                    supRollback()

                    Exit Sub

                End If

                ' Logged only after the statement succeeded and before the commit. For example,
                ' inserting code 7 logs INC followed by the code passed through Format6 with
                ' pattern 000.
                supLogAtualizacao(sbbButtonBar.Menu, If(intPos = 0, "INC", "ALT") & " SituacaoContrato =" & Format6(mskcdSituacaoContrato.Text, "000", 0, 0))

                supCommitTrans()

            Catch ex As Exception

                supRollback()

                Throw

            End Try

            supLimpaForm(Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Lists every record ordered by code, one detail line each, then a blank line and the count of
    ''' lines listed.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpRelatorio As DAORecordset
        Dim intQtdeRegistros As Short

        Try

            ' The form is cleared before the report runs, whatever the report's outcome.
            supLimpaForm(Form)

            If Not supCreateRecordset(
                "SELECT * 
                            FROM SituacaoContrato 
                        ORDER BY cdSituacaoContrato", 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              adOpenForwardOnly, glbPlataforma, snpRelatorio) Then

                Exit Sub

            End If

            ' An empty table shows a message and still goes through FimRelatorioImprime, so the
            ' recordset is closed and focus returns to the code.
            If snpRelatorio.EOF Then

                supSMsgBox("Tabela vazia!", vbExclamation)

                FimRelatorioImprime(snpRelatorio)

                Exit Sub

            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The header string passed with 203 carries the company name and the reference date as
            ' mm/yyyy, each wrapped in <@ and @>. When the call returns False nothing is printed,
            ' but the recordset is still closed below.
            If supInicializaRelatorio(203, "<@" & glbNomeEmpresa & "@><@Data Ref. " & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                While Not snpRelatorio.EOF

                    ' glbRelatorioCancelado stops the loop early; the total then counts only the
                    ' lines printed so far.
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' Column 2 gets a single space, keeping an empty column between the code and
                    ' the description.
                    glbColunas(1).dsTexto = CStr(snpRelatorio("cdSituacaoContrato").Value)
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = CStr(snpRelatorio("dsSituacaoContrato").Value)

                    Call supMontaImprimeLinhaDetalhe()

                    ' intQtdeRegistros is a Short, so more than 32767 rows would overflow here,
                    ' and the error would go to supTrataErro.
                    intQtdeRegistros = intQtdeRegistros + 1

                    snpRelatorio.MoveNext()
                End While

                Dim sDsExtra As String = ""
                supImprimeLinha(sDsExtra, "")

                sDsExtra = "Total listado............" & intQtdeRegistros
                supImprimeLinha(sDsExtra, "")

                Call supFinalizaRelatorio(Nothing)

            End If

            FimRelatorioImprime(snpRelatorio)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Closing step shared by both report exits: it closes the recordset, restores the cursor and
    ''' returns focus to the code field.
    ''' </summary>
    Private Sub FimRelatorioImprime(ByVal snpRelatorio As DAORecordset)

        snpRelatorio.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supVoltaCampo(mskcdSituacaoContrato)

    End Sub

    ''' <summary>
    ''' Prepares the screen for a new entry: Grava and Exclui are turned off, the fields are
    ''' cleared, the next code is proposed and focus goes to the code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_Form()

            sequencia()

            supVoltaCampo(mskcdSituacaoContrato)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Subs de Eventos"

    ''' <summary>
    ''' Loads the record with the lowest code into the shared recordset and the controls. The button
    ''' disables itself while working to block repeated clicks.
    ''' </summary>
    Public Sub cmdPrimeiroSituacaoContrato_Click()

        Try

            cmdPrimeiroSituacaoContrato.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The subquery yields one code, so the recordset holds only the row with that code; an
            ' empty table gives EOF, and the screen stays as it was.
            If Not supCreateRecordset(
                "SELECT * 
                            FROM SituacaoContrato 
                           WHERE cdSituacaoContrato IN 
                                                        (
                                                           SELECT MIN(cdSituacaoContrato) 
                                                             FROM SituacaoContrato
                                                        )",
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                adOpenForwardOnly, glbPlataforma, snpSituacaoContrato) Then

                Exit Sub

            End If

            If snpSituacaoContrato.EOF Then
                cmdPrimeiroSituacaoContrato.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            snpSituacaoContrato.MoveFirst()

            mskcdSituacaoContrato.Text = CStr(snpSituacaoContrato("cdSituacaoContrato").Value)
            txtdsSituacaoContrato.Text = CStr(snpSituacaoContrato("dsSituacaoContrato").Value)

            ' inSubstitui counts as checked for both -1 and 1 and as unchecked for anything else.
            ' inLiberaVaga is copied as stored, without this mapping.
            If snpSituacaoContrato("inSubstitui").Value = -1 Or snpSituacaoContrato("inSubstitui").Value = 1 Then
                chkSubstitui.Value = 1
            Else
                chkSubstitui.Value = 0
            End If
            chkLiberaVaga.Value = snpSituacaoContrato("inLiberaVaga").Value


            ' supPermiteExclusao and supPermiteGravacao decide whether delete and save are
            ' available. The code field is then locked, so the key of a loaded record cannot be
            ' edited.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdSituacaoContrato.Enabled = False

            supVoltaCampo(txtdsSituacaoContrato)

            cmdPrimeiroSituacaoContrato.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the smallest code greater than the one on screen.
    ''' </summary>
    Public Sub cmdProximoSituacaoContrato_Click()

        Try

            cmdProximoSituacaoContrato.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Val of an empty field is 0, so with no code on screen this returns the smallest code
            ' above zero.
            If Not supCreateRecordset(
                String.Format("SELECT * 
                             FROM SituacaoContrato 
                            WHERE cdSituacaoContrato IN 
                                                        (
                                                           SELECT MIN(cdSituacaoContrato) 
                                                             FROM SituacaoContrato 
                                                            WHERE cdSituacaoContrato > {0}
                                                        )", Val(mskcdSituacaoContrato.Text)),
                    0,
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    adOpenForwardOnly, glbPlataforma, snpSituacaoContrato) Then

                Exit Sub

            End If

            ' No greater code means the current record is already the last one; the button is
            ' re-enabled and the screen is left unchanged.
            If snpSituacaoContrato.EOF Then
                cmdProximoSituacaoContrato.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' The recordset holds only the target row, so MoveNext steps past it to EOF and
                ' MoveLast brings it back. For example, with codes 1, 3 and 7 and code 3 on
                ' screen, the query returns 7, MoveNext reaches EOF and MoveLast lands on 7.
                If mskcdSituacaoContrato.Text = "" Then
                    snpSituacaoContrato.MoveFirst()
                Else
                    snpSituacaoContrato.MoveNext()
                End If
            End If

            If snpSituacaoContrato.EOF Then
                snpSituacaoContrato.MoveLast(0)
            End If

            mskcdSituacaoContrato.Text = CStr(snpSituacaoContrato("cdSituacaoContrato").Value)
            txtdsSituacaoContrato.Text = CStr(snpSituacaoContrato("dsSituacaoContrato").Value)


            If snpSituacaoContrato("inSubstitui").Value = -1 Or snpSituacaoContrato("inSubstitui").Value = 1 Then
                chkSubstitui.Value = 1
            Else
                chkSubstitui.Value = 0
            End If
            chkLiberaVaga.Value = snpSituacaoContrato("inLiberaVaga").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdSituacaoContrato.Enabled = False

            supVoltaCampo(txtdsSituacaoContrato)

            cmdProximoSituacaoContrato.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Mirror of the Next button, using MAX of the codes below the current one. For example, with
    ''' codes 1, 3 and 7 and code 3 on screen, the query returns 1; MovePrevious reaches BOF and
    ''' MoveFirst returns to that row.
    ''' </summary>
    Public Sub cmdSituacaoContratoAnterior_Click()

        Try

            cmdSituacaoContratoAnterior.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                String.Format("SELECT * 
                             FROM SituacaoContrato 
                            WHERE cdSituacaoContrato IN  
                                                        (
                                                           SELECT MAX(cdSituacaoContrato) 
                                                             FROM SituacaoContrato 
                                                            WHERE cdSituacaoContrato < {0}
                                                        )", Val(mskcdSituacaoContrato.Text)),
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                adOpenForwardOnly, glbPlataforma, snpSituacaoContrato) Then
                Exit Sub
            End If

            If snpSituacaoContrato.EOF Then
                cmdSituacaoContratoAnterior.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' With an empty field Val gives 0, so unless codes below zero exist the query is
                ' empty and the EOF branch above has already exited.
                If mskcdSituacaoContrato.Text = "" Then
                    snpSituacaoContrato.MoveLast(0)
                Else
                    snpSituacaoContrato.MovePrevious()
                End If
            End If

            If snpSituacaoContrato.BOF Then
                snpSituacaoContrato.MoveFirst()
            End If

            mskcdSituacaoContrato.Text = CStr(snpSituacaoContrato("cdSituacaoContrato").Value)
            txtdsSituacaoContrato.Text = CStr(snpSituacaoContrato("dsSituacaoContrato").Value)

            If snpSituacaoContrato("inSubstitui").Value = -1 Or snpSituacaoContrato("inSubstitui").Value = 1 Then
                chkSubstitui.Value = 1
            Else
                chkSubstitui.Value = 0
            End If
            chkLiberaVaga.Value = snpSituacaoContrato("inLiberaVaga").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdSituacaoContrato.Enabled = False

            supVoltaCampo(txtdsSituacaoContrato)

            cmdSituacaoContratoAnterior.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the record with the highest code; MoveLast just positions on the single returned row.
    ''' </summary>
    Public Sub cmdUltimoSituacaoContrato_Click()

        Try

            cmdUltimoSituacaoContrato.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                "SELECT * 
                            FROM SituacaoContrato 
                           WHERE cdSituacaoContrato IN 
                                                        (
                                                           SELECT MAX(cdSituacaoContrato) 
                                                             FROM SituacaoContrato
                                                        )",
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                adOpenForwardOnly, glbPlataforma, snpSituacaoContrato) Then
                Exit Sub
            End If

            If snpSituacaoContrato.EOF Then
                cmdUltimoSituacaoContrato.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                snpSituacaoContrato.MoveLast(0)
            End If

            mskcdSituacaoContrato.Text = CStr(snpSituacaoContrato("cdSituacaoContrato").Value)
            txtdsSituacaoContrato.Text = CStr(snpSituacaoContrato("dsSituacaoContrato").Value)

            If snpSituacaoContrato("inSubstitui").Value = -1 Or snpSituacaoContrato("inSubstitui").Value = 1 Then
                chkSubstitui.Value = 1
            Else
                chkSubstitui.Value = 0
            End If
            chkLiberaVaga.Value = snpSituacaoContrato("inLiberaVaga").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdSituacaoContrato.Enabled = False

            supVoltaCampo(txtdsSituacaoContrato)

            cmdUltimoSituacaoContrato.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared recordset on the whole table so snpSituacaoContrato is set before any save,
    ''' then clears the controls and proposes the next code.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SituacaoContrato",
                0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                adOpenForwardOnly, glbPlataforma, snpSituacaoContrato) Then

                Exit Sub

            End If

            Call Limpa_Form()

            sequencia()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Closes the shared recordset. Any error from Close is ignored, and Cancel is left untouched,
    ''' so the unload goes ahead.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            snpSituacaoContrato.Close()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Subs Internas"

    ''' <summary>
    ''' Reads the record whose code is in the masked field into the shared recordset and the
    ''' controls. Grava is enabled and the code is locked even when no row exists, so an unknown
    ''' code becomes a new record to fill in. Exclui is enabled only when a row was found.
    ''' </summary>
    Private Sub Leitura()

        If Not supCreateRecordset(String.Format("SELECT * 
                         FROM SituacaoContrato 
                        WHERE cdSituacaoContrato = {0}", Val(mskcdSituacaoContrato.Text)),
                      0,
                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                      adOpenForwardOnly, glbPlataforma, snpSituacaoContrato) Then Exit Sub

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        mskcdSituacaoContrato.Enabled = False

        If snpSituacaoContrato.EOF Then

            Exit Sub

        End If

        txtdsSituacaoContrato.Text = CStr(snpSituacaoContrato("dsSituacaoContrato").Value)

        If snpSituacaoContrato("inSubstitui").Value = -1 Or snpSituacaoContrato("inSubstitui").Value = 1 Then
            chkSubstitui.Value = 1
        Else
            chkSubstitui.Value = 0
        End If
        chkLiberaVaga.Value = snpSituacaoContrato("inLiberaVaga").Value

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

    End Sub

    ''' <summary>
    ''' Returns all controls to blank and unchecked, with Grava and Exclui off. It also makes the
    ''' code field editable again, undoing the lock set when a record was loaded.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            mskcdSituacaoContrato.Clear()
            txtdsSituacaoContrato.Clear()
            chkSubstitui.Value = 0
            chkLiberaVaga.Value = 0

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdSituacaoContrato.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Eventos de Campo"

    ''' <summary>
    ''' Reads the typed code when the field loses focus. The early exits skip the read when focus
    ''' went to a navigation button or the button bar, so that control's own action runs without
    ''' Leitura first loading and locking the record.
    ''' </summary>
    Public Sub mskcdSituacaoContrato_Leave()

        Try

            If Form.ActiveControl6 Is cmdProximoSituacaoContrato Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdSituacaoContratoAnterior Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdPrimeiroSituacaoContrato Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdUltimoSituacaoContrato Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            ' The read happens only when the field passes supValidaCampo and is filled.
            If Not supValidaCampo(mskcdSituacaoContrato) Then Exit Sub

            If supCampoPreenchido(mskcdSituacaoContrato) = False Then Exit Sub

            Call Leitura()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest existing code plus one. The query sorts by code and
    ''' MoveLast reaches the largest: codes 1, 2 and 5 give 6, and an empty table gives 1.
    ''' </summary>
    Private Sub sequencia()
        Dim snpSituacaoContrato As DAORecordset

        If Not supCreateRecordset(
            "SELECT * 
                        FROM SituacaoContrato 
                    ORDER BY cdSituacaoContrato", 0,
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                      adOpenForwardOnly, glbPlataforma, snpSituacaoContrato) Then

            Exit Sub

        End If

        If Not snpSituacaoContrato.EOF Then
            snpSituacaoContrato.MoveLast(0)
            ' The numeric code plus one is converted to text on assignment to the mask.
            mskcdSituacaoContrato.Text = (snpSituacaoContrato("cdSituacaoContrato").Value) + 1
        Else
            mskcdSituacaoContrato.Text = "1"
        End If

        snpSituacaoContrato.Close()

    End Sub

    ''' <summary>
    ''' A blank or spaces-only description is rejected when the field is left and focus is put back,
    ''' matching the rule sbbButtonBar_Grava enforces.
    ''' </summary>
    Public Sub txtDsSituacaoContrato_Leave()

        Try

            If Not supValidaCampo(txtdsSituacaoContrato) Then
                Exit Sub
            ElseIf Trim(txtdsSituacaoContrato.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)

                supVoltaCampo(txtdsSituacaoContrato)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

#Region "Subs de Apoio"

    ''' <summary>
    ''' Returns -1 when any MovimentoFuncao row uses the given code and 0 when none does; callers
    ''' test it directly in If, where -1 counts as True. The result starts at -1, so if the query
    ''' cannot be created the code is treated as in use and the delete or save is refused.
    ''' </summary>
    Private Function VerificaSeTemMovimento(PCodigo As Object) As Short
        Dim snpAux As DAORecordset

        VerificaSeTemMovimento = -1

        If Not supCreateRecordset(
            String.Format("SELECT * 
                         FROM MovimentoFuncao 
                        WHERE cdSituacaoContrato = {0}", Val(PCodigo)),
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            adOpenForwardOnly, glbPlataforma, snpAux) Then
            Exit Function
        End If

        If snpAux.EOF = False Then
            VerificaSeTemMovimento = -1
        Else
            VerificaSeTemMovimento = 0
        End If

        snpAux.Close()

    End Function

#End Region


    ''' <summary>
    ''' Hands the form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

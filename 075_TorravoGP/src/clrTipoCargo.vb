' Runs a maintenance screen for the TipoCargo table, where each row holds a numeric code, a
' description and an inComissionado flag. Form_Load calls Form_Initialize, which picks the trigger
' implementation and builds the one-row parameter container; it then opens the table, clears the
' form and suggests the next free code. Lookup, leaving the code field and the four navigation
' buttons all reload the shared snpTipoCargo snapshot. Grava relies on that snapshot to choose
' between INSERT and UPDATE, so a read must come before it. Grava and Exclui run their SQL and the
' trigger object's call inside one transaction.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Public Class clrTipoCargo
    Inherits SUControlador

    ''' <summary>
    ''' Snapshot of the TipoCargo row on screen, shared by Form_Load, Leitura and the navigation
    ''' handlers. Grava reads its EOF to decide whether the code on screen is new. Form_Unload
    ''' closes it.
    ''' </summary>
    Private snpTipoCargo As DAORecordset
    ''' <summary>
    ''' Backing field for locParametrosTCE. It stays Nothing until the property is first read.
    ''' </summary>
    Private locParametrosTCE_lazy As clsContainer
    ''' <summary>
    ''' Trigger object that FactoryTriggerTCE_Initialize chooses. Every later call (Init, Ler,
    ''' Gravar, Excluir, LimparForm) receives the code through locParametrosTCE.
    ''' </summary>
    Private locFactoryTriggerTCE As ITriggerTCE

    ''' <summary>
    ''' Controls of the hosted form. The handlers below are public Subs named control_event, and
    ''' they read and write these fields directly.
    ''' </summary>
    Public WithEvents chkInComissionado As ISUCheckBox
    Public WithEvents mskcdTipoCargo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtdsTipoCargo As ISUMask
    Public WithEvents cmdPrimeiroTipoCargo As ISUCommandButton
    Public WithEvents cmdProximoTipoCargo As ISUCommandButton
    Public WithEvents cmdTipoCargoAnterior As ISUCommandButton
    Public WithEvents cmdUltimoTipoCargo As ISUCommandButton

    ''' <summary>
    ''' Creates the container on first read, so callers never see Nothing. Form_Initialize still has
    ''' to add the CDTIPOCARGO field before any FieldByName("CDTIPOCARGO") call will find it.
    ''' </summary>
    Private Property locParametrosTCE As clsContainer
        Get
            If locParametrosTCE_lazy Is Nothing Then
                locParametrosTCE_lazy = New clsContainer
            End If
            Return locParametrosTCE_lazy
        End Get
        Set(value As clsContainer)
            locParametrosTCE_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Hands the form to the base controller. No other setup happens here; the trigger object and
    ''' the parameters are created later, in Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Opens the generic table search for TipoCargo and, if a code is picked, loads that row
    ''' through Leitura.
    ''' </summary>
    Public Sub mskcdTipoCargo_ButtonClick()

        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Realiza a pesquisa
        'Parametros...:
        'Retorno......:
        '*********************************************************************************

        Try

            ' The hourglass is reset by hand on each exit path, because this handler has no
            ' Finally block.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Inicializa as variaveis para a pesquisa
            glbTituloConsulta = "Tipo de Cargo Emprego"
            ' These globals are the search's input. The bracketed lists in glbCampo and
            ' glbNomeColunas pair up by position: cdTipoCargo is shown as Código and DsTipoCargo
            ' as Descrição. glbRetorno names the column whose value comes back.
            glbNomeTabela = "TipoCargo"
            glbCampo = "[cdTipoCargo][DsTipoCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoCargo"
            glbSQL = ""
            glbNomeDatabase = ""

            'Passagem por parametro das plataformas, para que não ocorram erros na pesquisa
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Pesquisa o campo
            supConsultaTabela()

            'Se selecionou algum registro
            If glbItemSelect <> "" Then
                ' The chosen code is read from glbItemSelect after supConsultaTabela returns.
                mskcdTipoCargo.Text = glbItemSelect
            Else
                ' An empty selection means nothing was chosen. Focus returns to the code field,
                ' and the cursor is reset before the early exit.
                supVoltaCampo(mskcdTipoCargo)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Text is checked again after the assignment. An empty value skips the read and only
            ' returns focus.
            If mskcdTipoCargo.Text = "" Then
                supVoltaCampo(mskcdTipoCargo)
            Else
                Call Leitura()
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch Exc As Exception

            supTrataErro(Err)

        End Try

    End Sub
    ''' <summary>
    ''' Deletes the TipoCargo on screen, but only when no Cargo or Funcionario row points to it, the
    ''' user confirms and the user is authorised.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Realiza a exclusão do registro
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Dim snp As DAORecordset
        ' Work starts only when the description is filled. An empty description just returns focus
        ' to it. This acts as a sign that a record has been loaded.
        Try

            'Se a descrição não está preenchido
            If Trim(txtdsTipoCargo.Text) = "" Then
                supVoltaCampo(txtdsTipoCargo)
            Else

                'Verifica se exitem pessoas com cargo neste tipo de cargo,
                If Not supCreateRecordset("SELECT tpCargo " & vbNewLine &
                                          "  FROM Cargo " _
                                        & " WHERE tpCargo = " & Val(mskcdTipoCargo.Text),
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot,
                                          glbPlataforma,
                                          snp) Then Exit Sub

                'Caso exista cargo com este tipo de cargo,
                If snp.EOF = False Then
                    ' A Cargo row with tpCargo equal to this code blocks the delete. The user is
                    ' warned, and the snapshot is closed before leaving.
                    supSMsgBox("Existe Cargo com este Tipo de Cargo.", vbExclamation)
                    supVoltaCampo(txtdsTipoCargo)
                    snp.Close()
                    Exit Sub
                    'Fecha o recordest
                Else
                    ' The Cargo check found nothing, so the snapshot is closed and snp is reused
                    ' for the Funcionario check. If that second query cannot be opened, its check
                    ' is skipped and the flow goes on to confirmation.
                    snp.Close()

                    'Verifica se exitem pessoas com cargo neste tipo de cargo,
                    If supCreateRecordset("SELECT cdTipoCargoEmprego " & vbNewLine &
                                          "  FROM Funcionario " _
                                          & " WHERE cdTipoCargoEmprego = " & Val(mskcdTipoCargo.Text),
                                          128,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot,
                                          glbPlataforma,
                                          snp) Then

                        'Caso exista cargo com este tipo de cargo,
                        If snp.EOF = False Then
                            ' A Funcionario row whose cdTipoCargoEmprego equals this code also
                            ' blocks the delete.
                            supSMsgBox("Existe Funcionário com este Tipo de Cargo.", vbExclamation)
                            supVoltaCampo(txtdsTipoCargo)
                            snp.Close()
                            Exit Sub
                            'Fecha o recordest
                        Else
                            snp.Close()
                        End If
                    End If

                End If

                'Confirmação da exclusão
                If supConfirmaExclusao() Then

                    'Verifica se está autorizado a uão alterar nesta rotina
                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                        ' A refused authorisation leaves quietly, before any transaction is
                        ' opened.
                        Exit Sub
                    End If

                    ' The log entry, the trigger call and the DELETE share one transaction. The
                    ' Catch rolls back and rethrows, so the outer Catch still reports the error.
                    Try
                        'Inicializa transação
                        supBeginTrans()

                        'Log de Atualização
                        supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoCargo =" _
                                                       & Format6(mskcdTipoCargo.Text, "000"))

                        'Define Parametro
                        locParametrosTCE.FieldByName("CDTIPOCARGO").Value = Val(mskcdTipoCargo.Text)
                        'Chama rotina de exporta arquivo TCE
                        If Not locFactoryTriggerTCE.Excluir(locParametrosTCE) Then
                            ' The trigger object is consulted before the row is removed. A False
                            ' result clears the form and stops before the DELETE runs.
                            supLimpaForm(Me.Form)
                            Exit Sub
                        End If

                        'Exclui o registro
                        If Not supCreateRecordset("DELETE FROM TipoCargo " & vbNewLine &
                                                  " WHERE cdTipoCargo = " _
                                                  & Val(mskcdTipoCargo.Text),
                                                  0,
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  TipoRecordset.snpActionQuery, glbPlataforma) Then
                            ' A failed DELETE rolls back, which also undoes the log entry written
                            ' in the same transaction.
                            supRollback()
                            Exit Sub
                        End If


                        ' Called after each successful write in this class, with the same
                        ' arguments, before the commit.
                        DeletaFiltroResultadoCod(0, 0, 1)

                        'Finaliza a transação
                        supCommitTrans()
                    Catch ex As Exception
                        ' Undoes the partial work. Throw passes the original exception on to
                        ' supTrataErro in the outer Catch.
                        Call supRollback()
                        Throw
                    End Try

                    'Limpa a tela
                    Call supLimpaForm(Me.Form)

                    ' After a commit the form is cleared and the handler ends. The Finally block
                    ' still resets the cursor.
                    Exit Sub

                Else    'Não exclui
                    ' If the user declines the confirmation, focus goes back to the description
                    ' and nothing changes.
                    supVoltaCampo(txtdsTipoCargo)
                End If
            End If


        Catch Exc As Exception

            ' Each failure in this handler ends here, including exceptions rethrown from the inner
            ' transaction block.
            supTrataErro(Err)

        Finally
            ' Runs on every exit path, including the early Exit Sub lines, so the hourglass never
            ' stays on.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Saves the screen into TipoCargo as an INSERT or an UPDATE, together with the trigger
    ''' object's Gravar call and a log entry, in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Realiza a gravação dos dados
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try

            'Se a descrição não está preenchido
            If Trim(txtdsTipoCargo.Text) = "" Then
                ' A missing description is the only field check here. The code field has already
                ' been validated on leave.
                supSMsgBox("Falta informar descrição do Tipo de Cargo do Emprego.",
                           vbExclamation)
                supVoltaCampo(txtdsTipoCargo)
            Else
                ' The Finally block resets this cursor on every path, including the authorisation
                ' exit below.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                'Verifica se está autorizado a uão alterar nesta rotina
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                    ' Checked before the transaction begins, so a refusal needs no rollback.
                    Exit Sub
                End If

                Dim strSql As String
                ' bytTipo records which statement was built, so the log prefix can tell an insert
                ' from an update after the SQL runs.
                Try
                    Dim bytTipo As Short
                    Call supBeginTrans()

                    ' Grava is enabled only by Leitura and the navigation handlers, which reload
                    ' snpTipoCargo for the code on screen. EOF here therefore means the code has
                    ' no row yet. Numbers go through Val (for example "12" becomes 12), and the
                    ' description is double-quoted after supDuplicaAspas.
                    If snpTipoCargo.EOF Then
                        strSql = "INSERT INTO TipoCargo " & vbNewLine &
                                 "    ( " & vbNewLine &
                                 "      cdTipoCargo" & vbNewLine &
                                 "      ,dsTipoCargo" & vbNewLine &
                                 "      ,inComissionado" & vbNewLine &
                                 "    ) " & vbNewLine &
                                 "VALUES " & vbNewLine &
                                 "    (" & vbNewLine &
                                 "      " & Val(mskcdTipoCargo.Text) & vbNewLine &
                                 "      ,""" & supDuplicaAspas(txtdsTipoCargo.Text) & """" & vbNewLine &
                                 "      ," & Int(chkInComissionado.Value) & vbNewLine &
                                 "    )"
                        ' 0 means insert, and the log line will begin with "INC".
                        bytTipo = 0
                    Else
                        ' The row is updated in place. cdTipoCargo is set to the same value that
                        ' the WHERE clause matches, so the key does not change.
                        strSql = "UPDATE TipoCargo " & vbNewLine &
                                 "  SET  " & vbNewLine &
                                 "      cdTipoCargo     = " & Val(mskcdTipoCargo.Text) & vbNewLine &
                                 "      ,dsTipoCargo    = """ & supDuplicaAspas(txtdsTipoCargo.Text) & """" & vbNewLine &
                                 "      ,inComissionado = " & Int(chkInComissionado.Value) & vbNewLine &
                                 "WHERE cdTipoCargo = " & Val(mskcdTipoCargo.Text)
                        ' -1 means update, and the log line will begin with "ALT".
                        bytTipo = -1
                    End If

                    'Insere o registro novo
                    If Not supCreateRecordset(strSql,
                                      0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.snpActionQuery, glbPlataforma) Then
                        ' A failed statement rolls back and leaves the form as it is, so the user
                        ' can retry.
                        Call supRollback()
                        Exit Sub
                    End If

                    'Define Parametro
                    locParametrosTCE.FieldByName("CDTIPOCARGO").Value = Val(mskcdTipoCargo.Text)

                    'Chama rotina para gerar arquivo TCE
                    If Not locFactoryTriggerTCE.Gravar(False, locParametrosTCE) Then
                        ' A False result from the trigger's Gravar undoes the INSERT or UPDATE
                        ' above, so the table and the trigger side stay in step.
                        Call supRollback()
                        Exit Sub
                    End If

                    'Log de Atualização
                    supLogAtualizacao(sbbButtonBar.Menu,
                                      If(bytTipo = 0, "INC", "ALT") & " TipoCargo =" _
                                                           & Format6(mskcdTipoCargo.Text, "000"))

                    ' Same call as in Exclui, made after the write and the log entry and before
                    ' the commit.
                    DeletaFiltroResultadoCod(0, 0, 1)

                    Call supCommitTrans()
                Catch ex As Exception
                    ' Rolls back and rethrows, so supTrataErro reports the error and the cursor is
                    ' reset in Finally.
                    Call supRollback()
                    Throw
                End Try

                ' Runs only after a commit. Every failure path above leaves through Exit Sub or
                ' Throw first.
                Call supLimpaForm(Me.Form)
            End If

        Catch Exc As Exception

            supTrataErro(Err)

        Finally
            ' Resets the cursor on all paths, including the validation-only branch.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Prints every TipoCargo row in code order, followed by a total line. The form is cleared
    ''' first.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Imprime o relatório da tabela
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Dim snpRelatorio As DAORecordset
        ' Counts the rows actually printed. It starts at zero because Short locals default to 0.
        Dim intContRegistro As Short

        ' Every exit after the recordset opens goes through FimRelatorioImprime, so the recordset
        ' is closed and focus returns to the code field.
        Try

            'Limpa o formulário
            Call supLimpaForm(Me.Form)

            'Abre o relatório
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  "  FROM TipoCargo " & vbNewLine &
                                  " ORDER BY cdTipoCargo",
                                  0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma,
                                  snpRelatorio) Then Exit Sub

            'Se não houver registro
            If snpRelatorio.EOF = True Then
                ' An empty table warns the user and closes the recordset without starting a
                ' report.
                supSMsgBox("Tabela vazia.", vbExclamation)
                Call FimRelatorioImprime(snpRelatorio)
                Exit Sub
            End If

            'Cursor ampulheta
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Inicializa relatório
            If Not supInicializaRelatorio(201,
                                          "<@" & glbNomeEmpresa & "@><@" &
                                          "Data Ref.: " & Format6(glbDtRef, "mm/yyyy") &
                                          "@>") Then
                ' If report setup fails, cleanup still runs and nothing is printed.
                Call FimRelatorioImprime(snpRelatorio)
                Exit Sub
            End If

            'Imprime colunas e registros
            While Not snpRelatorio.EOF AndAlso Not glbRelatorioCancelado
                ' Column 1 holds the code, column 2 a single-space spacer and column 3 the
                ' description. The loop stops early if glbRelatorioCancelado becomes True.
                glbColunas(1).dsTexto = snpRelatorio("cdtipocargo").Value
                glbColunas(2).dsTexto = " "
                glbColunas(3).dsTexto = snpRelatorio("dsTipoCargo").Value
                Call supMontaImprimeLinhaDetalhe()
                ' Counted only after a detail line is printed. A cancelled run therefore reports
                ' how many rows were listed, not the table size.
                intContRegistro = intContRegistro + 1
                snpRelatorio.MoveNext()
            End While

            'Imprime observação
            Dim strMsg As String = ""
            ' The empty line separates the detail rows from the total. For example, three printed
            ' rows produce "Total listado............3".
            Call supImprimeLinha(strMsg)
            strMsg = "Total listado............" & intContRegistro
            Call supImprimeLinha(strMsg)

            'Finaliza relatório
            Call supFinalizaRelatorio()
            Call FimRelatorioImprime(snpRelatorio)

        Catch Exc As Exception

            supTrataErro(Err)

        End Try

    End Sub
    ''' <summary>
    ''' Shared cleanup for Imprime. It closes the given recordset, resets the cursor and returns
    ''' focus to the code field.
    ''' </summary>
    Private Sub FimRelatorioImprime(ByVal snpRelatorio As DAORecordset)
        '*********************************************************************************
        'Tipo.........: Rotina
        'Objetivo.....: Encerra o relatório
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        snpRelatorio.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supVoltaCampo(mskcdTipoCargo)
    End Sub
    ''' <summary>
    ''' Resets the screen for a new entry. The buttons are disabled, the fields are cleared, the
    ''' next free code is suggested and the trigger object's own fields are cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Limpa a tela
        'Parametros...:
        'Retorno......: 
        '*********************************************************************************
        Try
            ' Grava and Exclui stay off until Leitura or a navigation handler loads a code, which
            ' keeps Grava's EOF test meaningful.
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            'Chama as rotinas que limpa o formulário
            Call Limpa_form()
            ' sequencia runs after Limpa_form, so the suggested code is not wiped by the clear.
            Call sequencia()

            ' Lets the trigger implementation reset whatever it added to the form.
            locFactoryTriggerTCE.LimparForm()

            supVoltaCampo(mskcdTipoCargo)

        Catch Exc As Exception

            supTrataErro(Err)

        End Try

    End Sub
    ''' <summary>
    ''' Loads the row with the lowest code into the form and locks the code field.
    ''' </summary>
    Public Sub cmdPrimeiroTipoCargo_Click()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Posiciona no primeiro registro
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try
            ' The button stays disabled while the query runs and is turned back on at each normal
            ' exit.
            cmdPrimeiroTipoCargo.Enabled = False

            'Cursor ampulheta
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Abre o recordset
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  "  FROM TipoCargo " & vbNewLine &
                                  " WHERE cdTipoCargo IN " & vbNewLine &
                                  " (" & vbNewLine &
                                  "   SELECT MIN(cdTipoCargo) " & vbNewLine &
                                  "     FROM TipoCargo" & vbNewLine &
                                  " )",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma,
                                  snpTipoCargo) Then Exit Sub

            'Se o registro não existe
            If snpTipoCargo.EOF = True Then
                ' With no rows in TipoCargo, the button is turned back on and the code field is
                ' reopened for typing.
                cmdPrimeiroTipoCargo.Enabled = True
                mskcdTipoCargo.Enabled = True
                supVoltaCampo(mskcdTipoCargo)
                Exit Sub
            Else
                ' The subquery matches only the lowest code, so this moves to that row.
                snpTipoCargo.MoveFirst()
            End If

            ' The same fill-and-enable block follows each navigation query. It copies the three
            ' columns, sets Exclui and Grava by permission and enables Limpa.
            mskcdTipoCargo.Text = snpTipoCargo("cdtipocargo").Value
            txtdsTipoCargo.Text = snpTipoCargo("dsTipoCargo").Value
            chkInComissionado.Value = snpTipoCargo("inComissionado").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            ' The key is locked once a stored row is shown, so Grava always updates the row that
            ' was loaded.
            mskcdTipoCargo.Enabled = False
            Call supVoltaCampo(txtdsTipoCargo)
            cmdPrimeiroTipoCargo.Enabled = True

        Catch Exc As Exception

            supTrataErro(Err)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Moves to the row with the next higher code. For example, with codes 3, 5 and 8 and 5 on
    ''' screen, the subquery picks MIN of codes greater than 5, which is 8.
    ''' </summary>
    Public Sub cmdProximoTipoCargo_Click()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Posiciona no próximo registro
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try

            cmdProximoTipoCargo.Enabled = False

            'Cursor ampulheta
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Abre o recordset
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  "  FROM TipoCargo " & vbNewLine &
                                  " WHERE cdTipoCargo IN " & vbNewLine &
                                  " (" & vbNewLine &
                                  "   SELECT MIN(cdTipoCargo) " & vbNewLine &
                                  "     FROM TipoCargo " & vbNewLine &
                                  "    WHERE cdTipoCargo > " & Val(mskcdTipoCargo.Text) & " " & vbNewLine &
                                  " )",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma,
                                  snpTipoCargo) Then Exit Sub

            'Se o registro não existe
            If snpTipoCargo.EOF = True Then
                ' No higher code exists, so the form keeps its values and the code field is
                ' reopened.
                cmdProximoTipoCargo.Enabled = True
                mskcdTipoCargo.Enabled = True
                supVoltaCampo(mskcdTipoCargo)
                Exit Sub
            End If

            ' An empty field gives Val("") = 0, so the query returns the lowest positive code, and
            ' MoveFirst stays on it.
            If mskcdTipoCargo.Text = "" Then
                snpTipoCargo.MoveFirst()
            Else
                ' The snapshot holds only the matched row, so MoveNext passes its end. The EOF
                ' check below moves back onto that same row.
                snpTipoCargo.MoveNext()
            End If

            ' Brings the cursor back from EOF onto the only row, so the field reads below have a
            ' current record.
            If snpTipoCargo.EOF = True Then snpTipoCargo.MoveLast()

            mskcdTipoCargo.Text = snpTipoCargo("cdtipocargo").Value
            txtdsTipoCargo.Text = snpTipoCargo("dsTipoCargo").Value
            chkInComissionado.Value = snpTipoCargo("inComissionado").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoCargo.Enabled = False
            Call supVoltaCampo(txtdsTipoCargo)

            cmdProximoTipoCargo.Enabled = True
        Catch Exc As Exception

            supTrataErro(Err)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Moves to the row with the next lower code. For example, with codes 3, 5 and 8 and 5 on
    ''' screen, MAX of codes less than 5 is 3.
    ''' </summary>
    Public Sub cmdTipoCargoAnterior_Click()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Posiciona no registro anterior
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try
            cmdTipoCargoAnterior.Enabled = False

            'Cursor ampulheta
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Abre o recordset
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  "  FROM TipoCargo " & vbNewLine &
                                  " WHERE cdTipoCargo IN " & vbNewLine &
                                  " (" & vbNewLine &
                                  "   SELECT MAX(cdTipoCargo) " & vbNewLine &
                                  "     FROM TipoCargo " & vbNewLine &
                                  "    WHERE cdTipoCargo < " & Val(mskcdTipoCargo.Text) & " " & vbNewLine &
                                 " )",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma,
                                  snpTipoCargo) Then Exit Sub

            'Se o registro não existe
            If snpTipoCargo.EOF = True Then
                ' No lower code exists; this includes an empty field when every code is positive,
                ' since Val("") = 0. The code field is reopened and nothing else changes.
                cmdTipoCargoAnterior.Enabled = True
                mskcdTipoCargo.Enabled = True
                supVoltaCampo(mskcdTipoCargo)
                Exit Sub
            End If

            ' The snapshot holds the single matched row, so MoveLast and MovePrevious both end on
            ' or just before it.
            If mskcdTipoCargo.Text = "" Then
                snpTipoCargo.MoveLast()
            Else
                snpTipoCargo.MovePrevious()
            End If

            ' Returns from BOF to the only row, which mirrors the EOF step in the "next" handler.
            If snpTipoCargo.BOF = True Then snpTipoCargo.MoveFirst()

            mskcdTipoCargo.Text = snpTipoCargo("cdtipocargo").Value
            txtdsTipoCargo.Text = snpTipoCargo("dsTipoCargo").Value
            chkInComissionado.Value = snpTipoCargo("inComissionado").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoCargo.Enabled = False
            Call supVoltaCampo(txtdsTipoCargo)
            cmdTipoCargoAnterior.Enabled = True
        Catch Exc As Exception

            supTrataErro(Err)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Loads the row with the highest code, using the same pattern as the "first" handler.
    ''' </summary>
    Public Sub cmdUltimoTipoCargo_Click()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Posiciona no último registro
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try


            cmdUltimoTipoCargo.Enabled = False

            'Cursor ampulheta
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'Abre o recordset
            If Not supCreateRecordset("SELECT * " & vbNewLine &
                                  "  FROM TipoCargo " & vbNewLine &
                                  " WHERE cdTipoCargo IN " & vbNewLine &
                                  " (" & vbNewLine &
                                  "    SELECT MAX(cdTipoCargo) " & vbNewLine &
                                  "      FROM TipoCargo" & vbNewLine &
                                  " )",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma,
                                  snpTipoCargo) Then Exit Sub

            'Se o registro não existe
            If snpTipoCargo.EOF = True Then
                cmdUltimoTipoCargo.Enabled = True
                mskcdTipoCargo.Enabled = True
                supVoltaCampo(mskcdTipoCargo)
                Exit Sub
            Else
                ' The subquery matches only the maximum code, so MoveLast lands on that row.
                snpTipoCargo.MoveLast()
            End If

            mskcdTipoCargo.Text = snpTipoCargo("cdtipocargo").Value
            txtdsTipoCargo.Text = snpTipoCargo("dsTipoCargo").Value
            chkInComissionado.Value = snpTipoCargo("inComissionado").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoCargo.Enabled = False
            Call supVoltaCampo(txtdsTipoCargo)
            cmdUltimoTipoCargo.Enabled = True
        Catch Exc As Exception

            supTrataErro(Err)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Starting sequence: parameters and trigger choice, form defaults, trigger Init, table
    ''' snapshot, clear, next-code suggestion. Later handlers depend on each step.
    ''' </summary>
    Public Sub Form_Load()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Inicializa o programa
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try
            ' Must come first, because locFactoryTriggerTCE is created there and is used on the
            ' next lines.
            Call Form_Initialize()
            ajustaPropriedadesPadrao(Me.Form)

            'Abre o formulário
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The form is passed to the trigger object before any Ler, Gravar or Excluir call. If
            ' the table cannot be opened afterwards, the form is left without the clear and code
            ' suggestion.
            locFactoryTriggerTCE.Init(CType(Me.Form, VB6Form))

            'Abre o recordset
            If Not supCreateRecordset("TipoCargo",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpSnapshot, glbPlataforma, snpTipoCargo) Then Exit Sub

            'Limpa o formulário
            Call Limpa_form()

            'Calcula o Sequencia
            Call sequencia()

        Catch Exc As Exception

            supTrataErro(Err)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub
    ''' <summary>
    ''' Picks the trigger implementation from RetornaSiglaUFEmpresa. The result is stored in
    ''' locFactoryTriggerTCE, and every later call goes through the ITriggerTCE interface.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        'Instancia a classe do triggerTCE
        Try

            ' Only the exact value "RS" selects clsTriggerTCERSTipoCargo. Any other value,
            ' including an empty string, gets TriggerTCE.
            If RetornaSiglaUFEmpresa() = "RS" Then
                locFactoryTriggerTCE = New clsTriggerTCERSTipoCargo
            Else
                locFactoryTriggerTCE = New TriggerTCE
            End If

        Catch Exc As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the trigger object and the parameter container. It is run from Form_Load before any
    ''' handler touches them.
    ''' </summary>
    Protected Overloads Sub Form_Initialize()
        'Inicializa os parâmetros
        Try

            'Instancia a classe correta
            Call FactoryTriggerTCE_Initialize()

            'Definição dos parametros necessários para processamento do programa
            locParametrosTCE.Insert()
            ' FieldByName("CDTIPOCARGO") in Leitura, Grava and Exclui depends on this field.
            ' Insert adds the single row those calls write into.
            locParametrosTCE.AddField("CDTIPOCARGO", SULibrary.enuContainerDataType.c_ValueTypeLong)
            locParametrosTCE.AddField("Form_Height", SULibrary.enuContainerDataType.c_ValueTypeLong)
        Catch Exc As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the shared snapshot. The empty Catch lets unload go on even if the snapshot was never
    ''' opened or is already closed.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Encerra o programa
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try
            'Fecha o recordset
            snpTipoCargo.Close()

        Catch Exc As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reloads snpTipoCargo for the typed code and fills the form when the row exists. It also
    ''' enables the buttons, locks the key and lets the trigger object read its data.
    ''' </summary>
    Private Sub Leitura()
        '*********************************************************************************
        'Tipo.........: Rotina
        'Objetivo.....: Leitura na tabela
        'Parametros...:
        'Retorno......:
        '*********************************************************************************

        'Abre o recordset
        If Not supCreateRecordset("SELECT * " & vbNewLine &
                              "  FROM TipoCargo " & vbNewLine &
                              " WHERE cdTipoCargo = " & Val(mskcdTipoCargo.Text),
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.snpSnapshot, glbPlataforma,
                              snpTipoCargo) Then Exit Sub

        'Verifica se pode gravar
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)


        'Não permite edição na chave
        mskcdTipoCargo.Enabled = False

        'Se o registro existe
        If Not snpTipoCargo.EOF Then
            ' These fields are filled only when the row exists. For a new code, the description
            ' and flag keep what Limpa_form set, and Exclui stays disabled.
            txtdsTipoCargo.Text = snpTipoCargo("dsTipoCargo").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            chkInComissionado.Value = snpTipoCargo("inComissionado").Value
        End If

        'Chama rotina para ler registro
        locParametrosTCE.FieldByName("CDTIPOCARGO").Value = Val(mskcdTipoCargo.Text)
        ' Ler runs whether or not the row exists, always with the code now on screen.
        locFactoryTriggerTCE.Ler(locParametrosTCE)

    End Sub
    ''' <summary>
    ''' Empties the code and description, turns off Grava and Exclui, unlocks the code field and
    ''' clears the flag. It does not touch the snapshot or the trigger object.
    ''' </summary>
    Private Sub Limpa_form()
        '*********************************************************************************
        'Tipo.........: Rotina
        'Objetivo.....: Limpa o formulário
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try
            'Apaga o conteúdo dos objetos
            mskcdTipoCargo.Clear()
            txtdsTipoCargo.Clear()

            'Desabilita botões
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            'Permite edição
            mskcdTipoCargo.Enabled = True
            ' Unchecked by default, which is what an INSERT stores if the user leaves it alone.
            chkInComissionado.Value = 0
        Catch Exc As Exception

            supTrataErro(Err)

        End Try
    End Sub
    ''' <summary>
    ''' Reads the typed code when focus leaves the field. Moving to a navigation button skips this,
    ''' so the button's own query decides the record.
    ''' </summary>
    Public Sub mskcdTipoCargo_Leave()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Executa antes de sair do campo
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try

            'Se já não está posicionado no próximo registro
            If Me.Form.ActiveControl6 Is cmdProximoTipoCargo Then
                ' The four checks that follow exit early for each navigation button.
                Exit Sub
            End If

            'Se já não está posicionado no registro anterior
            If Me.Form.ActiveControl6 Is cmdTipoCargoAnterior Then
                Exit Sub
            End If

            'Se já não está posicionado no primeiro registro
            If Me.Form.ActiveControl6 Is cmdPrimeiroTipoCargo Then
                Exit Sub
            End If

            'Se já não está posicionado no último registro
            If Me.Form.ActiveControl6 Is cmdUltimoTipoCargo Then
                Exit Sub
            End If

            'Verifica se o campo é válido
            If Not supValidaCampo(mskcdTipoCargo) Then Exit Sub

            'Verifica se o campo está vazio
            If Not supCampoPreenchido(mskcdTipoCargo) Then Exit Sub

            'Chama a rotina que lê o registro
            Call Leitura()

        Catch Exc As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Suggests the smallest unused code: 1 if it is free, otherwise one past the first code that
    ''' has no successor. For example, with codes 1, 2, 3 and 5, the first branch returns no rows
    ''' because 1 exists. In the second branch, rows 3 and 5 lack a successor, so MIN+1 = 4.
    ''' </summary>
    Private Sub sequencia()
        '*********************************************************************************
        'Tipo.........: Rotina
        'Objetivo.....: Calcula o próximo Código Sequencia
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Dim snpRecordset As DAORecordset 'Tabela utilizada na pesquisa

        'Abre o recordset
        If Not supCreateRecordset(" SELECT 1 AS UltimoCod " & vbNewLine &
                              "   FROM TipoCargo " & vbNewLine &
                              "  WHERE NOT EXISTS " & vbNewLine &
                              "                  (" & vbNewLine &
                              "                     SELECT 1 " & vbNewLine &
                              "                       FROM TipoCargo " & vbNewLine &
                              "                      WHERE cdTipoCargo = 1" & vbNewLine &
                              "                  ) " & vbNewLine &
                              "  UNION " & vbNewLine &
                              "        SELECT MIN(cdTipoCargo)+1 AS UltimoCod " & vbNewLine &
                              "          FROM TipoCargo TP1 " & vbNewLine &
                              "         WHERE NOT EXISTS " & vbNewLine &
                              "                          (" & vbNewLine &
                              "                              SELECT 1 " & vbNewLine &
                              "                                FROM TipoCargo TP2 " & vbNewLine &
                              "                               WHERE (TP1.cdTipoCargo +1) = TP2.cdTipoCargo" & vbNewLine &
                              "                          )" & vbNewLine &
                              "  ORDER BY UltimoCod ASC",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpRecordset) Then Exit Sub

        'Se foi retornado algum registro
        If Not snpRecordset.EOF Then

            'Pega o sequencial
            If snpRecordset("UltimoCod").Value <= 999 Then
                ' The first row in ascending order wins. With codes 2 and 3, the first branch
                ' yields 1 and the second yields 4, so 1 is suggested.
                mskcdTipoCargo.Text = snpRecordset("UltimoCod").Value
            Else
                ' The suggestion is capped at three digits. When codes 1 to 999 are all taken,
                ' MIN+1 is 1000, and 999 is shown instead.
                mskcdTipoCargo.Text = "999"
            End If
        Else
            ' No row returned, so 1 is used.
            mskcdTipoCargo.Text = "1"
        End If

        ' A local recordset, closed here. The shared snapshot is not affected.
        snpRecordset.Close()

    End Sub

    ''' <summary>
    ''' Checks the description when focus leaves it. Nothing is loaded or saved here.
    ''' </summary>
    Public Sub txtDsTipoCargo_Leave()
        '*********************************************************************************
        'Tipo.........: Sub
        'Objetivo.....: Executa antes de sair do campo
        'Parametros...:
        'Retorno......:
        '*********************************************************************************
        Try
            ' The second check runs only if the first passes. Both just end the handler on
            ' failure.
            If Not supValidaCampo(txtdsTipoCargo) Then Exit Sub
            If Not supCampoPreenchido(txtdsTipoCargo) Then Exit Sub
        Catch Exc As Exception
            supTrataErro(Err)
        End Try
    End Sub


End Class

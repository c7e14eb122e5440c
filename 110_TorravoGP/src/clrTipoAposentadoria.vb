' Maintains the TipoAposentadoria table through a form controller; each record has a numeric code,
' a description and an abbreviation. The code field drives the form: leaving it, or picking from
' the lookup, calls Leitura, which either loads the row in edit mode or, when no row exists, marks
' insert mode in LocInIncluir. The four navigation buttons load the first, next, previous or last
' row by code and also switch to edit mode. Grava and Exclui use LocInIncluir and the code text to
' build INSERT, UPDATE or DELETE statements inside a transaction, log the change and then clear
' the form. Form_Load and Limpa reset the fields and call sequencia, which proposes the lowest
' unused code for a new entry.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Public Class clrTipoAposentadoria
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Class-level recordset, opened and closed only inside sbbButtonBar_Imprime.
    ''' </summary>
    Dim snpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Insert/edit flag read by sbbButtonBar_Grava. Nonzero means the code shown has no row, so a
    ''' save inserts; 0 means a loaded record, so a save updates. Leitura stores True, which a Short
    ''' holds as -1, and every successful load resets it to 0.
    ''' </summary>
    Dim LocInIncluir As Short

    ''' <summary>
    ''' Code field. Its text is the key for every read, update and delete, and it is converted with
    ''' CInt or CInt(Val(...)) before going into SQL.
    ''' </summary>
    Public WithEvents mskcdTipoAposentadoria As SUControls.ISUMask
    Public WithEvents txtdsTipoAposentadoria As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtdsAbreviada As SUControls.ISUMask
    Public WithEvents cmdPrimeiroTipoAposentadoria As SUControls.ISUCommandButton
    Public WithEvents cmdProximoTipoAposentadoria As SUControls.ISUCommandButton
    Public WithEvents cmdTipoAposentadoriaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoTipoAposentadoria As SUControls.ISUCommandButton

    ''' <summary>
    ''' Lookup button on the code field. It fills the shared glb* globals that describe the query,
    ''' columns and captions for supConsultaTabela, then reads the chosen code back from
    ''' glbItemSelect.
    ''' </summary>
    Public Sub mskcdTipoAposentadoria_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            '** LOOKUP do mskcdTipoAposentadoria
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Aposentadoria"
            glbNomeTabela = "TipoAposentadoria"
            ' glbCampo and glbNomeColunas list the columns and their captions in matching
            ' bracketed order.
            glbCampo = "[CdTipoAposentadoria][DsTipoAposentadoria]"
            glbNomeColunas = "[Código] [Descrição]"
            ' glbRetorno names the column whose value comes back in glbItemSelect.
            glbRetorno = "CdTipoAposentadoria"
            glbSQL = "SELECT * " & vbCrLf & _
                     "                        FROM TipoAposentadoria " & vbCrLf & _
                     "                    ORDER BY dsTipoAposentadoria"
            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen, so focus returns to the code field
            ' and nothing is loaded.
            If glbItemSelect <> "" Then
                mskcdTipoAposentadoria.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdTipoAposentadoria)
                Exit Sub
            End If

            If mskcdTipoAposentadoria.Text = "" Then
                supVoltaCampo(mskcdTipoAposentadoria)
            Else
                '**Carrega os dados no Form
                Leitura()
                '** volta ao campo texto
                supVoltaCampo(txtdsTipoAposentadoria)
            End If
            Exit Sub
        Catch ex As Exception
            ' supTrataErro receives the VB Err object rather than ex. The Finally block restores
            ' the pointer on every exit, including the early Exit Sub above.
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the displayed record only after four gates, in this order: a non-blank description,
    ''' no Funcionario row using the code, user confirmation and menu authorization. If any gate
    ''' fails, the table is left untouched.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim snpConsulta As VBLibrary.DAORecordset
        Try

            '**Retirar espacos em branco para testar
            If Trim(txtdsTipoAposentadoria.Text) = "" Then
                supVoltaCampo(txtdsTipoAposentadoria)
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            '** Evitar que o usuário exclua um Tipo de Aposentadoria associado a Funcionarios 
            If Not supCreateRecordset(String.Format("SELECT cdTipoAposentadoria " & vbCrLf & _
                                                "                             FROM Funcionario " & vbCrLf & _
                                                "                            WHERE cdTipoAposentadoria = {0}", CInt(Val(mskcdTipoAposentadoria.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snpConsulta) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Any Funcionario row with this code blocks the delete. The recordset is closed on
            ' both branches before leaving.
            If Not snpConsulta.EOF Then
                snpConsulta.Close()
                '**Nao pode ser excluido pois existe um Tipo de Aposentadoria associado.
                supSMsgBox("Existe Horário cadastrado com este Tipo de Aposentadoria.", 48)
                supVoltaCampo(txtdsTipoAposentadoria)
                Exit Sub
            End If
            snpConsulta.Close()
            ' ** Confirmação de exclusão **
            If Not supConfirmaExclusao() Then
                Exit Sub
            End If
            '** Verificação de Autorização **
            '** Caso usuario não possua autorização suficiente o programa é cancelado
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            '** Exclusão é executada. Rotinas críticas bloqueiam outros usuários
            '** na tentativa de acesso, até o termino da execução da transação
            Try
                ' The DELETE, the update log and DeletaFiltroResultadoCod all run in one
                ' transaction. A False return rolls back and clears the form; an exception rolls
                ' back and is rethrown to the outer Catch, which reports it.
                supBeginTrans()
                ' Here the code goes through CInt without Val, so non-numeric text raises an
                ' exception inside the transaction and takes the rollback path.
                If Not supCreateRecordset(String.Format("DELETE * " & vbCrLf & _
                                                               "                             FROM TipoAposentadoria " & vbCrLf & _
                                                               "                            WHERE CdTipoAposentadoria = {0}", CInt(mskcdTipoAposentadoria.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetExecute, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                '** Carga de LOG de atualizacao
                supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoAposentadoria-cdTipoAposentadoria:" & mskcdTipoAposentadoria.Text)

                '** Se houve atualização com sucesso, executa a rotina de carga de Log e Zera filtro da consulta
                DeletaFiltroResultadoCod(0, 0, 27)
                ' OK. Executa COMMIT TRANS
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            ' The form is cleared only after the commit succeeds. The error path leaves the fields
            ' as they were.
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form as an insert or an update, depending on LocInIncluir. Both descriptions must
    ''' be non-blank after trimming. The code itself is not checked here and goes through CInt, so a
    ''' non-numeric code fails inside the transaction and rolls back.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            '** Rotina de validação, verifica se todos os campos obrigatórios 
            '** foram preenchidos e se o conteúdo do campo está correto
            '**Retirar espacos em branco para testar

            If Trim(txtdsTipoAposentadoria.Text) = "" Then
                supSMsgBox("Falta informar a descrição do Tipo de Aposentadoria.", 48)
                supVoltaCampo(txtdsTipoAposentadoria)
                Exit Sub
            End If
            '**Retirar espacos em branco para testar
            If Trim(txtdsAbreviada.Text) = "" Then
                supSMsgBox("Falta informar a descrição abreviada do Tipo de Aposentadoria.", 48)
                supVoltaCampo(txtdsAbreviada)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            '** Verificação de Autorização
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                ' Returning inside Try still runs Finally, so the hourglass set just above is
                ' reset.
                Exit Sub
            End If
            Try
                ' The insert or update, the log entry and DeletaFiltroResultadoCod share one
                ' transaction. An exception rolls back and is rethrown to the outer Catch, which
                ' reports it and leaves the form as it is.
                supBeginTrans()
                '** Se código foi digitado é uma inclusão
                Dim sql As String
                ' Any nonzero value counts as true here. Leitura stores True as -1 when the code
                ' has no row.
                If LocInIncluir Then
                    '** Inclusão 
                    sql = String.Format("INSERT INTO TipoAposentadoria " & vbCrLf & _
                                        "                                    (" & vbCrLf & _
                                        "                                        CdTipoAposentadoria" & vbCrLf & _
                                        "                                        ,DsTipoAposentadoria" & vbCrLf & _
                                        "                                        ,DsAbreviada" & vbCrLf & _
                                        "                                    ) " & vbCrLf & _
                                        "                               VALUES " & vbCrLf & _
                                        "                                    (" & vbCrLf & _
                                        "                                        {0}" & vbCrLf & _
                                        "                                        ,""{1}"" " & vbCrLf & _
                                        "                                        ,""{2}"" " & vbCrLf & _
                                        "                                   )", CInt(mskcdTipoAposentadoria.Text), supDuplicaAspas(txtdsTipoAposentadoria.Text), supDuplicaAspas(txtdsAbreviada.Text))
                Else
                    '** Alteração
                    sql = String.Format("UPDATE TipoAposentadoria " & vbCrLf & _
                                        "                                  SET  " & vbCrLf & _
                                        "                                      DsTipoAposentadoria = ""{0}"" " & vbCrLf & _
                                        "                                      ,DsAbreviada        = ""{1}"" " & vbCrLf & _
                                        "                                WHERE CdTipoAposentadoria = {2}", supDuplicaAspas(txtdsTipoAposentadoria.Text), supDuplicaAspas(txtdsAbreviada.Text), CInt(mskcdTipoAposentadoria.Text))
                End If

                ' A False result rolls back and clears the form without writing a log entry.
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetExecute, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If
                ' Not on a Short is a bitwise complement, and it turns the flag into the log
                ' prefix. LocInIncluir -1 gives Not -1 = 0, logged as "INC"; LocInIncluir 0 gives
                ' Not 0 = -1, logged as "ALT". So the flag must stay 0 or -1 for the prefix to
                ' match the statement built above.
                Dim LocInAlteracao As Short = Not LocInIncluir

                '** Carga de LOG de atualizacao
                supLogAtualizacao(sbbButtonBar.Menu, If(LocInAlteracao = 0, "INC", "ALT") & _
                                                    " TipoAposentadoria-cdTipoAposentadoria:" & mskcdTipoAposentadoria.Text)

                '** Se houve atualização com sucesso, executa a rotina de carga de Log e Zera filtro da consulta
                DeletaFiltroResultadoCod(0, 0, 27)
                ' OK. Executa COMMIT TRANS
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ' ****************************  Rotinas Locais

    Public Sub sbbButtonBar_Imprime()
        ' Prints every row ordered by code, one line per record, under a header built from the
        ' company name, the title and the reference month. The form is cleared afterwards whatever
        ' the outcome.
        Dim csLinha As String
        Try
            '*** Imprima o Relatório de TipoAposentadoria
            '** Executa consulta que será impresso
            If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                         "                            FROM TipoAposentadoria " & vbCrLf & _
                                         "                        ORDER BY CdTipoAposentadoria ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snpRelatorio) Then Exit Sub
            ' An empty table shows a message and closes the recordset without starting the report.
            If snpRelatorio.EOF Then
                supSMsgBox("Tabela vazia.", 48)
                snpRelatorio.Close()
                Exit Sub
            End If
            ' The hourglass is set only once there is data to print.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' The header argument is a run of <@...@> segments: company name, report title, the
            ' month of glbDtRef formatted mm/yyyy, and the column captions.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Tipo de Aposentadoria@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                               "@><@Código  Descrição@>", Nothing) Then
                snpRelatorio.Close()
                Exit Sub
            End If
            '* Imprime Relatório
            Do While Not snpRelatorio.EOF
                ' glbRelatorioCancelado is polled once per row, so a cancel stops output at the
                ' next row. supFinalizaRelatorio still runs after the loop exits.
                If glbRelatorioCancelado Then Exit Do
                '** Gera linha a ser impressa
                csLinha = VB6Methods.Format6(snpRelatorio("cdTipoAposentadoria").Value, "000", 0, 0) & Space(5) & snpRelatorio("DsTipoAposentadoria").Value & " " & snpRelatorio("dsAbreviada").Value
                supImprimeLinha(csLinha, "")
                snpRelatorio.MoveNext()
            Loop
            supFinalizaRelatorio(Nothing)
            snpRelatorio.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            ' The Finally block clears the form on every exit path, including the empty-table and
            ' failed-query returns.
            supLimpaForm(Me.Form)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form for a new entry: disables Grava and Exclui, clears the fields through
    ''' Limpa_form, proposes the next free code via sequencia and puts focus on the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            ' sequencia must run after Limpa_form, because Limpa_form clears the code field that
            ' sequencia fills.
            sequencia()
            supVoltaCampo(mskcdTipoAposentadoria)
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    '**************** Rotinas de Componentes
    Public Sub cmdPrimeiroTipoAposentadoria_Click()
        ' Loads the row with the smallest code. TOP 1 with ascending order returns that row.
        Dim snpEstadoCivil As VBLibrary.DAORecordset
        Try
            ' The button is disabled while the query runs and re-enabled on both the empty-table
            ' path and the loaded path.
            cmdPrimeiroTipoAposentadoria.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset("SELECT TOP 1 * " & vbCrLf & _
                                         "                            FROM TipoAposentadoria " & vbCrLf & _
                                         "                        ORDER BY CdTipoAposentadoria", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snpEstadoCivil) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' On an empty table the form is left unchanged and focus returns to the code field.
            If snpEstadoCivil.EOF Then
                snpEstadoCivil.Close()
                supVoltaCampo(mskcdTipoAposentadoria)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdPrimeiroTipoAposentadoria.Enabled = True
                Exit Sub
            End If
            ' Loading a row puts the form in edit mode. The fields are filled, Exclui and Grava
            ' are enabled per permission, the code field is locked and LocInIncluir is cleared, so
            ' Grava issues an UPDATE.
            mskcdTipoAposentadoria.Text = snpEstadoCivil("cdTipoAposentadoria").Value
            txtdsTipoAposentadoria.Text = snpEstadoCivil("DsTipoAposentadoria").Value
            txtdsAbreviada.Text = snpEstadoCivil("dsAbreviada").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoAposentadoria.Enabled = False
            supVoltaCampo(txtdsTipoAposentadoria)
            cmdPrimeiroTipoAposentadoria.Enabled = True
            snpEstadoCivil.Close()
            LocInIncluir = 0
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub cmdProximoTipoAposentadoria_Click()
        ' Loads the row with the smallest code greater than the one shown. Val turns an empty or
        ' non-numeric code into 0, so from a blank field this returns the first row. Example: with
        ' codes 1, 3 and 7 and 3 shown, it loads 7.
        Dim snpEstadoCivil As VBLibrary.DAORecordset
        Try
            cmdProximoTipoAposentadoria.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset(String.Format("SELECT TOP 1 * " & vbCrLf & _
                                                "                             FROM TipoAposentadoria " & vbCrLf & _
                                                "                            WHERE CdTipoAposentadoria > {0}" & vbCrLf & _
                                                "                         ORDER BY CdTipoAposentadoria ", CInt(Val(mskcdTipoAposentadoria.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snpEstadoCivil) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' When no greater code exists, the form is left unchanged. Focus goes to the code
            ' field if it is editable, otherwise to the description.
            If snpEstadoCivil.EOF Then
                snpEstadoCivil.Close()
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdProximoTipoAposentadoria.Enabled = True
                If mskcdTipoAposentadoria.Enabled = True Then
                    supVoltaCampo(mskcdTipoAposentadoria)
                Else
                    supVoltaCampo(txtdsTipoAposentadoria)
                End If
                Exit Sub
            End If
            ' The same edit-mode switch as the other navigation buttons: fields filled, code
            ' locked, LocInIncluir set to 0.
            mskcdTipoAposentadoria.Text = snpEstadoCivil("cdTipoAposentadoria").Value
            txtdsTipoAposentadoria.Text = snpEstadoCivil("DsTipoAposentadoria").Value
            txtdsAbreviada.Text = snpEstadoCivil("dsAbreviada").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoAposentadoria.Enabled = False
            supVoltaCampo(txtdsTipoAposentadoria)
            cmdProximoTipoAposentadoria.Enabled = True
            snpEstadoCivil.Close()
            LocInIncluir = 0
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub cmdTipoAposentadoriaAnterior_Click()
        ' Loads the row with the largest code below the one shown. When no smaller code exists,
        ' the subquery's MAX returns NULL, IN (NULL) matches nothing and the recordset is EOF.
        ' Example: with codes 1, 3 and 7 and 7 shown, MAX is 3; with 1 shown, or a blank field
        ' (Val gives 0), the result is EOF.
        Dim snpEstadoCivil As VBLibrary.DAORecordset
        Try
            cmdTipoAposentadoriaAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            '** O SQL abaixo é mais customizado, cuida do caso 0 (26/26)
            If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                                                "                             FROM TipoAposentadoria " & vbCrLf & _
                                                "                            WHERE CdTipoAposentadoria IN " & vbCrLf & _
                                                "                                                         (" & vbCrLf & _
                                                "                                                             SELECT max(cdTipoAposentadoria) " & vbCrLf & _
                                                "                                                               FROM TipoAposentadoria " & vbCrLf & _
                                                "                                                              WHERE CdTipoAposentadoria < {0}" & vbCrLf & _
                                                "                                                         )", CInt(Val(mskcdTipoAposentadoria.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snpEstadoCivil) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' When no row is found the form is unchanged, and focus follows the same rule as the
            ' next-record button.
            If snpEstadoCivil.EOF Then
                snpEstadoCivil.Close()
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdTipoAposentadoriaAnterior.Enabled = True
                If mskcdTipoAposentadoria.Enabled = True Then
                    supVoltaCampo(mskcdTipoAposentadoria)
                Else
                    supVoltaCampo(txtdsTipoAposentadoria)
                End If
                Exit Sub
            End If
            '**Carrega os dados no Form
            mskcdTipoAposentadoria.Text = snpEstadoCivil("cdTipoAposentadoria").Value
            txtdsTipoAposentadoria.Text = snpEstadoCivil("DsTipoAposentadoria").Value
            txtdsAbreviada.Text = snpEstadoCivil("dsAbreviada").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoAposentadoria.Enabled = False
            supVoltaCampo(txtdsTipoAposentadoria)
            cmdTipoAposentadoriaAnterior.Enabled = True
            '** Indica que não esta gravando um novo codigo
            LocInIncluir = 0
            snpEstadoCivil.Close()
            '**
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub cmdUltimoTipoAposentadoria_Click()
        ' Loads the largest code by ordering descending and taking TOP 1, then switches to edit
        ' mode like the other navigation buttons.
        Dim snpEstadoCivil As VBLibrary.DAORecordset
        Try
            cmdUltimoTipoAposentadoria.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            If Not supCreateRecordset("SELECT TOP 1 * " & vbCrLf & _
                                         "                            FROM TipoAposentadoria" & vbCrLf & _
                                         "                        ORDER BY CdTipoAposentadoria DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snpEstadoCivil) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' On an empty table the form is left unchanged and focus returns to the code field.
            If snpEstadoCivil.EOF Then
                snpEstadoCivil.Close()
                supVoltaCampo(mskcdTipoAposentadoria)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                cmdUltimoTipoAposentadoria.Enabled = True
                Exit Sub
            End If
            mskcdTipoAposentadoria.Text = snpEstadoCivil("cdTipoAposentadoria").Value
            txtdsTipoAposentadoria.Text = snpEstadoCivil("DsTipoAposentadoria").Value
            txtdsAbreviada.Text = snpEstadoCivil("dsAbreviada").Value
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdTipoAposentadoria.Enabled = False
            supVoltaCampo(txtdsTipoAposentadoria)
            cmdUltimoTipoAposentadoria.Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            LocInIncluir = 0
            snpEstadoCivil.Close()
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    '**************************** Outras Rotinas Locais
    Public Sub Form_KeyPress(ByRef KeyAscii As Short)
        Try
            ' KeyAscii 27 is the Escape key, which closes the form.
            If KeyAscii = 27 Then
                supFechaForm()
            End If
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' Applies the standard form properties, then clears the fields and calls sequencia, so
            ' the form opens in new-entry state with the lowest free code already in the code
            ' field.
            ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            '** Padrão de Form
            Limpa_form()
            sequencia()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the code in the field and sets the insert/edit state. It first assumes
    ''' edit mode: LocInIncluir 0, Grava enabled per permission, code field locked. If no row
    ''' exists, it switches to insert mode with True (-1) and leaves the descriptions as typed. If a
    ''' row exists, it loads both descriptions and enables Exclui per permission.
    ''' </summary>
    Private Sub Leitura()
        LocInIncluir = 0
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskcdTipoAposentadoria.Enabled = False
        Dim snpConsulta As VBLibrary.DAORecordset
        If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                                            "                         FROM TipoAposentadoria " & vbCrLf & _
                                            "                        WHERE CdTipoAposentadoria = {0}", CInt(Val(mskcdTipoAposentadoria.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snpConsulta) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No row for this code means the typed code is new, so the next Grava builds an INSERT
        ' with it.
        If snpConsulta.EOF Then
            '**Indica que não esta gravado e esta entrando para gravar
            LocInIncluir = True
            snpConsulta.Close()
            Exit Sub
        End If
        '**Carrega os dados no Form
        txtdsTipoAposentadoria.Text = snpConsulta("DsTipoAposentadoria").Value
        txtdsAbreviada.Text = snpConsulta("dsAbreviada").Value

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        snpConsulta.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Empties the three fields, disables Grava and Exclui and unlocks the code field. LocInIncluir
    ''' is not touched here, and both callers run sequencia right after to refill the code.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            '** Limpa todos os TextBoxes, ComboBoxes
            '** e Labels contidos na Tela
            mskcdTipoAposentadoria.Clear()
            txtdsTipoAposentadoria.Clear()
            txtdsAbreviada.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdTipoAposentadoria.Enabled = True
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Runs Leitura when focus leaves the code field, unless focus moved to one of the four
    ''' navigation buttons. That lets a click there load its own row without first reading the typed
    ''' code. Both supValidaCampo and supCampoPreenchido must pass before the read.
    ''' </summary>
    Public Sub mskCdTipoAposentadoria_Leave()
        Try
            '** Coloquei esse if para o form não dar erro toda vez que o usuário clicar for fora do form
            If Me.Form.ActiveControl6 Is cmdPrimeiroTipoAposentadoria Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoTipoAposentadoria Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoTipoAposentadoria Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdTipoAposentadoriaAnterior Then Exit Sub

            If Not supValidaCampo(mskcdTipoAposentadoria) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdTipoAposentadoria) Then
                Exit Sub
            End If

            '**Carrega os dados no Form
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the lowest unused code. The first branch yields 1 when the table has rows but none
    ''' with code 1. The second takes every code whose successor is missing and yields the smallest
    ''' such code plus one. Example: codes 1, 2 and 4 leave only the second branch, giving 2 + 1 =
    ''' 3. On an empty table the first branch returns no rows and MIN returns NULL.
    ''' </summary>
    Private Sub sequencia()
        Dim snp As VBLibrary.DAORecordset
        '* Numera novo tipo de aposentadoria
        If Not supCreateRecordset("SELECT 1 AS UltimoTipoAposentadoria " & vbCrLf & _
                              "                        FROM TipoAposentadoria " & vbCrLf & _
                              "                       WHERE NOT EXISTS " & vbCrLf & _
                              "                                        (" & vbCrLf & _
                              "                                           SELECT 1 " & vbCrLf & _
                              "                                             FROM TipoAposentadoria " & vbCrLf & _
                              "                                            WHERE CdTipoAposentadoria = 1" & vbCrLf & _
                              "                                        ) " & vbCrLf & _
                              "                       UNION " & vbCrLf & _
                              "                             SELECT MIN(CdTipoAposentadoria)+1 AS UltimoTipoAposentadoria " & vbCrLf & _
                              "                               FROM TipoAposentadoria H1 " & vbCrLf & _
                              "                              WHERE NOT EXISTS " & vbCrLf & _
                              "                                               (" & vbCrLf & _
                              "                                                  SELECT 1 " & vbCrLf & _
                              "                                                    FROM TipoAposentadoria H2 " & vbCrLf & _
                              "                                                   WHERE (H1.CdTipoAposentadoria+1) = H2.CdTipoAposentadoria" & vbCrLf & _
                              "                                               )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecordsetForward, glbPlataforma, snp) Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Only the current row of the recordset is read. With codes 2 and 3, both branches return
        ' a value (1 and 4), and the form shows whichever row comes first. A NULL from the
        ' empty-table case falls back to "1".
        If Not IsNull(snp("UltimoTipoAposentadoria").Value) Then
            mskcdTipoAposentadoria.Text = snp("UltimoTipoAposentadoria").Value
        Else
            mskcdTipoAposentadoria.Text = "1"
        End If
        snp.Close()
    End Sub

    ''' <summary>
    ''' Checks the abbreviation when focus leaves. After the two checks this handler changes no
    ''' state itself.
    ''' </summary>
    Public Sub txtdsAbreviada_Leave()
        Try

            If Not supValidaCampo(txtdsAbreviada) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtdsAbreviada) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Checks the description when focus leaves. As with the abbreviation, nothing follows the two
    ''' checks.
    ''' </summary>
    Public Sub txtdsTipoAposentadoria_Leave()
        Try

            If Not supValidaCampo(txtdsTipoAposentadoria) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtdsTipoAposentadoria) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Hands parForm to the SUControlador constructor; no other setup happens here.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

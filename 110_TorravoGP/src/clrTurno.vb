' Maintains the Turno table through a form: a numeric code, a description and a night-hours flag.
' Loading or clearing the form suggests the lowest free code. Leaving the code field, picking from
' the lookup, or using the first/previous/next/last buttons reads a row into the fields, locks the
' code and sets glfInIncluir to choose between insert and update. Saving and deleting run inside a
' transaction that also writes an update log and calls DeletaFiltroResultadoCod before commit, and
' both clear the form after a commit. Deletion is refused while a Horario row still uses the code,
' and printing lists the shifts ordered by code.
Imports SULibrary
Imports VBLibrary

Public Class clrTurno
    Inherits SuControlador

    ''' <summary>
    ''' Insert/update mode flag. 0 means the fields hold an existing row, so Grava issues an UPDATE.
    ''' Leitura stores True, held as -1 in this Int16, when the typed code has no row, so Grava
    ''' issues an INSERT. The navigation buttons reset it to 0 after loading a row.
    ''' </summary>
    Dim glfInIncluir As Int16

    Public WithEvents mskcdTurno As SUControls.ISUMask

    Public WithEvents txtdsTurno As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents cmdPrimeiroTurno As SUControls.ISUCommandButton

    Public WithEvents cmdProximoTurno As SUControls.ISUCommandButton

    Public WithEvents cmdTurnoAnterior As SUControls.ISUCommandButton

    Public WithEvents cmdUltimoTurno As SUControls.ISUCommandButton

    Public WithEvents chkHorNoturno As SUControls.ISUCheckBox

    ''' <summary>
    ''' Opens the Turno lookup through ConsultaTabela. A non-empty glbItemSelect afterwards is taken
    ''' as the chosen code and loaded through Leitura; otherwise focus returns to the code field.
    ''' </summary>
    Public Sub mskcdTurno_ButtonClick()

        Try

            ConsultaTabela("Turno", "")

            If glbItemSelect <> "" Then
                mskcdTurno.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdTurno)
                Exit Sub
            End If

            If mskcdTurno.Text = "" Then
                supVoltaCampo(mskcdTurno)
            Else
                Leitura()
                supVoltaCampo(txtdsTurno)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the shown shift. An empty description is taken to mean no row is loaded, so nothing
    ''' happens. The order is: reference check against Horario, user confirmation, permission check,
    ''' then the DELETE, log and DeletaFiltroResultadoCod inside one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim SQL As String
        Dim rs As DAORecordset

        Try

            'verificar se a descrição foi digitada 
            If Trim(txtdsTurno.Text) = "" Then
                supVoltaCampo(txtdsTurno)
                Exit Sub
            End If

            'verificar se existe algum horario com este turno
            SQL = "SELECT cdTurno FROM Horario" & _
                  " WHERE cdTurno = " & Val(mskcdTurno.Text)
            ' Val turns an empty or non-numeric code into 0, so this check cannot throw. Any
            ' returned row means a Horario still points at this code, and the delete is abandoned.
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If
            Try
                If Not rs.EOF Then
                    supSMsgBox("Existe horário cadastrado com este turno.", vbExclamation + vbOKOnly)
                    supVoltaCampo(txtdsTurno)
                    Exit Sub
                End If
            Catch ex As Exception
                rs.Close()
            End Try

            'Confirmar se deseja realmente deletar este turno
            If supConfirmaExclusao() = False Then Exit Sub

            ' Authorization is checked after confirmation, so a user without delete rights still
            ' sees the confirmation prompt first.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            'montar a string de delete
            SQL = "DELETE FROM Turno" & _
                  " WHERE CdTurno = " & CInt(mskcdTurno.Text)

            'Executar o SQL
            supBeginTrans()

            Try

                ' The DELETE is run through supCreateRecordset without a recordset argument. A
                ' False result rolls back and leaves the form as it is.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'grava log de desatualizacao
                supLogAtualizacao(sbbButtonBar.Menu, "EXC TURNO-cdTurno:" & mskcdTurno.Text)

                'Apaga as consultas 
                DeletaFiltroResultadoCod(0, 0, 26)

                ' DeletaFiltroResultadoCod runs before the commit, so an exception there also
                ' rolls back the delete.
                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw 'Exceção tratada apenas para força o rollback, e posteriormente é jogado a exceção para o supTrataErro
            End Try

            'Limpar o formulário
            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the fields as an INSERT or UPDATE depending on glfInIncluir, then logs and commits.
    ''' Any exception inside the transaction is rolled back and rethrown to the outer handler.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            'verificar se a descrição foi digitada
            If Trim(txtdsTurno.Text) = "" Then
                supSMsgBox("Falta informar a descrição do turno.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsTurno)
                Exit Sub
            End If

            'verificar se usuário tem autorização para gravar o banco
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            supBeginTrans()

            'Executar o SQL
            Try
                Dim SQL As String

                'montar a string de inserir ou atualizar
                If glfInIncluir Then
                    ' Double quotes inside the description are doubled by supDuplicaAspas before
                    ' it is wrapped in double quotes. The tabs and line breaks only lay out the
                    ' SQL text. chkHorNoturno.Value goes unquoted into horNoturno.
                    SQL = "INSERT INTO Turno " & _
                          "(" & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & "CdTurno" & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & ",DsTurno" & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & ",horNoturno" & vbNewLine & _
                          Chr(9) & Chr(9) & ") " & vbNewLine & _
                          Chr(9) & Chr(9) & "VALUES " & vbNewLine & _
                          Chr(9) & Chr(9) & "(" & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & CInt(mskcdTurno.Text) & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & ",""" & supDuplicaAspas(txtdsTurno.Text) & """" & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & "," & chkHorNoturno.Value & vbNewLine & _
                          Chr(9) & Chr(9) & ")"
                Else
                    ' Only the description and horNoturno change. The code is the key and cannot
                    ' be edited once a row is loaded, because the code field is disabled.
                    SQL = "UPDATE Turno SET " & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & "Dsturno = """ & supDuplicaAspas(txtdsTurno.Text) & """" & vbNewLine & _
                          Chr(9) & Chr(9) & Chr(9) & ",horNoturno = " & chkHorNoturno.Value & vbNewLine & _
                          Chr(9) & Chr(9) & "WHERE CdTurno = " & CInt(mskcdTurno.Text)
                End If

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'grava log de atualizacao
                Dim inInclusao As Int16
                ' Not is bitwise on Int16. In insert mode glfInIncluir is -1, so Not gives 0 and
                ' the log says INC. In update mode it is 0, Not gives -1, and the log says ALT.
                inInclusao = Not glfInIncluir
                supLogAtualizacao(sbbButtonBar.Menu, If(inInclusao = 0, "INC", "ALT") & " TURNO-cdTurno:" & mskcdTurno.Text)

                'Apaga as consultas 
                DeletaFiltroResultadoCod(0, 0, 26)

                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Reached only after a commit; a failed statement exits earlier and keeps the entered
            ' data.
            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the Turno rows ordered by code, passing the company name and the reference month
    ''' (glbDtRef as mm/yyyy) as report header values. The outer Finally clears the form whether
    ''' printing succeeds, finds an empty table or fails.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim rs As DAORecordset

        Try

            If Not supCreateRecordset("SELECT * FROM Turno ORDER BY CdTurno", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            Try

                If rs.EOF Then
                    supSMsgBox("Tabela vazia.", vbExclamation + vbOKOnly)
                    Exit Sub
                End If

                'Abre o relatório
                If Not supInicializaRelatorio(8, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

                ' Column 1 gets the code, column 2 a single space and column 3 the description.
                ' The loop stops early once glbRelatorioCancelado is set.
                Do While rs.EOF = False

                    'Verifica se foi cancelado
                    If glbRelatorioCancelado Then Exit Do

                    'Imprime coluna 1 
                    glbColunas(1).dsTexto = rs("cdTurno").Value

                    'Imprime coluna 2 
                    glbColunas(2).dsTexto = " "

                    'Imprime coluna 3
                    glbColunas(3).dsTexto = rs("DsTurno").Value

                    'Imprime a Linha
                    supMontaImprimeLinhaDetalhe()

                    'Próximo
                    rs.MoveNext()

                Loop

                supFinalizaRelatorio(Nothing)

            Finally
                ' Closing here covers the empty-table exit, the report-initialization exit and any
                ' exception.
                rs.Close()
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            supLimpaForm(Me.Form)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. Save and delete are turned off, the fields are cleared and
    ''' unlocked, and the code field is prefilled by sequencia.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcdTurno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the lowest code. The button is disabled while the query runs and is re-enabled at the
    ''' end, also when the table is empty.
    ''' </summary>
    Public Sub cmdPrimeiroTurno_Click()

        Dim rs As DAORecordset

        Try

            cmdPrimeiroTurno.Enabled = False

            'Preenche o form com o primeiro item
            If Not supCreateRecordset("SELECT TOP 1 * FROM Turno ORDER BY CdTurno", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            Try

                If rs.EOF Then
                    supVoltaCampo(mskcdTurno)
                    cmdPrimeiroTurno.Enabled = True
                    Exit Sub
                End If

                'Preenche o form com o item retornado
                mskcdTurno.Text = rs("cdTurno").Value
                txtdsTurno.Text = rs("DsTurno").Value
                chkHorNoturno.Value = rs("horNoturno").Value

            Finally
                rs.Close()
            End Try

            'Atribui os estados dos botões
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            'Atribui os estados dos campos
            mskcdTurno.Enabled = False

            'Seta foco na DsTurno 
            supVoltaCampo(txtdsTurno)

            cmdPrimeiroTurno.Enabled = True
            ' Any loaded row already exists, so a later Grava must UPDATE it.
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the smallest code above the current one. Val makes an empty field 0, so from a cleared
    ''' form this returns the first row. Example: with codes 1, 3 and 7, and 3 shown, this loads 7.
    ''' When there is no result, focus goes back to whichever field is editable.
    ''' </summary>
    Public Sub cmdProximoTurno_Click()

        Dim rs As DAORecordset

        Try

            cmdProximoTurno.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM Turno WHERE CdTurno > " & Val(mskcdTurno.Text) & " ORDER BY CdTurno", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            Try

                If rs.EOF Then
                    cmdProximoTurno.Enabled = True
                    If mskcdTurno.Enabled Then
                        supVoltaCampo(mskcdTurno)
                    Else
                        supVoltaCampo(txtdsTurno)
                    End If
                    Exit Sub
                End If

                'Preenche o form com o item retornado
                mskcdTurno.Text = rs("cdTurno").Value
                txtdsTurno.Text = rs("DsTurno").Value
                chkHorNoturno.Checked = rs("horNoturno").Value

            Finally
                rs.Close()
            End Try

            'Atribui os estados dos botões
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            'Atribui os estados dos campos
            mskcdTurno.Enabled = False

            'Seta foco na DsTurno
            supVoltaCampo(txtdsTurno)

            cmdProximoTurno.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the largest code below the current one through a MAX subquery. Example: with codes 1,
    ''' 3 and 7, and 3 shown, this loads 1. With 1 shown, the subquery yields NULL, IN matches
    ''' nothing, and the EOF branch keeps the current row.
    ''' </summary>
    Public Sub cmdTurnoAnterior_Click()

        Dim rs As DAORecordset

        Try

            cmdTurnoAnterior.Enabled = False

            If Not supCreateRecordset("SELECT * FROM Turno WHERE CdTurno IN (SELECT MAX(cdTurno) FROM Turno WHERE CdTurno < " & Val(mskcdTurno.Text) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            Try

                If rs.EOF Then
                    cmdTurnoAnterior.Enabled = True
                    If mskcdTurno.Enabled Then
                        supVoltaCampo(mskcdTurno)
                    Else
                        supVoltaCampo(txtdsTurno)
                    End If
                    Exit Sub
                End If

                'Preenche o form com o item retornado
                mskcdTurno.Text = rs("cdTurno").Value
                txtdsTurno.Text = rs("DsTurno").Value
                chkHorNoturno.Checked = rs("horNoturno").Value

            Finally
                rs.Close()
            End Try

            'Atribui os estados dos botões
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            'Atribui os estados dos campos
            mskcdTurno.Enabled = False

            'Seta foco na DsTurno
            supVoltaCampo(txtdsTurno)
            cmdTurnoAnterior.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the highest code, the same as cmdPrimeiroTurno_Click but with a descending order.
    ''' </summary>
    Public Sub cmdUltimoTurno_Click()

        Dim rs As DAORecordset

        Try

            cmdUltimoTurno.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM Turno ORDER BY CdTurno DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            Try

                If rs.EOF Then
                    supVoltaCampo(mskcdTurno)
                    cmdUltimoTurno.Enabled = True
                    Exit Sub
                End If

                'Preenche o form com o item retornado
                mskcdTurno.Text = rs("cdTurno").Value
                txtdsTurno.Text = rs("DsTurno").Value
                chkHorNoturno.Value = rs("horNoturno").Value

            Finally
                rs.Close()
            End Try

            'Atribui os estados dos botões
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

            'Atribui os estados dos campos
            mskcdTurno.Enabled = False

            'Seta foco na DsTurno
            supVoltaCampo(txtdsTurno)
            cmdUltimoTurno.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_KeyPress(ByRef KeyAscii As Short)

        Try

            'Se for ESC fecha o form 
            If KeyAscii = 27 Then supFechaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the default control properties, then clears the form and suggests the first free
    ''' code. This is the same start state that sbbButtonBar_Limpa produces, apart from focus.
    ''' </summary>
    Public Sub Form_Load()

        Try

            'Ajusta as propriedades padrao dos componentes
            ajustaPropriedadesPadrao(Me.Form)

            'Inicializa o Form
            Limpa_form()
            sequencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the row for the typed code. It starts in update mode with the code field locked. If
    ''' the query finds no row, it switches to insert mode and returns with only Grava possibly
    ''' enabled. Otherwise it fills the description and enables delete according to permission.
    ''' </summary>
    Private Sub Leitura()

        Dim rs As DAORecordset

        glfInIncluir = 0
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        'Desabilita temporariamente o campo Turno
        mskcdTurno.Enabled = False

        ' The block runs only when supCreateRecordset returns success, because Not True is False,
        ' which equals 0.
        If (Not supCreateRecordset("SELECT * FROM Turno WHERE CdTurno = " & Val(mskcdTurno.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs)) = 0 Then
            Try
                If rs.EOF Then
                    glfInIncluir = True
                    Exit Sub
                End If

                'Preenche o form com o item encontrado
                txtdsTurno.Text = rs("DsTurno").Value

            Finally
                rs.Close()
            End Try

            'Habilita e desabilita os botões de exclusão 
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        End If

    End Sub

    ''' <summary>
    ''' Empties the code and description, unchecks the night flag, unlocks the code field, and
    ''' disables save and delete until a code is read again.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskcdTurno.Clear()
            txtdsTurno.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdTurno.Enabled = True
            chkHorNoturno.Checked = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When focus leaves the code field for one of the four navigation buttons, validation and
    ''' reading are skipped, because the button loads its own row. Otherwise the code must pass
    ''' supValidaCampo and be filled before Leitura runs.
    ''' </summary>
    Public Sub mskCdTurno_Leave()

        Try

            'Se estiver apertando os botões navegadores não valida o código
            If Me.Form.ActiveControl6 Is cmdPrimeiroTurno Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoTurno Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoTurno Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdTurnoAnterior Then Exit Sub

            'Se o cód do Turno não estiver preenchida aborta o evento 
            If supValidaCampo(mskcdTurno) = False Then Exit Sub
            If supCampoPreenchido(mskcdTurno) = False Then Exit Sub

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Suggests the lowest unused code. The first SELECT yields 1 when code 1 is free and the table
    ''' has rows. The second yields one more than the smallest code whose successor is missing.
    ''' Example: codes 1, 2 and 4 give 3. An empty table makes MIN return NULL, so the field gets 1.
    ''' With codes 2 and 3, both 1 and 4 come back, and the row the recordset is positioned on is
    ''' used.
    ''' </summary>
    Private Sub sequencia()

        Dim rs As DAORecordset

        If (Not supCreateRecordset("SELECT 1 AS UltimoTurno" & vbNewLine &
                              "FROM Turno" & vbNewLine &
                              "WHERE NOT EXISTS (" & vbNewLine &
                              Chr(9) & Chr(9) & "SELECT 1" & vbNewLine &
                              Chr(9) & Chr(9) & "FROM Turno" & vbNewLine &
                              Chr(9) & Chr(9) & "WHERE CdTurno = 1)" & vbNewLine &
                              "UNION" & vbNewLine &
                              "SELECT MIN(CdTurno) + 1 AS UltimoTurno" & vbNewLine &
                              "FROM Turno H1" & vbNewLine &
                              "WHERE NOT EXISTS (" & vbNewLine &
                              Chr(9) & Chr(9) & "SELECT 1" & vbNewLine &
                              Chr(9) & Chr(9) & "FROM Turno H2" & vbNewLine &
                              Chr(9) & Chr(9) & "WHERE (H1.CdTurno + 1) = H2.CdTurno)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs)) = 0 Then
            Try
                If Not IsNull(rs("UltimoTurno").Value) Then
                    mskcdTurno.Text = rs("UltimoTurno").Value
                Else
                    mskcdTurno.Text = "1"
                End If
            Catch ex As Exception
                rs.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only checks that the description passes supValidaCampo and is filled; nothing else happens
    ''' after either check.
    ''' </summary>
    Public Sub txtdsTurno_Leave()

        Try
            'Se a descrição do turno não estiver preenchida aborta o evento
            If supValidaCampo(txtdsTurno) = False Then Exit Sub
            If supCampoPreenchido(txtdsTurno) = False Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class

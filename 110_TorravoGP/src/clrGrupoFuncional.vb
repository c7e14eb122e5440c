' Maintains the GrupoFuncional table, where each row pairs a numeric code with a description. A
' single screen lets the user look up, browse, insert, update, delete and print these rows. The
' field glfInIncluir carries state between the methods: Leitura sets it from whether the typed
' code exists, the navigation handlers reset it to 0 after loading a row, and sbbButtonBar_Grava
' reads it to choose INSERT or UPDATE. Save and delete each run their statement inside
' supBeginTrans/supCommitTrans and roll back on failure. Both then call supLimpaForm.
Imports VBLibrary
Imports SULibrary

Public Class clrGrupoFuncional
    Inherits SUControlador

    ''' <summary>
    ''' Non-zero means the code in mskcdGrupoFuncional was not found, so saving inserts a new row.
    ''' Leitura stores True here, which becomes -1 in a Short. Zero means a row was loaded, so
    ''' saving updates it.
    ''' </summary>
    Dim glfInIncluir As Short
    ''' <summary>
    ''' Set in Form_Load so that only the first Form_Paint clears the form. Later repaints leave the
    ''' fields alone.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean

    Public Sub Form_Paint()

        Try

            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                Limpa_form()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup button of the code field. This handler relies on ConsultaTabela leaving the chosen
    ''' code in glbItemSelect, with an empty value when the user picked nothing.
    ''' </summary>
    Public Sub mskcdGrupoFuncional_ButtonClick()

        Try

            ConsultaTabela("GrupoFuncional")

            If glbItemSelect <> "" Then
                mskcdGrupoFuncional.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdGrupoFuncional)
                Exit Sub
            End If

            If mskcdGrupoFuncional.Text = "" Then
                supVoltaCampo(mskcdGrupoFuncional)
                Exit Sub
            End If

            ' Loads the chosen row and sets glfInIncluir before focus moves to the description.
            Call Leitura()

            supVoltaCampo(txtdsGrupoFuncional)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Deletes the loaded group. An empty description is treated as "nothing loaded", so the
    ''' handler just returns focus.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim sql As String
        Dim rst As DAORecordset

        Try

            If Trim(txtdsGrupoFuncional.Text) = "" Then
                supVoltaCampo(txtdsGrupoFuncional)
                Exit Sub
            End If

            ' The group is checked for references from Funcionario before the user is asked to
            ' confirm. A group still in use is therefore refused with a message and never reaches
            ' the DELETE.
            sql = String.Format("SELECT cdGrupoFuncional FROM Funcionario WHERE cdGrupoFuncional = {0}", Val(mskcdGrupoFuncional.Text))
            If Not supCreateRecordset(sql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.trsSnapshot, glbPlataforma, rst) Then Exit Sub

            With rst
                ' The Finally closes the recordset on both paths, including the Exit Sub when a
                ' referencing row exists.
                Try
                    If Not .EOF Then
                        supSMsgBox("Existe funcionário cadastrado com este Grupo Funcional.", vbExclamation)
                        supVoltaCampo(txtdsGrupoFuncional)
                        Exit Sub
                    End If
                Finally
                    .Close()
                End Try
            End With

            If Not supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Val turns the code text into a number. Text such as "12a" yields 12, and text with
            ' no leading digits yields 0.
            sql = String.Format("DELETE FROM GrupoFuncional WHERE CdGrupoFuncional = {0}", Val(mskcdGrupoFuncional.Text))

            supBeginTrans()

            Try

                If Not supCreateRecordset(sql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.trsDenyWriteRead, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC GrupoFuncional-cdGrupoFuncional:" & mskcdGrupoFuncional.Text)

                ' These calls run before the commit, so an exception from either one is caught
                ' below and rolls back the delete.
                AtualizaOrganogramaQuebra("GrupoFuncional")

                DeletaFiltroResultadoCod(0, 0, 46)

                supCommitTrans()

            Catch exTx As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the description for the code on screen, with glfInIncluir choosing INSERT or UPDATE.
    ''' Nothing happens unless the description is filled and the menu grants "Grava".
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim inExecuta As Short
        Dim sql As String

        Try

            If Not supCampoPreenchido(txtdsGrupoFuncional) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' The test relies on VB's Short-to-Boolean rule, where any non-zero value (True stored
            ' as -1) takes the INSERT branch.
            If glfInIncluir Then
                ' The description passes through supDuplicaAspas and is then embedded between
                ' doubled quote pairs, which produce literal double quotes in the SQL text.
                sql = String.Format("INSERT INTO GrupoFuncional 
                    (
                        CdGrupoFuncional
                        ,DsGrupoFuncional
                    ) 
                    VALUES 
                    (
                        {0}
                        ,""{1}""
                    )", Val(mskcdGrupoFuncional.Text), supDuplicaAspas(txtdsGrupoFuncional.Text))
            Else
                sql = String.Format("UPDATE GrupoFuncional SET 
                        DsGrupoFuncional = ""{0}""
                    WHERE CdGrupoFuncional = {1}", supDuplicaAspas(txtdsGrupoFuncional.Text), Val(mskcdGrupoFuncional.Text))
            End If

            supBeginTrans()

            Try

                If Not supCreateRecordset(sql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.trsDenyWriteRead, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Not is bitwise on a Short. For an insert, Not -1 = 0, which logs "INC". For an
                ' update, Not 0 = -1, which logs "ALT".
                inExecuta = Not glfInIncluir

                supLogAtualizacao(sbbButtonBar.Menu, If(inExecuta = False, "INC", "ALT") & " GrupoFuncional-cdGrupoFuncional:" & mskcdGrupoFuncional.Text)

                AtualizaOrganogramaQuebra("GrupoFuncional")

                DeletaFiltroResultadoCod(0, 0, 46)

                supCommitTrans()

            Catch exTx As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the group with the highest code below the one shown. The button is disabled during the
    ''' query so repeated clicks cannot stack up.
    ''' </summary>
    Public Sub cmdGrupoFuncionalAnterior_Click()

        Dim rst As DAORecordset
        Dim sql As String

        Try

            cmdGrupoFuncionalAnterior.Enabled = False

            ' The subquery picks the largest smaller code. For example, with codes 1, 3 and 7 and
            ' 5 on screen, it returns 3. When no smaller code exists, MAX yields NULL, IN matches
            ' nothing, and the recordset comes back empty.
            sql = String.Format("SELECT * 
                FROM GrupoFuncional 
                WHERE CdGrupoFuncional IN (
                    SELECT max(cdGrupoFuncional) 
                    FROM GrupoFuncional 
                    WHERE CdGrupoFuncional < {0})", Val(mskcdGrupoFuncional.Text))

            If Not supCreateRecordset(sql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.trsSnapshot, glbPlataforma, rst) Then
                Exit Sub
            End If

            With rst
                Try

                    ' When there is no earlier row, the current record stays as it is. Focus
                    ' returns to the code field if it is still editable, otherwise to the
                    ' description.
                    If .EOF Then

                        cmdGrupoFuncionalAnterior.Enabled = True

                        If mskcdGrupoFuncional.Enabled Then
                            supVoltaCampo(mskcdGrupoFuncional)
                        Else
                            supVoltaCampo(txtdsGrupoFuncional)
                        End If

                        Exit Sub

                    End If

                    mskcdGrupoFuncional.Text = rst("cdGrupoFuncional").Value
                    txtdsGrupoFuncional.Text = rst("DsGrupoFuncional").Value

                Finally
                    .Close()
                End Try
            End With

            ' After loading, the code field is locked and glfInIncluir becomes 0, so the next save
            ' updates this row. The same steps follow each navigation handler.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoFuncional.Enabled = False

            supVoltaCampo(txtdsGrupoFuncional)

            cmdGrupoFuncionalAnterior.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints every group in code order. Its outer Finally clears the form whether the report
    ''' completes, the table is empty, or an error occurs.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim rst As DAORecordset
        Dim strPrint As String
        Dim strCabTexto As String
        Dim objConfiguracao As clsConfiguracaoRelatorio

        Try

            If Not supCreateRecordset("SELECT * FROM GrupoFuncional ORDER BY CdGrupoFuncional", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TipoRecordset.trsSnapshot, glbPlataforma, rst) Then
                Exit Sub
            End If

            With rst
                Try

                    If .EOF Then
                        supSMsgBox("Tabela vazia.", vbExclamation)
                        Exit Sub
                    End If

                    ' The header is built from <@...@> segments holding the company name, the
                    ' title, glbDtRef formatted as month/year, and the column captions.
                    strCabTexto = "<@" & glbNomeEmpresa & "@><@Grupo Funcional@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Código  Descrição@>"

                    If Not supInicializaRelatorio(179, strCabTexto, objConfiguracao) Then
                        Exit Sub
                    End If


                    While Not .EOF

                        ' glbRelatorioCancelado is checked before each row. On cancel the loop
                        ' ends early, but supFinalizaRelatorio still runs on the rows already
                        ' printed.
                        If glbRelatorioCancelado Then Exit While


                        ' The code is padded to three digits and followed by five spaces. For
                        ' example, code 7 with description "Vendas" prints as "007     Vendas".
                        strPrint = VB6Methods.Format6(rst("cdGrupoFuncional").Value, "000", 0, 0) & Space(5) & rst("DsGrupoFuncional").Value

                        supImprimeLinha(strPrint, "")

                        .MoveNext()

                    End While

                    supFinalizaRelatorio(objConfiguracao)

                Finally
                    .Close()
                End Try
            End With

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            supLimpaForm(Me.Form)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen for a new entry. It disables Grava and Exclui, clears the fields through
    ''' Limpa_form, then fills the code with sequencia and returns focus to the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcdGrupoFuncional)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the lowest code, using TOP 1 with ascending order. An empty table only re-enables the
    ''' button and returns focus to the code field.
    ''' </summary>
    Public Sub cmdPrimeiroGrupoFuncional_Click()

        Dim rst As DAORecordset

        Try

            cmdPrimeiroGrupoFuncional.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM GrupoFuncional ORDER BY CdGrupoFuncional", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.trsSnapshot, glbPlataforma, rst) Then
                Exit Sub
            End If

            With rst
                Try

                    If .EOF Then
                        supVoltaCampo(mskcdGrupoFuncional)
                        cmdPrimeiroGrupoFuncional.Enabled = True
                        Exit Sub
                    End If

                    mskcdGrupoFuncional.Text = rst("cdGrupoFuncional").Value
                    txtdsGrupoFuncional.Text = rst("DsGrupoFuncional").Value

                Finally
                    .Close()
                End Try
            End With

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoFuncional.Enabled = False
            supVoltaCampo(txtdsGrupoFuncional)

            cmdPrimeiroGrupoFuncional.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdProximoGrupoFuncional_Click()

        Dim rst As DAORecordset

        Try

            cmdProximoGrupoFuncional.Enabled = False

            ' Uses strictly greater than the current code. A blank field gives Val 0, so the
            ' lowest code above 0 is loaded.
            If Not supCreateRecordset("SELECT TOP 1 * FROM GrupoFuncional WHERE CdGrupoFuncional > " &
                                  Val(mskcdGrupoFuncional.Text) & " ORDER BY CdGrupoFuncional ",
                                  , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapshot, glbPlataforma, rst) Then
                Exit Sub
            End If

            With rst
                Try

                    ' With no later row the current record stays. Focus handling matches the
                    ' previous-record handler.
                    If .EOF Then

                        cmdProximoGrupoFuncional.Enabled = True

                        If mskcdGrupoFuncional.Enabled Then
                            supVoltaCampo(mskcdGrupoFuncional)
                        Else
                            supVoltaCampo(txtdsGrupoFuncional)
                        End If

                        Exit Sub

                    End If

                    mskcdGrupoFuncional.Text = rst("cdGrupoFuncional").Value
                    txtdsGrupoFuncional.Text = rst("DsGrupoFuncional").Value

                Finally
                    .Close()
                End Try
            End With

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoFuncional.Enabled = False
            supVoltaCampo(txtdsGrupoFuncional)

            cmdProximoGrupoFuncional.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Loads the highest code, using TOP 1 with descending order. It is otherwise identical to the
    ''' first-record handler.
    ''' </summary>
    Public Sub cmdUltimoGrupoFuncional_Click()

        Dim rst As DAORecordset

        Try

            cmdUltimoGrupoFuncional.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM GrupoFuncional ORDER BY CdGrupoFuncional DESC", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.trsSnapshot, glbPlataforma, rst) Then
                Exit Sub
            End If

            With rst
                Try

                    If .EOF Then
                        supVoltaCampo(mskcdGrupoFuncional)
                        cmdUltimoGrupoFuncional.Enabled = True
                        Exit Sub
                    End If

                    mskcdGrupoFuncional.Text = rst("cdGrupoFuncional").Value
                    txtdsGrupoFuncional.Text = rst("DsGrupoFuncional").Value

                Finally
                    .Close()
                End Try
            End With

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdGrupoFuncional.Enabled = False
            supVoltaCampo(txtdsGrupoFuncional)

            cmdUltimoGrupoFuncional.Enabled = True
            glfInIncluir = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_KeyPress(ByRef KeyAscii As Short)

        Try

            ' Character 27 is Escape, which closes the form.
            If KeyAscii = 27 Then
                supFechaForm()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            ' Form_Paint checks this flag so the first clear waits until the form is painted
            ' rather than running during load.
            glfPrimeiraVez = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the row for the typed code. A found row fills the description and enables Exclui, and
    ''' a missing code switches to insert mode. Either way it first locks the code field and sets
    ''' Grava from supPermiteGravacao.
    ''' </summary>
    Private Sub Leitura()

        Dim Retorno As Integer
        Dim rst As DAORecordset
        Dim strSQL As String

        glfInIncluir = 0

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
        mskcdGrupoFuncional.Enabled = False

        strSQL = String.Format("SELECT * FROM GrupoFuncional WHERE CdGrupoFuncional = {0}", Val(mskcdGrupoFuncional.Text))
        ' A Boolean stored in an Integer is -1 for True and 0 for False.
        Retorno = supCreateRecordset(strSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                     TipoRecordset.trsSnapshot, glbPlataforma, rst)

        ' (Not -1) = 0, so this branch runs only when the recordset was created. When creation
        ' fails, the screen is left with the code locked and Exclui unchanged.
        If (Not Retorno) = 0 Then
            With rst
                Try
                    If .EOF Then
                        ' The Exit Sub skips enabling Exclui, but the Finally still closes the
                        ' recordset.
                        glfInIncluir = True
                        Exit Sub
                    End If

                    txtdsGrupoFuncional.Text = rst("DsGrupoFuncional").Value

                Finally
                    .Close()
                End Try
            End With
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
        End If

    End Sub

    ''' <summary>
    ''' Empties both fields and disables Grava and Exclui. It also unlocks the code field, proposes
    ''' a new code through sequencia, and focuses the code field. glfInIncluir is left unchanged; it
    ''' is set again when Leitura runs on the code.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            mskcdGrupoFuncional.Clear()
            txtdsGrupoFuncional.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdGrupoFuncional.Enabled = True

            sequencia()
            supVoltaCampo(mskcdGrupoFuncional)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Reads the typed code when focus leaves the field. Leaving for any of the four navigation
    ''' buttons is ignored, so Leitura does not run before the button loads its own row.
    ''' </summary>
    Public Sub mskCdGrupoFuncional_Leave()

        Try

            If Me.Form.ActiveControl6 Is cmdPrimeiroGrupoFuncional Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoGrupoFuncional Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoGrupoFuncional Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdGrupoFuncionalAnterior Then Exit Sub

            If Not supValidaCampo(mskcdGrupoFuncional) Then Exit Sub

            ' A code of exactly "0" skips the required-field check and goes straight to Leitura.
            If Not mskcdGrupoFuncional.Text = "0" Then
                If Not supCampoPreenchido(mskcdGrupoFuncional) Then Exit Sub
            End If

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Writes into the code field whatever GeraProxSq returns for column CdGrupoFuncional of table
    ''' GrupoFuncional, with 9999 as its first argument.
    ''' </summary>
    Private Sub sequencia()

        mskcdGrupoFuncional.Text = GeraProxSq(9999, "GrupoFuncional", "CdGrupoFuncional")

    End Sub

    Public Sub txtdsGrupoFuncional_Leave()

        Try

            ' The result of supCampoPreenchido is not used here. The call is made only for its own
            ' checking of the field.
            If Not supValidaCampo(txtdsGrupoFuncional) Then Exit Sub

            supCampoPreenchido(txtdsGrupoFuncional)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The form handed to the base class is the one reached through Me.Form in every handler.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Every query reads the Text of this field through Val, and the navigation and Leitura code
    ''' toggle its Enabled state to separate browsing from entering a new code.
    ''' </summary>
    Public WithEvents mskcdGrupoFuncional As SUControls.ISUMask

    Public WithEvents txtdsGrupoFuncional As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents cmdGrupoFuncionalAnterior As SUControls.ISUCommandButton

    Public WithEvents cmdPrimeiroGrupoFuncional As SUControls.ISUCommandButton

    Public WithEvents cmdProximoGrupoFuncional As SUControls.ISUCommandButton

    Public WithEvents cmdUltimoGrupoFuncional As SUControls.ISUCommandButton
End Class

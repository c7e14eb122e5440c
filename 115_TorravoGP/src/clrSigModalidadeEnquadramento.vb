' Maintains rows of the SigfisModalidadeEnquadramento table, each holding a numeric code
' (cdModalidade) and a description (dsModalidade). Four navigation buttons and a lookup dialog put
' a code in the code field, then call Leitura to load the description, lock the code field and
' enable the Grava and Exclui buttons. Grava checks whether the code already exists to choose
' between INSERT and UPDATE. Exclui refuses to delete a code that a De-Para row still refers to.
' Form load and Limpa reset the controls and propose a free code through sequencia, and both Leave
' handlers skip their checks when focus is moving to a navigation button.
Imports System.Data.Odbc
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary

Public Class clrSigModalidadeEnquadramento
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' The four navigation buttons are compared by reference with Form.ActiveControl6 in every
    ''' handler below, so these fields must point to the same control instances the form exposes.
    ''' </summary>
    Public WithEvents cmdPessoaAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcdModalidade As SUControls.ISUMask
    Public WithEvents mskdsModalidade As SUControls.ISUMask
    Public WithEvents cmdPessoaPrimeira As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaProxima As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaUltima As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Steps back one code. The query returns only codes below the current one, largest first, so
    ''' the first row is already the previous record. Example: current 5 and codes 1, 3, 7 give rows
    ''' 3, 1; MovePrevious lands on BOF and MoveFirst returns to 3. An empty field gives Val = 0, so
    ''' only codes below zero qualify.
    ''' </summary>
    Public Sub cmdPessoaAnterior_Click()
        Dim rs As DAORecordset
        Try
            ' The handler does nothing unless this button currently holds focus.
            If Form.ActiveControl6 IsNot cmdPessoaAnterior Then Exit Sub

            If Not supCreateRecordset("SELECT * " &
                                  "FROM SigfisModalidadeEnquadramento " &
                                  "WHERE cdModalidade < " & Val(mskcdModalidade.Text) & " " &
                                  "ORDER BY cdModalidade DESC", 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                Exit Sub
            End If
            Try
                ' EOF means no smaller code exists, so the current record stays and focus goes to
                ' the description.
                If rs.EOF Then
                    supVoltaCampo(mskdsModalidade)
                    Exit Sub
                End If
                If mskcdModalidade.Text = "" Then
                    rs.MoveLast(0)
                Else
                    rs.MovePrevious()
                End If
                If rs.BOF Then rs.MoveFirst()

                '********ARMAZENA OS DADOS NOS CONTROLES*********
                mskcdModalidade.Text = rs.Item("cdModalidade").Value
            Finally
                ' The recordset is closed in Finally, so it is released on the early Exit Sub
                ' paths as well.
                rs.Close()
            End Try
            ' Leitura reads the code just placed in the field, so that assignment must come first.
            Call Leitura()
            mskcdModalidade.Enabled = False
            supVoltaCampo(mskdsModalidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the lowest code through TOP 1 in ascending order.
    ''' </summary>
    Public Sub cmdPessoaPrimeira_Click()
        Dim rs As DAORecordset
        Try
            If Form.ActiveControl6 IsNot cmdPessoaPrimeira Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * " &
                                  "FROM SigfisModalidadeEnquadramento " &
                                  "ORDER BY cdModalidade", 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                Exit Sub
            End If
            ' An empty table shows a message and leaves focus on the code field so a new code can
            ' be typed.
            If rs.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                supVoltaCampo(mskcdModalidade)
                Exit Sub
            End If

            '**********ARMAZENA OS DADOS NOS CONTROLES*********
            mskcdModalidade.Text = rs.Item("cdModalidade").Value
            rs.Close()
            Call Leitura()
            mskcdModalidade.Enabled = False
            supVoltaCampo(mskdsModalidade)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps forward one code. The query returns the current code and every higher code in
    ''' ascending order, so MoveNext skips the current row. Example: current 3 and codes 1, 3, 7
    ''' give rows 3, 7 and the result is 7. With current 7 only row 7 comes back, MoveNext reaches
    ''' EOF and MoveLast stays on 7. An empty field gives Val = 0, so MoveFirst picks the smallest
    ''' code.
    ''' </summary>
    Public Sub cmdPessoaProxima_Click()
        Dim rs As DAORecordset
        Try
            If Form.ActiveControl6 IsNot cmdPessoaProxima Then Exit Sub

            If Not supCreateRecordset("SELECT * " &
                                  "FROM SigfisModalidadeEnquadramento " &
                                  "WHERE cdModalidade >= " & Val(mskcdModalidade.Text) & " " &
                                  "ORDER BY cdModalidade", 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                Exit Sub
            End If
            Try
                If rs.EOF Then
                    supVoltaCampo(mskcdModalidade)
                    Exit Sub
                End If
                '********ARMAZENA OS DADOS NOS CONTROLES*********
                If mskcdModalidade.Text = "" Then
                    rs.MoveFirst()
                Else
                    rs.MoveNext()
                End If
                If rs.EOF Then rs.MoveLast(0)
                mskcdModalidade.Text = rs.Item("cdModalidade").Value
            Finally
                rs.Close()
            End Try

            Call Leitura()
            mskcdModalidade.Enabled = False
            supVoltaCampo(mskdsModalidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the highest code through TOP 1 in descending order.
    ''' </summary>
    Public Sub cmdPessoaUltima_Click()
        Dim rs As DAORecordset
        Try
            If Form.ActiveControl6 IsNot cmdPessoaUltima Then Exit Sub

            If Not supCreateRecordset("SELECT TOP 1 * " &
                                  "FROM SigfisModalidadeEnquadramento " &
                                  "ORDER BY cdModalidade DESC", 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                Exit Sub
            End If
            Try
                If rs.EOF Then
                    supSMsgBox("Tabela Vazia.", vbExclamation)
                    ' The code field is re-enabled here because an earlier navigation may have
                    ' disabled it.
                    mskcdModalidade.Enabled = True
                    supVoltaCampo(mskcdModalidade)
                    Exit Sub
                End If

                '********ARMAZENA OS DADOS NOS CONTROLES*********
                mskcdModalidade.Text = rs.Item("cdModalidade").Value
            Finally
                rs.Close()
            End Try
            Call Leitura()
            mskcdModalidade.Enabled = False
            supVoltaCampo(mskdsModalidade)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Shows the hourglass pointer while the form is set up, clears it, and proposes the next free
    ''' code in the code field.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call Limpa_Form()

            sequencia()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared glb* lookup parameters that supConsultaTabela reads: title, table, fields,
    ''' column headers with widths, the column to return and the query. The chosen value comes back
    ''' in glbItemSelect, and an empty glbItemSelect is taken as no selection.
    ''' </summary>
    Public Sub mskcdModalidade_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Modalidade de Enquadramento"
            glbNomeTabela = "SigfisModalidadeEnquadramento"
            glbCampo = "[cdModalidade] @[dsModalidade]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdModalidade"
            glbSQL = "SELECT * FROM SigfisModalidadeEnquadramento ORDER BY cdModalidade "
            glbTamanhoColunas = "10 50"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)
            If (glbItemSelect <> "") Then
                mskcdModalidade.Text = glbItemSelect
            Else
                ' On the no-selection path the pointer is reset here, because this Exit Sub skips
                ' the reset at the end.
                supVoltaCampo(mskcdModalidade)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskcdModalidade.Text = "" Then
                supVoltaCampo(mskcdModalidade)
            Else
                Call Leitura()
                supVoltaCampo(mskdsModalidade)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the code when focus leaves it. Moves to a navigation button are skipped so the
    ''' navigation handler can run even if the field is empty or invalid.
    ''' </summary>
    Public Sub mskcdModalidade_Leave()
        Try
            If Form.ActiveControl6 Is cmdPessoaPrimeira Then Exit Sub
            If Form.ActiveControl6 Is cmdPessoaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPessoaProxima Then Exit Sub
            If Form.ActiveControl6 Is cmdPessoaUltima Then Exit Sub

            ' A False result from supValidaCampo stops the handler before any required-field or
            ' database check.
            If Not supValidaCampo(mskcdModalidade) Then Exit Sub

            If mskcdModalidade.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdModalidade)
            Else
                '--- habilita os botões inicialmente
                sbbButtonBar.Buttons("Grava").Enabled = True
                Call Leitura()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the description for the code in the field. When no row matches, the description is
    ''' left untouched and the buttons keep their state. The code field is disabled in both cases,
    ''' so after a lookup the key can only change through Limpa or a navigation that re-enables it.
    ''' </summary>
    Private Sub Leitura()
        Dim rs As DAORecordset

        If Not supCreateRecordset("SELECT * " &
                              "FROM SigfisModalidadeEnquadramento " &
                              "WHERE cdModalidade = " & Val(mskcdModalidade.Text), 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
            Exit Sub
        End If
        Try
            If Not rs.EOF Then
                sbbButtonBar.Buttons("Grava").Enabled = True
                sbbButtonBar.Buttons("Exclui").Enabled = True

                '********ARMAZENA OS DADOS NOS CONTROLES*********
                mskdsModalidade.Text = rs.Item("dsModalidade").Value
            End If
        Finally
            rs.Close()
        End Try
        mskcdModalidade.Enabled = False
    End Sub

    ''' <summary>
    ''' Requires a non-empty description when focus leaves it, except when focus moves to a
    ''' navigation button.
    ''' </summary>
    Public Sub mskdsModalidade_Leave()
        Try
            If Form.ActiveControl6 Is cmdPessoaPrimeira Then Exit Sub
            If Form.ActiveControl6 Is cmdPessoaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPessoaProxima Then Exit Sub
            If Form.ActiveControl6 Is cmdPessoaUltima Then Exit Sub

            If Not supValidaCampo(mskdsModalidade) Then Exit Sub

            If mskdsModalidade.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskdsModalidade)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current code after four checks in order: a non-blank description, user
    ''' confirmation, menu authorization, and no referencing row in SigfisMotivoModalidadeDePara.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim strSQL As String

        If Trim(mskdsModalidade.Text) = "" Then
            supVoltaCampo(mskdsModalidade)
            Exit Sub
        End If

        If supConfirmaExclusao = False Then
            supVoltaCampo(mskdsModalidade)
            Exit Sub
        End If
        Dim rs As DAORecordset

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            ' The reference check compares the De-Para table's cdMotivo column with the current
            ' code.
            strSQL = "SELECT * " &
                     "FROM SigfisMotivoModalidadeDePara " &
                     "WHERE cdMotivo = " & Val(mskcdModalidade.Text)
            If Not supCreateRecordset(strSQL, 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                Exit Sub
            End If
            Try
                If Not rs.EOF Then
                    supSMsgBox("Existe um registro ""De-Para"" configurado para esta Modalidade de Enquadramento. Não será permitida a exclusão.", vbExclamation)
                    Exit Sub
                End If
            Finally
                rs.Close()
            End Try
            strSQL = "DELETE FROM SigfisModalidadeEnquadramento " &
                     "WHERE cdModalidade = " & Val(mskcdModalidade.Text)

            ' The DELETE runs inside a transaction. A failed execute rolls back and exits, and an
            ' exception rolls back and is rethrown. This method has no outer Catch, so the
            ' exception reaches the caller.
            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            ' After a successful delete the form is cleared through supLimpaForm rather than
            ' Limpa_Form, so sequencia is not called here.
            Call supLimpaForm(Form)
        End If
    End Sub

    ''' <summary>
    ''' Saves the record. Both fields are required, and the existence check runs before the
    ''' authorization check and before the transaction begins.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strSQL As String, boolNovo As Boolean
        Dim rs As DAORecordset
        Try
            If mskcdModalidade.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdModalidade)
                Exit Sub
            End If
            If mskdsModalidade.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskdsModalidade)
                Exit Sub
            End If

            strSQL = "SELECT * " &
                     "FROM SigfisModalidadeEnquadramento " &
                     "WHERE cdModalidade = " & Val(mskcdModalidade.Text)
            If Not supCreateRecordset(strSQL, 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
                Exit Sub
            End If
            Try
                ' No matching row means a new code, so boolNovo selects INSERT; otherwise UPDATE.
                boolNovo = rs.EOF
            Finally
                rs.Close()
            End Try
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                '-----------------Grava-----------------
                supBeginTrans()
                Try
                    If boolNovo = True Then ' é inclusão
                        ' The description is wrapped in double quotes after passing through
                        ' supDuplicaAspas, and the code goes in as the numeric Val of the field.
                        strSQL = "INSERT INTO SigfisModalidadeEnquadramento (" &
                                 "cdModalidade, " &
                                 "dsModalidade)" &
                                 "VALUES (" &
                                 Val(mskcdModalidade.Text) & ", " &
                                 """" & supDuplicaAspas(mskdsModalidade.Text) & """" & "" &
                                 ")"

                        If Not supCreateRecordset(strSQL, 0,
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                            Exit Sub
                        End If
                    Else ' é alteração
                        ' The UPDATE also writes cdModalidade back with the same value it filters
                        ' on, so only dsModalidade actually changes.
                        strSQL = "UPDATE SigfisModalidadeEnquadramento " &
                                 "SET " & _
                                 "cdModalidade = " & Val(mskcdModalidade.Text) & ", " &
                                 "dsModalidade = " & """" & supDuplicaAspas(mskdsModalidade.Text) & """" & "" &
                                 " WHERE " &
                                 "cdModalidade = " & Val(mskcdModalidade.Text)
                        If Not supCreateRecordset(strSQL, 0,
                                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.execute, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                    supCommitTrans()
                Catch ex As Exception
                    ' An exception rolls back and is rethrown to the outer Catch, which passes it
                    ' to supTrataErro.
                    supRollback()
                    Throw
                End Try
                Call supLimpaForm(Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-------------------------------------------------------------
    '- limpa todos os campos da tela.
    '-------------------------------------------------------------
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_Form()
            sequencia()
            mskcdModalidade.Enabled = True
            supVoltaCampo(mskcdModalidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen to the new-record state: empty fields, Grava and Exclui disabled, and the
    ''' code field editable.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdModalidade.Clear()
            mskdsModalidade.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdModalidade.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the smallest unused code. The first SELECT yields 1 when code 1 is missing and the
    ''' table has rows; UNION removes the duplicate rows it produces. The second yields the smallest
    ''' existing code whose successor is absent, plus one. Example: codes 1, 2, 4 give only 3; codes
    ''' 2, 3 give 1 and 4, and ascending order puts 1 first. For an empty table MIN returns NULL,
    ''' which falls back to "1" below.
    ''' </summary>
    Private Sub sequencia()
        Dim rs As DAORecordset
        If Not supCreateRecordset("SELECT 1 AS UltimoCod
            FROM SigfisModalidadeEnquadramento
            WHERE NOT EXISTS (
            		SELECT 1
            		FROM SigfisModalidadeEnquadramento
            		WHERE cdModalidade = 1)
            UNION
            SELECT MIN(cdModalidade) + 1 AS UltimoCod
            FROM SigfisModalidadeEnquadramento TP1
            WHERE NOT EXISTS (
            		SELECT 1
            		FROM SigfisModalidadeEnquadramento TP2
            		WHERE (TP1.cdModalidade + 1) = TP2.cdModalidade)
            ORDER BY UltimoCod ASC", 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, rs) Then
            Exit Sub
        End If
        Try
            ' Only the first row is read, which the ASC ordering makes the lowest candidate.
            If Not IsNull(rs.Item("UltimoCod").Value) Then
                mskcdModalidade.Text = rs.Item("UltimoCod").Value
            Else
                mskcdModalidade.Text = "1"
            End If
        Finally
            rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The form is passed to SUControlador, which makes it available as Form in the handlers above.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class

' Maintains single grau-de-parentesco records, each a short numeric code with a description,
' through a code field, a description field and a button bar. Leaving the code field reads the
' record and locks the code. Grava then inserts or updates, depending on whether the code already
' exists. Exclui deletes the record only when no De/Para mapping row refers to that code. Both
' writes run inside a transaction and clear the form afterwards, while Limpa resets the fields,
' disables Grava and Exclui and unlocks the code. The lookup button passes its parameters to
' supConsultaTabela through shared glb globals.
Imports SULibrary
Imports VBLibrary

Public Class clrGrauParentesco
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Code field. LeituraTCE disables it once a code has been read, and only sbbButtonBar_Limpa
    ''' enables it again, so a loaded record's code cannot be changed in place.
    ''' </summary>
    Public WithEvents mskCdGrauParentesco As SUControls.ISUMask
    Public WithEvents mskNmGrauParentesco As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns False, after warning the user, when the code appears in the De/Para mapping table.
    ''' The recordset opened here is closed in Finally on every exit path.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parcdGrauParentesco As Short) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : funPodeExcluir
        ' Purpose   : Verifica se pode excluir Cadastro
        '---------------------------------------------------------------------------------------

        Dim locRecGrauParentesco As DAORecordset

        Try

            funPodeExcluir = True

            '-------------------------------------------------------------------------
            ' Verifica se o Código do Grau de Parentesco já está relacionado no De/Para
            '-------------------------------------------------------------------------
            If Not supCreateRecordset(String.Format("SELECT TOP 1 cdGrauParentesco" & vbNewLine &
                                "                    FROM SOLLERIO_GrauParentesco_GP" & vbNewLine &
                                "                    WHERE cdGrauParentesco = {0}", parcdGrauParentesco), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecOpenForwardOnly, SULibrary.glbPlataforma, locRecGrauParentesco) Then Exit Function

            ' Deletion is allowed only when the query returned no rows, so a single mapping row
            ' referring to the code blocks it.
            funPodeExcluir = (locRecGrauParentesco.RecordCount = 0)

            If Not funPodeExcluir Then
                supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", vbExclamation)
                Exit Function
            End If

        Finally
            'Fecha os objetos utilizados.
            If locRecGrauParentesco IsNot Nothing Then
                locRecGrauParentesco.Close()
            End If
        End Try

    End Function

    Public Sub mskCdGrauParentesco_ButtonClick()
        '---------------------------------------------------------------------------------------
        ' Procedure : mskCdGrauParentesco_ButtonClick
        ' Purpose   : Efetua a chamada da tela de Consulta para retorno dos dados
        '---------------------------------------------------------------------------------------

        Try

            VB6Methods.DoEvents6()

            ' The lookup reads its connection from globals. On SQL Server it gets the company
            ' database name with an empty connect string; on other platforms it gets the ODBC
            ' connect string with an empty database name.
            If glbPlataforma = enuPlataforma.SQLServer Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            ' supConsultaTabela takes its title, table, fields, column headers, return columns and
            ' query from these globals, so all of them must be set before the call.
            glbTituloConsulta = "Grau de Parentesco"
            glbNomeTabela = "SOLLERIO_GrauParentesco"
            glbCampo = "[cdGrauParentesco][dsGrauParentesco]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrauParentesco dsGrauParentesco"
            glbSQL = "SELECT * FROM SOLLERIO_GrauParentesco ORDER BY dsGrauParentesco"
            supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means the user picked a row. The two supRetiraRetorno
            ' results are assigned in the order the columns appear in glbRetorno, code first and
            ' then description. The selection is then reset so a later lookup does not reuse it.
            If glbItemSelect <> "" Then
                mskCdGrauParentesco.Text = supRetiraRetorno()
                mskNmGrauParentesco.Text = supRetiraRetorno()
                glbItemSelect = ""
            End If

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether a row with this code already exists in the grau-de-parentesco table. If the
    ''' query cannot be created it returns False, which makes Grava choose an INSERT.
    ''' </summary>
    Private Function funExisteCodigo(ByVal parcdGrauParentesco As Short) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : funExisteCodigo
        ' Purpose   : Verifica se o Código já Existe
        '---------------------------------------------------------------------------------------

        Dim locRecGrauParentesco As DAORecordset

        Try

            If Not supCreateRecordset(String.Format("SELECT TOP 1 cdGrauParentesco" & vbNewLine &
                                "                    FROM SOLLERIO_GrauParentesco" & vbNewLine &
                                "                    WHERE cdGrauParentesco = {0}", parcdGrauParentesco), 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecOpenForwardOnly, SULibrary.glbPlataforma, locRecGrauParentesco) Then Return False

            Return (Not locRecGrauParentesco.EOF)

        Finally
            'Fecha os objetos utilizados.
            If locRecGrauParentesco IsNot Nothing Then
                locRecGrauParentesco.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Validation and the filled-in check must both pass before LeituraTCE loads the record for the
    ''' typed code.
    ''' </summary>
    Public Sub mskCdGrauParentesco_Leave()
        '---------------------------------------------------------------------------------------
        ' Procedure : mskCdGrauParentesco_Leave
        ' Purpose   : Evento de saída do controle
        '---------------------------------------------------------------------------------------

        Try

            If Not supValidaCampo(mskCdGrauParentesco) Then Exit Sub

            If Not supCampoPreenchido(mskCdGrauParentesco) Then Exit Sub

            LeituraTCE()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskNmGrauParentesco_Leave()
        '---------------------------------------------------------------------------------------
        ' Procedure : mskNmGrauParentesco_Leave
        ' Purpose   : Evento de saída do controle
        '---------------------------------------------------------------------------------------

        Try

            ' Only validates the description; nothing is read or written here.
            If Not supValidaCampo(mskNmGrauParentesco) Then Exit Sub

            If Not supCampoPreenchido(mskNmGrauParentesco) Then Exit Sub

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The order matters: the code must be filled, the user must confirm (declining clears the
    ''' form), the code must be free of De/Para mappings, and the user must be authorised before the
    ''' DELETE runs.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        '---------------------------------------------------------------------------------------
        ' Procedure : sbbButtonBar_Exclui
        ' Purpose   : Evento de botão Exclui.
        '---------------------------------------------------------------------------------------

        Try

            ' Verifica se o usuário quer realmente excluir o registro 
            If Not supCampoPreenchido(mskCdGrauParentesco) Then Exit Sub

            If Not supConfirmaExclusao() Then
                supLimpaForm(Form)
                Exit Sub
            End If

            ' Pode excluir
            If Not funPodeExcluir(mskCdGrauParentesco.Text) Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Pode excluir
            Try
                ' A failed statement rolls back and leaves the form as it is. An exception rolls
                ' back and is rethrown to the outer Catch, so the form is cleared only after a
                ' commit.
                supBeginTrans()

                If Not supCreateRecordset(String.Format("DELETE FROM SOLLERIO_GrauParentesco" & vbNewLine &
                                      "                        WHERE cdGrauParentesco = {0}", CShort(mskCdGrauParentesco.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecuteSQL, SULibrary.glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Form)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Both fields must be filled and Grava authorised before the transaction starts. The existence
    ''' check runs inside the transaction to pick an INSERT for a new code or an UPDATE for an
    ''' existing one.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        '---------------------------------------------------------------------------------------
        ' Procedure : sbbButtonBar_Grava
        ' Purpose   : Evento de botão Grava
        '---------------------------------------------------------------------------------------

        Try

            ' Verificar se os dados obrigatórios foram preenchidos antes de gravar
            If Not supCampoPreenchido(mskCdGrauParentesco) Then Exit Sub
            If Not supCampoPreenchido(mskNmGrauParentesco) Then Exit Sub

            ' Chamada de função para verificar autorização para realizar a operação
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim locSQLString As String

            Try
                supBeginTrans()

                ' Monta String para Inserção ou Atualização
                If Not funExisteCodigo(mskCdGrauParentesco.Text) Then
                    ' The description passes through supDuplicaAspas before being placed between
                    ' double quotes in the SQL. For example, code 3 with description Filho gives
                    ' VALUES (3, "Filho").
                    locSQLString = String.Format("INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco)" & vbNewLine &
                                        "                            VALUES ({0}, ""{1}"")", CShort(mskCdGrauParentesco.Text), supDuplicaAspas(mskNmGrauParentesco.Text))
                Else
                    locSQLString = String.Format("UPDATE SOLLERIO_GrauParentesco SET dsGrauParentesco = ""{0}""" & vbNewLine &
                                        "                            WHERE cdGrauParentesco = {1}", supDuplicaAspas(mskNmGrauParentesco.Text), CShort(mskCdGrauParentesco.Text))
                End If

                ' Cria um Recordset para executar a String (Inserção ou Atualização)
                If Not supCreateRecordset(locSQLString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecuteSQL, SULibrary.glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()
            Catch ex As System.Exception
                supRollback()
                Throw
            End Try

            ' Limpa a tela após o Botão Grava
            supLimpaForm(Form)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()
        '---------------------------------------------------------------------------------------
        ' Procedure : sbbButtonBar_Limpa
        ' Purpose   : Botão Limpa
        '---------------------------------------------------------------------------------------

        Try

            ' Clears both fields and disables Grava and Exclui, then unlocks the code field that
            ' LeituraTCE locked and hands it to supVoltaCampo.
            Inicializacao_de_Campos()
            mskCdGrauParentesco.Enabled = True
            supVoltaCampo(mskCdGrauParentesco)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()
        '---------------------------------------------------------------------------------------
        ' Procedure : Form_Load
        ' Purpose   : Evento Form_Load: Inicializando o Formulário
        '---------------------------------------------------------------------------------------

        Try

            ' Applies the standard form properties before LimpaFormNovo prepares the empty form.
            ajustaPropriedadesPadrao(Form)

            LimpaFormNovo(Form)

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Leaves both Grava and Exclui disabled, so nothing can be saved or deleted until LeituraTCE
    ''' enables them again.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        '---------------------------------------------------------------------------------------
        ' Procedure : Inicializacao_de_Campos
        ' Purpose   : Limpeza dos campos do formulário
        '---------------------------------------------------------------------------------------

        VB6Methods.DoEvents6()

        mskCdGrauParentesco.Clear()
        mskNmGrauParentesco.Clear()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub

    ''' <summary>
    ''' Loads the record for the typed code. Grava is enabled (subject to supPermiteGravacao) and
    ''' the code is locked before the query, so an unknown code still leads to a save as a new
    ''' record. Exclui is enabled only when a row is found.
    ''' </summary>
    Private Sub LeituraTCE()
        '---------------------------------------------------------------------------------------
        ' Procedure : LeituraTCE
        '---------------------------------------------------------------------------------------

        Dim locRecordset As DAORecordset

        Dim locSQLString As String

        Try

            ' Val returns 0 for text such as "abc" or "0", so those values exit here with the code
            ' field still editable and the buttons unchanged.
            If Val(mskCdGrauParentesco.Text) <= 0 Then Exit Sub

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            mskCdGrauParentesco.Enabled = False

            locSQLString = String.Format("SELECT *" & vbNewLine &
                            "                        FROM SOLLERIO_GrauParentesco" & vbNewLine &
                            "                        WHERE cdGrauParentesco = {0}", If(mskCdGrauParentesco.Text = "", 0, Val(mskCdGrauParentesco.Text)))

            If Not supCreateRecordset(locSQLString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRecOpenForwardOnly, SULibrary.glbPlataforma, locRecordset) Then Exit Sub

            If locRecordset.EOF Then Exit Sub

            ' The description column of the found row fills the description field.
            mskNmGrauParentesco.Text = CStr(locRecordset!dsGrauParentesco.Value)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        Finally
            ' Fecha os objetos utilizados
            If locRecordset IsNot Nothing Then
                locRecordset.Close()
            End If
        End Try

    End Sub

End Class

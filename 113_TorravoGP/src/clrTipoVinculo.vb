' Drives a form that edits employment link type records keyed by a short numeric code. Leaving the
' code field calls LeituraTCE, which locks the code, enables Grava by permission and loads the
' matching row into the description and the two combos. Grava then inserts or updates depending on
' funExisteCodigo. Exclui deletes only after confirmation, a reference check in funPodeExcluir and
' an authorization check. Both write paths run one SQL statement inside supBeginTrans and
' supCommitTrans, roll back on failure and clear the form afterwards, and the combo item order
' matters because cdSituacaoFuncional is stored as a list position.
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Controller for the employment link type screen. It looks up, saves and deletes rows of
''' SOLLERIO_TipoVinculo by cdTipoVinculo.
''' </summary>
Public Class clrTipoVinculo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The selected text itself is written to dsVencimentoBaseObrigatorio and matched back by
    ''' Procura_listindex when a row is read.
    ''' </summary>
    Public WithEvents cboBaseVencimento As SUControls.ISUComboBox
    ''' <summary>
    ''' Grava stores the position of the selected item, not its text, so the items must keep their
    ''' order: blank at 0, Ativo at 1, Inativo at 2, Pensionista Especial at 3, Pensionista
    ''' Previdenciário at 4.
    ''' </summary>
    Public WithEvents cboSituacaoFuncional As SUControls.ISUComboBox
    Public WithEvents mskcdTipoVinculo As SUControls.ISUMask
    Public WithEvents mskdsTipoVinculo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Warns and returns False when at least one row of TipoVinculoGP uses this code; TOP 1 is
    ''' enough because only existence matters. If the query cannot be created it returns True and
    ''' the delete goes on.
    ''' </summary>
    Private Function funPodeExcluir(parcdTipoVinculo As Short) As Boolean

        Dim rst1 As DAORecordset = Nothing
        If Not supCreateRecordset("SELECT TOP 1 * FROM SOLLERIO_TipoVinculoGP WHERE cdTipoVinculo = " &
                                  parcdTipoVinculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.TipoRecordset_Snapshot, glbPlataforma, rst1) Then
            funPodeExcluir = True
        Else
            Try
                With rst1
                    If .RecordCount > 0 Then
                        supSMsgBox("Não será possível excluir o registro em questão, pois " &
                                   "o mesmo está relacionado ao De-Para de Tipo de Vínculo.", vbExclamation)
                        funPodeExcluir = False
                        Exit Function
                    End If

                    funPodeExcluir = True
                End With
            Finally
                ' Close runs on both paths, including the early exit after the warning.
                rst1.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' When the combo is left empty, the list is rebuilt with only Não and Sim, without the blank
    ''' first item.
    ''' </summary>
    Public Sub cboBaseVencimento_Leave()

        Try
            If Not supValidaCampo(cboBaseVencimento) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboBaseVencimento) Then
                cboBaseVencimento.Clear()
                cboBaseVencimento.AddItem("Não", -1)
                cboBaseVencimento.AddItem("Sim", -1)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboSituacaoFuncional_Leave()

        Try
            If Not supValidaCampo(cboSituacaoFuncional) Then
                Exit Sub
            End If

            ' The rebuilt list keeps the blank entry first so positions still line up with stored
            ' cdSituacaoFuncional values.
            If Not supCampoPreenchido(cboSituacaoFuncional) Then
                cboSituacaoFuncional.Clear()
                cboSituacaoFuncional.AddItem("", -1)
                cboSituacaoFuncional.AddItem("Ativo", -1)
                cboSituacaoFuncional.AddItem("Inativo", -1)
                cboSituacaoFuncional.AddItem("Pensionista Especial", -1)
                cboSituacaoFuncional.AddItem("Pensionista Previdenciário", -1)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup screen by filling the global settings that supConsultaTabela2 reads;
    ''' glbPlataforma 1 uses the DAO database name, any other value uses the ODBC connect string.
    ''' </summary>
    Public Sub mskcdTipoVinculo_ButtonClick()

        Try
            VB6Methods.DoEvents6()

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Tipo de Vínculo"
            glbNomeTabela = "SOLLERIO_TipoVinculo"
            ' The field list, glbNomeColunas and glbTamanhoColunas line up column by column: code
            ' width 06, description 65, base-due flag 30.
            glbCampo = "[cdTipoVinculo] @[dsTipoVinculo] [dsVencimentoBaseObrigatorio]"
            glbNomeColunas = "[Código] [Descrição] [Vencimento Base Obrigatório]"
            glbTamanhoColunas = "06 65 30 "
            ' Names the two values handed back, in the order supRetiraRetorno returns them below:
            ' code first, then description.
            glbRetorno = "cdTipoVinculo dsTipoVinculo"
            glbSQL = ""

            'Criação da tela de consulta
            supConsultaTabela2("", glbSQL, 10000, Nothing)

            'Senao tiver nada selecionado, retorna para o ultimo campo
            If glbItemSelect <> "" Then
                ' supRetiraRetorno is read twice in sequence; swapping these two lines would put
                ' the description into the code field.
                mskcdTipoVinculo.Text = supRetiraRetorno()
                mskdsTipoVinculo.Text = supRetiraRetorno()
                glbItemSelect = ""
                ' The TAB moves focus off the code field so its Leave handler runs and loads the
                ' rest of the row.
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' True when a row with this code exists; Grava uses the result to choose between INSERT and
    ''' UPDATE.
    ''' </summary>
    Private Function funExisteCodigo(parcdTipoVinculo As Short) As Boolean
        Dim rstTMP As DAORecordset = Nothing
        Dim strSQL As String

        strSQL = "SELECT TOP 1 cdTipoVinculo FROM SOLLERIO_TipoVinculo" &
                 " WHERE cdTipoVinculo = " & parcdTipoVinculo

        Try
            With rstTMP
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.TipoRecordset_Snapshot, glbPlataforma,
                                          rstTMP) Then
                    funExisteCodigo = False
                Else
                    funExisteCodigo = Not rstTMP.EOF
                End If
            End With
        Finally
            rstTMP.Close()
        End Try

    End Function

    Public Sub mskcdTipoVinculo_Leave()

        Try
            ' Code "0" goes straight to LeituraTCE, skipping the mask and filled-in checks; any
            ' other code must pass both before the row is read.
            If mskcdTipoVinculo.Text = "0" Then
                LeituraTCE()
                Exit Sub
            End If

            'Verifica se o campo foi preenchido corretamente com a máscara
            If Not supValidaCampo(mskcdTipoVinculo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdTipoVinculo) Then
                Exit Sub
            End If

            LeituraTCE()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only the mask and filled-in checks; nothing is loaded or changed here.
    ''' </summary>
    Public Sub mskdsTipoVinculo_Leave()
        Try
            If Not supValidaCampo(mskdsTipoVinculo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdsTipoVinculo) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps run in this order: filled-in check (skipped for code "0"), user confirmation,
    ''' reference check, permission, then the delete. Declining the confirmation clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim strSQL As String

        Try
            If mskcdTipoVinculo.Text <> "0" Then
                If Not supCampoPreenchido(mskcdTipoVinculo) Then 'verifica se o campo foi preenchido
                    Exit Sub
                End If
            End If

            If Not supConfirmaExclusao() Then
                supLimpaForm(Me.Form)
                Exit Sub
            End If

            ' The field text is converted to the Short parameter, so "12" is checked as 12.
            If Not funPodeExcluir(mskcdTipoVinculo.Text) Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            strSQL = "DELETE FROM SOLLERIO_TipoVinculo WHERE" &
                     " cdTipoVinculo = " & CShort(mskcdTipoVinculo.Text)

            ' If the execute reports failure the transaction is rolled back and the form keeps its
            ' contents; an exception rolls back and is rethrown to the outer handler.
            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordset_Execute,
                                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    supCommitTrans()
                End If
            Catch exTransacao As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks code, description and both combos before the permission check, then writes inside one
    ''' transaction and clears the form on success.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim strSQL As String

        Try
            If mskcdTipoVinculo.Text <> "0" Then
                If Not supCampoPreenchido(mskcdTipoVinculo) Then 'verifica se o campo foi preenchido
                    Exit Sub
                End If
            End If

            If Not supCampoPreenchido(mskdsTipoVinculo) Then 'verifica se o campo foi preenchido
                Exit Sub
            End If

            ' An empty combo gets its list refilled and the save stops, so the user must pick a
            ' value and press Grava again.
            If Not supCampoPreenchido(cboBaseVencimento) Then
                cboBaseVencimento.Clear()
                cboBaseVencimento.AddItem("Não", -1)
                cboBaseVencimento.AddItem("Sim", -1)
                Exit Sub
            End If

            If Not supCampoPreenchido(cboSituacaoFuncional) Then
                cboSituacaoFuncional.Clear()
                cboSituacaoFuncional.AddItem("", -1)
                cboSituacaoFuncional.AddItem("Ativo", -1)
                cboSituacaoFuncional.AddItem("Inativo", -1)
                cboSituacaoFuncional.AddItem("Pensionista Especial", -1)
                cboSituacaoFuncional.AddItem("Pensionista Previdenciário", -1)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            supBeginTrans()
            Try
                ' The existence check runs after the transaction has begun, right before the
                ' statement is built.
                If Not funExisteCodigo(mskcdTipoVinculo.Text) Then

                    strSQL = "INSERT INTO SOLLERIO_TipoVinculo (cdTipoVinculo,dsTipoVinculo,dsVencimentoBaseObrigatorio, cdSituacaoFuncional) VALUES ("
                    strSQL = strSQL & CShort(mskcdTipoVinculo.Text) & ", "
                    ' The description goes in double quotes after supDuplicaAspas, while the
                    ' base-due text goes in single quotes with apostrophes doubled, so choosing
                    ' Sim adds 'Sim'.
                    strSQL = strSQL & Chr(34) & supDuplicaAspas(mskdsTipoVinculo.Text) & Chr(34) & ","
                    strSQL = strSQL & "'" & Replace(cboBaseVencimento.Text, "'", "''") & "', "
                    ' The position is stored, not the text: choosing Inativo stores 2 and the
                    ' blank item stores 0.
                    strSQL = strSQL & cboSituacaoFuncional.ListIndex & ")"

                Else

                    strSQL = "UPDATE SOLLERIO_TipoVinculo SET "
                    strSQL = strSQL & "dsTipoVinculo = " & Chr(34) & supDuplicaAspas(mskdsTipoVinculo.Text) & Chr(34) & ","
                    strSQL = strSQL & "dsVencimentoBaseObrigatorio = '" & Replace(cboBaseVencimento.Text, "'", "''") & "', "
                    strSQL = strSQL & "cdSituacaoFuncional = " & cboSituacaoFuncional.ListIndex
                    strSQL = strSQL & " WHERE cdTipoVinculo = " & CShort(mskcdTipoVinculo.Text)

                End If

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordset_Execute,
                                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    supCommitTrans()
                End If
            Catch exTransacao As Exception
                supRollback()
                Throw
            End Try

            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables the code field that LeituraTCE locked and refills both combos with a blank first
    ''' item; base-due starts with nothing selected (-1), while the situation combo starts on the
    ''' blank item at 0.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Inicializacao_de_Campos()
            mskcdTipoVinculo.Enabled = True

            cboBaseVencimento.Clear()
            cboBaseVencimento.AddItem("", -1)
            cboBaseVencimento.AddItem("Não", -1)
            cboBaseVencimento.AddItem("Sim", -1)
            cboBaseVencimento.ListIndex = -1

            cboSituacaoFuncional.Clear()
            cboSituacaoFuncional.AddItem("", -1)
            cboSituacaoFuncional.AddItem("Ativo", -1)
            cboSituacaoFuncional.AddItem("Inativo", -1)
            cboSituacaoFuncional.AddItem("Pensionista Especial", -1)
            cboSituacaoFuncional.AddItem("Pensionista Previdenciário", -1)

            cboSituacaoFuncional.ListIndex = 0

            supVoltaCampo(mskcdTipoVinculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same combo lists as Limpa; Exclui stays disabled until LeituraTCE finds a stored
    ''' row.
    ''' </summary>
    Public Sub Form_Load()
        Try
            'Inicializa as propriedades padrões do formulário
            modGPLIB.ajustaPropriedadesPadrao(Me.Form)

            modGPLIB.LimpaFormNovo(Me.Form)
            cboBaseVencimento.Clear()
            cboBaseVencimento.AddItem("", -1)
            cboBaseVencimento.AddItem("Não", -1)
            cboBaseVencimento.AddItem("Sim", -1)
            cboBaseVencimento.ListIndex = -1

            cboSituacaoFuncional.Clear()
            cboSituacaoFuncional.AddItem("", -1)
            cboSituacaoFuncional.AddItem("Ativo", -1)
            cboSituacaoFuncional.AddItem("Inativo", -1)
            cboSituacaoFuncional.AddItem("Pensionista Especial", -1)
            cboSituacaoFuncional.AddItem("Pensionista Previdenciário", -1)

            cboSituacaoFuncional.ListIndex = 0
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the code and description and disables both buttons; the combos are left to the
    ''' caller.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        VB6Methods.DoEvents6()
        mskcdTipoVinculo.Clear()
        mskdsTipoVinculo.Clear()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub

    ''' <summary>
    ''' Grava is enabled and the code locked before the read, so a code with no stored row still
    ''' becomes a new record on save. Empty text reads code 0 through IIf, and Val("12") reads 12.
    ''' With no row, the other fields keep what they held.
    ''' </summary>
    Private Sub LeituraTCE()
        'Desbloqueia o acesso ao botão de Gravação
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        'Impede que seja modificado o conteúdo
        mskcdTipoVinculo.Enabled = False

        Dim rst As DAORecordset = Nothing

        If Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoVinculo" &
                                  " where cdTipoVinculo = " & IIf(mskcdTipoVinculo.Text = "", 0, Val(mskcdTipoVinculo.Text)),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.TipoRecordset_Snapshot, glbPlataforma, rst) Then
            Exit Sub
        End If

        Try
            With rst
                If .EOF Then
                    Exit Sub
                End If
                mskdsTipoVinculo.Text = rst("dsTipoVinculo").Value
                ' Text not found in the list gives -1, which leaves the combo with nothing
                ' selected.
                cboBaseVencimento.ListIndex = Procura_listindex(cboBaseVencimento, rst("dsVencimentoBaseObrigatorio").Value)
                ' The stored number is used directly as the position, so 3 selects Pensionista
                ' Especial.
                cboSituacaoFuncional.ListIndex = rst("cdSituacaoFuncional").Value
                ' Exclui is enabled only after a row is found, and then only if the permission
                ' check allows it.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End With
        Finally
            rst.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Linear search for the first item whose text is exactly equal, returning -1 when none
    ''' matches; with items blank, Não, Sim, searching for "Sim" returns 2.
    ''' </summary>
    Public Function Procura_listindex(PCombo As Object, Ptexto As String) As Short
        Dim i As Short

        For i = 0 To PCombo.ListCount - 1
            If PCombo.List(i) = Ptexto Then
                Procura_listindex = i
                Exit Function
            End If
        Next

        Procura_listindex = -1

    End Function

End Class

' Maintains the SIOPE_REGISTRO_CONTRATO row for one employee contract, identified by
' glbCdMatricula and glbSqContrato. The row holds a local de exercício, a categoria profissional,
' a segmentação and a situação, and a set of qualificação profissional rows keyed by the row's id.
' Form_Load builds a clsSelecionarFuncionario over the name, matrícula and contract fields. When
' that selector raises AposSelecaoCompleta, the handler fills the read-only labels, rebuilds the
' qualification check lists and calls LeCadastro, which loads any saved row and locks the
' selection fields. Grava and Exclui then write inside one transaction. Besides the glb* globals,
' the handlers share glfID, glfTemQualificacaoMatricula and glfAlterou.
Option Explicit On

Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

''' <summary>
''' Only SelecaoFuncionario_AposSelecaoCompleta is bound with a Handles clause. Every other handler
''' here is a public Sub named control_event with no Handles clause.
''' </summary>
Public Class clrSIOPEManutencaoCadastral
    Inherits SUControlador

    '******************************************************
    'VARIAVEIS GLOBAIS PARA O FORM 
    '******************************************************
    Dim glfPrimeiraVez As Short
    ''' <summary>
    ''' Copy of glbCdMatricula taken each time an employee selection completes.
    ''' </summary>
    Dim glfcdMatricula As String = ""
    ''' <summary>
    ''' Id of the loaded SIOPE_REGISTRO_CONTRATO row, kept as a string. LeCadastro sets it, Grava
    ''' looks it up after an insert when it is still zero, and Limpa resets it to 0. Every
    ''' SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL row written or read is keyed by this
    ''' value.
    ''' </summary>
    Dim glfID As String = ""
    ''' <summary>
    ''' Set True by CarrregaQualificacaoCadastral when the contract row already has stored
    ''' qualification rows. With it set, Grava rewrites those rows even when nothing is checked, so
    ''' clearing every box deletes them all.
    ''' </summary>
    Dim glfTemQualificacaoMatricula As Boolean = False
    ''' <summary>
    ''' Set by the Change handlers and cleared by Form_Load and LeCadastro. Form_QueryUnload reads
    ''' it to decide whether Grava and Exclui stay enabled.
    ''' </summary>
    Dim glfAlterou As Boolean

    ''' <summary>
    ''' Not bound to any event. LeituraQualificacaoProfissional fills it with the Art61 items
    ''' followed by the Art1 items, in the same order and with the same ItemData as the two visible
    ''' lists. CamposPreenchidos and TemItensQualificacaoPorMatricula compare against it.
    ''' </summary>
    Public SuCheckListaQualificacaoCargo As New SUCheckedListBox
    ''' <summary>
    ''' Declared WithEvents so that SelecaoFuncionario_AposSelecaoCompleta can handle its
    ''' AposSelecaoCompleta event.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' The "Grava" and "Exclui" buttons are looked up by key throughout. LimpaCampo disables both,
    ''' and LeCadastro re-enables them according to the permission checks.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskClassificaoProfissional As SUControls.ISUMask
    Public WithEvents mskLocalExercicio As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents cboSituacao As SUControls.ISUComboBox
    Public WithEvents cboSegmentacao As SUControls.ISUComboBox
    Public WithEvents lblFilial As SUControls.ISULabel
    Public WithEvents lblLota As SUControls.ISULabel
    Public WithEvents lblDtAdmissao As SUControls.ISULabel
    Public WithEvents lblDtRescisao As SUControls.ISULabel
    Public WithEvents lblDsCargo As SUControls.ISULabel
    Public WithEvents lblConformeCargo As SUControls.ISULabel
    Public WithEvents lblConformeLocal As SUControls.ISULabel
    Public WithEvents lblSituacaocfeCargo As SUControls.ISULabel
    Public WithEvents lblRescisao As SUControls.ISULabel
    Public WithEvents SuFrameQualificacaoProfissional As SUControls.SUFrame
    Public WithEvents SuButomOKQualProf As SUControls.SUCommandButton
    ''' <summary>
    ''' Holds the qualification types whose ARTIGO is "61". Each item's ItemData is the type ID that
    ''' Grava inserts when the item is checked.
    ''' </summary>
    Public WithEvents SuCheckListaQualificacaoProfissionalArt61 As SUControls.SUCheckedListBox
    ''' <summary>
    ''' Holds the qualification types whose ARTIGO is "1", with ItemData set the same way as the
    ''' Art61 list.
    ''' </summary>
    Public WithEvents SuCheckListaQualificacaoProfissionalArt1 As SUControls.SUCheckedListBox
    Public WithEvents SuFechaListaQualifCadastral As SUControls.SUCommandButton

    ''' <summary>
    ''' Only passes the form to SUControlador. The controls, the selector and the check lists are
    ''' prepared in Form_Load and the handlers that follow it.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    '*********************************************************************
    'Procedimentos gerados para tratar os Eventos do Form
    '*********************************************************************
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            ' Cancel is never set, so the unload always proceeds. When nothing was changed, the
            ' save and delete buttons are only disabled first.
            If glfAlterou = False Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '*********************************************************************
    'Procedimentos gerados para tratar os Eventos dos Controles
    '*********************************************************************
    Public Sub mskClassificaoProfissional_Change()
        Try
            ' Any edit to the classification marks the form as changed for Form_QueryUnload.
            glfAlterou = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskClassificaoProfissional_ButtonClick()
        Try

            ' Fills the globals that supConsultaTabela reads to build its lookup grid: connection,
            ' title, column names, widths and the column whose value comes back in glbItemSelect.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Categoria Profissional"
            glbNomeTabela = "Categoria Profissional"
            glbCampo = "[codigo] [DS_CATEGORIA_PROFISSIONAL] [tipo] [DS_TIPO_CATEGORIA]"
            glbNomeColunas = "[Categoria] [Descricao] [Tipo] [Descrição]"
            glbTamanhoColunas = "9 100 5 30"
            glbRetorno = "codigo"
            ' SCP.ID is aliased as codigo so that it matches glbRetorno. The join also returns
            ' each category's tipo and its description for display.
            glbSQL = "SELECT SCP.ID AS codigo , SCP.DS_CATEGORIA_PROFISSIONAL, STP.ID AS tipo, STP.DS_TIPO_CATEGORIA
                        FROM SIOPE_CATEGORIA_PROFISSIONAL SCP
                  INNER JOIN SIOPE_TIPO_CATEGORIA STP ON (STP.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)
                    ORDER BY SCP.ID"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was closed without a choice, and only focus
            ' is restored. On a choice, glbItemSelect is reset to Null6 so a stale value is not
            ' seen by a later lookup. The TAB then moves focus on, past the field.
            If glbItemSelect <> "" Then
                mskClassificaoProfissional.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskClassificaoProfissional)
                modRotinas.SendKeys("{TAB}", True)
            Else
                supVoltaCampo(mskClassificaoProfissional)
            End If

            ' Restores the default pointer whether or not a lookup item was chosen.
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskClassificaoProfissional_Leave()
        Try

            ' A field that fails supValidaCampo is left untouched, including its current
            ' description.
            If Not supValidaCampo(mskClassificaoProfissional) Then Exit Sub

            mskClassificaoProfissional.Description = ""

            ' An empty classification is allowed. Grava stores it as 0, and LeCadastro later shows
            ' 0 as an empty field.
            If mskClassificaoProfissional.Text = "" Then Exit Sub

            ' Val turns the typed text into a number, so "15" queries ID 15 and non-numeric text
            ' queries ID 0. The INNER JOIN makes a category with no matching SIOPE_TIPO_CATEGORIA
            ' count as invalid.
            If Not supCreateRecordset("SELECT SCP.ID, SCP.DS_CATEGORIA_PROFISSIONAL 
                            FROM SIOPE_CATEGORIA_PROFISSIONAL SCP
                      INNER JOIN SIOPE_TIPO_CATEGORIA STP ON (STP.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)
                           WHERE SCP.ID = " & Val(mskClassificaoProfissional.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, glbSnapShot) Then Exit Sub

            ' No row means the code is rejected. The shared glbSnapShot is closed before focus
            ' returns to the field, because every lookup reuses that recordset.
            If glbSnapShot.EOF Then
                supSMsgBox("Classificação Profissional inválida.", 48)
                glbSnapShot.Close()
                supVoltaCampo(mskClassificaoProfissional)
                Exit Sub
            End If

            ' The found description is shown next to the code, and the snapshot is closed right
            ' after.
            mskClassificaoProfissional.Description = glbSnapShot.Fields("DS_CATEGORIA_PROFISSIONAL").Value

            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskLocalExercicio_Change()
        Try
            ' Any edit to the local de exercício marks the form as changed.
            glfAlterou = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskLocalExercicio_ButtonClick()
        Try

            ' glbSQL is left empty and glbNomeTabela names SIOPE_LOCAL, so the lookup is driven by
            ' the table and glbCampo instead of a custom query. Unlike the classification lookup,
            ' glbItemSelect is not reset after use.
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Local de Exercício"
            glbNomeTabela = "SIOPE_LOCAL"
            glbCampo = "[ID] [DS_LOCAL_SIOPE]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 50"
            glbRetorno = "ID"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If (glbItemSelect <> "") Then
                mskLocalExercicio.Text = glbItemSelect
                supVoltaCampo(mskLocalExercicio)
                modRotinas.SendKeys("{TAB}", True)
            Else
                supVoltaCampo(mskLocalExercicio)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskLocalExercicio_Leave()
        Try

            ' Same validation sequence as the classification field: clear the description, accept
            ' an empty value, otherwise look up Val(text) in SIOPE_LOCAL.
            If Not supValidaCampo(mskLocalExercicio) Then Exit Sub

            mskLocalExercicio.Description = ""

            If mskLocalExercicio.Text = "" Then Exit Sub

            If Not supCreateRecordset("SELECT * FROM SIOPE_LOCAL WHERE ID = " & Val(mskLocalExercicio.Text), 0, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, glbSnapShot) Then Exit Sub

            ' An unknown local shows warning style 48, closes the shared snapshot and sends focus
            ' back so the value can be corrected.
            If glbSnapShot.EOF Then
                supSMsgBox("Local de Exercício inválido.", 48)
                glbSnapShot.Close()
                supVoltaCampo(mskLocalExercicio)
                Exit Sub
            End If

            ' DS_LOCAL_SIOPE becomes the field description, as zzzLocalDeExercicio does when a
            ' saved row is loaded.
            mskLocalExercicio.Description = glbSnapShot.Fields("DS_LOCAL_SIOPE").Value
            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        'VARIAVEIS LOCAIS PARA O EVENTO
        Try

            ' If the first confirmation is declined, control skips to the form clear after the If
            ' block. The screen is cleared even though nothing is deleted.
            If (supConfirmaExclusao()) Then
                'SE NESSE ESTADO SO DEU DO NADA
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' The user is asked a second time, after the authorization check, before the
                ' transaction opens.
                If Not supConfirmaExclusao() Then
                    Exit Sub
                End If

                ' The inner Try exists so that any exception rolls the transaction back before
                ' being rethrown to the outer handler, which reports it. The outer Finally then
                ' restores the pointer.
                Try
                    supBeginTrans()
                    Dim lfsSQL As String

                    ' Deletes by matrícula and contract sequence. This branch deletes only the
                    ' SIOPE_REGISTRO_CONTRATO row; no qualification rows are deleted here.
                    lfsSQL = String.Format("DELETE FROM SIOPE_REGISTRO_CONTRATO 
                                         WHERE CD_MATRICULA = {0}
                                           AND SQ_CONTRATO  = {1}",
                                           glbCdMatricula,
                                           glbSqContrato)


                    If Not supCreateRecordset(lfsSQL, 0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.Execute,
                                          glbPlataforma) Then
                        ' A failed delete rolls back and clears the screen. The outer Finally
                        ' still resets the mouse pointer after the Exit Sub.
                        supRollback()
                        'apaga os dados da tela
                        supLimpaForm(Form)
                        Exit Sub

                    End If
                    ' The log text records the operation tag EXC with the matrícula and contract.
                    ' It is written inside the transaction, before the commit.
                    lfsSQL = " EXC SIOPE_REGISTRO_CONTRATO FUNCIONARIO - Matricula:" & glbCdMatricula
                    lfsSQL = lfsSQL & " ;Contrato:" & glbSqContrato
                    supLogAtualizacao(sbbButtonBar.Menu, lfsSQL)
                    supCommitTrans()

                Catch ex As Exception
                    supRollback()
                    Throw
                End Try
            End If

            'apaga os dados da tela
            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Opens the current contract's row as a Dynaset. The Boolean result of supCreateRecordset is
    ''' not checked, so the caller receives whatever recordset was assigned.
    ''' </summary>
    Private Function BuscaSiopeRegistroContrato() As DAORecordset
        Dim lfrsRecordset As DAORecordset
        If Not supCreateRecordset("SELECT * FROM SIOPE_REGISTRO_CONTRATO WHERE CD_MATRICULA = " & glbCdMatricula & " And " _
                               & "SQ_CONTRATO = " & glbSqContrato, 0,
                 glbDataBaseEmpresa,
                 glbDatabaseEmpresaODBC,
                 TipoRecordset.Dynaset,
                 glbPlataforma, lfrsRecordset) Then
        End If
        ' Callers tell a new row from an existing one by EOF on the returned recordset.
        Return lfrsRecordset
    End Function


    ''' <summary>
    ''' Runs only when the name, matrícula and contract fields are all filled; otherwise it ends
    ''' without doing anything further. All writes after supBeginTrans share one transaction, and a
    ''' successful save ends by clearing the screen.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()


        ' Each nested supCampoPreenchido check guards one of the three selection fields, and all
        ' three must pass before the Try block is entered.
        If supCampoPreenchido(txtNmFuncionario) Then
            If supCampoPreenchido(txtCdMatricula) Then
                If supCampoPreenchido(mskSqContrato) Then
                    Try

                        'SE NESSE ESTADO SO DEU DO NADA
                        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        'Não encontrou nenhum Registro e o usuario não Informou nenhum campo então 
                        'Não Grava nada Limpa a Tela
                        If Not CamposPreenchidos() Then
                            Exit Sub
                        End If

                        supBeginTrans()

                        Dim lfsSQL As String
                        Dim lfrsRecordset As DAORecordset

                        'VERIFICA SE FOI IMFORMADO algum CAmpo e se EXISTE siope_registro_contrato
                        If (mskLocalExercicio.Text = "") And
                            (mskClassificaoProfissional.Text = "") And
                            (cboSituacao.ItemData(cboSituacao.ListIndex) = 0) And
                            (cboSegmentacao.ItemData(cboSegmentacao.ListIndex) = 0) Then
                            'APAGA SE EXISTE siope_registro_contrato e não foi informado nenh campo
                            lfsSQL = String.Format("DELETE FROM SIOPE_REGISTRO_CONTRATO 
                                                 WHERE CD_MATRICULA = {0}
                                                   AND SQ_CONTRATO  = {1}",
                                                   glbCdMatricula,
                                                   glbSqContrato)

                            If Not supCreateRecordset(lfsSQL, 0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordset.Execute,
                                                  glbPlataforma) Then
                                supRollback()
                                supLimpaForm(Form)
                                Exit Sub
                            End If


                            lfsSQL = " EXC SIOPE_REGISTRO_CONTRATO FUNCIONARIO - Matricula:" & glbCdMatricula
                            lfsSQL = lfsSQL & " ;Contrato:" & glbSqContrato
                            ' The Boolean returned by supLogAtualizacao is tested, but the If body
                            ' is empty, so execution continues either way.
                            If Not supLogAtualizacao(sbbButtonBar.Menu, lfsSQL) Then

                            End If
                        Else
                            ' EOF on this recordset selects an INSERT; otherwise the existing row
                            ' is UPDATEd.
                            lfrsRecordset = BuscaSiopeRegistroContrato()
                            If lfrsRecordset.EOF Then

                                ' Argument {2} carries its own trailing comma and {4} and {5} are
                                ' preceded by commas in the template. For local "7", a blank
                                ' classification, segmentação 3 and situação 1, the VALUES list
                                ' becomes (matrícula, contract, 7, 0, 3, 1). Blank masked fields
                                ' are written as 0.
                                lfsSQL = String.Format("INSERT INTO SIOPE_REGISTRO_CONTRATO 
                                    (
                                       CD_MATRICULA, 
                                       SQ_CONTRATO, 
                                       ID_SIOPE_LOCAL,
                                       ID_SIOPE_CATEGORIA_PROFISSIONAL, 
                                       IN_SEGMENTACAO_ATUACAO,
                                       IN_SITUACAO_PROFISSIONAL
                                    ) 
                               VALUES 
                                    (
                                       {0}, 
                                       {1}, 
                                       {2}
                                       {3}
                                       ,{4}
                                       ,{5}
                                    )",
                                    glbCdMatricula,
                                    glbSqContrato,
                                    If(mskLocalExercicio.Text = "", 0 & ",", Val(mskLocalExercicio.Text) & ","),
                                    If(mskClassificaoProfissional.Text = "", 0, Val(mskClassificaoProfissional.Text)),
                                    cboSegmentacao.ItemData(cboSegmentacao.ListIndex),
                                    cboSituacao.ItemData(cboSituacao.ListIndex))
                            Else
                                ' {0} embeds "ID_SIOPE_LOCAL = n," and {1} embeds the categoria
                                ' assignment, so the SET list stays comma-separated whether each
                                ' field is blank (written as 0) or filled.
                                lfsSQL = String.Format("UPDATE SIOPE_REGISTRO_CONTRATO 
                                  SET {0}
                                      {1}
                                      , IN_SEGMENTACAO_ATUACAO = {2}
                                      , IN_SITUACAO_PROFISSIONAL = {3}
                                WHERE CD_MATRICULA = {4}
                                  AND SQ_CONTRATO  = {5}",
                                      If(mskLocalExercicio.Text = "", " ID_SIOPE_LOCAL = 0" & ",", " ID_SIOPE_LOCAL = " & Val(mskLocalExercicio.Text) & ","),
                                      If(mskClassificaoProfissional.Text = "", " ID_SIOPE_CATEGORIA_PROFISSIONAL = 0", " ID_SIOPE_CATEGORIA_PROFISSIONAL = " & Val(mskClassificaoProfissional.Text)),
                                      cboSegmentacao.ItemData(cboSegmentacao.ListIndex),
                                      cboSituacao.ItemData(cboSituacao.ListIndex),
                                      glbCdMatricula, glbSqContrato)
                            End If

                            ' If the INSERT or UPDATE fails, the recordset is closed, the
                            ' transaction is rolled back and the screen is cleared.
                            If Not supCreateRecordset(lfsSQL, 0,
                                                  glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC,
                                                  TipoRecordset.Execute,
                                                  glbPlataforma) Then
                                lfrsRecordset.Close()
                                supRollback()
                                supLimpaForm(Form)
                                Exit Sub
                            Else
                                ' Qualification rows are rewritten when the contract already had
                                ' some, or when at least one item is checked in either list. With
                                ' neither, the qualification table is left alone.
                                If glfTemQualificacaoMatricula = True Or
                                   (glfTemQualificacaoMatricula = False And (SuCheckListaQualificacaoProfissionalArt61.CheckedItems.Count > 0 Or SuCheckListaQualificacaoProfissionalArt1.CheckedItems.Count > 0)) Then
                                    ' A zero glfID means no saved row was loaded, so the row was
                                    ' just inserted. It is read back to obtain its generated id
                                    ' before the child rows are written.
                                    If CDbl(glfID) = 0 Then
                                        lfrsRecordset = BuscaSiopeRegistroContrato()
                                        If Not lfrsRecordset.EOF Then glfID = lfrsRecordset.Fields("id").Value
                                    End If

                                    ' Uses delete-then-insert: all rows for the contract are
                                    ' removed, then one (glfID, type ID) pair is inserted per
                                    ' checked item. For example, two Art61 items and one Art1 item
                                    ' checked give three inserts.
                                    lfsSQL = String.Format("delete From SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL    
                            Where ID_SIOPE_REGISTRO_CONTRATO = {0}", glfID)

                                    funExecutaSQLEx(lfsSQL, 512, glbDatabaseEmpresaODBC)

                                    Dim I As Integer
                                    For I = 0 To SuCheckListaQualificacaoProfissionalArt61.CheckedItems.Count - 1

                                        lfsSQL = String.Format("INSERT INTO SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL VALUES
                            ( {0}, {1} )", glfID, SuCheckListaQualificacaoProfissionalArt61.CheckedItems(I).ItemData.ToString)
                                        funExecutaSQLEx(lfsSQL, 512, glbDatabaseEmpresaODBC)
                                    Next I

                                    For I = 0 To SuCheckListaQualificacaoProfissionalArt1.CheckedItems.Count - 1
                                        lfsSQL = String.Format("INSERT INTO SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL VALUES
                            ( {0}, {1} )", glfID, SuCheckListaQualificacaoProfissionalArt1.CheckedItems(I).ItemData.ToString)
                                        funExecutaSQLEx(lfsSQL, 512, glbDatabaseEmpresaODBC)
                                    Next I
                                End If


                                ' The log tag is INC when lfrsRecordset is at EOF and ALT
                                ' otherwise. The tag is followed by the same matrícula and
                                ' contract text as the delete log.
                                If lfrsRecordset.EOF Then
                                    lfsSQL = "INC "
                                Else
                                    lfsSQL = "ALT "
                                End If

                                lfsSQL = lfsSQL & " SIOPE_REGISTRO_CONTRATO FUNCIONARIO - Matricula:" & glbCdMatricula
                                lfsSQL = lfsSQL & " ;Contrato:" & glbSqContrato
                                supLogAtualizacao(sbbButtonBar.Menu, lfsSQL)
                                lfrsRecordset.Close()
                            End If
                        End If

                        ' Reached after the delete branch or after a successful insert/update. The
                        ' catch below only reports errors through supTrataErro.
                        supCommitTrans()

                        'apaga os dados da tela
                        supLimpaForm(Form)
                    Catch ex As Exception
                        supTrataErro(Err, Nothing)
                    Finally
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                    End Try
                End If
            End If
        End If


    End Sub

    '***********************************************************************
    'Registro Pelo Cadastro de Qualificação Profissional
    'Passa por tudo abaixo menos fa incusao a exclusao ou a Alteração SIOPE_REGISTRO_CONTRATO 
    'se todos os campos estiverem em branco
    'Se algum campo estiver prrenchido deve dar inclusao ou alteracao da tabela SIOPE_REGISTRO_CONTRATO
    'tambem compara se os itens marcados na Qualificacao Por Cadastro com os itens que estiverem marcados
    'na Qualificacao por Matricula: para ver se existem itens diferentes. Se nao tiver itens diferentes 
    'exclui os Itens da qualificação por Matricula
    '***********************************************************************
    Private Function CamposPreenchidos() As Boolean
        ' Index 0 is the blank entry, so a segmentação must be chosen. Message style 64 is shown
        ' and focus moves to the combo.
        If cboSegmentacao.ListIndex = 0 Then
            supSMsgBox("O campo Segmentação de Atuação é obrigatório", 64)
            supVoltaCampo(cboSegmentacao)
            Return False
        End If
        ' Compares the number of checked entries in the combined list with the total checked in
        ' the Art61 and Art1 lists. For example, 3 against 2+1 moves on to the item-by-item check;
        ' 3 against 2+0 returns True at once.
        If SuCheckListaQualificacaoCargo.CheckedItems.Count <> (SuCheckListaQualificacaoProfissionalArt61.CheckedItems.Count + SuCheckListaQualificacaoProfissionalArt1.CheckedItems.Count) Then
            Return True
        End If

        ' When the counts match, this pass may uncheck items in the article lists before Grava
        ' reads them.
        TemItensQualificacaoPorMatricula()

        Return True

    End Function
    Private Sub TemItensQualificacaoPorMatricula()
        Dim I As Integer
        ' Because the combined list holds the Art61 items first, ListCount minus Art1.ListCount
        ' equals Art61.ListCount. With 5 Art61 and 3 Art1 items, the loop runs I = 0 to 4.
        For I = 0 To SuCheckListaQualificacaoCargo.ListCount - 1 - (SuCheckListaQualificacaoProfissionalArt1.ListCount)
            ' The walk stops at the first index whose check state differs. Each matching item
            ' before that index is unchecked in the Art61 list.
            If SuCheckListaQualificacaoCargo.GetItemCheckState(I) <> SuCheckListaQualificacaoProfissionalArt61.GetItemCheckState(I) Then
                Exit For
            End If
            SuCheckListaQualificacaoProfissionalArt61.SetItemChecked(I, False)
        Next
        ' By the same arithmetic, the upper bound here is Art1.ListCount - 1. Matching items are
        ' unchecked in the Art1 list until the first difference.
        For I = 0 To SuCheckListaQualificacaoCargo.ListCount - 1 - (SuCheckListaQualificacaoProfissionalArt61.ListCount)
            If SuCheckListaQualificacaoCargo.GetItemCheckState(I) <> SuCheckListaQualificacaoProfissionalArt1.GetItemCheckState(I) Then
                Exit For
            End If
            SuCheckListaQualificacaoProfissionalArt1.SetItemChecked(I, False)
        Next
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Besides clearing the fields, this resets the loaded-row id and the
            ' stored-qualification flag. The qualification button is disabled until another
            ' selection completes.
            Inicializacao_de_Campos()
            glbCdAtivo = 0
            glfID = 0
            glfTemQualificacaoMatricula = False
            SuButomOKQualProf.Enabled = False
            SuButomOKQualProf.Image = My.Resources.mão

            SuButomOKQualProf.Refresh()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '*********************************************************************
    'Procedimentos gerados para tratar os Eventos do Form
    '*********************************************************************
    Public Sub Form_Load()
        Try
            ' The selector is built over the name, matrícula and contract fields. It reports a
            ' finished pick through AposSelecaoCompleta.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ' Lets Form_Paint clear the form once, on the first paint after loading.
            glfPrimeiraVez = True
            ajustaPropriedadesPadrao(Form)

            ' In a desktop environment the four employee labels are shown without bold.
            If supAmbienteDesktop() Then
                CObj(lblFilial).FontBold = False
                CObj(lblLota).FontBold = False
                CObj(lblDtAdmissao).FontBold = False
                CObj(lblDtRescisao).FontBold = False
            End If
            LimpaFormNovo(Form)

            ' Starts unchanged, so Form_QueryUnload disables the buttons unless the user edits
            ' something.
            glfAlterou = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try

            ' The flag keeps supLimpaForm from running on every repaint; only the first paint
            ' clears the form.
            If glfPrimeiraVez = True Then
                glfPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            ' Finalize is called on the selector created in Form_Load.
            SelecaoFuncionario.Finalize()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '*********************************************************************
    'Procedimentos Particulares
    '*********************************************************************

    Private Sub Inicializacao_de_Campos()
        ' DoEvents6 lets pending UI messages run before the fields are cleared.
        DoEvents6()

        lblDtAdmissao.Caption = ""
        lblDtRescisao.Caption = ""
        lblFilial.Caption = ""
        lblLota.Caption = ""
        lblDsCargo.Caption = ""
        lblConformeCargo.Caption = ""
        mskClassificaoProfissional.Clear()
        lblConformeLocal.Caption = ""
        mskLocalExercicio.Clear()
        lblSituacaocfeCargo.Caption = ""
        cboSituacao.Clear()
        cboSegmentacao.Clear()

        ' The rescission label and date stay hidden until a selected employee has a DtRescisao.
        lblRescisao.Visible = False
        lblDtRescisao.Visible = False


        ' A disabled matrícula means LeCadastro locked the selection. Here the name and matrícula
        ' fields are unlocked with their text kept, and focus goes to the matrícula if one is
        ' present.
        If txtCdMatricula.Enabled = False Then
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            If txtCdMatricula.Text = "" Then
                supVoltaCampo(txtNmFuncionario)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
        Else
            ' Val(...) > 0 only holds for non-empty text, so this branch runs whenever a matrícula
            ' is typed. It empties all three selection fields.
            If txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                ' With no matrícula typed, only a disabled name field is cleared and re-enabled.
                ' Otherwise the three selection fields are emptied.
                If txtNmFuncionario.Enabled = False Then
                    txtNmFuncionario.Clear()
                    txtNmFuncionario.Enabled = True
                    supVoltaCampo(txtNmFuncionario)
                Else
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    supVoltaCampo(txtNmFuncionario)
                End If
            End If
        End If
        ' The qualification frame and its close button are hidden, and their images are reset.
        SuFrameQualificacaoProfissional.Visible = False
        SuFechaListaQualifCadastral.Visible = False

        SuFechaListaQualifCadastral.Image = My.Resources.MaoFundoBrancoVolta
        SuButomOKQualProf.Image = My.Resources.mão

        ' LimpaCampo rebuilds both combos with their fixed items and empties every check list.
        LimpaCampo()
    End Sub

    Private Sub LeCadastro()
        Dim lfSnapShot As DAORecordset

        ' A failed query leaves the selection fields enabled, because it exits before they are
        ' locked.
        If Not supCreateRecordset("SELECT * FROM SIOPE_REGISTRO_CONTRATO
                                 WHERE CD_MATRICULA = " & glbCdMatricula & " AND SQ_CONTRATO = " & glbSqContrato, 0,
                           glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC,
                           TipoRecordset.Snapshot,
                           glbPlataforma, lfSnapShot) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With a saved row, its id becomes glfID and its values fill the fields. Without one, only
        ' Grava is offered, since there is nothing to delete.
        If Not lfSnapShot.EOF Then
            glfID = lfSnapShot.Fields("id").Value

            ' A stored 0 means "not informed", matching what Grava writes for a blank field, so
            ' the field is shown empty.
            If lfSnapShot.Fields("ID_SIOPE_CATEGORIA_PROFISSIONAL").Value = 0 Then
                mskClassificaoProfissional.Clear()
                mskClassificaoProfissional.Description = ""
            Else
                mskClassificaoProfissional.Text = lfSnapShot.Fields("ID_SIOPE_CATEGORIA_PROFISSIONAL").Value
                mskClassificaoProfissional.Description = zzzClassificacaoProfissional(lfSnapShot.Fields("ID_SIOPE_CATEGORIA_PROFISSIONAL").Value)
            End If

            If lfSnapShot.Fields("ID_SIOPE_LOCAL").Value = 0 Then
                mskLocalExercicio.Clear()
                mskLocalExercicio.Description = ""
            Else
                mskLocalExercicio.Text = lfSnapShot.Fields("ID_SIOPE_LOCAL").Value
                mskLocalExercicio.Description = zzzLocalDeExercicio(lfSnapShot.Fields("ID_SIOPE_LOCAL").Value)
            End If

            ' The stored codes are used directly as list indexes. This depends on LimpaCampo's
            ' order, where each item's index equals its ItemData (situação 3 is index 3).
            cboSituacao.ListIndex = lfSnapShot.Fields("IN_SITUACAO_PROFISSIONAL").Value
            cboSegmentacao.ListIndex = lfSnapShot.Fields("IN_SEGMENTACAO_ATUACAO").Value

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        Else
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        End If

        lfSnapShot.Close()

        ' The selection fields stay locked until Inicializacao_de_Campos unlocks them.
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        ' The values were just loaded from the database, so they count as unchanged.
        glfAlterou = False
    End Sub

    Private Function LeituraLotacao(ByVal PLocal) As String
        Dim lfrsLotacao As DAORecordset

        'DEIXA PROCESSADOR PARA OUTRAS AÇÕES
        DoEvents6()

        ' Returns "" when the query fails or no lotação matches.
        LeituraLotacao = ""


        ' Looks up the lotação for the given local within glbcdOrganogramaPrincipal, joined to its
        ' organograma to get the code mask.
        If Not supCreateRecordset(String.Format("SELECT * 
                         FROM Lotacao, Organograma 
                        WHERE Lotacao.CdOrganograma     = {0}
                          AND cdLocal                   = {1}
                          AND Organograma.cdOrganograma = Lotacao.cdOrganograma",
                                             glbcdOrganogramaPrincipal,
                                             PLocal), 0,
                          glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC,
                          TipoRecordset.Snapshot,
                          glbPlataforma, lfrsLotacao) Then
            'CHAMAR ROTINA GENERICA DE TRATAMENTO DE ERRO
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not lfrsLotacao.EOF Then
            ' The lotação code is formatted with the organograma's dsMascara and then joined to
            ' the name with " - ".
            LeituraLotacao = supEditaMascara(lfrsLotacao.Fields("cdLotacao").Value, lfrsLotacao.Fields("dsMascara").Value) & " - " & lfrsLotacao.Fields("nmLotacao").Value
        End If

        lfrsLotacao.Close()
    End Function

    Private Sub Ler_Pessoa()
        Try
            'Verifica se tem pessoa.
            If Not supCreateRecordset("SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa, 0,
                              glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                              TipoRecordset.Snapshot,
                    glbPlataforma, GlbSnpPessoa) Then
                'CHAMAR ROTINA GENERICA DE TRATAMENTO DE ERRO
                Exit Sub
            End If

            ' For an unknown pessoa, the global code and name are reset and the snapshot closed.
            ' On a match, the name is copied and GlbSnpPessoa stays open.
            If GlbSnpPessoa.EOF Then
                glbCdPessoa = 0
                glbnmFuncionario = ""
                GlbSnpPessoa.Close()

            Else
                glbnmFuncionario = GlbSnpPessoa.Fields("nmFuncionario").Value
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub LimpaCampo()

        ' Both buttons stay disabled until LeCadastro applies the permission checks.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        lblConformeCargo.Caption = ""
        mskClassificaoProfissional.Clear()
        lblConformeLocal.Caption = ""
        mskLocalExercicio.Clear()
        lblSituacaocfeCargo.Caption = ""

        'se a SITUACAO ESTA ZERADA
        'ELE TEM QUE LIMPAR A SITUACAO
        'PARA DEIXAR LIVRE PARA DIGITAR
        cboSituacao.Clear()
        ' Entry 0 is a blank with ItemData 0, which Grava reads as "not informed". Each later
        ' entry's index equals its ItemData, which LeCadastro relies on when it sets ListIndex.
        cboSituacao.AddItem(" ", 0)
        cboSituacao.ItemData(0) = 0
        cboSituacao.AddItem("1-Efetivo", 1)
        cboSituacao.ItemData(1) = 1
        cboSituacao.AddItem("2-Temporário", 2)
        cboSituacao.ItemData(2) = 2
        cboSituacao.AddItem("3-Profissional da Educação em atividade alheia à MDE", 3)
        cboSituacao.ItemData(3) = 3
        cboSituacao.AddItem("4-Outros", 4)
        cboSituacao.ItemData(4) = 4
        cboSituacao.AddItem("5-Cedido", 5)
        cboSituacao.ItemData(5) = 5
        cboSituacao.ListIndex = 0

        cboSegmentacao.Clear()
        ' The same index-equals-ItemData layout is used as for situação. Index 0 is the blank that
        ' CamposPreenchidos rejects.
        cboSegmentacao.AddItem(" ", 0)
        cboSegmentacao.ItemData(0) = 0
        cboSegmentacao.AddItem("1-Creche", 1)
        cboSegmentacao.ItemData(1) = 1
        cboSegmentacao.AddItem("2-Pre-escola", 2)
        cboSegmentacao.ItemData(2) = 2
        cboSegmentacao.AddItem("3-Fundamental 1", 3)
        cboSegmentacao.ItemData(3) = 3
        cboSegmentacao.AddItem("4-Fundamental 2", 4)
        cboSegmentacao.ItemData(4) = 4
        cboSegmentacao.AddItem("5-Medio", 5)
        cboSegmentacao.ItemData(5) = 5
        cboSegmentacao.AddItem("6-Profissional", 6)
        cboSegmentacao.ItemData(6) = 6
        cboSegmentacao.AddItem("7-Administrativo", 7)
        cboSegmentacao.ItemData(7) = 7
        cboSegmentacao.AddItem("8-EJA", 8)
        cboSegmentacao.ItemData(8) = 8
        cboSegmentacao.AddItem("9-Especial", 9)
        cboSegmentacao.ItemData(9) = 9
        cboSegmentacao.ListIndex = 0

        ' Emptying all three check lists keeps them aligned until LeituraQualificacaoProfissional
        ' refills them together.
        SuCheckListaQualificacaoProfissionalArt61.Clear()
        SuCheckListaQualificacaoProfissionalArt1.Clear()
        SuCheckListaQualificacaoCargo.Clear()

    End Sub

    ''' <summary>
    ''' Returns 0 when nothing is found, otherwise the newest transfer's CdFilialTransf.
    ''' </summary>
    Private Function ProcuraFilial(ByVal PIndex, ByVal PMatricula, ByVal PContrato) As Short

        ProcuraFilial = 0

        'SQL DE BUSCA POR CDMATRICULA
        glbSQL = glbSQL & " AND TpTransferencia = """ & supDuplicaAspas("F") & """
               ORDER BY DtTransferencia DESC"

        If Not supCreateRecordset(glbSQL, 0,
                          glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC,
                          TipoRecordset.Snapshot,
                          glbPlataforma) Then
            'CHAMAR ROTINA GENERICA DE TRATAMENTO DE ERRO
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        ' The query result is read from the shared glbSnapShot.
        If Not glbSnapShot.EOF Then
            ProcuraFilial = glbSnapShot.Fields("CdFilialTransf").Value
        End If

    End Function

    Private Function ProcuraLocal(ByVal PLocal) As String

        ' Returns the dsLocal of the given local, or "" when the query fails or finds no row.
        ProcuraLocal = ""


        'BUSCA A SE É LOTAÇÃO OU LOCAL
        If Not supCreateRecordset("SELECT dsLocal FROM Local WHERE cdLocal =" & PLocal, 0,
                          glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC,
                          TipoRecordset.Snapshot,
                          glbPlataforma) Then
            'CHAMAR ROTINA GENERICA DE TRATAMENTO DE ERRO
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            'carrega o local 
            ProcuraLocal = glbSnapShot.Fields("dsLocal").Value
        End If


    End Function

    Private Function zzzClassificacaoProfissionalDoCargo(parCargo As Short) As String

        ' A cargo of 0 (Nothing for Short) returns "" without querying.
        zzzClassificacaoProfissionalDoCargo = ""

        Dim lfrsSelect As DAORecordset

        If parCargo = Nothing Then Exit Function

        ' Maps the cargo to its categoria profissional through SIOPE_CARGO_GP. The caller passes
        ' the cargo as a String, which is converted to Short on the call.
        If Not supCreateRecordset("SELECT SCP.ID, SCP.DS_CATEGORIA_PROFISSIONAL FROM SIOPE_CARGO_GP SC
              INNER JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP ON (SCP.ID = SC.ID_SIOPE_CATEGORIA_PROFISSIONAL)
                   WHERE SC.id = " & parCargo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                  glbPlataforma, lfrsSelect) Then Exit Function

        If Not lfrsSelect.EOF Then
            ' Builds "ID - description", for example "4 - " followed by the category name.
            zzzClassificacaoProfissionalDoCargo = lfrsSelect.Fields("ID").Value & " - " & lfrsSelect.Fields("DS_CATEGORIA_PROFISSIONAL").Value
        End If

        lfrsSelect.Close()

    End Function
    Private Function zzzSituacaoProfissionalDoCargo(parCargo As Short) As String
        Dim lfrsSelect As DAORecordset
        Dim valor As String = ""

        zzzSituacaoProfissionalDoCargo = ""

        If parCargo = Nothing Then Exit Function

        ' Reads the situação code configured for the cargo in SIOPE_CARGO_GP.
        If Not supCreateRecordset("SELECT SC.IN_SITUACAO_PROFISSIONAL FROM SIOPE_CARGO_GP SC
                  WHERE SC.id = " & parCargo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                  glbPlataforma, lfrsSelect) Then Exit Function
        valor = ""
        If Not lfrsSelect.EOF Then
            ' Codes 1 to 5 get the same labels as the situação combo, for example 2 gives "2 -
            ' Temporário". Any other code leaves the result "".
            Select Case lfrsSelect.Fields("IN_SITUACAO_PROFISSIONAL").Value
                Case 1
                    valor = lfrsSelect.Fields("IN_SITUACAO_PROFISSIONAL").Value & " - " & "Efetivo"
                Case 2
                    valor = lfrsSelect.Fields("IN_SITUACAO_PROFISSIONAL").Value & " - " & "Temporário"
                Case 3
                    valor = lfrsSelect.Fields("IN_SITUACAO_PROFISSIONAL").Value & " - " & "Profissional da Educação em atividade alheia à MDE"
                Case 4
                    valor = lfrsSelect.Fields("IN_SITUACAO_PROFISSIONAL").Value & " - " & "Outros"
                Case 5
                    valor = lfrsSelect.Fields("IN_SITUACAO_PROFISSIONAL").Value & " - " & "Cedido"
            End Select
        End If
        zzzSituacaoProfissionalDoCargo = valor
        lfrsSelect.Close()

    End Function
    Private Function zzzLocalDeExercicioDoLocal(parLocal As Short) As String

        zzzLocalDeExercicioDoLocal = ""

        Dim lfrsSelect As DAORecordset

        If parLocal = Nothing Then Exit Function

        ' Goes from the local through SIOPE_LOCAL_GP to its SIOPE_LOCAL, filtered on SLGP.id, and
        ' returns "ID - DS_LOCAL_SIOPE".
        If Not supCreateRecordset("SELECT L.cdLocal, L.dsLocal, SL.ID, SL.DS_LOCAL_SIOPE
                    FROM LOCAL L
               LEFT JOIN SIOPE_LOCAL_GP SLGP ON (SLGP.ID = L.cdLocal)
               LEFT JOIN SIOPE_LOCAL SL ON (SL.ID = SLGP.ID_SIOPE_LOCAL)
                   WHERE SLGP.id = " & parLocal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                  glbPlataforma, lfrsSelect) Then Exit Function

        If Not lfrsSelect.EOF Then
            zzzLocalDeExercicioDoLocal = lfrsSelect.Fields("ID").Value & " - " & lfrsSelect.Fields("DS_LOCAL_SIOPE").Value
        End If

        lfrsSelect.Close()

    End Function
    ''' <summary>
    ''' Returns only the description, because the masked field already shows the code. A value of 0
    ''' returns "".
    ''' </summary>
    Private Function zzzClassificacaoProfissional(parClassificacaoProfissional As Double) As String

        zzzClassificacaoProfissional = ""

        Dim lfrsSelect As DAORecordset

        If parClassificacaoProfissional = Nothing Then Exit Function

        If Not supCreateRecordset("SELECT ID, DS_CATEGORIA_PROFISSIONAL FROM SIOPE_CATEGORIA_PROFISSIONAL
                   WHERE ID = " & parClassificacaoProfissional, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                  TipoRecordset.Snapshot,
                  glbPlataforma, lfrsSelect) Then Exit Function

        If Not lfrsSelect.EOF Then
            zzzClassificacaoProfissional = lfrsSelect.Fields("DS_CATEGORIA_PROFISSIONAL").Value
        End If

        lfrsSelect.Close()

    End Function
    ''' <summary>
    ''' Like zzzClassificacaoProfissional, but against SIOPE_LOCAL: description only, and "" for 0
    ''' or for no row.
    ''' </summary>
    Private Function zzzLocalDeExercicio(parLocalExercicio As Double) As String

        zzzLocalDeExercicio = ""

        Dim lfrsSelect As DAORecordset

        If parLocalExercicio = Nothing Then Exit Function

        If Not supCreateRecordset("SELECT ID, DS_LOCAL_SIOPE
                    FROM SIOPE_LOCAL
                   WHERE ID = " & parLocalExercicio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                  glbPlataforma, lfrsSelect) Then Exit Function

        If Not lfrsSelect.EOF Then
            zzzLocalDeExercicio = lfrsSelect.Fields("DS_LOCAL_SIOPE").Value
        End If

        lfrsSelect.Close()

    End Function

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try

            glfcdMatricula = glbCdMatricula
            Dim lfCdFilial As String

            ' Each employee attribute is fetched separately by name from the selected matrícula
            ' and contract.
            Dim lfData As String = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtRescisao")
            lfCdFilial = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdFilial")

            ' A non-empty DtRescisao shows the rescission label and date, formatted as dd/mm/yyyy.
            If lfData <> "" Then
                lblRescisao.Visible = True
                lblDtRescisao.Visible = True
                lblDtRescisao.Caption = Format6(lfData, "dd/mm/yyyy", 0, 0)

            Else
                lblRescisao.Visible = False
                lblDtRescisao.Visible = False
            End If

            lfData = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")
            lblDtAdmissao.Caption = Format6(lfData, "dd/mm/yyyy", 0, 0)

            ' The filial code is padded to three digits, so 7 becomes "007", followed by its name
            ' from the Filial table.
            lblFilial.Caption = Format6(lfCdFilial, "000", 0, 0) & " - " & BuscaDescricao("Filial", lfCdFilial, "cdFilial", "nmFilial", "")

            ' lfCdFilial is reused, first holding the local and then the cargo code.
            lfCdFilial = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdLocal")
            lblLota.Caption = LeituraLotacao(lfCdFilial)
            lblConformeLocal.Caption = zzzLocalDeExercicioDoLocal(lfCdFilial)

            lfCdFilial = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdCargo")
            lblDsCargo.Caption = lfCdFilial & " - " & LeituraCargo(lfCdFilial)
            lblConformeCargo.Caption = zzzClassificacaoProfissionalDoCargo(lfCdFilial)
            lblSituacaocfeCargo.Caption = zzzSituacaoProfissionalDoCargo(lfCdFilial)
            ' The check lists are rebuilt before LeCadastro, so saved qualifications can be marked
            ' against a fresh set of items.
            LeituraQualificacaoProfissional() ' LE OS ITENS PARA TODOS OS CARGOS

            ' LeCadastro loads the saved row, if any, and locks the selection fields.
            LeCadastro()

            SuButomOKQualProf.Enabled = True
            SuButomOKQualProf.Image = My.Resources.mão
            SuButomOKQualProf.Refresh()


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub


    Public Sub SuButomOKQualProf_Click()
        SuFrameQualificacaoProfissional.Visible = True
        SuFrameQualificacaoProfissional.BringToFront()
        SuFechaListaQualifCadastral.Visible = True
        SuFechaListaQualifCadastral.Image = My.Resources.MaoFundoBrancoVolta
        ' The check states are reloaded on every opening: first from the contract's saved
        ' qualifications, otherwise from the cargo's defaults. Unsaved ticks are replaced.
        CarrregaQualificacaoCadastral(CDbl(glfID), BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdCargo"))
    End Sub


    Public Sub SuFechaListaQualifCadastral_Click()
        ' Only the frame is hidden, so the check states stay in place for Grava to read.
        SuFrameQualificacaoProfissional.Visible = False
        SuFrameQualificacaoProfissional.SendToBack()
        SuFechaListaQualifCadastral.Visible = False
        SuButomOKQualProf.Image = My.Resources.mão
    End Sub

    Private Sub LeituraQualificacaoProfissional()
        Dim lfContainer As New clsContainer
        Dim lfIndex As Integer = 0
        Dim lfIndex1 As Integer = 0


        locSQL = "SELECT
"
        locSQL += " ID,
"
        locSQL += " DS_TIPO_QUALIFICACAO_PROFISSIONAL,
"
        locSQL += " ARTIGO
"
        locSQL += "FROM SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL
"
        ' Types come out ordered by the description converted to VARCHAR(500).
        locSQL += "ORDER BY CONVERT(VARCHAR(500),DS_TIPO_QUALIFICACAO_PROFISSIONAL)"

        lfContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)

        ' All three lists are cleared together, so the index counters below start at 0 in each.
        SuCheckListaQualificacaoProfissionalArt61.Clear()
        SuCheckListaQualificacaoProfissionalArt1.Clear()
        SuCheckListaQualificacaoCargo.Clear()
        Do While Not lfContainer.EOF
            If lfContainer.Fields("ARTIGO").AsString = "61" Then
                ' Substring(4) drops the first four characters of each description, so every
                ' description must be at least four characters long.
                SuCheckListaQualificacaoProfissionalArt61.AddItem(lfContainer.Fields("DS_TIPO_QUALIFICACAO_PROFISSIONAL").AsString.Substring(4))
                SuCheckListaQualificacaoCargo.AddItem(lfContainer.Fields("DS_TIPO_QUALIFICACAO_PROFISSIONAL").AsString.Substring(4))
                SuCheckListaQualificacaoProfissionalArt61.ItemData(lfIndex) = CInt(lfContainer.Fields("ID").AsString)
                SuCheckListaQualificacaoCargo.ItemData(lfIndex1) = CInt(lfContainer.Fields("ID").AsString)
                lfIndex = lfIndex + 1
                lfIndex1 = lfIndex1 + 1
            End If
            lfContainer.MoveNext()
        Loop
        ' lfIndex restarts for the Art1 list, but lfIndex1 keeps counting. The Art1 items
        ' therefore follow the Art61 items in the combined list, as
        ' TemItensQualificacaoPorMatricula expects.
        lfIndex = 0
        ' The container is rewound so the second pass sees every row again.
        lfContainer.MoveFirst()
        Do While Not lfContainer.EOF
            If lfContainer.Fields("ARTIGO").AsString = "1" Then
                SuCheckListaQualificacaoProfissionalArt1.AddItem(lfContainer.Fields("DS_TIPO_QUALIFICACAO_PROFISSIONAL").AsString.Substring(4))
                SuCheckListaQualificacaoCargo.AddItem(lfContainer.Fields("DS_TIPO_QUALIFICACAO_PROFISSIONAL").AsString.Substring(4))
                SuCheckListaQualificacaoProfissionalArt1.ItemData(lfIndex) = CInt(lfContainer.Fields("ID").AsString)
                SuCheckListaQualificacaoCargo.ItemData(lfIndex1) = CInt(lfContainer.Fields("ID").AsString)
                lfIndex = lfIndex + 1
                lfIndex1 = lfIndex1 + 1
            End If
            lfContainer.MoveNext()
        Loop

        lfContainer.Close()
        lfContainer.Dispose()


    End Sub
    Private Sub CarrregaQualificacaoCadastral(parId As Double, parCargo As Integer)
        Dim lfrsQualificacao As DAORecordset
        funCreateRecordsetEx(String.Format("Select  SQP.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL
                 From SIOPE_REGISTRO_CONTRATO  SRC
                 inner Join SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL SQP   on (src.ID = sqp.ID_SIOPE_REGISTRO_CONTRATO )
                 where src.ID = {0}
                 order by sqp.id", parId), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.Snapshot, glbPlataforma, lfrsQualificacao
                )

        ' Saved qualifications for the contract take precedence and set
        ' glfTemQualificacaoMatricula. glfID is passed in as a Double.
        If Not lfrsQualificacao.EOF Then
            glfTemQualificacaoMatricula = True
            MarcaListaQualificacaoProfissional(lfrsQualificacao)
        Else
            ' Without saved rows, the defaults configured for the cargo are marked instead, and
            ' the flag keeps its previous value.
            funCreateRecordsetEx(String.Format("select ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL  from SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL 
                        where ID_SIOPE_CARGO_GP =  {0}
                        order by ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL ", parCargo),
                 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.Snapshot, glbPlataforma, lfrsQualificacao
                )
            If Not lfrsQualificacao.EOF Then
                MarcaListaQualificacaoProfissional(lfrsQualificacao, True)
            End If
        End If

    End Sub
    Private Sub MarcaListaQualificacaoProfissional(parqualificacao As DAORecordset, Optional parItensporCargo As Boolean = False)
        Dim lfs As String
        Do Until parqualificacao.EOF
            ' The IDs are collected into a comma-joined string, such as "3,8,". Split then gives
            ' "3", "8" and a trailing "", which never equals an item's ItemData.
            lfs += parqualificacao.Fields("ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL").Value & ","
            parqualificacao.MoveNext()
        Loop
        Dim lfsqs As String() = Split(lfs, ",")

        Dim I, I1, I2, I3 As Integer
        ' Each item is first unchecked, then checked if its ItemData appears among the IDs. Items
        ' from an earlier load do not stay checked.
        For I = 0 To SuCheckListaQualificacaoProfissionalArt61.ListCount - 1

            SuCheckListaQualificacaoProfissionalArt61.SetItemChecked(I, False)
            For I1 = 0 To lfsqs.Count - 1

                If lfsqs(I1) = SuCheckListaQualificacaoProfissionalArt61.ItemData(I).ToString Then
                    SuCheckListaQualificacaoProfissionalArt61.SetItemChecked(I, True)
                End If

            Next I1
        Next I

        ' The Art1 list is marked the same way against the same ID set.
        For I2 = 0 To SuCheckListaQualificacaoProfissionalArt1.ListCount - 1
            SuCheckListaQualificacaoProfissionalArt1.SetItemChecked(I2, False)

            For I3 = 0 To lfsqs.Count - 1

                If lfsqs(I3) = SuCheckListaQualificacaoProfissionalArt1.ItemData(I2).ToString Then
                    SuCheckListaQualificacaoProfissionalArt1.SetItemChecked(I2, True)
                End If

            Next I3
        Next I2
    End Sub

End Class

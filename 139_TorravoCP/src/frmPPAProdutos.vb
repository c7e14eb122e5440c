' Maintains the product records in table PPAProdutos through this form, working in one of two
' modes. In the versioned mode (glbModuloPPA set and glbDadosPPA.DataInicial below 2010), rows are
' scoped to the current PPA key and version number, and each row carries an operation code: O, I,
' A or E. The Insere, Altera, Extingue and Desfaz buttons rewrite that code. In every other case
' rows are stored under key 0 and version 0, and are saved or deleted directly through Grava and
' Exclui. The usual path runs from Form_Load and Form_Activate, which set the layout and the unit
' field, to mskNrVersao_Leave, which fixes the version status. It then goes to mskcdProduto_Leave,
' which loads the row and picks the button set. Last comes a button handler that writes inside a
' transaction with a multi-user lock, adds a log entry, commits or rolls back, and clears the
' form.
#Region "Option"

#End Region

#Region " Imports "

Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.DataAccessObject
Imports VisualBasic6_Support
Imports SULibrary.modSULIB
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUMSG
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports CP.modAbreFormulario
Imports CP.modConstantesGerais
Imports CP.modConsultaTabela
Imports CP.modControleAcessoExclusivo
Imports CP.modFuncoes
Imports CP.modFuncoesGerais
Imports CP.modFuncoesMensagens
Imports CP.modPROJCORP
Imports CP.modRotinas
Imports GARMETIX.Financeira.Aplicacao.Servico
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary.Events
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Aplicacao

#End Region

Partial Public Class frmPPAProdutos
    Inherits SUFORM

#Region " Declarações "

#Region " Inteiros "

#End Region

#Region " Longs "

#End Region

#Region " Strings "

#End Region

#Region " Boolenas "

    ''' <summary>
    ''' True when the unit is entered as a code in mskcdUnidade and checked against
    ''' PPAUnidadesMedida; False when it is typed as free text in txtunProduto. Set by
    ''' subControlaCampoUnidade. Every save path checks only the field that matches this flag.
    ''' </summary>
    Private glfNovoPPA As Boolean
    ''' <summary>
    ''' Set True in Form_Load and cleared by Form_Activate, so the unit field layout is decided once
    ''' per form instance.
    ''' </summary>
    Private glfPrimeiraVez As Boolean

#End Region

#Region " Double "

#End Region

#Region "Outros"

    ''' <summary>
    ''' Holds the status text of the chosen version, copied from mskNrVersao.Description after
    ''' validation. It is compared with literal texts such as "PPA Aprovado", "Alterando PPA",
    ''' "Revisando PPA" and "Elaborando PPA" to choose the buttons, and is reset to empty by Limpa.
    ''' </summary>
    Private glfStatusPPA As String

    ''' <summary>
    ''' Used in three ways: as the button key, as the report column header, and as the event name
    ''' matched in sbbButtonBar_OutrosEventos. Changing the text affects all three.
    ''' </summary>
    Private Const BOTAO_UNIDADE_MEDIDA = "Unidade de Medida"
#End Region

#End Region

#Region " Procedimentos & Funções "

#Region " Procedimentos Internos "

    ''' <summary>
    ''' Returns the lowest unused product code, starting at 1. A MAX query gives a first guess of
    ''' MAX+1. Codes 1 up to that guess are then probed one at a time, and the first one with no row
    ''' wins. For example, with codes 1, 2 and 4 stored, the guess is 5; the probes find 1 and 2,
    ''' and 3 returns EOF, so 3 is returned. With no rows, COALESCE gives 0, so the result is 1.
    ''' </summary>
    Private Function FunBuscaProxCodigoProduto() As Integer

        Dim intCont As Integer
        Dim Comm As DAORecordset

        ' Default result, kept when the lookup is skipped or the first query fails.
        FunBuscaProxCodigoProduto = 1

        ' In the versioned mode with no version typed, the version filter cannot be built, so no
        ' query runs and the result stays 1.
        If Not (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010 And mskNrVersao.Text = "") Then
            glbSQL = "Select COALESCE(MAX(cdProduto),0) AS Ultimo FROM PPAProdutos"
            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " And nrVersao= " & mskNrVersao.Text
            Else
                ' Non-versioned rows live under key 0. This query filters only on the key, not on
                ' nrVersao.
                glbSQL = glbSQL & " Where cdChavePrimaria = 0"
            End If
            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshot, _
                                      glbPlataforma, Comm) Then Exit Function

            ' Because the table MAX is at least every stored code, MAX+1 is always free and serves
            ' as the fallback when no gap exists.
            FunBuscaProxCodigoProduto = Comm("Ultimo").Value + 1
            Comm.Close()

            ' The loop bound is evaluated once on entry, so assigning the function result inside
            ' the loop does not change how far it runs.
            For intCont = 1 To FunBuscaProxCodigoProduto
                glbSQL = "Select cdProduto AS Ultimo FROM PPAProdutos"
                If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                    glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                    glbSQL = glbSQL & " And nrVersao= " & mskNrVersao.Text
                Else
                    glbSQL = glbSQL & " Where cdChavePrimaria = 0"
                End If
                glbSQL = glbSQL & " AND CdProduto = " & intCont

                ' If a probe query fails, the loop stops and the function returns the MAX+1 guess.
                If Not supCreateRecordset(glbSQL, _
                                          LogTraceModule.enLogTraceModule.enltNothing, _
                                          glbDataBasePA, _
                                          glbDataBasePAODBC, _
                                          TipoRecordset.supSnapshot, _
                                          glbPlataforma, Comm) Then Exit For

                ' EOF means no row has this code, so intCont is the first gap.
                If Comm.EOF Then
                    FunBuscaProxCodigoProduto = intCont
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Resets the bar to its base state: operation buttons hidden, Exclui disabled, Grava visible
    ''' but disabled. Used by Limpa and, together with Bloqueado, when an approved version is
    ''' loaded.
    ''' </summary>
    Private Sub subControleBotoes()

        ' Esconde os botões
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonVisible("Insere") = False
        sbbButtonBar.ButtonVisible("Extingue") = False
        sbbButtonBar.ButtonVisible("Altera") = False
        sbbButtonBar.ButtonVisible("Bloqueado") = False
        sbbButtonBar.ButtonVisible("Desfaz") = False
        ' Mostra botão Grava
        sbbButtonBar.ButtonVisible("Grava") = True
    End Sub

#End Region

#Region " Procedimentos Públicos "

    ''' <summary>
    ''' parOperacao is the idOperacao of the loaded row, or "" when the code is not found. In the
    ''' versioned mode it exposes only the actions allowed for that state. In the other mode the
    ''' argument is ignored and Grava is always offered. Always returns True.
    ''' </summary>
    Function funControleBotoes(ByVal parOperacao As String) As Boolean

        If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
            Select Case parOperacao
                ' A row inserted in this version can be saved again or undone (its insert
                ' removed).
                Case "I"         ' Inclusão
                    sbbButtonBar.ButtonVisible("Grava") = True
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = False
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = True
                    sbbButtonBar.ButtonEnabled("Desfaz") = True
                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                    sbbButtonBar.ButtonEnabled(BOTAO_UNIDADE_MEDIDA) = False

                ' An altered row can be altered again or undone back to the previous version's
                ' values.
                Case "A"        ' Alteração
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = True
                    sbbButtonBar.ButtonEnabled("Altera") = True
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = True
                    sbbButtonBar.ButtonEnabled("Desfaz") = True
                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                    sbbButtonBar.ButtonEnabled(BOTAO_UNIDADE_MEDIDA) = False

                ' An extinct row offers only Limpa and Desfaz; undoing restores it from the
                ' previous version.
                Case "E"        ' Extinção
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = False
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = True
                    sbbButtonBar.ButtonEnabled("Desfaz") = True
                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                    sbbButtonBar.ButtonEnabled(BOTAO_UNIDADE_MEDIDA) = False

                ' A row carried unchanged from the previous version can be altered or
                ' extinguished. Desfaz is hidden because there is nothing to undo.
                Case "O"        ' registro inicial
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = True
                    sbbButtonBar.ButtonEnabled("Altera") = True
                    sbbButtonBar.ButtonEnabled("Altera") = True
                    sbbButtonBar.ButtonVisible("Extingue") = True
                    sbbButtonBar.ButtonEnabled("Extingue") = True
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = False
                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                    sbbButtonBar.ButtonEnabled(BOTAO_UNIDADE_MEDIDA) = False

                ' Covers "" from mskcdProduto_Leave when the code has no row in this version, so
                ' only Insere is offered.
                Case Else       ' Nada
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = True
                    sbbButtonBar.ButtonEnabled("Insere") = True
                    sbbButtonBar.ButtonVisible("Altera") = False
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = False
                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                    sbbButtonBar.ButtonEnabled(BOTAO_UNIDADE_MEDIDA) = False
            End Select
        Else
            sbbButtonBar.ButtonVisible("Grava") = True
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonVisible("Exclui") = False
            sbbButtonBar.ButtonVisible("Insere") = False
            sbbButtonBar.ButtonVisible("Altera") = False
            sbbButtonBar.ButtonVisible("Extingue") = False
            sbbButtonBar.ButtonVisible("Limpa") = True
            sbbButtonBar.ButtonEnabled("Limpa") = True
            sbbButtonBar.ButtonVisible("Desfaz") = False
            sbbButtonBar.ButtonEnabled("Desfaz") = False
            sbbButtonBar.ButtonVisible("Bloqueado") = False
            ' The unit-of-measure button is enabled only when the user may open the units table
            ' form. In the versioned branches above it is always disabled.
            sbbButtonBar.ButtonEnabled(BOTAO_UNIDADE_MEDIDA) = fugUsuarioPossuiAcesso(enumSistema.eCP, enuFormulario.TABELA_UNIDADES_MEDIDA, True)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Records a change to the loaded product in the current version. Required fields are checked
    ''' first. Then, inside a transaction with the multi-user lock, the legal basis number is
    ''' refreshed, the row is read to learn its idOperacao, and an UPDATE zeroes both legal basis
    ''' columns and rewrites the unit and the description. Any error, failed query or failed log
    ''' goes to Exit_Sub.
    ''' </summary>
    Private Sub SubAlterar()

        Dim Comm As DAORecordset

        ' Processes pending UI messages before the field contents are read.
        VB6Methods.DoEvents6()

        If glfNovoPPA Then
            ' Only the unit field that matches glfNovoPPA is visible, so only that one is
            ' required.
            If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub
        Else
            If Not supCampoPreenchido(txtunProduto) Then Exit Sub
        End If

        ' With an empty description, the whole operation is skipped.
        If supCampoPreenchido(txtdsProduto) Then

            ' From here on, runtime errors jump to the rollback path.
            On Error GoTo Exit_Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Select Case glbPlataforma
            End Select

            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            subBuscaNrFundamentoLegal(glbDadosPPA.cdPPA, mskNrVersao.Text)

            glbSQL = "SELECT * FROM PPAProdutos "
            glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshot, _
                                      glbPlataforma, Comm) Then GoTo Exit_Sub

            glbSQL = "UPDATE PPAProdutos SET "
            glbSQL = glbSQL & " nrFundamentoLegal = """ & 0 & """, "
            glbSQL = glbSQL & " idFundamentoLegal = " & Val(0) & ", "
            ' Only a carried-over row ("O") becomes "A". An "I" row keeps "I", so a later Desfaz
            ' still deletes it instead of restoring old values.
            If Comm("idOperacao").Value = "O" Then
                glbSQL = glbSQL & " IdOperacao = """ & supDuplicaAspas("A") & """, "
            End If
            glbSQL = glbSQL & " UnProduto = """ & supDuplicaAspas(txtunProduto.Text) & """, "
            glbSQL = glbSQL & " cdUnidade = """ & supDuplicaAspas(mskcdUnidade.Text) & """, "
            glbSQL = glbSQL & " DsProduto = """ & supDuplicaAspas(txtdsProduto.Text) & """ "
            glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
            glbSQL = glbSQL & " AND nrVersao =  " & Val(mskNrVersao.Text)
            ' The recordset is needed only for idOperacao and is closed before the UPDATE runs.
            Comm.Close()

            ' The supSnapshotExecute form with no recordset argument runs the statement as a
            ' command.
            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshotExecute, _
                                      glbPlataforma) Then GoTo Exit_Sub

            glbFuncao = Caption
            ' Appends the product code to whatever glbServico already holds; that text is the
            ' service description written to the log.
            glbServico = glbServico & ": código " & mskcdProduto.Text

            ' The log entry is written inside the same transaction, so the data change is
            ' committed only if logging succeeds.
            If funIncluiLog(glbDtMovimento, _
                            glbFuncao, _
                            glbServico, _
                            "A") Then

                supViabilizaBackup()
                sugCommitTrans()

                Screen6.MousePointer = MousePointerConstants.vbDefault

                supLimpaForm(Me)
                ' Leaves before the label so that a successful save does not fall into the
                ' rollback below.
                Exit Sub

            End If

' Reached on an error, a failed query or a failed log: the transaction is rolled back, pending
' system messages are shown, and the form is cleared.
Exit_Sub:

            sugRollback()

            sugTrataMensagensSistema()

            supLimpaForm(Me)

        End If


    End Sub

    ''' <summary>
    ''' Reverts the loaded product in the current version according to the caption set by
    ''' funBuscaOperacao. An altered or extinct row is restored from the previous version and marked
    ''' "O" again. An included row is deleted from this version. Any other caption, such as
    ''' "Registro Inicial" or empty, leaves without changes. Each path asks for confirmation before
    ''' the transaction opens.
    ''' </summary>
    Sub SubDesfazerOperacao()

        Dim Comm As DAORecordset
        Dim strMsgErro As String

        VB6Methods.DoEvents6()

        If glfNovoPPA Then
            If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub
        Else
            If Not supCampoPreenchido(txtunProduto) Then Exit Sub
        End If

        If supCampoPreenchido(txtdsProduto) Then

            On Error GoTo Exit_Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The confirmation text depends on the caption: a restore warning for altered or
            ' extinct rows, and a permanent-removal warning for included rows.
            If lblOperacao.Caption = "Registro Alterado" Or _
               lblOperacao.Caption = "Registro Extinto" Then
                If supFMsgBox("Atenção! Esta operação eliminará as alterações efetuadas para este registro nesta versão do PPA. O registro voltará a sua posição original." & vbCrLf & "Deseja confirmar esta operação?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub
            ElseIf lblOperacao.Caption = "Registro Incluído" Then
                If supFMsgBox("M0052 - Atenção, esta operação eliminará permanentemente o registro desta versão do PPA." & vbCrLf & "Deseja confirmar esta operação?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub
            Else
                Exit Sub
            End If

            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            If lblOperacao.Caption = "Registro Alterado" Or _
               lblOperacao.Caption = "Registro Extinto" Then

                glbSQL = "Select * from PPAProdutos"
                glbSQL = glbSQL & " Where cdProduto = " & Val(mskcdProduto.Text)
                glbSQL = glbSQL & " And cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                ' Reads the same product from the previous version. For example, version "3" looks
                ' up nrVersao 2.
                glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text) - 1
                ' A row that was already extinct in the previous version is not a valid source, so
                ' that case ends in the "not found" message.
                glbSQL = glbSQL & " And idOperacao <> 'E'"

                If Not supCreateRecordset(glbSQL, _
                                          LogTraceModule.enLogTraceModule.enltNothing, _
                                          glbDataBasePA, _
                                          glbDataBasePAODBC, _
                                          TipoRecordset.supSnapshot, _
                                          glbPlataforma, Comm) Then GoTo Exit_Sub

                If Not Comm.EOF Then
                    glbSQL = " Update PPAProdutos"
                    glbSQL = glbSQL & " Set idOperacao = 'O'"
                    ' Values read back from the database are quoted again by doubling single
                    ' quotes, and & "" turns a Null column into an empty string.
                    glbSQL = glbSQL & " , unProduto = '" & Replace(Comm("unProduto").Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " , cdUnidade = '" & Replace(Comm("cdUnidade").Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " , dsproduto = '" & Replace(Comm("dsProduto").Value & "", "'", "''") & "'"
                    glbSQL = glbSQL & " Where cdProduto = " & Val(mskcdProduto.Text)
                    glbSQL = glbSQL & " And cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                    glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
                    glbSQL = glbSQL & " "

                    If Not supCreateRecordset(glbSQL, _
                                              LogTraceModule.enLogTraceModule.enltNothing, _
                                              glbDataBasePA, _
                                              glbDataBasePAODBC, _
                                              TipoRecordset.supSnapshotExecute, _
                                              glbPlataforma) Then GoTo Exit_Sub

                Else
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    ' The message is kept in strMsgErro so that sugTrataMensagensSistema shows it
                    ' after the rollback.
                    strMsgErro = "Não foi possível Desfazer Operação. Registro anterior não encontrado."
                    GoTo Exit_Sub

                End If

            ElseIf lblOperacao.Caption = "Registro Incluído" Then

                ' Removes the row that was added in this version; rows for the same product in
                ' other versions are untouched.
                glbSQL = "DELETE * FROM PPAProdutos "
                glbSQL = glbSQL & " Where cdProduto = " & Val(mskcdProduto.Text)
                glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)

                If Not supCreateRecordset(glbSQL, _
                                          LogTraceModule.enLogTraceModule.enltNothing, _
                                          glbDataBasePA, _
                                          glbDataBasePAODBC, _
                                          TipoRecordset.supSnapshotExecute, _
                                          glbPlataforma) Then GoTo Exit_Sub

            End If

            glbFuncao = Caption
            glbServico = glbServico & ": código " & mskcdProduto.Text

            If funIncluiLog(glbDtMovimento, _
                            glbFuncao, _
                            glbServico, _
                            "A") Then

                supViabilizaBackup()
                sugCommitTrans()

                Screen6.MousePointer = MousePointerConstants.vbDefault

                supLimpaForm(Me)
                Exit Sub

            End If

Exit_Sub:

            sugRollback()

            ' strMsgErro is empty unless the previous-version row was missing, so other failures
            ' get the default system message handling.
            sugTrataMensagensSistema(strMsgErro)

            supLimpaForm(Me)

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End If

    End Sub

    ''' <summary>
    ''' Marks the loaded product as extinct ("E") in the current version, inside a transaction with
    ''' the multi-user lock. It is called from the Extingue button and from Exclui when versioned
    ''' rows beyond version 1 cannot be physically deleted. Both legal basis columns are reset to
    ''' zero together with the operation code.
    ''' </summary>
    Private Sub SubExtinguir()

        Dim Comm As DAORecordset

        VB6Methods.DoEvents6()

        If glfNovoPPA Then
            If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub
        Else
            If Not supCampoPreenchido(txtunProduto) Then Exit Sub
        End If

        If supCampoPreenchido(txtdsProduto) Then

            On Error GoTo Error_Handler

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Select Case glbPlataforma
            End Select

            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            ' Looks for a row with this key that is already flagged "E".
            glbSQL = "SELECT * FROM PPAProdutos "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " AND idOperacao = 'E'"

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshot, _
                                      glbPlataforma, Comm) Then GoTo Error_Handler

            ' When such a row exists it is deleted first. The following UPDATE then changes any
            ' rows that remain for the same key.
            If Not Comm.EOF Then
                glbSQL = "Delete from PPAProdutos "
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdProduto = " & Val(mskcdProduto.Text)
                glbSQL = glbSQL & " AND idOperacao = 'E'"

                If Not supCreateRecordset(glbSQL, _
                                          LogTraceModule.enLogTraceModule.enltNothing, _
                                          glbDataBasePA, _
                                          glbDataBasePAODBC, _
                                          TipoRecordset.supSnapshotExecute, _
                                          glbPlataforma) Then GoTo Error_Handler

            End If

            ' Closed on both paths, whether or not the "E" row was found.
            Comm.Close()

            glbSQL = "SELECT * FROM PPAProdutos "
            glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshot, _
                                      glbPlataforma, Comm) Then GoTo Error_Handler

            ' The UPDATE has no idOperacao filter, so whatever code the row had (O, A or I)
            ' becomes E.
            glbSQL = "UPDATE PPAProdutos SET "
            glbSQL = glbSQL & " nrFundamentoLegal = '" & "0" & "', "
            glbSQL = glbSQL & " idFundamentoLegal = " & "0" & " , "
            glbSQL = glbSQL & " IdOperacao = """ & supDuplicaAspas("E") & """"
            glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
            glbSQL = glbSQL & " AND nrVersao =  " & Val(mskNrVersao.Text)
            Comm.Close()

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshotExecute, _
                                      glbPlataforma) Then GoTo Error_Handler

            glbFuncao = Caption
            glbServico = glbServico & ": código " & mskcdProduto.Text

            ' Commit happens only if the log entry is written. Otherwise control falls into
            ' Error_Handler and the change is rolled back.
            If funIncluiLog(glbDtMovimento, _
                            glbFuncao, _
                            glbServico, _
                            "A") Then

                sugCommitTrans()

                Screen6.MousePointer = MousePointerConstants.vbDefault

                supLimpaForm(Me)

                Exit Sub

            End If

' Rolls back the delete and update together, shows pending messages and clears the form.
Error_Handler:

            sugRollback()

            sugTrataMensagensSistema()

            supLimpaForm(Me)

        End If

    End Sub

    ''' <summary>
    ''' Adds the product to the current version with idOperacao "I", so that Desfaz can later delete
    ''' it. The existence check runs inside the transaction. If a row with this key already exists,
    ''' nothing is inserted or logged, but the transaction is still committed and the form cleared.
    ''' </summary>
    Private Sub SubInserir()

        Dim Comm As DAORecordset

        VB6Methods.DoEvents6()

        If glfNovoPPA Then
            If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub
        Else
            If Not supCampoPreenchido(txtunProduto) Then Exit Sub
        End If

        If supCampoPreenchido(txtdsProduto) Then

            On Error GoTo Error_Handler

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Select Case glbPlataforma
            End Select

            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            glbSQL = "SELECT * FROM PPAProdutos "
            glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)
            glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshot, _
                                      glbPlataforma, Comm) Then GoTo Error_Handler

            ' Inserts only when no row exists for this product, PPA key and version.
            If Comm.EOF Then
                glbSQL = "INSERT INTO PPAProdutos ("
                glbSQL = glbSQL & " cdChavePrimaria, nrVersao, cdProduto, "
                glbSQL = glbSQL & " dsProduto, nrFundamentoLegal , idFundamentoLegal, idOperacao, cdUnidade , UnProduto "
                glbSQL = glbSQL & " ) VALUES ("
                glbSQL = glbSQL & Val(glbDadosPPA.cdPPA) & " ,"
                glbSQL = glbSQL & Val(mskNrVersao.Text) & " ,"
                glbSQL = glbSQL & Val(mskcdProduto.Text) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(txtdsProduto.Text) & """, "
                ' nrFundamentoLegal is written as the quoted text "0" and idFundamentoLegal as the
                ' number 0, matching the values the other save paths use.
                glbSQL = glbSQL & """" & 0 & """, "
                glbSQL = glbSQL & Val(0) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas("I") & """, "
                ' Val turns the unit code into a number; an empty code (the free-text unit mode)
                ' becomes 0.
                glbSQL = glbSQL & Val(mskcdUnidade.Text) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(txtunProduto.Text) & """"
                glbSQL = glbSQL & " )"

                If Not supCreateRecordset(glbSQL, _
                                          LogTraceModule.enLogTraceModule.enltNothing, _
                                          glbDataBasePA, _
                                          glbDataBasePAODBC, _
                                          TipoRecordset.supSnapshotExecute, _
                                          glbPlataforma) Then GoTo Error_Handler

                glbFuncao = Caption
                glbServico = glbServico & ": código " & mskcdProduto.Text

                ' If the log entry fails, the insert is rolled back.
                If Not funIncluiLog(glbDtMovimento, _
                                    glbFuncao, _
                                    glbServico, _
                                    "A") Then GoTo Error_Handler

            End If

            Comm.Close()

            ' Reached both after a successful insert and when the row already existed.
            supViabilizaBackup()
            sugCommitTrans()

            Screen6.MousePointer = MousePointerConstants.vbDefault

            supLimpaForm(Me)
            Exit Sub

' Reached on errors, failed queries or a failed log entry.
Error_Handler:

            sugRollback()

            sugTrataMensagensSistema()

            supLimpaForm(Me)

        End If

    End Sub

    'GLPI 30179
    Private Sub Form_Activate()

        ' Runs once per form instance; Form_Load sets the flag and this block clears it.
        If glfPrimeiraVez Then

            ' Chama rotina de controle e posicionamento do campo Unidade
            subControlaCampoUnidade()

            glfPrimeiraVez = False

        End If

    End Sub

    ''' <summary>
    ''' VB evaluates And before Or, so the code field is used when (PPA module and DataInicial above
    ''' 2009) or the LDO module or the LOA module is active. For example, a PPA starting in 2014
    ''' gets the unit code field, and one starting in 2006 gets the free-text field. The code field
    ''' is moved to the text field's position, so only one of the two shows in the same place.
    ''' </summary>
    Private Sub subControlaCampoUnidade()

        If glbModuloPPA And glbDadosPPA.DataInicial > 2009 Or _
            glbModuloLDO Or glbModuloLOA Then

            glfNovoPPA = True
            mskcdUnidade.Visible = True
            mskcdUnidade.Left = txtunProduto.Left
            txtunProduto.Visible = False

        Else

            glfNovoPPA = False
            mskcdUnidade.Visible = False
            txtunProduto.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Opens the product lookup. In the versioned mode a version must already be chosen, and the
    ''' lookup is filtered through glbWhere.
    ''' </summary>
    Private Sub mskcdProduto_ButtonClick() Handles mskcdProduto.ButtonClick

        If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then

            If Not supCampoPreenchido(mskNrVersao) Then Exit Sub

            glbWhere = " AND  nrVersao  = " & Val(mskNrVersao.Text)

        End If

        funConsultaTabela("PPAProduto", True)

        ' The lookup returns its choice in glbItemSelect. The value is reset afterwards so the
        ' next lookup cannot reuse it, and the TAB moves focus away so mskcdProduto_Leave loads
        ' the record.
        If glbItemSelect <> "" Then
            mskcdProduto.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Opens the unit-of-measure lookup and returns its choice through glbItemSelect, following the
    ''' same pattern as the product lookup.
    ''' </summary>
    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick

        ' insere neste campo a Unidade de Medida - Responsável por identificar itens de programas de trabalho, programas de trabalho e os produtos

        funConsultaTabela("PPAUnidadesMedida", True)

        If glbItemSelect <> "" Then
            mskcdUnidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Checks that the typed unit code exists and shows its symbol as the field description. An
    ''' unknown code shows a message and sends focus back to the field.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave

        If Not supValidaCampo(mskcdUnidade) Then Exit Sub

        If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub

        If mskcdUnidade.Text = "" Then Exit Sub

        ' The code is concatenated unquoted, so it is compared as a number.
        glbSQL = "SELECT TOP 1 dsSimbolo FROM PPAUnidadesMedida WHERE cdCodigo = " & mskcdUnidade.Text
        ' The two negations mean the block runs only when the query succeeded. With no recordset
        ' argument, the result is read from glbSnapShot.
        If (Not supCreateRecordset(glbSQL, _
        LogTraceModule.enLogTraceModule.enltNothing, _
        glbDataBasePA, _
        glbDataBasePAODBC, _
        TipoRecordset.supSnapshot, _
        glbPlataforma)) = False Then

            If glbSnapShot.EOF Then
                supSMsgBox("Unidade de Medida não cadastrada!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdUnidade)
            Else
                mskcdUnidade.Description = glbSnapShot("dsSimbolo").Value
            End If

        End If

    End Sub
    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick
        ' Version lookup handling is delegated, using the current PPA key.
        funTrataClickButtonNrVersao(mskNrVersao, glbDadosPPA.cdPPA)
    End Sub
    ''' <summary>
    ''' Validates the version and reads its status from the field description, then sets the buttons
    ''' by status. "PPA Aprovado" locks saving and deleting. "Alterando PPA" for any version, or
    ''' "Revisando PPA" for a version above 1 (And binds before Or), shows Insere, Altera and
    ''' Extingue disabled until a product is loaded. "Versão Inexistente" sends focus back to the
    ''' version field without locking it.
    ''' </summary>
    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave

        If funConsisteVersao(Val(glbDadosPPA.cdPPA), mskNrVersao, Nothing) Then

            glfStatusPPA = mskNrVersao.Description

            If glfStatusPPA = "PPA Aprovado" Then

                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False
                sbbButtonBar.ButtonVisible("Bloqueado") = True

            ElseIf glfStatusPPA = "Alterando PPA" Or glfStatusPPA = "Revisando PPA" And Val(mskNrVersao.Text) > 1 Then

                sbbButtonBar.ButtonVisible("Insere") = True
                sbbButtonBar.ButtonEnabled("Insere") = False
                sbbButtonBar.ButtonVisible("Altera") = True
                sbbButtonBar.ButtonEnabled("Altera") = False
                sbbButtonBar.ButtonVisible("Extingue") = True
                sbbButtonBar.ButtonEnabled("Extingue") = False
                sbbButtonBar.ButtonVisible("Grava") = False
                sbbButtonBar.ButtonVisible("Exclui") = False

            ElseIf glfStatusPPA = "Versão Inexistente" Then

                supSMsgBox("Versão Inexistente!", vbExclamation + vbOKOnly)
                glfStatusPPA = ""
                supVoltaCampo(mskNrVersao)
                Exit Sub

            End If

            ' Once accepted, the version is locked until Limpa, so the product loaded next always
            ' belongs to it.
            mskNrVersao.Enabled = False
            supVoltaCampo(mskcdProduto)

        End If

    End Sub

    ''' <summary>
    ''' Deletes the loaded product, or turns the request into an extinction. Physical deletion
    ''' applies outside the PPA module, for PPAs with DataInicial of 2010 or later, and for version
    ''' "1" of older PPAs. Older PPAs with a later version go to the Else branch, which extinguishes
    ''' the row through SubExtinguir.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim Comm As DAORecordset
        Dim CommProjAtiv As DAORecordset

        ' Approved older PPAs refuse deletion before any query runs.
        If glbDadosPPA.DataInicial <= 2009 And glfStatusPPA = "PPA Aprovado" Then
            supSMsgBox("Não é possível excluir este registro. PPA já aprovado!", vbInformation + vbOKOnly)
            Exit Sub
        End If

        If CBool(glbModuloPPA) And ((mskNrVersao.Text = "1" And glbDadosPPA.DataInicial <= 2009) Or glbDadosPPA.DataInicial >= 2010) Or Not CBool(glbModuloPPA) Then

            On Error GoTo Error_Handler

            If Not supConfirmaExclusao() Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Refuses the deletion if any PPAProjetoAtividade row references this product in the
            ' same key scope. The code is concatenated as typed, without Val.
            glbSQL = "SELECT * FROM PPAProjetoAtividade   "
            glbSQL = glbSQL & " WHERE cdProduto = " & mskcdProduto.Text

            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            Else
                glbSQL = glbSQL & " AND cdChavePrimaria = 0"
            End If

            If Not supCreateRecordset(glbSQL, _
            LogTraceModule.enLogTraceModule.enltNothing, _
            glbDataBasePA, _
            glbDataBasePAODBC, _
            TipoRecordset.supSnapshot, _
            glbPlataforma, CommProjAtiv) Then
                Exit Sub
            End If

            If Not CommProjAtiv.EOF Then
                supSMsgBox("Não é possível excluir Produto pois há Projetos/Atividades cadastrados.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            CommProjAtiv.Close()

            ' Reads the row again, ignoring extinct rows in the versioned mode, to detect a
            ' deletion made by another user since the record was loaded.
            glbSQL = "SELECT * FROM PPAProdutos"
            glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)

            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND idOperacao <> 'E'"
            Else
                glbSQL = glbSQL & " AND cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND nrVersao = 0"
            End If

            If Not supCreateRecordset(glbSQL, _
            LogTraceModule.enLogTraceModule.enltNothing, _
            glbDataBasePA, _
            glbDataBasePAODBC, _
            TipoRecordset.supSnapshot, _
            glbPlataforma, Comm) Then
                Exit Sub
            End If

            If Comm.EOF Then

                Comm.Close()

                supSMsgBox("M1701 - Item Padrão não encontrado! O mesmo foi excluído por outro usuário. ", vbExclamation + vbOKOnly)

                Exit Sub

            End If

            Comm.Close()

            ' Authorization is checked after the read-only checks and before the transaction
            ' opens, so a refusal changes nothing.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            Select Case glbPlataforma
            End Select

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            ' Uses the same key scope as the checks above: PPA key and version, or key 0 and
            ' version 0.
            glbSQL = "DELETE * FROM PPAProdutos "
            glbSQL = glbSQL & " Where cdProduto = " & Val(mskcdProduto.Text)

            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            Else
                glbSQL = glbSQL & " AND cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND nrVersao = 0"
            End If

            If Not supCreateRecordset(glbSQL, _
            LogTraceModule.enLogTraceModule.enltNothing, _
            glbDataBasePA, _
            glbDataBasePAODBC, _
            TipoRecordset.supSnapshotExecute, _
            glbPlataforma) Then
                GoTo Error_Handler
            End If

            glbFuncao = Caption
            ' Overwrites glbServico here, unlike the other paths, which append to it.
            glbServico = "Exclusão: código " & mskcdProduto.Text

            If Not funIncluiLog(glbDtMovimento, _
            glbFuncao, _
            glbServico, _
            "A") Then
                GoTo Error_Handler
            End If

            ' After the commit, control continues to the shared cursor reset and form clear below.
            sugCommitTrans()

        Else

            ' For later versions of older PPAs, the product is kept and marked extinct instead of
            ' being removed.
            If supFMsgBox("M0052 - Confirma Extinção deste Registro?", vbQuestion + vbYesNo, 0) = vbYes Then

                SubExtinguir()

            End If

        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault
        supLimpaForm(Me)

        ' Keeps the success path out of Error_Handler.
        Exit Sub

Error_Handler:

        sugRollback()

        sugTrataMensagensSistema()

        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Saves the product as an insert or an update inside one transaction with the multi-user lock.
    ''' In the versioned mode the legal basis is refreshed and the row is scoped to the PPA key and
    ''' version; otherwise it is scoped to key 0 and version 0. For example, non-versioned product
    ''' 12 with no row produces INSERT values (0, 0, 12, description, '0', 0, 'O', unit, text).
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim Comm As DAORecordset

        VB6Methods.DoEvents6()

        ' The product code is always required here, unlike the operation routines.
        If Not supCampoPreenchido(mskcdProduto) Then Exit Sub

        ' GLPI 30179
        If glfNovoPPA Then
            If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub
        Else
            If Not supCampoPreenchido(txtunProduto) Then Exit Sub
        End If

        If supCampoPreenchido(txtdsProduto) Then

            On Error GoTo Exit_Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Authorization is checked before the transaction opens.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            Select Case glbPlataforma
            End Select

            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then

                '** Rotina que visa buscar o nr da lei no caparelho  
                subBuscaNrFundamentoLegal(glbDadosPPA.cdPPA, mskNrVersao.Text)

            End If

            glbSQL = "SELECT * FROM PPAProdutos "
            glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)

            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            Else
                glbSQL = glbSQL & " AND cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND nrVErsao = 0"
            End If

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshot, _
                                      glbPlataforma, Comm) Then GoTo Exit_Sub

            ' A new row is stored with idOperacao "O", as a carried-over original; rows added
            ' through Insere get "I" instead.
            If Comm.EOF Then
                glbSQL = "INSERT INTO PPAProdutos ("
                glbSQL = glbSQL & " cdChavePrimaria, nrVersao, cdProduto, "
                glbSQL = glbSQL & " dsProduto, nrFundamentoLegal , idFundamentoLegal, idOperacao, cdUnidade, UnProduto"
                glbSQL = glbSQL & " ) VALUES ("
                If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                    glbSQL = glbSQL & Val(glbDadosPPA.cdPPA) & " ,"
                    glbSQL = glbSQL & Val(mskNrVersao.Text) & " ,"
                Else
                    glbSQL = glbSQL & "0" & " ,"
                    glbSQL = glbSQL & "0" & " ,"
                End If
                glbSQL = glbSQL & Val(mskcdProduto.Text) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(txtdsProduto.Text) & """, "
                glbSQL = glbSQL & "'" & "0" & "', "
                glbSQL = glbSQL & "0" & ", "
                glbSQL = glbSQL & "'" & "O" & "',"
                glbSQL = glbSQL & Val(mskcdUnidade.Text) & ","
                glbSQL = glbSQL & """" & supDuplicaAspas(txtunProduto.Text) & """"
                glbSQL = glbSQL & " )"

            Else
                glbSQL = "UPDATE PPAProdutos SET "
                glbSQL = glbSQL & " nrFundamentoLegal = '" & "0" & "', "
                glbSQL = glbSQL & " idFundamentoLegal = " & "0" & " , "
                ' A row shown as "Registro Incluído" keeps its "I" code; any other row is marked
                ' "O".
                If lblOperacao.Caption <> "Registro Incluído" Then
                    glbSQL = glbSQL & " IdOperacao = """ & supDuplicaAspas("O") & """, "
                End If
                glbSQL = glbSQL & " UnProduto = """ & supDuplicaAspas(txtunProduto.Text) & """, "
                glbSQL = glbSQL & " cdUnidade = """ & supDuplicaAspas(mskcdUnidade.Text) & """, "
                glbSQL = glbSQL & " DsProduto = """ & supDuplicaAspas(txtdsProduto.Text) & """ "
                glbSQL = glbSQL & " WHERE cdProduto = " & Val(mskcdProduto.Text)
                If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                    glbSQL = glbSQL & " AND cdChavePrimaria = " & Val(glbDadosPPA.cdPPA)
                    glbSQL = glbSQL & " AND nrVersao =  " & Val(mskNrVersao.Text)
                Else
                    glbSQL = glbSQL & " AND cdChavePrimaria = 0"
                    glbSQL = glbSQL & " AND nrVersao =  0"
                End If
                ' Rows flagged "E" are excluded, so an extinct product is left unchanged by Grava.
                glbSQL = glbSQL & " AND idOperacao <> 'E'"

            End If

            ' The existence check is closed before the INSERT or UPDATE built above is run.
            Comm.Close()

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshotExecute, _
                                      glbPlataforma) Then GoTo Exit_Sub

            glbFuncao = Caption
            glbServico = glbServico & ": código " & mskcdProduto.Text

            ' The data change commits only when the log entry is written.
            If Not funIncluiLog(glbDtMovimento, _
                                glbFuncao, _
                                glbServico, _
                                "A") Then GoTo Exit_Sub

            sugCommitTrans()

            Screen6.MousePointer = MousePointerConstants.vbDefault

            'desenvolvimento 30179
            supLimpaForm(Me)

            Exit Sub

' Rolls back on errors, failed queries or a failed log entry, then clears the form.
Exit_Sub:

            sugRollback()

            sugTrataMensagensSistema()

            supLimpaForm(Me)

        End If

    End Sub

    ''' <summary>
    ''' Builds a spreadsheet listing every product with its unit description and symbol, one row per
    ''' product, and stops early if the user cancels. The INNER JOIN leaves out products whose
    ''' cdUnidade has no match in PPAUnidadesMedida. There is no filter on key or version, so rows
    ''' of all keys and versions are listed.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim msgImprime As String
        Dim CmdProd As DAORecordset
        Dim intLinha As Integer

        Dim strUnidade As String

        msgImprime = ""
        strUnidade = ""

        'Projeto 29276
        glbSQL = "SELECT PPAProdutos.cdproduto, PPAUnidadesMedida.dsDescricao, PPAUnidadesMedida.dsSimbolo, PPAProdutos.dsProduto FROM PPAProdutos "
        glbSQL = glbSQL & "INNER Join PPAUnidadesMedida "
        glbSQL = glbSQL & "On PPAProdutos.cdUnidade = PPAUnidadesMedida.cdCodigo "

        If Not supCreateRecordset(glbSQL, _
                                  LogTraceModule.enLogTraceModule.enltNothing, _
                                  glbDataBasePA, _
                                  glbDataBasePAODBC, _
                                  TipoRecordset.supSnapshot, _
                                  glbPlataforma, CmdProd) Then Exit Sub

        ' With nothing to list, a message is shown and the form is cleared.
        If CmdProd.EOF Then

            CmdProd.Close()

            supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation + vbOKOnly)
            supVoltaCampo(mskcdProduto)
            supLimpaForm(Me)
            Exit Sub

        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Page-layout and header markup passed to the report initializer, including page
        ' numbering, date and time placeholders.
        msgImprime = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><logo><REPETE:05>"
        msgImprime = msgImprime & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>"

        ' If the report cannot start, the recordset is closed and the cursor restored.
        If Not supXLSInicializaRelatorio(687, msgImprime, True) Then

            CmdProd.Close()

            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub

        End If

        ' intLinha tracks the sheet row; it starts at 1 and is passed to supXLSPulaLinha between
        ' blocks.
        intLinha = 1

        supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, intLinha, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        supXLSAgrupaCelulas(intLinha, 1, intLinha, 3, 0, False)

        supXLSPulaLinha(1, intLinha)

        supXLSImprimeCelula("Relação Cadastral de Produtos do PPA", intLinha, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        supXLSAgrupaCelulas(intLinha, 1, intLinha, 3, 0, False)

        supXLSPulaLinha(1, intLinha)
        ' strUnidade is still empty here, so this merged line prints blank.
        supXLSImprimeCelula(strUnidade, intLinha, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        supXLSAgrupaCelulas(intLinha, 1, intLinha, 3, 0, False)

        supXLSPulaLinha(2, intLinha)
        ' The header row spans three columns: code, unit of measure (reusing the button caption)
        ' and product description.
        supXLSImprimeCelula("Código", intLinha, 1, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
        supXLSImprimeCelula(BOTAO_UNIDADE_MEDIDA, intLinha, 2, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
        supXLSImprimeCelula("Descrição de Produtos", intLinha, 3, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)

        supXLSPoeBordas(intLinha, 1, intLinha, 3, 12, 1, 0, 1, 1, 0, 0, 0)
        supXLSPintaCelulas(intLinha, 1, intLinha, 3, 15, 0)
        supXLSPulaLinha(1, intLinha)

        Do While Not CmdProd.EOF

            ' glbRelatorioCancelado lets a user cancel end the loop early; whatever was written so
            ' far is still finalized.
            If glbRelatorioCancelado Then Exit Do

            supXLSAjustaColuna(1, 8)
            supXLSImprimeCelula(CmdProd("cdProduto"), intLinha, 1, "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSAjustaColuna(2, 35)
            ' The unit column shows "description - symbol", both trimmed.
            supXLSImprimeCelula(Trim(CmdProd("dsDescricao").Value) & " - " & Trim(CmdProd("dsSimbolo").Value), intLinha, 2, "J", 0, 0, "", 0, 0, "C", 0, "", True, 0)
            supXLSAjustaColuna(3, 50)
            supXLSImprimeCelula(Trim(CmdProd("dsProduto").Value), intLinha, 3, "E", 0, 0, "", 0, 0, "C", 0, "", True, 0)

            supXLSPoeBordas(intLinha, 1, intLinha, 3, 11, 1, 0, 1, 1, 0, 0, 0)
            supXLSPulaLinha(1, intLinha)

            CmdProd.MoveNext()

        Loop

        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        CmdProd.Close()

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Clears the fields and restores the base buttons. It puts back the same unit field layout as
    ''' subControlaCampoUnidade, so the visible field always matches glfNovoPPA.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskcdProduto.Text = ""
        txtunProduto.Text = ""
        mskcdUnidade.Text = ""
        txtdsProduto.Text = ""
        lblOperacao.Caption = ""

        ' GLPI 30179
        If glfNovoPPA Then
            mskcdUnidade.Visible = True
            mskcdUnidade.Left = txtunProduto.Left
            txtunProduto.Visible = False
        Else
            mskcdUnidade.Visible = False
            txtunProduto.Visible = True
        End If

        subControleBotoes()

        ' Unlocks the product code, which mskcdProduto_Leave disabled after loading.
        mskcdProduto.Enabled = True
        ' In LOA the version field is not touched. Elsewhere it is unlocked and cleared together
        ' with the status, and focus goes to the version only in the versioned mode, where a
        ' version must be chosen first.
        If glbModuloLOA Then
            supVoltaCampo(mskcdProduto)
        Else
            mskNrVersao.Enabled = True
            mskNrVersao.Clear()
            glfStatusPPA = ""
            If Not (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                supVoltaCampo(mskcdProduto)
            Else
                supVoltaCampo(mskNrVersao)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the report parameters, then adapts the layout. Outside the versioned mode the PPA and
    ''' situation frames are hidden and the form is narrowed. The operation buttons start hidden,
    ''' and mskcdProduto_Leave or mskNrVersao_Leave show them later.
    ''' </summary>
    Private Sub Form_Load()

        funParametrosRelatorio("ORcetil", _
                                 687, _
                                 126, _
                                 "I", _
                                 "Relação Cadastral de Produtos do PPA", _
                                 "<@                                           @>" & _
                                 "<@                                                         @>" & _
                                 "            Folha: " & Chr(14) & "#### ", _
                                 "<@                                                   @>", " ")

        glfPrimeiraVez = True

        If Not (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then

            framePPA.Visible = False
            frmSituacao.Visible = False

            AjustaFormularioLOA(framePPA, frameProduto, Me)

            ' Simplifies to the unit field width plus 10. For example, a field 5000 wide gives a
            ' form 5010 wide and a product frame 4910 wide.
            Dim intLargura As Short = Me.Width - (Me.Width - mskcdUnidade.Width) + 10
            Me.Width = intLargura
            frameProduto.Width = Me.Width - 100

        End If

        sbbButtonBar.ButtonVisible("Insere") = False
        sbbButtonBar.ButtonVisible("Altera") = False
        sbbButtonBar.ButtonVisible("Extingue") = False
        sbbButtonBar.ButtonVisible("Bloqueado") = False
        sbbButtonBar.ButtonVisible("Desfaz") = False
        ' The unit-of-measure button depends on the user's access to the units table form.
        sbbButtonBar.ButtonEnabled(BOTAO_UNIDADE_MEDIDA) = fugUsuarioPossuiAcesso(enumSistema.eCP, enuFormulario.TABELA_UNIDADES_MEDIDA, True)

        Call subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' Loads the product for the typed code and chooses the buttons. A code of 0 or empty is
    ''' replaced by the next free code. When the row is found, the unit field, description and
    ''' operation caption are filled in, and the buttons are chosen by version status. When it is
    ''' not found, the form is set up for a new record. The product code is then locked until Limpa.
    ''' </summary>
    Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave

        Dim Comm2 As DAORecordset
        Dim Comm As DAORecordset

        If Not supValidaCampo(mskcdProduto) Then Exit Sub

        Try

            ' In the versioned mode nothing is loaded until a version is chosen.
            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) And mskNrVersao.Text = "" Then Exit Sub

            ' Val of an empty field is 0, so leaving the code blank also fetches a new code.
            If Val(mskcdProduto.Text) = 0 Then
                mskcdProduto.Text = FunBuscaProxCodigoProduto()
            End If

            glbSQL = "SELECT * FROM PPAProdutos "
            glbSQL = glbSQL & " WHERE cdProduto = " & mskcdProduto.Text
            If (CBool(glbModuloPPA) And glbDadosPPA.DataInicial < 2010) Then
                glbSQL = glbSQL & " AND cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & mskNrVersao.Text
            Else
                glbSQL = glbSQL & " AND cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND nrVersao = 0"
            End If

            If Not supCreateRecordset(glbSQL, _
                                      LogTraceModule.enLogTraceModule.enltNothing, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.supSnapshot, _
                                      glbPlataforma, Comm) Then

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub

            Else

                If Not Comm.EOF Then

                    If glfNovoPPA Then

                        ' A Null unit is shown as a single space.
                        mskcdUnidade.Text = If(IsNull(Comm("cdUnidade").Value), " ", Comm("cdUnidade").Value)

                        ' Looks up the unit symbol for display. If the code is missing from the
                        ' units table, the description is left unchanged.
                        glbSQL = "SELECT TOP 1 dsSimbolo FROM PPAUnidadesMedida WHERE cdCodigo = " & mskcdUnidade.Text
                        If Not supCreateRecordset(glbSQL, _
                        LogTraceModule.enLogTraceModule.enltNothing, _
                        glbDataBasePA, _
                        glbDataBasePAODBC, _
                        TipoRecordset.supSnapshot, _
                        glbPlataforma, Comm2) Then Exit Sub

                        If Not Comm2.EOF Then mskcdUnidade.Description = Comm2("dsSimbolo").Value
                        Comm2.Close()
                    Else
                        txtunProduto.Text = If(IsNull(Comm("unProduto").Value), " ", Comm("unProduto").Value)
                    End If

                    txtdsProduto.Text = Comm("dsProduto").Value
                    ' funBuscaOperacao also changes button states, so it must run before the
                    ' status-based setup below, which overrides them where it applies.
                    lblOperacao.Caption = funBuscaOperacao(Comm("idOperacao").Value)

                    ' And binds before Or: this branch runs for "Alterando PPA" with any version,
                    ' or for "Revisando PPA" with a version above 1.
                    If glfStatusPPA = "Alterando PPA" Or glfStatusPPA = "Revisando PPA" And Val(mskNrVersao.Text) > 1 Then

                        Call funControleBotoes(Comm("idOperacao").Value)

                    ElseIf glfStatusPPA = "PPA Aprovado" Then

                        subControleBotoes()

                        sbbButtonBar.ButtonVisible("Bloqueado") = True

                    Else
                        sbbButtonBar.ButtonVisible("Desfaz") = False
                        sbbButtonBar.ButtonVisible("Exclui") = True
                        sbbButtonBar.ButtonEnabled("Exclui") = True

                        If glfNovoPPA Then
                            sbbButtonBar.ButtonEnabled("Grava") = True
                        End If

                    End If

                Else

                    ' For an approved or elaborating status, a missing code is offered for saving
                    ' through Grava. Other statuses let funControleBotoes choose, which shows
                    ' Insere in the versioned mode and Grava otherwise.
                    If glfStatusPPA = "PPA Aprovado" Or _
                            glfStatusPPA = "Elaborando PPA" Then
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                        sbbButtonBar.ButtonEnabled("Grava") = True
                    Else
                        funControleBotoes("")
                    End If

                End If

                mskcdProduto.Enabled = False

                Comm.Close()

            End If

        Catch ex As Exception

            ' Any exception is shown as a translated message, and the form keeps its current
            ' state.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub

    ''' <summary>
    ''' Maps an idOperacao code to the caption that SubDesfazerOperacao checks, and adjusts buttons
    ''' as a side effect. Any code other than "O", including unknown ones, shows Desfaz. An unknown
    ''' code returns Nothing, and Desfaz then does nothing for that record.
    ''' </summary>
    Function funBuscaOperacao(ByVal parOperacao As String) As String

        If parOperacao <> "O" Then
            sbbButtonBar.ButtonVisible("Desfaz") = True
        End If

        Select Case parOperacao
            Case "A"
                funBuscaOperacao = "Registro Alterado"
            Case "I"
                funBuscaOperacao = "Registro Incluído"
            Case "O"
                funBuscaOperacao = "Registro Inicial"
            ' An extinct row can only be undone, so Extingue and Altera are disabled.
            Case "E"
                funBuscaOperacao = "Registro Extinto"
                sbbButtonBar.ButtonEnabled("Extingue") = False
                sbbButtonBar.ButtonEnabled("Altera") = False
                sbbButtonBar.ButtonEnabled("Desfaz") = True
        End Select

    End Function
    ''' <summary>
    ''' Sends the bar's extra buttons to their routines, and does nothing while Bloqueado is
    ''' executing. Insere, Altera and Desfaz call their routines directly. Extingue first refuses
    ''' when the product is linked to project or activity rows of this PPA and version, then asks
    ''' for confirmation. The unit button is matched by event name.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Dim Comm As DAORecordset

        If Not sbbButtonBar.Buttons("Bloqueado").IsExecuting Then

            If sbbButtonBar.Buttons("Insere").IsExecuting Then

                SubInserir()

            ElseIf sbbButtonBar.Buttons("Extingue").IsExecuting Then

                glbSQL = "Select * from PPAProjetoAtividade"
                glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " And nrVersao = " & mskNrVersao.Text
                glbSQL = glbSQL & " And cdProduto = " & mskcdProduto.Text

                If Not supCreateRecordset(glbSQL, _
                                          LogTraceModule.enLogTraceModule.enltNothing, _
                                          glbDataBasePA, _
                                          glbDataBasePAODBC, _
                                          TipoRecordset.supSnapshot, _
                                          glbPlataforma, Comm) Then

                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub

                End If

                ' Linked products cannot be extinguished; the message refers to them as linked to
                ' Ações.
                If Not Comm.EOF Then
                    supSMsgBox("Este produto está vinculado a uma ou mais Ações e não pode ser Extinto!", vbExclamation + vbOKOnly)
                    Exit Sub
                End If
                Comm.Close()

                If supFMsgBox("M0052 - Confirma Extinção deste Registro?", vbQuestion + vbYesNo, 0) = vbYes Then

                    SubExtinguir()

                End If

            ElseIf sbbButtonBar.Buttons("Altera").IsExecuting Then

                SubAlterar()

            ElseIf sbbButtonBar.Buttons("Desfaz").IsExecuting Then

                SubDesfazerOperacao()

            ElseIf parEvento = BOTAO_UNIDADE_MEDIDA Then
                ' Opens the units table form from here, reusing the access check done when the
                ' button was enabled.
                subAbreFormularioBotao(enumSistema.eCP, enuFormulario.TABELA_UNIDADES_MEDIDA, True)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Both carriage return (13) and line feed (10) are cleared, so neither reaches the description
    ''' text.
    ''' </summary>
    Private Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdsProduto.KeyPress

        'Processa KeyAscii
        If (KeyAscii = 13) Or (KeyAscii = 10) Then
            'Caso a tecla enter seja pressionada, 
            'nenhum processamento é efetuado neste evento 
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtdsProduto_Leave() Handles txtdsProduto.Leave

        'Valida o conteúdo do campo
        If supValidaCampo(txtdsProduto) Then

            'Verifica se campo está preenchido. Caso não, retorna à
            'operação anterior
            supCampoPreenchido(txtdsProduto)

        End If

    End Sub

    Private Sub txtUnProduto_Leave() Handles txtunProduto.Leave

        'Valida o conteúdo do campo
        If supValidaCampo(txtunProduto) Then

            'Verifica se campo está preenchido. Caso não, retorna à
            'operação anterior
            supCampoPreenchido(txtunProduto)

        End If

    End Sub

#End Region

#End Region

End Class

' Shared helpers for the application's forms: throttled message pumping, help-context IDs, grid
' refresh from SQL, form lookup by name, and tests on the running module through glbModulo.
' Several validators decide whether a commitment (empenho), revenue collection or extra document
' may go ahead. Each either shows a message box and returns False, or writes a ByRef error message
' for the caller to show. Some SQL is built in the shared glbSQL global, so its contents change
' whenever these helpers run. One progress window lives in glbInstanciaProgresso and is driven by
' InstanciaProgressoCria, then InstanciaProgressoAtualiza, then InstanciaProgressoDestroi.
Imports System.Data.Odbc
Imports System.Math
Imports VisualBasic = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Warning text telling the user that pending updates exist and should be run from the
    ''' Utilities menu before the entity's accounts are rendered.
    ''' </summary>
    Public Const MSG_2 As String = "Existem atualizações que ainda não foram executadas. " & vbCrLf & vbCrLf & _
                                     "Essas atualizações podem interferir na Prestação de Contas da Entidade e por este motivo é " & _
                                     "recomendado que as mesmas sejam executadas imediatamente através da funcionalidade Atualização " & _
                                     "de Informações que está disponível no GARMETIX CP (Utilitários)."

    Private Const HWND_TOPMOST As Short = -1
    Public Const HTTP_STATUS_OK As Short = 200
    Private Declare Function SetWindowPos Lib "user32" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Public Declare Function GetInputState Lib "user32" () As Integer
    Public glbCaminhoAplicaoPrincipal As String = ""

    ''' <summary>
    ''' Main MDI form registered by the host; when it is Nothing, fugMdiPrincipal falls back to
    ''' glbGenericas.MDI.
    ''' </summary>
    Friend glfMdiPrincipal As Object
    ''' <summary>
    ''' Single shared progress window; created or reused by InstanciaProgressoCria and set back to
    ''' Nothing by InstanciaProgressoDestroi.
    ''' </summary>
    Public glbInstanciaProgresso As SULibrary.clsProgresso

    ''' <summary>
    ''' Reads go through fugMdiPrincipal, so a read can return glbGenericas.MDI even when nothing
    ''' was assigned. Writes only set glfMdiPrincipal.
    ''' </summary>
    Friend Property mdiPrincipal()
        Get
            mdiPrincipal = fugMdiPrincipal
        End Get
        Set(value)
            glfMdiPrincipal = value
        End Set
    End Property

    ''' <summary>
    ''' Does the collect-and-pump work at most once every 10 seconds, however often it is called.
    ''' The Static timestamp starts at Date's default value, so the first call always runs. Example:
    ''' calls at 0 s, 5 s and 11 s run only at 0 s and 11 s.
    ''' </summary>
    Public Sub sugProcessaEventos()
        Static lbl_UltimoProcessamento As Date
        If (Now - lbl_UltimoProcessamento).TotalSeconds > 10 Then
            lbl_UltimoProcessamento = Now
            ' Runs a full collection and waits for finalizers before pumping messages, so pending
            ' COM and form objects are released before more events are handled.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            DoEvents6()
        End If
    End Sub

    ''' <summary>
    ''' Under On Error Resume Next, each control's HelpContextID becomes the form's ID joined by
    ''' &amp; with the control's own ID. For example, form 12 and control 3 give 123. Controls
    ''' without a HelpContextID property raise an error that is skipped.
    ''' </summary>
    Private Sub subPoeHelpContexId(ByVal parForm As VB6FORM)
        Dim lbl As Object
        On Error Resume Next
        parForm.HelpContextID = glbContextIDFuncao
        For Each lbl In parForm.Controls
            lbl.HelpContextID = parForm.HelpContextID & lbl.HelpContextID
        Next
    End Sub
    ''' <summary>
    ''' Clears Err after the call, so the error left by the Resume Next loop is not seen by the
    ''' caller's error handling.
    ''' </summary>
    Public Sub subPoeHelpContexIdObjetos(ByVal parForm As VB6FORM)
        Call subPoeHelpContexId(parForm)
        Err.Clear()

    End Sub
    ''' <summary>
    ''' The "SOMENTEPADRAO" first argument is what separates these overloads from sugConsultaTabela,
    ''' which passes String.Empty. A window size of 0 is passed when none is given.
    ''' </summary>
    Public Sub sugConsultaTabelaSemConsultaEstendida(ByVal parSQL As String, ByVal parTamanhoJanela As Integer)
        Call supConsultaTabela2("SOMENTEPADRAO", parSQL, parTamanhoJanela, Nothing)
    End Sub
    Public Sub sugConsultaTabelaSemConsultaEstendida(ByVal parSQL As String)
        Call supConsultaTabela2("SOMENTEPADRAO", parSQL, 0, Nothing)
    End Sub
    Public Sub sugConsultaTabela(ByVal parSQL As String, ByVal parTamanhoJanela As Integer)
        Call supConsultaTabela2(String.Empty, parSQL, parTamanhoJanela, Nothing)
    End Sub

    Public Sub sugConsultaTabela(ByVal parSQL As String)
        Call sugConsultaTabela(parSQL, 0)
    End Sub

    ''' <summary>
    ''' BeginInvoke queues the disable on the form's message loop, so it runs after the current
    ''' event handler returns rather than inside it. FindForm returns Nothing when the control is
    ''' not on a form, and the call then fails.
    ''' </summary>
    Public Sub sugDesabilitaDepois(ByVal parControl As System.Windows.Forms.Control)
        Dim lbl_Desabilita = Sub()
                                 parControl.Enabled = False
                             End Sub
        parControl.FindForm.BeginInvoke(lbl_Desabilita)
    End Sub

    Public Function fugValidaTab(ByVal parTab As SUTab) As Boolean
        Dim b As Boolean

        ' Pending messages are processed first, so a focus change that is still queued is
        ' reflected in ActiveControl6 before the comparison.
        DoEvents6()
        'O tab sempre deve estar selecionado
        b = parTab.Parent.ActiveControl6 Is parTab

        fugValidaTab = b
    End Function
    ''' <summary>
    ''' Releases the old instance's grid reference and returns a fresh clsGridData. The caller must
    ''' assign the result for the replacement to take effect.
    ''' </summary>
    Public Function fugLiberaCriaGridData(ByVal parGridData As clsGridData) As clsGridData
        Call sugLiberaGridData(parGridData)
        fugLiberaCriaGridData = New clsGridData
    End Function

    Public Sub sugLiberaGridData(ByVal parGridData As clsGridData)

        If Not parGridData Is Nothing Then
            'UPGRADE_NOTE: Object parGridData.Grid may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            parGridData.Grid = Nothing
            'UPGRADE_NOTE: Object parGridData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            parGridData = Nothing
        End If
    End Sub

    Public Sub sugLiberaClasseFiltro(ByVal parClasseFiltro As clsFiltro)

        If Not parClasseFiltro Is Nothing Then
            ' DestroiReferencias is called before the reference is dropped, so the filter releases
            ' the objects it holds.
            Call parClasseFiltro.DestroiReferencias()
            'UPGRADE_NOTE: Object parClasseFiltro may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            parClasseFiltro = Nothing
        End If
    End Sub

    Public Sub sugDataGridFechaConexao(ByVal parTrueGrid As SUGrid)

        Try
            ' Rebind exceptions are swallowed; the call is best effort and the caller sees no
            ' error.
            parTrueGrid.Rebind()
        Catch xt As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs the query first and touches the grid only on success, so a failed query leaves the grid
    ''' showing its old recordset. Any exception shows a translated error message (style 16) and
    ''' returns False.
    ''' </summary>
    Public Function fugDataGridRefresh(ByVal parSQL As String, ByVal parParametros As Short, ByVal parDataBase As DAODatabase, ByVal parTrueGrid As SUGrid, ByVal parData As VB6Data) As Boolean
        Dim lbl_RecordsetAux As DAORecordset

        Try

            If Not supConsultaSQL(parSQL, parParametros, parDataBase, lbl_RecordsetAux) Then
                fugDataGridRefresh = False
                Exit Function
            End If

            If Not parTrueGrid.Recordset Is Nothing Then
                ' Closing the previous recordset may fail if it is already closed; that failure is
                ' ignored so the new data still gets bound.
                Try
                    'UPGRADE_NOTE: Object parTrueGrid.Recordset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    parTrueGrid.Recordset.Close()
                Catch

                End Try
            End If

            ' Snapshot mode is set before the recordset is assigned, so the grid binds the new
            ' data in that mode.
            parTrueGrid.DataMode = SUControls.SUGridDataMode.Snapshot
            parTrueGrid.Recordset = lbl_RecordsetAux
            fugDataGridRefresh = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            fugDataGridRefresh = False

        End Try

    End Function

    ''' <summary>
    ''' Returns glfMdiPrincipal when set, otherwise glbGenericas.MDI, through the If coalescing
    ''' operator.
    ''' </summary>
    Function fugMdiPrincipal()
        fugMdiPrincipal = If(glfMdiPrincipal, glbGenericas.MDI)
    End Function

    ''' <summary>
    ''' Compares names case-insensitively (CompareMethod.Text) and returns the first match. When
    ''' none matches and parLoad is True, it tries parForms.Add(parNome). Any error during that Add
    ''' is suppressed, so the result stays Nothing. When parForms is omitted, the global Forms6
    ''' collection is searched.
    ''' </summary>
    Function fugFormPorNome(ByVal parNome As String, Optional ByVal parLoad As Boolean = False, Optional ByVal parForms As VB6Forms = Nothing)
        Dim vLngNrContador As Short

        If parForms Is Nothing Then parForms = VisualBasic6_Support.Forms6

        For vLngNrContador = 0 To parForms.Count - 1
            'UPGRADE_WARNING: Couldn't resolve default property of object parForms.Name. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If StrComp(parForms.Item(vLngNrContador).Name, parNome, CompareMethod.Text) = 0 Then
                Return parForms.Item(vLngNrContador)
            End If
        Next

        'Carrega o form
        If parLoad Then
            On Error Resume Next
            fugFormPorNome = parForms.Add(parNome)
        End If

    End Function

    Public Function fugExecucaoDLL() As Boolean
        fugExecucaoDLL = False
    End Function
    ''' <summary>
    ''' These module tests only compare the global glbModulo with one enumModulo value each.
    ''' </summary>
    Public Function fugModuloCPWIN() As Boolean
        fugModuloCPWIN = glbModulo = enumModulo.MODULO_CPWIN
    End Function

    Public Function fugModuloPLLOA() As Boolean
        fugModuloPLLOA = glbModulo = enumModulo.MODULO_PLLOA
    End Function

    Public Function fugModuloSTWIN() As Boolean
        fugModuloSTWIN = glbModulo = enumModulo.MODULO_STWIN
    End Function
    ''' <summary>
    ''' True for the six listed modules (CPWIN, PLANEJAMENTO, PLLOA, STWIN, SELECIONAUG,
    ''' ADM_DESPESA) and False for every other value of glbModulo.
    ''' </summary>
    Public Function fugModuloPrincipal() As Boolean
        Select Case glbModulo
            Case enumModulo.MODULO_CPWIN, _
                 enumModulo.MODULO_PLANEJAMENTO, _
                 enumModulo.MODULO_PLLOA, _
                 enumModulo.MODULO_STWIN, _
                 enumModulo.MODULO_SELECIONAUG, _
                 enumModulo.MODULO_ADM_DESPESA
                fugModuloPrincipal = True
            Case Else
                fugModuloPrincipal = False
        End Select


    End Function

    Public Function fugValida_NaturezaReceita_9990(ByVal parcdReceita As Integer,
                                                   ByVal parEvento As GARMETIX.Financeira.Dominio.enumEngrenagem,
                                                   ByVal paridDeducaoReceita As Short,
                                                   ByVal parMostraMensagem As Boolean,
                                                   Optional ByRef parMensagemErro As String = "") As Boolean
        '-------------------------------------------------
        ' Valida se a natureza de receita 9.9.9.0.XX.XX.XX pode ser utilizada
        '-------------------------------------------------
        Dim lbl_Sql As String = ""
        Dim lbl_MensagemErro As String = ""

        ' And binds tighter than Or here. The test reads: cdReceita = 0, or (reajuste de empenho
        ' and no deduction id), or ((arrecadação or dedução arrecadação) and no deduction id), or
        ' reajuste intra/extra. Any one of these skips the database check.
        If parcdReceita = 0 Or _
           parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.eventoReajusteEmpenho And paridDeducaoReceita = 0 Or _
           (parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.eventoReceita_Arrecad Or _
            parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.eventoDeducaoReceita_Arrecad) And paridDeducaoReceita = 0 Or _
           parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.eventoReajusteEmpenhoIntraExtra Then
            'Movimentação permitida
            fugValida_NaturezaReceita_9990 = True

        Else
            lbl_Sql = "SELECT TOP 1 1 FROM DATAVIEW_RECEITA"
            lbl_Sql = lbl_Sql & " WHERE cdReceita = " & parcdReceita
            lbl_Sql = lbl_Sql & "   AND cdNaturezaReceita LIKE '9.9.9.0.%'"

            If supExisteSQL(lbl_Sql, 0, glbDatabaseMvtoODBC) Then
                lbl_MensagemErro = "Esse tipo de movimentação não pode ser realizada para a Natureza de Receita 9.9.9.0.XX."
                ' With parMostraMensagem the message is shown in a box; otherwise it is only
                ' written to the ByRef parMensagemErro for the caller to show.
                If parMostraMensagem Then
                    Call supSMsgBox(lbl_MensagemErro, vbInformation + vbOKOnly)
                Else
                    parMensagemErro = lbl_MensagemErro
                End If
            End If
            fugValida_NaturezaReceita_9990 = True

        End If

    End Function

    'PROJ/30066
    'Tarefa - 36377
    'Verificar programa para inclusão do Exercício
    Public Function funClienteLiberado(ByVal pnrSerie As String) As Boolean

        ' True only when the series number equals the single literal compared below; every other
        ' value, including an empty string, gives False.
        Dim lbl_RetornoExercicio As Boolean

        lbl_RetornoExercicio = False

        If pnrSerie = "09801008120" Then
            lbl_RetornoExercicio = True
        End If

        funClienteLiberado = lbl_RetornoExercicio

    End Function

    ''' <summary>
    ''' Walks the input one character at a time. Digits 0 and 4–9 are replaced by literal glyphs,
    ''' 1–3 by Chr codes, and any other character is copied unchanged. Example: "x12" gives "x"
    ''' &amp; Chr(185) &amp; Chr(178). An empty input returns "".
    ''' </summary>
    Public Function funNumeroSobrescrito(ByVal parNumeroSobrescrito As String) As String
        Dim lbl_Letra As String
        Dim lbl_Contador As Short

        funNumeroSobrescrito = ""
        For lbl_Contador = 1 To Len6(parNumeroSobrescrito)
            lbl_Letra = Mid(parNumeroSobrescrito, lbl_Contador, 1)
            If lbl_Letra = CStr(0) Then
                funNumeroSobrescrito = funNumeroSobrescrito & "⁰"
            ElseIf lbl_Letra = CStr(1) Then
                funNumeroSobrescrito = funNumeroSobrescrito & Chr(185)
            ElseIf lbl_Letra = CStr(2) Then
                funNumeroSobrescrito = funNumeroSobrescrito & Chr(178)
            ElseIf lbl_Letra = CStr(3) Then
                funNumeroSobrescrito = funNumeroSobrescrito & Chr(179)
            ElseIf lbl_Letra = CStr(4) Then
                funNumeroSobrescrito = funNumeroSobrescrito & "⁴"
            ElseIf lbl_Letra = CStr(5) Then
                funNumeroSobrescrito = funNumeroSobrescrito & "⁵"
            ElseIf lbl_Letra = CStr(6) Then
                funNumeroSobrescrito = funNumeroSobrescrito & "⁶"
            ElseIf lbl_Letra = CStr(7) Then
                funNumeroSobrescrito = funNumeroSobrescrito & "⁷"
            ElseIf lbl_Letra = CStr(8) Then
                funNumeroSobrescrito = funNumeroSobrescrito & "⁸"
            ElseIf lbl_Letra = CStr(9) Then
                funNumeroSobrescrito = funNumeroSobrescrito & "⁹"
            Else
                funNumeroSobrescrito = funNumeroSobrescrito & Mid(parNumeroSobrescrito, lbl_Contador, 1)
            End If
        Next

    End Function

    ''' <summary>
    ''' Only agreement type 10 prompts; answering No returns False, and every other answer or type
    ''' returns True.
    ''' </summary>
    Private Function FunVerificaTipoConvenioArrecadacaoReceita(ByVal parTipoConvenio As Integer) As Boolean
        '-------------------------------------------------
        ' Verifica a se esta sendo utilizado o tipo de convenio
        ' correto para a classificadora de receita
        '-------------------------------------------------
        If parTipoConvenio = 10 Then
            If supFMsgBox("Este convênio é do tipo '10 - Outros Concessão' e não se aplica para arrecadação de receita." & _
                          vbCrLf & vbCrLf & "Deseja Continuar?", 36, 0) = vbNo Then
                FunVerificaTipoConvenioArrecadacaoReceita = False
                Exit Function
            End If
        End If

        FunVerificaTipoConvenioArrecadacaoReceita = True
    End Function
    ''' <summary>
    ''' Only agreement type 11 prompts; answering No returns False, and every other case returns
    ''' True.
    ''' </summary>
    Private Function FunVerificaTipoConvenioDocumentoExtra(ByVal parTipoConvenio As Integer) As Boolean
        '-------------------------------------------------
        ' Verifica a se esta sendo utilizado o tipo de convenio
        ' correto para o documento extra
        '-------------------------------------------------
        If parTipoConvenio = 11 Then
            If supFMsgBox("Este convênio é do tipo '11 - Outros Recebido' e não se aplica para empenhos." & _
                          vbCrLf & vbCrLf & "Deseja Continuar?", 36, 0) = vbNo Then
                FunVerificaTipoConvenioDocumentoExtra = False
                Exit Function
            End If
        End If

        FunVerificaTipoConvenioDocumentoExtra = True
    End Function
    ''' <summary>
    ''' Runs in order: the type-11 prompt, then the SP restriction, then the category-to-type
    ''' mismatch check. Any rejection shows a message and returns False at once. Answering Yes to
    ''' the type-11 prompt does not skip the later checks.
    ''' </summary>
    Private Function FunVerificaTipoConvenioEmpenho(ByVal parTipoConvenio As Integer,
                                                    ByVal parCategoriaEmpenho As Short) As Boolean
        '-------------------------------------------------
        ' Verifica a se esta sendo utilizado o tipo de convenio
        ' correto para as categorias de empenho
        '-------------------------------------------------
        If parTipoConvenio = 11 Then
            If supFMsgBox("Este convênio é do tipo '11 - Outros Recebido' e não se aplica para empenhos." & _
                          vbCrLf & vbCrLf & "Deseja Continuar?", 36, 0) = vbNo Then
                FunVerificaTipoConvenioEmpenho = False
                Exit Function
            End If
        End If

        ' In SP, categories 1, 2 and 10 may not use agreement types 7, 8, 13, 14 or 15.
        If glbUFPrefeitura = "SP" Then
            If (parCategoriaEmpenho = 1 OrElse parCategoriaEmpenho = 2) OrElse parCategoriaEmpenho = 10 Then
                If (parTipoConvenio = 14 OrElse parTipoConvenio = 8) OrElse parTipoConvenio = 7 OrElse _
                    parTipoConvenio = 13 OrElse parTipoConvenio = 15 Then
                    Call supSMsgBox("Tipo de convênio inválido para esta categoria de empenho!", 48)
                    FunVerificaTipoConvenioEmpenho = False
                    Exit Function
                End If
            End If
        End If

        ' With And binding tighter than OrElse, this is a mismatch when category 3 is not type 2,
        ' category 4 not type 1, or category 5 not type 3. Category 7 mismatches unless the type
        ' is 7, 8, 10, 12, 13, 14 or 15. Other categories never enter this block.
        If parCategoriaEmpenho = 3 AndAlso parTipoConvenio <> 2 OrElse _
           (parCategoriaEmpenho = 4 AndAlso parTipoConvenio <> 1 OrElse _
           (parCategoriaEmpenho = 5 AndAlso parTipoConvenio <> 3 OrElse _
           parCategoriaEmpenho = 7 AndAlso (parTipoConvenio <> 7 AndAlso _
                                           parTipoConvenio <> 8 AndAlso _
                                           parTipoConvenio <> 10 AndAlso _
                                           parTipoConvenio <> 12 AndAlso _
                                           parTipoConvenio <> 14 AndAlso _
                                           parTipoConvenio <> 15 AndAlso _
                                           parTipoConvenio <> 13))) Then

            ' Within a mismatch, types 1, 2, 3, 9, 10 and 11 are always rejected, whatever the
            ' state.
            If parTipoConvenio = 1 OrElse (parTipoConvenio = 2 OrElse parTipoConvenio = 3 OrElse _
               parTipoConvenio = 9 OrElse parTipoConvenio = 10 OrElse parTipoConvenio = 11) Then
                Call supSMsgBox("Tipo de convênio inválido para esta categoria de empenho!", 48)
                FunVerificaTipoConvenioEmpenho = False
                Exit Function
            Else
                ' Only MG allows a mismatch: the pairs category 4/type 4, category 3/type 5 and
                ' category 5/type 6 ask for confirmation. Example: category 4, type 4 in MG
                ' prompts, while the same pair outside MG is rejected.
                If glbUFPrefeitura = "MG" Then
                    If parCategoriaEmpenho = 4 AndAlso parTipoConvenio = 4 OrElse _
                       (parCategoriaEmpenho = 3 AndAlso parTipoConvenio = 5 OrElse _
                       (parCategoriaEmpenho = 5 AndAlso parTipoConvenio = 6)) Then
                        Dim lbl_contTipoConvenio As New SULibrary.clsContainer

                        ' Looks up the agreement type record so the prompt can show its
                        ' nmTipoConvenio name.
                        lbl_contTipoConvenio = fugRetornaTipoConvenio(parTipoConvenio, False)

                        'UPGRADE_WARNING: Couldn't resolve default property of object lbl_contTipoConvenio(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If supFMsgBox("O Convênio informado no empenho é do tipo '" & lbl_contTipoConvenio("nmTipoConvenio").AsString & "'. Deseja Continuar?", 36, 0) = vbNo Then
                            FunVerificaTipoConvenioEmpenho = False
                            Exit Function
                        End If

                    Else
                        Call supSMsgBox("Tipo de convênio inválido para esta categoria de empenho!", 48)
                        FunVerificaTipoConvenioEmpenho = False
                        Exit Function
                    End If
                Else
                    Call supSMsgBox("Tipo de convênio inválido para esta categoria de empenho!", 48)
                    FunVerificaTipoConvenioEmpenho = False
                    Exit Function
                End If
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Dispatches on parEntradaDados: 1 for commitments, 2 for revenue collection, 3 for extra
    ''' documents. Any other value returns False. Before exercise 2016 it returns True without
    ''' checking.
    ''' </summary>
    Public Function FunVerificaTipoConvenio(ByVal parTipoConvenio As Short,
                                            ByVal parEntradaDados As Short,
                                            ByVal parCategoriaEmpenho As Short) As Boolean
        '-------------------------------------------------
        ' Verifica a se esta sendo utilizado o tipo de convenio
        ' correto para cada tipo de natureza utilizado
        '-------------------------------------------------
        ' Não tem convenio SP em 2015
        If glbExercicio < 2016 Then
            Return True
        End If

        Select Case parEntradaDados
            Case 1
                Return FunVerificaTipoConvenioEmpenho(parTipoConvenio, parCategoriaEmpenho)
            Case 2
                Return FunVerificaTipoConvenioArrecadacaoReceita(parTipoConvenio)
            Case 3
                Return FunVerificaTipoConvenioDocumentoExtra(parTipoConvenio)
        End Select

        FunVerificaTipoConvenio = False
    End Function
    ''' <summary>
    ''' parCombobox is late-bound, so it needs Enabled and hWnd members. With parAbreSomenteComSeta,
    ''' only key codes 38 or 40 let it continue. Nothing happens while a message box is active.
    ''' </summary>
    Public Sub sugAbreCombobox(ByVal parCombobox As Object, Optional ByVal parkeycode As Short = 0, Optional ByVal parAbreSomenteComSeta As Boolean = False)

        If Not parCombobox.Enabled Then Exit Sub

        If parAbreSomenteComSeta And Not InInt(parkeycode, "38,40") Then Exit Sub

        ' quando o MSGBOX esta ativo o combo abre automaticamente
        If glbMsgBoxAtivo Then Exit Sub

        'abre o combobox
        If SendMessage(parCombobox.hWnd, &H417, 0, 0) = 0 Then
            Call SendMessage(parCombobox.hWnd, &H14F, 1, 0)
            ' The mouse pointer is reassigned to its own value under Resume Next, with one retry
            ' if the first assignment raises an error.
            On Error Resume Next
            VisualBasic6_Support.Screen6.MousePointer = VisualBasic6_Support.Screen6.MousePointer
            If Err.Number > 0 Then
                VisualBasic6_Support.Screen6.MousePointer = VisualBasic6_Support.Screen6.MousePointer
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False with a message in parMensagemErro when the expense is missing, its nature is
    ''' at level 9 (synthetic), it lacks the required unfolding level, or its nature is marked
    ''' idTipo = 1. When the recordset cannot be opened, it returns False and leaves parMensagemErro
    ''' unchanged. The recordset is closed on every path after it opens.
    ''' </summary>
    Public Function fugValidaDespesaEmissaoEmpenho(ByVal parUG As Integer, _
                                                   ByVal parCdDespesa As Integer, _
                                                   ByRef parMensagemErro As String) As Boolean
        '-------------------------------------------------
        ' Valida a inclusao de empenho para todos os Estados
        ' Parâmetros: Unidade Gestora e Despesa Financeira
        '-------------------------------------------------
        Dim lbl_RsDespesa As DAORecordset

        '-------------------------------------------------
        ' @VALIDACAO2
        ' Todos os Municípios deverão validar também o 4, 5, 6 e 7 Desdobramento da Despesa (Elemento da Despesa) - Em Aberto
        ' Quando o Elemento da Despesa possuir desdobramento devem ser utilizados os códigos de 4º ao 7º (esses quatro últimos
        ' dígitos da Estrutura da Natureza de Despesa), para serem efetivadas todas as transações de Empenho e execução.
        ' Sugestão de ERRO:
        ' Justificativa: Não é possível empenhar uma despesa se não tiver o 4º Desdobramento da Despesa
        '-------------------------------------------------

        'Início Consistencia 1 - Despesa
        glbSQL = "SELECT *"
        ' The query is built in the shared glbSQL global, overwriting whatever a caller had there.
        glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parUG
        glbSQL = glbSQL & "   AND cdDespesa = " & parCdDespesa

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.RSSomenteLeitura,
                                  glbPlataforma, lbl_RsDespesa) Then
            fugValidaDespesaEmissaoEmpenho = False
            Exit Function
        End If

        ' A Natureza de Despesa não pode ser sintética (nível 9 = terminado em .00)
        ' a partir de 2012
        If lbl_RsDespesa.EOF Then
            parMensagemErro = "Despesa não cadastrada!"
            lbl_RsDespesa.Close()
            fugValidaDespesaEmissaoEmpenho = False
            Exit Function
        End If

        ' funRetornaNivel(code, 1) = 9 marks a synthetic nature, one ending in .00; such natures
        ' are rejected before the level checks.
        If funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 1) = 9 Then
            parMensagemErro = "Natureza de Despesa inválida para Empenhamento."
            lbl_RsDespesa.Close()
            fugValidaDespesaEmissaoEmpenho = False
            Exit Function
        Else
            ' Outside PA, and outside SC from 2008 on, at least one of levels 4 to 7 must be
            ' non-zero. Example: a nature whose levels 4–7 are all zero fails here in SP but is
            ' checked against levels 5–7 in PA.
            If glbUFPrefeitura <> "PA" And Not (glbUFPrefeitura = "SC" And Val(glbExercicio) > 2007) Then
                ' Execução a partir do 4º nível (elemento da despesa)
                If funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 4) = 0 And _
                   funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 5) = 0 And _
                   funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 6) = 0 And _
                   funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 7) = 0 Then

                    ' The message wording depends on whether the expense is secondary
                    ' (cdDespesaPrincipal > 0) or a main expense; the rule is the same for both.
                    If lbl_RsDespesa!cdDespesaPrincipal.Value > 0 Then
                        parMensagemErro = "Execução orçamentária deverá ser a partir do 4º nível do Desdobramento da " & _
                                          "Despesa (elemento da despesa)!"
                    Else
                        parMensagemErro = "Execução orçamentária deverá ser a partir do 4º" & _
                                          " nível da despesa (elemento da despesa)!"
                    End If
                    lbl_RsDespesa.Close()

                    fugValidaDespesaEmissaoEmpenho = False
                    Exit Function

                End If

            Else
                ' PA e SC (a partir de 2008): execução a partir do 5º nível (elemento desdobrado)
                If funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 5) = 0 And _
                   funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 6) = 0 And _
                   funRetornaNivel(lbl_RsDespesa("cdNaturezaDespesa").Value, 7) = 0 Then
                    If lbl_RsDespesa!cdDespesaPrincipal.Value > 0 Then
                        parMensagemErro = "Execução orçamentária deverá ser a partir do 5º nível do" & _
                                          " Desdobramento da Despesa (elemento da despesa)!"
                    Else
                        parMensagemErro = "Execução orçamentária deverá ser a partir do 5º nível da" & _
                                          " despesa (elemento da despesa)!"
                    End If
                    lbl_RsDespesa.Close()
                    fugValidaDespesaEmissaoEmpenho = False
                    Exit Function
                End If
            End If
        End If
        '------------------------------------------------------------------
        ' Verifica se a natureza de despesa permite utilização para empenho
        '------------------------------------------------------------------
        ' Verificar apenas a permissão de liberação contábil
        '------------------------------------------------------------------
        If supExisteSQL(" SELECT 1 FROM DATAVIEW_NATUREZA_DESPESA a " & _
                        " WHERE a.idNaturezaDespesa = " & lbl_RsDespesa!idNaturezaDespesa.Value & _
                        " AND a.idTipo = 1 ", 512, glbDatabaseMvtoODBC) Then
            'Não é permitido utilizar para empenho naturezas de nível sintético
            lbl_RsDespesa.Close()
            parMensagemErro = "Naturezas de Despesa de nível sintético não podem ser utilizadas na Emissão de Empenho."
            fugValidaDespesaEmissaoEmpenho = False
        Else
            lbl_RsDespesa.Close()
            fugValidaDespesaEmissaoEmpenho = True
        End If

        'Fim Consistencia 1 - Despesa

    End Function

	''' <summary>
	''' Looks up a table, and optionally a column, in the SQL Server catalogs syscolumns, sysobjects
	''' and systypes. Single quotes in the names are doubled before they are embedded. A blank table
	''' name returns False with empty outputs. Without a column name, True means the table has at
	''' least one column row. With one, the type name and LENGTH come from the first row; LENGTH is
	''' in bytes.
	''' </summary>
	Public Function funVerificaTabelaColuna(ByVal pNomeTabela As String,
											ByVal pNomeColuna As String,
											ByVal parBanco As GARMETIX.Financeira.Dominio.enuBancoFinanceira,
											ByRef pRetornoTipoColuna As String,
											ByRef pRetornoTamanhoColuna As Integer) As Boolean

		Dim lbl_Rs As New RecordSetFinanceira
		funVerificaTabelaColuna = False

		' Outputs are reset first, so they are empty or zero whenever the function returns False.
		pRetornoTipoColuna = VB6VariantMethods.Empty6
		pRetornoTamanhoColuna = 0

		If Trim(pNomeTabela) <> VB6VariantMethods.Empty6 Then

			' The query is built in the shared glbSQL global, which replaces any earlier contents.
			glbSQL = VB6VariantMethods.Empty6

			glbSQL = glbSQL & "SELECT B.NAME     NOME_TABELA" & vbCrLf
			glbSQL = glbSQL & "      ,A.NAME     NOME_COLUNA" & vbCrLf
			glbSQL = glbSQL & "      ,C.NAME     TIPO_COLUNA" & vbCrLf
			glbSQL = glbSQL & "      ,A.LENGTH   TAMANHO_COLUNA" & vbCrLf
			glbSQL = glbSQL & "       FROM       SYSCOLUMNS A" & vbCrLf
			glbSQL = glbSQL & "       INNER JOIN SYSOBJECTS B ON B.ID    = A.ID" & vbCrLf
			glbSQL = glbSQL & "       INNER JOIN SYSTYPES   C ON C.XTYPE = A.XTYPE" & vbCrLf
			glbSQL = glbSQL & "       WHERE      B.name = '" & Replace(pNomeTabela, "'", "''") & "'" & vbCrLf

			If Trim(pNomeColuna) <> VB6VariantMethods.Empty6 Then
				glbSQL = glbSQL & "       AND        A.name = '" & Replace(pNomeColuna, "'", "''") & "'" & vbCrLf
			End If

			Call lbl_Rs.setSQL(glbSQL, parBanco)

			' A failed Exec or an empty result leaves the function False. The type and size are
			' read only when a column name was given.
			If lbl_Rs.Exec = True Then
				If lbl_Rs.EOF = False Then
					funVerificaTabelaColuna = True
					If Trim(pNomeColuna) <> VB6VariantMethods.Empty6 Then
						pRetornoTipoColuna = lbl_Rs("Tipo_Coluna")
						pRetornoTamanhoColuna = lbl_Rs("Tamanho_Coluna")
					End If
				End If
			End If

		End If

	End Function


	''' <summary>
	''' Does nothing until InstanciaProgressoCria has created the window. It replaces all four
	''' message lines at once.
	''' </summary>
	Public Sub InstanciaProgressoAtualiza(ByVal parMsg1 As String, _
                                           ByVal parMsg2 As String, _
                                           ByVal parMsg3 As String, _
                                           ByVal parMsg4 As String)

        If Not glbInstanciaProgresso Is Nothing Then

            glbInstanciaProgresso.Mensagem(1) = parMsg1
            glbInstanciaProgresso.Mensagem(2) = parMsg2
            glbInstanciaProgresso.Mensagem(3) = parMsg3
            glbInstanciaProgresso.Mensagem(4) = parMsg4

        End If

    End Sub
    ''' <summary>
    ''' Reuses the existing window if there is one, resetting title, messages, image and cancel
    ''' button. parImagem 1 selects the disk-change image, 2 the hourglass, and any other value no
    ''' image. The window is shown last, after every property is set.
    ''' </summary>
    Public Sub InstanciaProgressoCria(ByVal parTitulo As String, _
                                      ByVal parImagem As Short, _
                                      ByVal parBotaoCancela As Boolean, _
                                      ByVal parMsg1 As String, _
                                      ByVal parMsg2 As String, _
                                      ByVal parMsg3 As String, _
                                      ByVal parMsg4 As String)

        If glbInstanciaProgresso Is Nothing Then
            glbInstanciaProgresso = New clsProgresso
        End If

        glbInstanciaProgresso.Titulo = parTitulo
        glbInstanciaProgresso.Mensagem(1) = parMsg1
        glbInstanciaProgresso.Mensagem(2) = parMsg2
        glbInstanciaProgresso.Mensagem(3) = parMsg3
        glbInstanciaProgresso.Mensagem(4) = parMsg4

        Select Case parImagem
            Case 1
                glbInstanciaProgresso.TipoImagem = enuImagemProgresso.siTrocaDisco
            Case 2
                glbInstanciaProgresso.TipoImagem = enuImagemProgresso.siAmpulheta
            Case Else
                glbInstanciaProgresso.TipoImagem = enuImagemProgresso.siSemImagem
        End Select
        glbInstanciaProgresso.BotaoCancela = parBotaoCancela
        Call glbInstanciaProgresso.MostraJanela()

    End Sub
    ''' <summary>
    ''' Hides the window and drops the reference, so the next InstanciaProgressoCria builds a new
    ''' instance. Calling it when no window exists does nothing.
    ''' </summary>
    Public Sub InstanciaProgressoDestroi()

        If Not glbInstanciaProgresso Is Nothing Then
            glbInstanciaProgresso.EscondeJanela()
            glbInstanciaProgresso = Nothing
        End If

    End Sub

End Module

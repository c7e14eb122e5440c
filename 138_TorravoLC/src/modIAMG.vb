' Connects forms to an external integration component named IAMG. An INI switch decides whether
' the integration is on, and a named service command is sent with a snapshot of a form's control
' values. sugExecutaComando_IAMG drives the flow: fubDicionarizaControlesFormulario turns the form
' into a three-field container, rows the caller supplies are appended, and then a clsIntegrador is
' connected, executed and disconnected, stopping at the first step that reports an error. Both the
' switch and the connection read LCCETIL.INI in the application folder. Option Compare Text makes
' string comparisons here ignore case, including the Select Case on type and form names.
Option Compare Text
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support
Public Module modIAMG
    ''' <summary>
    ''' Each service name joins a form or screen name to an event suffix, and the hundreds digit
    ''' groups them by that event: 0xx OnValidate, 1xx OnLoad, 2xx AfterSave, 3xx AfterDelete, 4xx
    ''' Show, 5xx OnDelete. 000 is a test name rather than an OnValidate entry.
    ''' </summary>
    Public Const IAMG_SERVICO_000 As String = "JalbeniaIAMG_Test"
    Public Const IAMG_SERVICO_001 = "frmDispensaLicitacao_OnValidate"
    Public Const IAMG_SERVICO_002 = "frmInexigibilidade_OnValidate"
    Public Const IAMG_SERVICO_003 = "frmCadastroFornecedor_OnValidate"
    Public Const IAMG_SERVICO_005 = "frmPedidoEmpenhoComplementar_OnValidate"
    Public Const IAMG_SERVICO_006 = "frmPedidoEmpenhoNormal_OnValidate"
    Public Const IAMG_SERVICO_007 = "frmPedidoEmpenhoConcessao_OnValidate"
    Public Const IAMG_SERVICO_008 = "frmDivulgacao_OnValidate"
    Public Const IAMG_SERVICO_009 = "frmDocumentosExigidos_OnValidate"
    Public Const IAMG_SERVICO_010 = "frmExtratoContrato_OnValidate"

    Public Const IAMG_SERVICO_100 = "frmCredenciamento_OnLoad"
    Public Const IAMG_SERVICO_101 = "frmExtratoHabilitacao_OnLoad"
    Public Const IAMG_SERVICO_102 = "frmHomologacao_OnLoad"
    Public Const IAMG_SERVICO_103 = "frmExtratoContrato_OnLoad"
    Public Const IAMG_SERVICO_104 = "frmComissaoJulgadora_OnLoad"
    Public Const IAMG_SERVICO_105 = "frmDivulgacao_OnLoad"
    Public Const IAMG_SERVICO_106 = "frmLaudoAnalise_OnLoad"

    Public Const IAMG_SERVICO_200 = "frmCadastroFornecedor_AfterSave"
    Public Const IAMG_SERVICO_201 = "frmDivulgacao_AfterSave"
    Public Const IAMG_SERVICO_300 = "frmCadastroFornecedor_AfterDelete"

    Public Const IAMG_SERVICO_400 = "frmPregao_DigitacaoProposta_Show"
    Public Const IAMG_SERVICO_401 = "frmPregao_Credenciamento_Show"
    Public Const IAMG_SERVICO_402 = "frmPregao_Lances_Show"
    Public Const IAMG_SERVICO_403 = "mdiPrincipal_ConcorrenciaRP_PropostaComercial_Show"
    Public Const IAMG_SERVICO_404 = "mdiPrincipal_ConcorrenciaRP_ClassificacaoProposta_Show"

    Public Const IAMG_SERVICO_500 = "frmDivulgacao_OnDelete"
    Public Const IAMG_SERVICO_501 = "frmLaudoAnalise_OnDelete"
    Public Const IAMG_SERVICO_502 = "frmComissaoJulgadora_OnDelete"

    Public Const IAMG_SERVICO_503 = "frmExclusaoFases_OnDelete"
    Public Const IAMG_SERVICO_504 = "frmResponsavelLicitacaoTCE_OnDelete"

    ''' <summary>
    ''' Set by supVerificaAcoplamento_IAMG from the INI switch; it stays False until that routine
    ''' runs.
    ''' </summary>
    Public glbinIAMGAcoplado As Boolean

    ''' <summary>
    ''' Adds a backslash only when the application folder lacks one, so "C:\Sis" and "C:\Sis\" both
    ''' give "C:\Sis\LCCETIL.INI". sugExecutaComando_IAMG builds the same path inline.
    ''' </summary>
    Private Function fubRetornaNomeINI() As String
        fubRetornaNomeINI =
            supCaminhoAplicacao() +
            If(Right(supCaminhoAplicacao(), 1) = "\", "", "\") +
            "LCCETIL.INI"
    End Function

    ''' <summary>
    ''' Returns a container with one row per recognised control, in the nmControl/vlControl/vlObject
    ''' layout from supAdicionaCamposContainer. Controls of other types add no rows.
    ''' </summary>
    Private Function fubDicionarizaControlesFormulario(parForm As VB6Form) As clsContainer
        Dim wclsContainer As New clsContainer
        Dim wclsMatrizContainer As clsContainer
        Dim wctrControl As Object = Nothing
        Dim wintColIni As Short
        Dim wintRowIni As Short
        Dim wintLin As Short
        Dim wintCol As Short
        Try
            supAdicionaCamposContainer(wclsContainer)
            For Each wctrControl In parForm.Controls6
                Select Case VB6Methods.TypeName6(wctrControl)
                    ' The process panel becomes three rows only on the five forms listed, each
                    ' under the mask names that form uses, with letter case differing between
                    ' forms. On any other form the panel adds no rows.
                    Case "asPainelProcesso"
                        Select Case parForm.Name
                            Case "frmExtratoHabilitacao"
                                supAdicionaControleContainer(wclsContainer, "msknrModalidade", wctrControl.nrModalidade)
                                supAdicionaControleContainer(wclsContainer, "mskdtAnoProcesso", wctrControl.dtAnoProcesso)
                                supAdicionaControleContainer(wclsContainer, "msknrProcesso", wctrControl.nrProcesso)

                            Case "frmPublicacao"
                                supAdicionaControleContainer(wclsContainer, "mskNrModalidade", wctrControl.nrModalidade)
                                supAdicionaControleContainer(wclsContainer, "mskDtAnoProcesso", wctrControl.dtAnoProcesso)
                                supAdicionaControleContainer(wclsContainer, "mskNrProcesso", wctrControl.nrProcesso)

                            Case "frmHomologacao"
                                supAdicionaControleContainer(wclsContainer, "msknrmodalidade", wctrControl.nrModalidade)
                                supAdicionaControleContainer(wclsContainer, "mskdtAnoProcesso", wctrControl.dtAnoProcesso)
                                supAdicionaControleContainer(wclsContainer, "msknrProcesso", wctrControl.nrProcesso)

                            Case "frmLaudoAnalise"
                                supAdicionaControleContainer(wclsContainer, "mskNrModalidade", wctrControl.nrModalidade)
                                supAdicionaControleContainer(wclsContainer, "mskdtanoprocesso", wctrControl.dtAnoProcesso)
                                supAdicionaControleContainer(wclsContainer, "msknrprocesso", wctrControl.nrProcesso)

                            Case "frmPedidoEmpenhoNormal"
                                supAdicionaControleContainer(wclsContainer, "msknrModalidade", wctrControl.nrModalidade)
                                supAdicionaControleContainer(wclsContainer, "mskdtAnoProcesso", wctrControl.dtAnoProcesso)
                                supAdicionaControleContainer(wclsContainer, "msknrProcesso", wctrControl.nrProcesso)

                        End Select

                    Case "TEXTBOX", "OCXMASK"
                        supAdicionaControleContainer(wclsContainer, wctrControl.Name, wctrControl.text)

                    ' The String parameter of supAdicionaControleContainer turns Value into text.
                    Case "OPTIONBUTTON", "CHECKBOX"
                        supAdicionaControleContainer(wclsContainer, wctrControl.Name, wctrControl.Value)

                    Case "COMBOBOX", "LISTBOX"
                        ' Stores the text of the list entry at the current ListIndex.
                        supAdicionaControleContainer(wclsContainer, wctrControl.Name, wctrControl.List(wctrControl.ListIndex))

                    ' A grid gets its own row with an empty vlControl. When the grid has rows, its
                    ' cells go into a nested container stored in that row's vlObject.
                    Case "TRUEGRID"
                        supAdicionaControleContainer(wclsContainer, wctrControl.Name, "")
                        If wctrControl.Rows > 0 Then
                            wclsMatrizContainer = New clsContainer

                            For wintCol = 1 To wctrControl.Columns
                                ' Adds one string field per grid column, named from its 1-based
                                ' position and column name, so column 2 named "Valor" becomes
                                ' "Col2_Valor". Trim removes any padding Str6 puts around the
                                ' number.
                                wclsMatrizContainer.AddField("Col" + Trim(VB6Methods.Str6(wintCol)) + "_" & wctrControl.ColumnName(wintCol), enuContainerDataType.TPString)
                            Next wintCol

                            ' The grid's current cell is saved here and restored after the copy,
                            ' because reading each cell moves RowIndex and ColumnIndex. Without
                            ' the restore, the user's position in the grid would change.
                            wintColIni = wctrControl.ColumnIndex
                            wintRowIni = wctrControl.RowIndex
                            For wintLin = 1 To wctrControl.Rows
                                wctrControl.RowIndex = wintLin
                                wclsMatrizContainer.Insert()
                                For wintCol = 1 To wctrControl.Columns
                                    wctrControl.ColumnIndex = wintCol
                                    ' A cell equal to Nothing, which in VB also covers an empty
                                    ' string, is stored as "". Field(wintCol) lines up with the
                                    ' column because the fields were added in column order
                                    ' starting at 1.
                                    wclsMatrizContainer.Field(wintCol).Value = If(wctrControl.ColumnText(wintCol) = Nothing, "", wctrControl.ColumnText(wintCol))
                                Next
                            Next
                            wctrControl.ColumnIndex = wintColIni
                            wctrControl.RowIndex = wintRowIni
                            ' Written to the container's current row. No other row is inserted
                            ' between the grid's own entry above and this line, so the matrix
                            ' lands on that entry.
                            wclsContainer.FieldByName("vlObject").Value = wclsMatrizContainer

                        End If

                End Select

            Next

            Return wclsContainer

        Catch wexErr As Exception
            ' Re-raises with the original Err.Number and a routine tag in front of the message, so
            ' the caller's handler can see where the failure happened.
            Err.Raise(Err.Number, App6.Title, "[subDicionarizaControlesFormulario] " & ErrorToString())
        End Try
    End Function

    ''' <summary>
    ''' Appends one row holding the control's name, its value as text and an empty vlObject. The
    ''' container must already have the three fields from supAdicionaCamposContainer.
    ''' </summary>
    Public Sub supAdicionaControleContainer(parContainer As clsContainer, parnmControl As String, _
                          parvlControl As String)
        Try
            parContainer.Insert()
            parContainer.FieldByName("nmControl").Value = parnmControl
            parContainer.FieldByName("vlControl").Value = parvlControl
            parContainer.FieldByName("vlObject").Value = Nothing
        Catch wexErr As Exception
            Err.Raise(Err.Number, App6.Title, "[supAdicionaControleContainer] " & ErrorToString())
        End Try
    End Sub

    ''' <summary>
    ''' Defines the shared three-field layout. sugExecutaComando_IAMG calls it only when the input
    ''' container has no fields yet, so the fields are not added twice.
    ''' </summary>
    Public Sub supAdicionaCamposContainer(parContainer As clsContainer)
        parContainer.AddField("nmControl", enuContainerDataType.TPString)
        parContainer.AddField("vlControl", enuContainerDataType.TPString)
        parContainer.AddField("vlObject", enuContainerDataType.TPObject)
    End Sub

    Public Sub supVerificaAcoplamento_IAMG()
        Try

            ' The integration is on only when the Utilizar entry in section JalbeniaIAMG reads
            ' "S". Option Compare Text lets "s" match too. A missing entry gives "" and leaves it
            ' off.
            glbinIAMGAcoplado = supRetornaValorEntradaINI(fubRetornaNomeINI(), _
                                                          "JalbeniaIAMG", _
                                                          "Utilizar", _
                                                          "") = "S"

        Catch wexErr As Exception
            Err.Raise(Err.Number, App6.Title, "[supVerificaAcoplamento_IAMG] " & ErrorToString())
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Boolean from Executa2, or False when connecting, executing or disconnecting
    ''' leaves a nonzero NumeroErro. In those cases a critical message box shows the component's
    ''' DescricaoErro and the function exits at once.
    ''' </summary>
    Public Function sugExecutaComando_IAMG(parComando As String, _
                                    parForm As VB6Form, _
                                    Optional parContainer As clsContainer = Nothing) As Boolean

        Dim wclsIntegrador As clsIntegrador
        Dim wclsContainerIn As New clsContainer
        Dim wclsContainerOut As New clsContainer
        Dim winRetorno As Boolean
        Dim wvsNomeIni As String
        wvsNomeIni = ""

        Try
            wvsNomeIni =
                    supCaminhoAplicacao() +
                    If(Right(supCaminhoAplicacao(), 1) = "\", "", "\") +
                    "LCCETIL.INI"

            ' Without a form, wclsContainerIn stays the fresh container created above, which has
            ' no fields.
            If Not parForm Is Nothing Then
                wclsContainerIn = fubDicionarizaControlesFormulario(parForm)
            End If

            If Not parContainer Is Nothing Then
                ' Gives the container its layout when no form supplied one, so
                ' supAdicionaControleContainer has fields to fill.
                If wclsContainerIn.FieldCount = 0 Then
                    supAdicionaCamposContainer(wclsContainerIn)
                End If
                ' Caller rows are copied only when there are two or more: a container with one row
                ' adds nothing, while one with three rows appends all three, starting from the
                ' first. Field 1 is read as the name and field 2 as the value, so the caller's
                ' container must keep that column order.
                If parContainer.Count > 1 Then
                    parContainer.MoveFirst()
                    While Not parContainer.EOF
                        supAdicionaControleContainer(wclsContainerIn, parContainer.Field(1).AsString, parContainer.Field(2).AsString)
                        parContainer.MoveNext()
                    End While
                End If
            End If

            wclsIntegrador = New clsIntegrador
            ' Connects under the name "IAMG" using the INI path built above. Failures show up in
            ' NumeroErro rather than as exceptions, which is why it is checked after every call.
            wclsIntegrador.Conecta("IAMG", _
                            wvsNomeIni, _
                            False)

            If wclsIntegrador.NumeroErro <> 0 Then
                supSMsgBox("O seguinte erro foi detectado durante a conexão com o componente de integração: " & vbCrLf & vbCrLf & wclsIntegrador.DescricaoErro, vbCritical)
                Exit Function
            End If

            ' parComando names the service to run, and the Boolean it returns becomes this
            ' function's result on success.
            winRetorno = wclsIntegrador.Executa2(parComando, wclsContainerIn, wclsContainerOut)

            If wclsIntegrador.NumeroErro <> 0 Then
                supSMsgBox("O seguinte erro foi detectado durante a execução do serviço no componente de integração: " & vbCrLf & vbCrLf & wclsIntegrador.DescricaoErro, vbCritical)
                Exit Function
            End If

            wclsIntegrador.Desconecta()

            If wclsIntegrador.NumeroErro <> 0 Then
                supSMsgBox("O seguinte erro foi detectado durante a desconexão do serviço no componente de integração: " & vbCrLf & vbCrLf & wclsIntegrador.DescricaoErro, vbCritical)
                Exit Function
            End If

            ' Releases both references before the result is returned.
            wclsIntegrador = Nothing
            wclsContainerIn = Nothing

            Return winRetorno

        Catch wexErr As Exception
            Err.Raise(Err.Number, App6.Title, "[sugExecutaComando_IAMG] " & ErrorToString())
        End Try

    End Function

End Module

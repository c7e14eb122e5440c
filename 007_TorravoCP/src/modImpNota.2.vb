' Prints the current note through the modSUPRINT report engine as nested loops of copies, vias and
' pages. ImprimeNota reads the print configuration, picks the report code and PCL mode, and hands
' each page to ImprimirNovaPagina. After each copy it calls RealizaTesteImpressao and then
' VerCopias. The locRetorno codes these calls return decide whether to print another page, stop
' the vias, restart from ReiniciarImpressao or jump to finalization. PularNovaPagina starts a new
' page, or for PCL a whole new report, when the page or via changes. ImprimirFigura draws an image
' described by a record's dsConstante.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modImpNota

    ''' <summary>
    ''' locInibeFormInicializa is passed on to InibeFormInicializa and ObterParametrosImpressao.
    ''' When it is nonzero, the document-management path below is skipped.
    ''' </summary>
    Public Sub ImprimeNota(ByVal locInibeFormInicializa As Short)
        Dim locNrVias, locSaida, locTesteImpressao, locNrCopias, locOpcaoImpressao, locIndicadorImpressao, locUltimaVia, locRetorno As Short
        Dim objIntegracao As IIntegracaoGestaoDocumentosServico
        Dim locContadorVias, locContadorCopias, locLinha As Short
        Dim locConfiguracao As String = ""
        Dim locPagina, locVia, locPaginaAnterior As Short
        Dim locNmImpressora As String = ""
        Dim locColunaFormulario As Short
        Dim locNumeroSerie As String
        Dim locImprimiu, locCdRelatorio, locNotaPCL As Short

        SubInicializarCache()
        locUGConfigFormulario = CShort(ObterUG())

        If FunObterConfiguracoesImpressao(locNrVias, locIndicadorImpressao) Then
            locNumeroSerie = FunObterNumeroSerie()
            locColunaFormulario = CShort(ObterTotalColunasFormulario())
            ' The report code depends on the note type and on the subempenho sequence read with
            ' Val, so a non-numeric sequence counts as 0.
            locCdRelatorio = CShort(FugObterCodigoRelatorio(modConstantesGerais.glbTipoNota, CShort(Val(modConstantesGerais.glbNrSequenciaSubempenho))))
            locNotaPCL = FunEhImpressoraPCL(locCdRelatorio)
            If ObterDadosImpressoraPadrao() Then
                ' Ends any document still open on the printer before the new report is configured.
                modSUPRINT.Impressora.EndDoc()
                InibeFormInicializa(locInibeFormInicializa, locCdRelatorio, locNotaPCL, locSaida, locConfiguracao)
                locPaginaAnterior = 0
                locImprimiu = 0
' RealizaTesteImpressao jumps back here when it returns 1. Copy and via counters are reset, but
' locPaginaAnterior and locImprimiu keep their values.
ReiniciarImpressao:
                locContadorCopias = 0
                locContadorVias = 1
                locVia = 1
                funMargemConfiguracaoRelatorio(locCdRelatorio)
                ' AndAlso binds tighter than OrElse. An empenho always qualifies, and a subempenho
                ' qualifies only with a positive sequence.
                If modConstantesGerais.glbTipoNota = CodigoImpressaoNotaImprimir.Empenho OrElse modConstantesGerais.glbTipoNota = CodigoImpressaoNotaImprimir.Subempenho AndAlso modConstantesGerais.glbNrSequenciaSubempenho > 0 Then
                    If Not locInibeFormInicializa Then
                        objIntegracao = New IntegracaoGestaoDocumentosServico(False)
                        If objIntegracao.Integrado() Then
                            ' When integration is active, the report configuration receives the
                            ' document-management file path built from UG, year, empenho number
                            ' and sequence.
                            modSUPRINT.supParametrosConfiguracaoRelatorio("C", 3, objIntegracao.ObterDiretorioCaminhoComArquivo(modConstantesGerais.glbCdug, modConstantesGerais.glbDtAnoEmissao, modConstantesGerais.glbNrEmpenho, modConstantesGerais.glbNrSequenciaSubempenho), -1, -1, 1)
                        End If
                    End If
                End If
                If InicializarRelatorio(locCdRelatorio) Then
                    ObterParametrosImpressao(locNotaPCL, locInibeFormInicializa, locSaida, locConfiguracao, locNrCopias, locOpcaoImpressao, locTesteImpressao)
                    If Not DefinirImpressoraPadrao(locNmImpressora) Then
                        Exit Sub
                    End If
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    ' -1 is the VB True value. With a single via, the first via is already the
                    ' last one.
                    If locNrVias = 1 Then
                        locUltimaVia = -1
                    End If
                    If locNotaPCL Then
                        ' For PCL, the control sequence for via 1 is sent before any page is
                        ' printed.
                        modSUPRINT.supImprimeLinha(modSUPRINT.supLeSequenciaPCL(locCdRelatorio, locContadorVias), "<PCL>")
                    End If
                    Do
                        ' With several vias, the flag is cleared at the start of each copy,
                        ' because the previous copy left it at -1.
                        If locNrVias > 1 Then
                            locUltimaVia = 0
                        End If
                        locContadorVias = 1
                        locVia = 1
                        Do
                            locLinha = 0
                            locPagina = 1
                            Do
                                ' ImprimirNovaPagina updates page, line and via state by
                                ' reference. locRetorno 1 asks for another page, and a False
                                ' result aborts the whole print.
                                If Not ImprimirNovaPagina(locCdRelatorio, locContadorVias, locIndicadorImpressao, locNrVias, locUltimaVia, locSaida, locColunaFormulario, locNumeroSerie, locNotaPCL, locNmImpressora, locTesteImpressao, locLinha, locPaginaAnterior, locImprimiu, locNrCopias, locPagina, locVia, locRetorno) Then
                                    Exit Sub
                                End If
                            Loop While locRetorno = 1
                            ' Code 2 stops the vias of this copy. Code 4 abandons printing and
                            ' goes to finalization. Code 3, or any other value, moves on to the
                            ' next via.
                            Select Case locRetorno
                                Case 2
                                    Exit Do
                                Case 3
                                Case 4
                                    GoTo FinalizarImpressao
                            End Select
                            locContadorVias += 1
                            If locContadorVias > locNrVias Then
                                Exit Do
                            End If
                            ' With 3 vias, the counter reaches 3 after via 2 and marks via 3 as
                            ' last. After via 3 it reaches 4 and the loop exits.
                            If locContadorVias = locNrVias Then
                                locUltimaVia = -1
                            End If
                        Loop
                        ' Runs once all vias of a copy are printed. A return of 1 restarts the
                        ' whole print from the label.
                        If Not RealizaTesteImpressao(locNmImpressora, locSaida, locCdRelatorio, locNotaPCL, locImprimiu, locTesteImpressao, locRetorno) Then
                            Exit Sub
                        End If
                        If locRetorno = 1 Then
                            GoTo ReiniciarImpressao
                        End If
                        ' VerCopias decides whether another copy follows; locRetorno 1 repeats the
                        ' copy loop.
                        If Not VerCopias(locNmImpressora, locCdRelatorio, locNotaPCL, locTesteImpressao, locContadorCopias, locSaida, locNrCopias, locConfiguracao, locImprimiu, locRetorno) Then
                            Exit Sub
                        End If
                    Loop While locRetorno = 1
                End If
' Reached after normal completion or through code 4. The Exit Sub paths above leave without
' running it.
FinalizarImpressao:
                FinalizaImprimeNota(locNmImpressora, locImprimiu)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        End If
    End Sub

#Region "Funções Privadas"

    ''' <summary>
    ''' Called when a page or via boundary is reached. A False result means the printer could not be
    ''' made the default. A True result with parRetorno 4 means the new PCL report could not be
    ''' started.
    ''' </summary>
    Private Function PularNovaPagina(ByVal parCdRelatorio As Short, ByVal parColunaFormulario As Short, ByVal parNotaPCL As Short, ByVal parNmImpressora As String, ByVal parSaidaPrimeiraVez As Short, ByVal parNumeroPagina As Short, ByVal parContadorVias As Short, ByVal snpNotaAImprimir As DAORecordset, ByRef parLinhaAnterior As Short, ByRef parFinalizou As Boolean, ByRef parNrCopias As Short, ByRef parSaidaImpressora As String, ByRef parLinha As String, ByRef parPaginaAnterior As Short, ByRef parNrViaAnterior As Short, ByRef parRetorno As Integer) As Boolean
        Try
            LogExecucaoFuncoes.AbrirBloco("PularNovaPagina")
            ' Defaults to 1; only the non-PCL branch may change it.
            parLinhaAnterior = 1
            ' Acts only when the page or via differs from the last one handled. Repeated calls for
            ' the same page just clear the line buffer.
            If parNumeroPagina <> parPaginaAnterior OrElse parContadorVias <> parNrViaAnterior Then
                If parNotaPCL Then
                    ' In PCL mode each new page or via becomes its own report. The current report
                    ' is closed, and a new one is opened with the saved configuration.
                    modImpressaoRelatorios.SugFinalizaRelatorioModal(False)
                    parFinalizou = True
                    If Not TornaImpressoraPadrao(parNmImpressora) Then
                        Return False
                    End If
                    modSUPRINT.glbSaltouPagina = parCdRelatorio
                    CType(modSUFORMS.frmConfiguracoesRelatorio.optSaida(parSaidaPrimeiraVez), VB6OptionButton).Value = True
                    modSUPRINT.supAplicaConfiguracaoRelatorio(glfConfiguracaoRelatorio)
                    CType(modSUFORMS.frmConfiguracoesRelatorio.optSaida(parSaidaPrimeiraVez), VB6OptionButton).Value = True
                    ' On failure, True is returned together with code 4, so the caller goes to
                    ' finalization instead of aborting.
                    If Not modSUPRINT.supInicializaRelatorio(parCdRelatorio, "<NDL><1/6><SR><DESCONSIDERAR_COPIAS>", Nothing) Then
                        parRetorno = 4
                        Return True
                    End If
                    ' The copy count comes from glbNrVias, and the output is set to "1".
                    parNrCopias = glbNrVias
                    parSaidaImpressora = CStr(1)
                    If Not TornaImpressoraPadrao(parNmImpressora) Then
                        Return False
                    End If
                    ' This test always holds inside this branch. It resends the PCL sequence for
                    ' the current via.
                    If parNotaPCL Then
                        modSUPRINT.supImprimeLinha(modSUPRINT.supLeSequenciaPCL(parCdRelatorio, parContadorVias), "<PCL>")
                    End If
                Else
                    modSUPRINT.supNovaPagina()
                    ' Only for records whose cdCampoGerador is 358, the pending line is printed on
                    ' the new page and parLinhaAnterior stays 1.
                    If snpNotaAImprimir("cdCampoGerador").Value = 358 Then
                        parLinhaAnterior = 1
                        modSUPRINT.supImprimeLinha(parLinha, "")
                    Else
                        parLinhaAnterior = 0
                    End If
                End If
                parPaginaAnterior = parNumeroPagina
                parNrViaAnterior = parContadorVias
            End If
            ' The line buffer is reset to spaces as wide as the form, so each field can be placed
            ' into it by column.
            parLinha = VB6Methods.String6(parColunaFormulario, " ")
            Return True
        Finally
            LogExecucaoFuncoes.FecharBloco()
        End Try
    End Function

    ''' <summary>
    ''' Only outputs 1 and 3 draw anything; every other output returns True without printing.
    ''' </summary>
    Private Function ImprimirFigura(ByVal parSaidaImpressora As Short, ByVal snpNotaAImprimir As DAORecordset) As Boolean
        Try
            LogExecucaoFuncoes.AbrirBloco("ImprimirFigura")
            Select Case parSaidaImpressora
                Case 1, 3
                    Dim locScaleModeAnterior As Short
                    ' dsConstante holds "path;width;height". For "C:\a.bmp;50;30", the separator
                    ' is at 9, the width is 50 and the height is 30.
                    Dim locPosicao As Short = CShort(InStr(CStr(snpNotaAImprimir("dsConstante").Value), ";"))
                    ' Without a second semicolon, Mid receives a negative length, raises an
                    ' exception, and the Catch returns True.
                    Dim locLargura As Short = CShort(Val(Mid(CStr(snpNotaAImprimir("dsConstante").Value), locPosicao + 1, InStr(Mid(CStr(snpNotaAImprimir("dsConstante").Value), locPosicao + 1, VB6Methods.Len6(snpNotaAImprimir("dsConstante").Value)), ";") - 1)))
                    Dim locAltura As Short = CShort(Val(Mid(Mid(CStr(snpNotaAImprimir("dsConstante").Value), locPosicao + 1, VB6Methods.Len6(snpNotaAImprimir("dsConstante").Value)), InStr(Mid(CStr(snpNotaAImprimir("dsConstante").Value), locPosicao + 1, VB6Methods.Len6(snpNotaAImprimir("dsConstante").Value)), ";") + 1, VB6Methods.Len6(snpNotaAImprimir("dsConstante").Value))))
                    If Not VB6Methods.IsNumeric6(locLargura) Then
                        locLargura = 0
                    End If
                    If Not VB6Methods.IsNumeric6(locAltura) Then
                        locAltura = 0
                    End If
                    ' Zero or negative sizes, including text that Val reads as 0, become 1.
                    If locLargura <= 0 Then
                        locLargura = 1
                    End If
                    If locAltura <= 0 Then
                        locAltura = 1
                    End If
                    ' The image file is opened for input before loading, and Err.Number reflects
                    ' whether the open worked.
                    Dim locArquivo As Short = CShort(VB6FileMethods.FreeFile6(0))
                    Err.Number = 0
                    VB6FileMethods.FileOpen6(locArquivo, Mid(CStr(snpNotaAImprimir("dsConstante").Value), 1, locPosicao - 1), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                    If Err.Number = 0 Then
                        locScaleModeAnterior = modSUPRINT.Impressora.ScaleMode
                        ' ScaleMode 6 is millimetres, so the width and height from dsConstante are
                        ' used in millimetres.
                        modSUPRINT.Impressora.ScaleMode = 6
                        modSUPRINT.supImprimeLinha("", "<CR>")
                        My.Forms.frmFigura.picFigura.Picture = VB6Methods.LoadPicture6(Mid(CStr(snpNotaAImprimir("dsConstante").Value), 1, locPosicao - 1), Nothing, Nothing, Nothing, Nothing)
                        ' The picture is placed at the origin of the current position, just after
                        ' the empty <CR> line.
                        If Not modSUPRINT.supImprimeFigura(My.Forms.frmFigura.picFigura, 0, 0, locLargura, locAltura, False) Then
                            Return False
                        End If
                        VB6Methods.Unload6(My.Forms.frmFigura)
                        modSUPRINT.Impressora.ScaleMode = locScaleModeAnterior
                        VB6FileMethods.FileClose6(locArquivo)
                        Return True
                    End If
                    Return True
            End Select
            Return True
        Catch ex As Exception
            Return True
        Finally
            LogExecucaoFuncoes.FecharBloco()
        End Try
    End Function
#End Region
End Module

' Copies the print layout of a model report onto another report number, in the ParametrosRelatorio
' and ParametrosRelatorioPCL tables of the database picked by a system code.
' funParametrosRelatorio first opens four cursors: the model and target rows of each table. It
' then updates or inserts the target's header row from the model's values, and deletes the
' target's existing PCL lines. Finally it re-inserts the model's PCL lines under the new number.
' Every statement is built as text in the shared glbSQL variable and run through
' supCreateRecordset on the connection pair that matches the system code.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Module modFuncoesGerais


    ''' <summary>
    ''' parSistema picks the database. parCdRelatorioModelo is the row copied from and
    ''' parcdRelatorioNovo the row written to. parTipoAtualizacao "A" updates an existing target
    ''' header and "I" inserts a missing one. The name, title and two header texts come from the
    ''' caller, and every other layout field comes from the model. The result is True only when
    ''' execution reaches the end of the PCL copy.
    ''' </summary>
    Public Function funParametrosRelatorio(ByVal parSistema As String, ByVal parcdRelatorioNovo As Short, ByVal parCdRelatorioModelo As Short, ByVal parTipoAtualizacao As String, ByVal parNomeRelatorio As String, ByVal parDsTituloPrincipal As String, ByVal parDsCabecalho1 As String, ByVal parDsCabecalho2 As String) As Boolean

        ' Holds the model's header row. Every layout value written below is read from it, so the
        ' model row must exist.
        Dim registroModelo As DAORecordset
        ' Holds the target's header row. Only its EOF state is used: it decides between UPDATE and
        ' INSERT.
        Dim registroFixo As DAORecordset
        ' Holds the model's PCL lines. Each one becomes a new PCL row for the target; if there are
        ' none, no PCL rows are inserted.
        Dim registroModeloPCL As DAORecordset
        ' Holds the target's current PCL lines. It is only tested for EOF to decide whether they
        ' must be deleted first.
        Dim registroFixoPCL As DAORecordset

        ' Folder and generated file name for the new report's output file. The pair is written
        ' only by the INSERT branch.
        Dim parPastaArquivoModelo As String = ""
        Dim parNomeArquivoModelo As String = ""

        ' Starts as False so that every early exit, error exit and abort reports failure to the
        ' caller.
        funParametrosRelatorio = False

        ' Runtime errors from here on go to TrataErro, where supVerificaErro chooses between
        ' retrying the failing statement and cleaning up.
        On Error GoTo TrataErro

        ' The hourglass stays on while the queries run. The model-not-found exits and the normal
        ' end set the pointer back to default.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Trim and UCase let " cpcetil " match "CPCETIL". With any unlisted code none of the four
        ' cursors is opened, so the dsNomeArquivo read further down raises an error that goes to
        ' TrataErro.
        Select Case Trim(UCase(parSistema))
            ' Reads use the CP connection pair with mode 2 and receive a recordset. The action
            ' statements further down call the same helper with mode 4 and no recordset.
            Case "CPCETIL"
                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                ' A failed open jumps to Aborta, which returns False without running the normal
                ' cleanup.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroModelo) Then GoTo Aborta
                ' Stops with a warning when the model number has no row, since there would be
                ' nothing to copy. Only the one cursor opened so far is closed.
                If registroModelo.EOF Then
                    supSMsgBox("Relatório modelo de número " & parCdRelatorioModelo & " não cadastrado do GARMETIX CP!", vbExclamation)
                    registroModelo.Close()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Function
                End If

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                ' This query may return no row. That empty result is what makes the INSERT branch
                ' possible later.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroFixo) Then GoTo Aborta


                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                ' The model may have no PCL lines. In that case the copy loop at the end runs zero
                ' times.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroModeloPCL) Then GoTo Aborta

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                ' Opened only to learn whether the target already owns PCL lines that must be
                ' removed before the copy.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroFixoPCL) Then GoTo Aborta

            ' This code reads from the same CP connection pair as CPCETIL. Its not-found message
            ' uses vbInformation instead of vbExclamation.
            Case "IACETIL"

                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroModelo) Then GoTo Aborta
                If registroModelo.EOF Then
                    supSMsgBox("Relatório modelo de número " & parCdRelatorioModelo & " não cadastrado do GARMETIX CP.", vbInformation)
                    registroModelo.Close()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Function
                End If

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroFixo) Then GoTo Aborta


                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroModeloPCL) Then GoTo Aborta

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, registroFixoPCL) Then GoTo Aborta
            ' This code reads the same four cursors through the OR connection pair.
            Case "ORCETIL"
                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 2, glbPlataforma, registroModelo) Then GoTo Aborta
                If registroModelo.EOF Then
                    supSMsgBox("Relatório modelo de número " & parCdRelatorioModelo & " não cadastrado do GARMETIX PL!", vbExclamation)
                    registroModelo.Close()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Function
                End If

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 2, glbPlataforma, registroFixo) Then GoTo Aborta


                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 2, glbPlataforma, registroModeloPCL) Then GoTo Aborta

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 2, glbPlataforma, registroFixoPCL) Then GoTo Aborta

            ' This code reads the same four cursors through the ST connection pair.
            Case "STCETIL"
                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 2, glbPlataforma, registroModelo) Then GoTo Aborta
                If registroModelo.EOF Then
                    supSMsgBox("Relatório modelo de número " & parCdRelatorioModelo & " não cadastrado do GARMETIX ST!", vbExclamation)
                    registroModelo.Close()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Function
                End If

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorio " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 2, glbPlataforma, registroFixo) Then GoTo Aborta


                'Carrega no cursor o modelo de relatorios passado
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parCdRelatorioModelo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 2, glbPlataforma, registroModeloPCL) Then GoTo Aborta

                'Carrega no cursor o relatorio que sera salvo
                glbSQL = "SELECT * FROM ParametrosRelatorioPCL " _
                       & "WHERE cdRelatorio = " & parcdRelatorioNovo

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 2, glbPlataforma, registroFixoPCL) Then GoTo Aborta
        End Select

        ' The value returned by funPegaPastaArquivo for the model's dsNomeArquivo becomes the
        ' prefix of the new report's file name in the INSERT branch.
        parPastaArquivoModelo = funPegaPastaArquivo(registroModelo("dsNomeArquivo").Value, 0)
        ' Builds the file name from the first two characters of the trimmed system code, the new
        ' number padded to at least three digits, and a fixed suffix. Example: "CPCETIL" and 7
        ' give "CP" & "007" & "@@@.Rel" = "CP007@@@.Rel". The case of the code is kept as passed.
        parNomeArquivoModelo = Mid(Trim(parSistema), 1, 2) & VB6Methods.Format6(parcdRelatorioNovo, "000", 0, 0) & "@@@.Rel"

        ' Both conditions must hold. A missing target with "A", or an existing target with "I",
        ' leaves the header table untouched, but the PCL lines are still replaced below. The
        ' letters are compared case-sensitively.
        If Not registroFixo.EOF And parTipoAtualizacao = "A" Then
            ' Every layout column is overwritten from the model. Unlike the INSERT branch,
            ' dsNomeArquivo here receives the model's own file name unchanged.
            glbSQL = "UPDATE ParametrosRelatorio SET "
            ' Text values are wrapped in double quotes (Chr(34)), and supDuplicaAspas doubles any
            ' quotes inside them. A blank or whitespace-only name is stored as a single space, so
            ' "" becomes " ".
            glbSQL = glbSQL & "nmRelatorio = " & Chr(34) & supDuplicaAspas(If(Trim(parNomeRelatorio) = "", " ", parNomeRelatorio)) & Chr(34)
            ' Numeric columns without an IsNull guard are concatenated exactly as the model row
            ' holds them.
            glbSQL = glbSQL & ", tmLinha = " & registroModelo("tmLinha").Value
            glbSQL = glbSQL & ", nrLinhasPagina = " & registroModelo("nrLinhasPagina").Value
            glbSQL = glbSQL & ", nrColunas = " & registroModelo("nrColunas").Value
            glbSQL = glbSQL & ", inImpressaoGrade = " & Chr(34) & supDuplicaAspas(registroModelo("inImpressaoGrade").Value) & Chr(34)
            glbSQL = glbSQL & ", inUsaTrueGrid = " & Chr(34) & supDuplicaAspas(registroModelo("inUsaTrueGrid").Value) & Chr(34)
            glbSQL = glbSQL & ", dsTituloPrincipal = " & Chr(34) & supDuplicaAspas(If(Trim(parDsTituloPrincipal) = "", " ", parDsTituloPrincipal)) & Chr(34)
            glbSQL = glbSQL & ", nmFonteTitulo = " & Chr(34) & supDuplicaAspas(registroModelo("nmFonteTitulo").Value) & Chr(34)
            glbSQL = glbSQL & ", tmFonteTitulo = " & registroModelo("tmFonteTitulo").Value
            glbSQL = glbSQL & ", inAlinhamentoTitulo = " & registroModelo("inAlinhamentoTitulo").Value
            glbSQL = glbSQL & ", nrLinhasAposTitulo = " & registroModelo("nrLinhasAposTitulo").Value
            glbSQL = glbSQL & ", dsCabecalho1 = " & Chr(34) & supDuplicaAspas(If(Trim(parDsCabecalho1) = "", " ", parDsCabecalho1)) & Chr(34)
            glbSQL = glbSQL & ", nmFonteCabecalho1 = " & Chr(34) & supDuplicaAspas(registroModelo("nmFonteCabecalho1").Value) & Chr(34)
            glbSQL = glbSQL & ", tmFonteCabecalho1 = " & registroModelo("tmFonteCabecalho1").Value
            glbSQL = glbSQL & ", inAlinhamentoCabecalho1 = " & registroModelo("inAlinhamentoCabecalho1").Value
            glbSQL = glbSQL & ", nrLinhasAposCabecalho1 = " & registroModelo("nrLinhasAposCabecalho1").Value
            glbSQL = glbSQL & ", dsCabecalho2 = " & Chr(34) & supDuplicaAspas(If(Trim(parDsCabecalho2) = "", " ", parDsCabecalho2)) & Chr(34)
            ' A Null second-header font in the model is written as a single space rather than
            ' Null.
            glbSQL = glbSQL & ", nmFonteCabecalho2 = " & Chr(34) & supDuplicaAspas(If(IsNull(registroModelo("nmFonteCabecalho2").Value), " ", registroModelo("nmFonteCabecalho2").Value)) & Chr(34)
            glbSQL = glbSQL & ", tmFonteCabecalho2 = " & registroModelo("tmFonteCabecalho2").Value
            glbSQL = glbSQL & ", inAlinhamentoCabecalho2 = " & registroModelo("inAlinhamentoCabecalho2").Value
            glbSQL = glbSQL & ", nrLinhasAposCabecalho2 = " & registroModelo("nrLinhasAposCabecalho2").Value
            glbSQL = glbSQL & ", nmFonteDados = " & Chr(34) & supDuplicaAspas(registroModelo("nmFonteDados").Value) & Chr(34)
            glbSQL = glbSQL & ", tmFonteDados = " & registroModelo("tmFonteDados").Value
            glbSQL = glbSQL & ", inSaidaPadrao = " & registroModelo("inSaidaPadrao").Value
            glbSQL = glbSQL & ", dsNomeArquivo = " & Chr(34) & supDuplicaAspas(registroModelo("dsNomeArquivo").Value) & Chr(34)
            ' When the model column is Null, inAcentuacao defaults to 0. The next three flags
            ' default to True, which the concatenation writes as the text True.
            glbSQL = glbSQL & ", inAcentuacao = " & If(IsNull(registroModelo("inAcentuacao").Value), 0, registroModelo("inAcentuacao").Value)
            glbSQL = glbSQL & ", inVisualizacao = " & If(IsNull(registroModelo("inVisualizacao").Value), True, registroModelo("inVisualizacao").Value)
            glbSQL = glbSQL & ", inSaidaCriptografada = " & If(IsNull(registroModelo("inSaidaCriptografada").Value), True, registroModelo("inSaidaCriptografada").Value)
            glbSQL = glbSQL & ", inImprimeRodape = " & If(IsNull(registroModelo("inImprimeRodape").Value), True, registroModelo("inImprimeRodape").Value)
            glbSQL = glbSQL & ", dsCaminhoFigura = " & Chr(34) & supDuplicaAspas(If(IsNull(registroModelo("dsCaminhoFigura").Value), " ", registroModelo("dsCaminhoFigura").Value)) & Chr(34)
            glbSQL = glbSQL & ", dsTextoFinal = " & Chr(34) & supDuplicaAspas(If(IsNull(registroModelo("dsTextoFinal").Value), " ", registroModelo("dsTextoFinal").Value)) & Chr(34)
            ' In this UPDATE a Null background flag becomes -1. The INSERT branch uses True for
            ' the same case.
            glbSQL = glbSQL & ", inImprimePanoFundo = " & If(IsNull(registroModelo("inImprimePanoFundo").Value), -1, registroModelo("inImprimePanoFundo").Value)
            glbSQL = glbSQL & ", nrCopias = " & If(IsNull(registroModelo("nrCopias").Value), 1, registroModelo("nrCopias").Value)
            ' Each of the four figure measures becomes 0 when Null. Otherwise the value passes
            ' through supConverteNumeroFormatoAmericano instead of being concatenated directly.
            If IsNull(registroModelo("vlAlturaFigura").Value) Then
                glbSQL = glbSQL & ", vlAlturaFigura = 0"
            Else
                glbSQL = glbSQL & ", vlAlturaFigura = " & supConverteNumeroFormatoAmericano(registroModelo("vlAlturaFigura").Value)
            End If
            If IsNull(registroModelo("vlComprimentoFigura").Value) Then
                glbSQL = glbSQL & ", vlComprimentoFigura = 0"
            Else
                glbSQL = glbSQL & ", vlComprimentoFigura = " & supConverteNumeroFormatoAmericano(registroModelo("vlComprimentoFigura").Value)
            End If
            If IsNull(registroModelo("vlCoordenadaXFigura").Value) Then
                glbSQL = glbSQL & ", vlCoordenadaXFigura = 0"
            Else
                glbSQL = glbSQL & ", vlCoordenadaXFigura = " & supConverteNumeroFormatoAmericano(registroModelo("vlCoordenadaXFigura").Value)
            End If
            If IsNull(registroModelo("vlCoordenadaYFigura").Value) Then
                glbSQL = glbSQL & ", vlCoordenadaYFigura = 0"
            Else
                glbSQL = glbSQL & ", vlCoordenadaYFigura = " & supConverteNumeroFormatoAmericano(registroModelo("vlCoordenadaYFigura").Value)
            End If
            ' Margins, orientation, signature, paper size and the two GD columns default to 0 when
            ' Null. They are concatenated without the number conversion used for the figure
            ' measures.
            glbSQL = glbSQL & ", vlMargemEsquerda = " & If(IsNull(registroModelo("vlMargemEsquerda").Value), 0, registroModelo("vlMargemEsquerda").Value)
            glbSQL = glbSQL & ", vlMargemSuperior = " & If(IsNull(registroModelo("vlMargemSuperior").Value), 0, registroModelo("vlMargemSuperior").Value)
            glbSQL = glbSQL & ", inOrientacao = " & If(IsNull(registroModelo("inOrientacao").Value), 0, registroModelo("inOrientacao").Value)
            glbSQL = glbSQL & ", inUtilizaAssinatura = " & If(IsNull(registroModelo("inUtilizaAssinatura").Value), 0, registroModelo("inUtilizaAssinatura").Value)
            glbSQL = glbSQL & ", tmPapel = " & If(IsNull(registroModelo("tmPapel").Value), 0, registroModelo("tmPapel").Value)
            glbSQL = glbSQL & ", inIntegradoGD = " & If(IsNull(registroModelo("inIntegradoGD").Value), 0, registroModelo("inIntegradoGD").Value)
            glbSQL = glbSQL & ", tpDocumentoGD = " & If(IsNull(registroModelo("tpDocumentoGD").Value), 0, registroModelo("tpDocumentoGD").Value)
            ' Limits the update to the target row, whose existence was confirmed by registroFixo
            ' not being at EOF.
            glbSQL = glbSQL & " WHERE cdRelatorio = " & parcdRelatorioNovo

            ' Runs the statement with mode 4 on the same connection pair the cursors were read
            ' from. A failed run jumps to TrataErro.
            Select Case Trim(UCase(parSistema))
                Case "CPCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "ORCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "STCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 4, glbPlataforma) Then GoTo TrataErro
            End Select
        ElseIf registroFixo.EOF And parTipoAtualizacao = "I" Then
            ' The column list and the VALUES list below are paired purely by position. Here
            ' inImprimeRodape comes before inSaidaCriptografada, the opposite of the UPDATE, and
            ' the values follow the same order, so any added column must be placed identically in
            ' both lists.
            glbSQL = "INSERT INTO ParametrosRelatorio ("
            glbSQL = glbSQL & "cdRelatorio, "
            glbSQL = glbSQL & "nmRelatorio, "
            glbSQL = glbSQL & "tmLinha, "
            glbSQL = glbSQL & "nrLinhasPagina, "
            glbSQL = glbSQL & "nrColunas, "
            glbSQL = glbSQL & "inImpressaoGrade, "
            glbSQL = glbSQL & "inUsaTrueGrid, "
            glbSQL = glbSQL & "dsTituloPrincipal, "
            glbSQL = glbSQL & "nmFonteTitulo, "
            glbSQL = glbSQL & "tmFonteTitulo, "
            glbSQL = glbSQL & "inAlinhamentoTitulo, "
            glbSQL = glbSQL & "nrLinhasAposTitulo, "
            glbSQL = glbSQL & "dsCabecalho1, "
            glbSQL = glbSQL & "nmFonteCabecalho1, "
            glbSQL = glbSQL & "tmFonteCabecalho1, "
            glbSQL = glbSQL & "inAlinhamentoCabecalho1, "
            glbSQL = glbSQL & "nrLinhasAposCabecalho1, "
            glbSQL = glbSQL & "dsCabecalho2, "
            glbSQL = glbSQL & "nmFonteCabecalho2, "
            glbSQL = glbSQL & "tmFonteCabecalho2, "
            glbSQL = glbSQL & "inAlinhamentoCabecalho2, "
            glbSQL = glbSQL & "nrLinhasAposCabecalho2, "
            glbSQL = glbSQL & "nmFonteDados, "
            glbSQL = glbSQL & "tmFonteDados, "
            glbSQL = glbSQL & "inSaidaPadrao, "
            glbSQL = glbSQL & "dsNomeArquivo, "
            glbSQL = glbSQL & "inAcentuacao, "
            glbSQL = glbSQL & "inVisualizacao, "
            glbSQL = glbSQL & "inImprimeRodape, "
            glbSQL = glbSQL & "inSaidaCriptografada, "
            glbSQL = glbSQL & "dsCaminhoFigura, "
            glbSQL = glbSQL & "dsTextoFinal, "
            glbSQL = glbSQL & "inImprimePanoFundo, "
            glbSQL = glbSQL & "nrCopias, "
            glbSQL = glbSQL & "vlAlturaFigura, "
            glbSQL = glbSQL & "vlComprimentoFigura, "
            glbSQL = glbSQL & "vlCoordenadaXFigura, "
            glbSQL = glbSQL & "vlCoordenadaYFigura, "
            glbSQL = glbSQL & "vlMargemEsquerda, "
            glbSQL = glbSQL & "vlMargemSuperior, "
            glbSQL = glbSQL & "inOrientacao, "
            glbSQL = glbSQL & "inUtilizaAssinatura, "
            glbSQL = glbSQL & "tmPapel, "
            glbSQL = glbSQL & "inIntegradoGD, "
            glbSQL = glbSQL & "tpDocumentoGD) "
            glbSQL = glbSQL & "VALUES ("
            ' The key is the new report number. Every other value is taken from the caller or from
            ' the model row.
            glbSQL = glbSQL & parcdRelatorioNovo
            ' As in the UPDATE, a blank caller text is stored as a single space and any quotes
            ' inside it are doubled.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(parNomeRelatorio) = "", " ", parNomeRelatorio)) & Chr(34)
            glbSQL = glbSQL & ", " & registroModelo("tmLinha").Value
            glbSQL = glbSQL & ", " & registroModelo("nrLinhasPagina").Value
            glbSQL = glbSQL & ", " & registroModelo("nrColunas").Value
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(registroModelo("inImpressaoGrade").Value) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(registroModelo("inUsaTrueGrid").Value) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(parDsTituloPrincipal) = "", " ", parDsTituloPrincipal)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(registroModelo("nmFonteTitulo").Value) & Chr(34)
            glbSQL = glbSQL & ", " & registroModelo("tmFonteTitulo").Value
            glbSQL = glbSQL & ", " & registroModelo("inAlinhamentoTitulo").Value
            glbSQL = glbSQL & ", " & registroModelo("nrLinhasAposTitulo").Value
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(parDsCabecalho1) = "", " ", parDsCabecalho1)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(registroModelo("nmFonteCabecalho1").Value) & Chr(34)
            glbSQL = glbSQL & ", " & registroModelo("tmFonteCabecalho1").Value
            glbSQL = glbSQL & ", " & registroModelo("inAlinhamentoCabecalho1").Value
            glbSQL = glbSQL & ", " & registroModelo("nrLinhasAposCabecalho1").Value
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(Trim(parDsCabecalho2) = "", " ", parDsCabecalho2)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(registroModelo("nmFonteCabecalho2").Value), " ", registroModelo("nmFonteCabecalho2").Value)) & Chr(34)
            glbSQL = glbSQL & ", " & registroModelo("tmFonteCabecalho2").Value
            glbSQL = glbSQL & ", " & registroModelo("inAlinhamentoCabecalho2").Value
            glbSQL = glbSQL & ", " & registroModelo("nrLinhasAposCabecalho2").Value
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(registroModelo("nmFonteDados").Value) & Chr(34)
            glbSQL = glbSQL & ", " & registroModelo("tmFonteDados").Value
            glbSQL = glbSQL & ", " & registroModelo("inSaidaPadrao").Value
            ' The new row gets its own file name: the folder from funPegaPastaArquivo followed by
            ' the generated name, for example the folder plus "CP007@@@.Rel".
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(parPastaArquivoModelo & parNomeArquivoModelo) & Chr(34)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inAcentuacao").Value), 0, registroModelo("inAcentuacao").Value)
            ' These three flags default to True when Null, in the same order as inVisualizacao,
            ' inImprimeRodape and inSaidaCriptografada in the column list.
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inVisualizacao").Value), True, registroModelo("inVisualizacao").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inImprimeRodape").Value), True, registroModelo("inImprimeRodape").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inSaidaCriptografada").Value), True, registroModelo("inSaidaCriptografada").Value)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(registroModelo("dsCaminhoFigura").Value), " ", registroModelo("dsCaminhoFigura").Value)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(IsNull(registroModelo("dsTextoFinal").Value), " ", registroModelo("dsTextoFinal").Value)) & Chr(34)
            ' Here a Null background flag is written as True.
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inImprimePanoFundo").Value), True, registroModelo("inImprimePanoFundo").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("nrCopias").Value), 1, registroModelo("nrCopias").Value)
            ' The figure measures use the same rule as in the UPDATE: 0 when Null, otherwise
            ' converted by supConverteNumeroFormatoAmericano.
            If IsNull(registroModelo("vlAlturaFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(registroModelo("vlAlturaFigura").Value)
            End If
            If IsNull(registroModelo("vlComprimentoFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(registroModelo("vlComprimentoFigura").Value)
            End If
            If IsNull(registroModelo("vlCoordenadaXFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(registroModelo("vlCoordenadaXFigura").Value)
            End If
            If IsNull(registroModelo("vlCoordenadaYFigura").Value) Then
                glbSQL = glbSQL & ", 0"
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(registroModelo("vlCoordenadaYFigura").Value)
            End If
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("vlMargemEsquerda").Value), 0, registroModelo("vlMargemEsquerda").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("vlMargemSuperior").Value), 0, registroModelo("vlMargemSuperior").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inOrientacao").Value), 0, registroModelo("inOrientacao").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inUtilizaAssinatura").Value), 0, registroModelo("inUtilizaAssinatura").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("tmPapel").Value), 0, registroModelo("tmPapel").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("inIntegradoGD").Value), 0, registroModelo("inIntegradoGD").Value)
            glbSQL = glbSQL & ", " & If(IsNull(registroModelo("tpDocumentoGD").Value), 0, registroModelo("tpDocumentoGD").Value)
            glbSQL = glbSQL & ")"

            ' Executes the INSERT on the connection pair matching the system code. A failed run
            ' jumps to TrataErro.
            Select Case Trim(UCase(parSistema))
                Case "CPCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "ORCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "STCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 4, glbPlataforma) Then GoTo TrataErro
            End Select

        End If

        ' Removes the target's old PCL lines first, so the copy replaces them. Without this step
        ' the old lines would remain next to the copied ones under the same report number.
        If Not registroFixoPCL.EOF Then
            ' The delete is keyed only by the report number, so it removes every PCL line of the
            ' target.
            glbSQL = "DELETE FROM ParametrosRelatorioPCL WHERE cdRelatorio = " & parcdRelatorioNovo

            Select Case Trim(UCase(parSistema))
                Case "CPCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "ORCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "STCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 4, glbPlataforma) Then GoTo TrataErro
            End Select
        End If

        'Grava o Fonte PCL do relatório no arquivo 
        'ParametrosRelatorioPCL
        Do While registroModeloPCL.EOF = False

            ' Each model PCL row becomes one row under the new number and keeps its nrSequencia,
            ' dsPCL and dsArquivo. The text fields are quoted and have their inner quotes doubled.
            glbSQL = "INSERT INTO ParametrosRelatorioPCL ("
            glbSQL = glbSQL & " cdRelatorio,"
            glbSQL = glbSQL & " nrSequencia,"
            glbSQL = glbSQL & " dsPCL,"
            glbSQL = glbSQL & " dsArquivo ) VALUES ("
            glbSQL = glbSQL & parcdRelatorioNovo
            glbSQL = glbSQL & ", " & registroModeloPCL("nrSequencia").Value
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(registroModeloPCL("dsPCL").Value) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(registroModeloPCL("dsArquivo").Value) & Chr(34)
            glbSQL = glbSQL & ")"

            ' Each insert runs on the connection pair of the system code. A failure jumps to
            ' TrataErro and leaves the PCL lines copied so far in place.
            Select Case Trim(UCase(parSistema))
                Case "CPCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "ORCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, 4, glbPlataforma) Then GoTo TrataErro
                Case "STCETIL"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseST, glbDataBaseSTODBC, 4, glbPlataforma) Then GoTo TrataErro
            End Select

            ' Advances the model cursor. Without this line EOF never turns True and the loop would
            ' not end.
            registroModeloPCL.MoveNext()

        Loop


        ' Reached only after the header step and the full PCL copy, so the pointer is restored
        ' before success is reported.
        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' This is the only assignment of True. Every path that leaves before this line returns
        ' False.
        funParametrosRelatorio = True

        'fecha todos os recordsets
        On Error Resume Next
        ' Errors while closing are ignored because of the Resume Next just above. Execution then
        ' falls through the Aborta label to Exit Function.
        registroModelo.Close()
        registroFixo.Close()
        registroModeloPCL.Close()
        registroFixoPCL.Close()
' Reached from a failed cursor open in the Select above. It returns with the result still False.
Aborta:
        Exit Function

TrataErro:
        ' supVerificaErro classifies the current error. Result 1 re-runs the failing statement
        ' with Resume. Result 2 closes the model cursor and restores the pointer. For any other
        ' result the method exits with the result still False.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                registroModelo.Close()

                Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select

        Exit Function

    End Function

End Module

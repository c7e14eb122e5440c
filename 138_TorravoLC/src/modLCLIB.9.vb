' Helpers for procurement processes. The main routine validates a process's notice: it builds a
' column list for the process type, modality and state, reads one ProcessoLicitatorio row, and
' gathers a description of each blank required field into a single message. The other functions
' are short lookups by key: a user name, a supplier document, a modality number and
' ClassificacaoProposta ordering. Most of them build SQL in the shared glbSQL and open a recordset
' through supCreateRecordset on the global connection, then close it. On an error they show the
' translated message and return their initial default.
Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns True only when no required notice field is missing. When the query cannot be opened
    ''' or no row matches, it returns False without a message, even if mostraMensagem is True.
    ''' Otherwise missing-field lines from ProcessoLicitatorio, the SC item check and the MG TCE
    ''' check are joined, and the message is shown only when mostraMensagem is set.
    ''' </summary>
    Function funVerificaCamposObrigatoriosEdital(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short, parCdTipoModalidade As Short, Optional ByVal mostraMensagem As Boolean = True) As Boolean
        Dim wstrCampos As String = ""
        Dim wstrCampo As String = ""
        Dim wintCampos As Short
        Dim warrCampos() As String
        Dim wtxtMsg As String = ""
        Dim wrecObjeto As VBLibrary.DAORecordset
        Dim wachouvazio As Boolean
        Dim wretorno As Object = Nothing
        Dim wvalorCampoProximo As Short
        Dim wselect As String = ""
        Dim wcdOrgao As String = ""

        Try
            funVerificaCamposObrigatoriosEdital = False
            ' This subquery is aliased cdOrgao. The split loop keeps the text after " AS ", so the
            ' check reads the field "cdOrgao". No fragment added to wstrCampos may contain a
            ' comma, because the list is later split on commas.
            wcdOrgao = "(SELECT TOP 1 cdOrgaoReduzido FROM OrgaoProcesso WHERE "
            wcdOrgao += "dtAnoProcesso=ProcessoLicitatorio.dtAnoProcesso AND nrProcesso=ProcessoLicitatorio.nrProcesso AND "
            wcdOrgao += "cdTipoProcesso=ProcessoLicitatorio.cdTipoProcesso) AS cdOrgao"
            ' These three columns are handled specially in the loop. cdMaterial and cdTabelaPreco
            ' are required depending on inMaiorDescontoTabela. inMaiorDescontoTabela is never
            ' checked itself.
            wselect = " inMaiorDescontoTabela ,"
            wselect += " (SELECT TOP 1 cdMaterial FROM ItemObjeto WHERE "
            wselect += " dtAnoProcesso=ProcessoLicitatorio.dtAnoProcesso AND nrProcesso=ProcessoLicitatorio.nrProcesso AND "
            wselect += " cdTipoProcesso=ProcessoLicitatorio.cdTipoProcesso) AS cdMaterial, "
            wselect += " (SELECT TOP 1 prc.PKID FROM TABELA_PRECO_PROCESSO prc WHERE prc.DT_ANO_PROCESSO = ProcessoLicitatorio.dtAnoProcesso "
            wselect += "  AND prc.NR_PROCESSO = ProcessoLicitatorio.nrProcesso AND cdTipoProcesso=ProcessoLicitatorio.cdTipoProcesso) AS cdTabelaPreco "
            ' Each process type, and for REGISTRO_PRECO each modality, has its own required list.
            ' Branches for the states PR and MG append extra columns.
            If parcdTipoProcesso = enuTipoProcesso.LICITACAO Then 'Licitacao
                wstrCampos = "cdRegimeContratacao, cdCondicaoPagamento, dtExpedicao, dsObjeto, cdTipoLicitacao, "
                wstrCampos += "daObjeto, " & wcdOrgao & ", " & wselect
                If glbUF.Value = "PR" Then
                    wstrCampos += ", cdClausulaProrrogacao, vlCotacao"
                End If
            ElseIf parcdTipoProcesso = enuTipoProcesso.MALOTE Then 'Registro de Precos MALOTE
                wstrCampos = wcdOrgao + ", " + wselect + ", " + "dtExpedicao, cdTipoLicitacao"
                If glbUF.Value = "PR" Then
                    wstrCampos += ", cdFinalidade, cdClausulaProrrogacao, vlCotacao, dsObjeto"
                End If
            ElseIf parcdTipoProcesso = enuTipoProcesso.CREDENCIAMENTO Then
                wstrCampos = "dtExpedicao, cdTipoLicitacao, cdRegimeContratacao, "
                wstrCampos += wcdOrgao + ", " + wselect
                If glbUF.Value = "PR" Then
                    wstrCampos += ", cdFinalidade, cdClausulaProrrogacao, dsObjeto, inCredenciamento"
                End If
                If glbUF.Value = "MG" Then
                    ' For MG the CASE returns 0 when the process is not a credenciamento. A
                    ' non-null 0 trims to "0", so these dates are only reported missing when
                    ' credenciamento is Sim and the date is null or blank.
                    wstrCampos += ", CASE WHEN INCREDENCIAMENTO = " & enuSinNao.Sim & " THEN DT_INICIOVIGENCIA_CREDENCIAMENTO ELSE 0 END AS DT_INICIOVIGENCIA_CREDENCIAMENTO"
                    wstrCampos += ", CASE WHEN INCREDENCIAMENTO = " & enuSinNao.Sim & " THEN DT_FINALVIGENCIA_CREDENCIAMENTO  ELSE 0 END AS DT_FINALVIGENCIA_CREDENCIAMENTO"
                End If
                If parCdTipoModalidade = enuTipoModalidade.CONCORRENCIA Then
                    wstrCampos += ", DT_INICIOVIGENCIA_CREDENCIAMENTO, DT_FINALVIGENCIA_CREDENCIAMENTO"
                End If
            ElseIf parcdTipoProcesso = enuTipoProcesso.REGISTRO_PRECO Then  'BB
                If parCdTipoModalidade = enuTipoModalidade.CONCORRENCIA Then '  CONCORRENCIA
                    wstrCampos = "dtExpedicao, cdTipoLicitacao, cdRegimeContratacao, cdCondicaoPagamento, nmContatoRecebimento, "
                    wstrCampos += "hrTerminoRecebimento, hrJulgamentoProposta, dsPrazoExecucao, "
                    wstrCampos += "dsObjeto, daObjeto, " & wcdOrgao
                    ' For a concession process (funVerificaProcessoConcessao not Nao), wselect is
                    ' left out, so neither the material nor the price table is required.
                    If funVerificaProcessoConcessao(pardtAnoProcesso, parNrProcesso) = enuSinNao.Nao Then
                        wstrCampos += ", " + wselect
                    End If
                    If glbUF.Value = "PR" Then
                        wstrCampos += ", cdFinalidade, cdClausulaProrrogacao, vlCotacao"
                    End If
                ElseIf parCdTipoModalidade = enuTipoModalidade.TOMADA_DE_PRECO Then '  TOMADA DE PRECO
                    wstrCampos = "dtExpedicao, cdTipoLicitacao, cdRegimeContratacao, cdCondicaoPagamento, nmContatoRecebimento, "
                    wstrCampos += "hrTerminoRecebimento, hrJulgamentoProposta, dsPrazoExecucao, "
                    wstrCampos += "dsObjeto, daObjeto, " & wcdOrgao + ", " + wselect
                    If glbUF.Value = "PR" Then
                        wstrCampos += ", cdFinalidade, cdClausulaProrrogacao, vlCotacao"
                    End If
                ElseIf parCdTipoModalidade = enuTipoModalidade.CONVITE Then '   CONVITE
                    wstrCampos = "dtExpedicao, cdTipoLicitacao, cdRegimeContratacao, cdCondicaoPagamento, nmContatoRecebimento, "
                    wstrCampos += "hrTerminoRecebimento, hrJulgamentoProposta, dsPrazoExecucao, "
                    wstrCampos += "dsObjeto, daObjeto, " & wcdOrgao + ", " + wselect
                    If glbUF.Value = "PR" Then
                        wstrCampos += ", cdFinalidade, cdClausulaProrrogacao, vlCotacao"
                    End If
                ElseIf parCdTipoModalidade = enuTipoModalidade.PREGAO Then '   PREGAO PRESENCIAL
                    wstrCampos = "dsCriterio, cdCondicaoPagamento, nmContatoRecebimento, dtTerminoRecebimento, hrTerminoRecebimento, "
                    wstrCampos += "dsPrazoExecucao, dtJulgamentoProposta, hrJulgamentoProposta, dsObjeto, "
                    wstrCampos += "daObjeto, " & wcdOrgao + ", " + wselect
                    If glbUF.Value = "PR" Then
                        wstrCampos += ", cdFinalidade, cdClausulaProrrogacao, dsObjeto"
                    End If
                ElseIf parCdTipoModalidade = enuTipoModalidade.PREGAO_ELETRONICO Then '   PREGAO ELETRONICO
                    wstrCampos = "cdRegimeContratacao, dtExpedicao, dtInicioRecebimento, hrInicioRecebimentoManha, "
                    wstrCampos += "hrTerminoRecManha, hrInicioRecebimentoTarde, nmContatoRecebimento, "
                    wstrCampos += "dtJulgamentoProposta, hrJulgamentoProposta, dsObjeto, daObjeto,"
                    wstrCampos += wcdOrgao + ", " + wselect
                    If glbUF.Value = "PR" Then
                        wstrCampos += ", cdClausulaProrrogacao, dsObjeto"
                    End If
                ElseIf parCdTipoModalidade = enuTipoModalidade.BB_PREGAO_PRESENCIAL Then '   PREGAO PRESENCIAL
                    wstrCampos = "dtExpedicao, dtInicioRecebimento, hrInicioRecebimentoManha, "
                    wstrCampos += "hrTerminoRecManha, hrInicioRecebimentoTarde, nmContatoRecebimento, cdCondicaoPagamento,"
                    wstrCampos += "dtJulgamentoProposta, hrJulgamentoProposta, dsObjeto, daObjeto"
                    wstrCampos += ", " + wcdOrgao + ", " + wselect
                ElseIf parCdTipoModalidade = enuTipoModalidade.BB_PREGAO_PRESENCIAL1 Then
                    wstrCampos = "dtExpedicao, dtInicioRecebimento, hrInicioRecebimentoManha, "
                    wstrCampos += "hrTerminoRecManha, hrInicioRecebimentoTarde, nmContatoRecebimento, cdCondicaoPagamento,"
                    wstrCampos += "dtJulgamentoProposta, hrJulgamentoProposta, dsObjeto, daObjeto, "
                    wstrCampos += "" + wcdOrgao + ", " + wselect
                ElseIf parCdTipoModalidade = enuTipoModalidade.RPL_EXTERNA Then
                    wstrCampos = "dtExpedicao, cdTipoLicitacao, cdRegimeContratacao, cdCondicaoPagamento, nmContatoRecebimento, "
                    wstrCampos += "hrTerminoRecebimento, hrJulgamentoProposta, dsPrazoExecucao, "
                    wstrCampos += "dsObjeto, daObjeto, " & wcdOrgao + ", " + wselect
                    If glbUF.Value = "PR" Then
                        wstrCampos += ", cdFinalidade, cdClausulaProrrogacao, vlCotacao"
                    End If
                End If
            End If
            ' Numeric keys are concatenated directly. The filter includes cdTipoModalidade, so a
            ' process stored under another modality yields no row and the result is False.
            glbSQL = "SELECT " + wstrCampos + " FROM ProcessoLicitatorio"
            glbSQL += " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glbSQL += " AND nrProcesso = " & parNrProcesso
            glbSQL += " AND cdTipoProcesso = " & parcdTipoProcesso
            glbSQL += " AND cdTipoModalidade = " & parCdTipoModalidade
            ' Here the function returns False silently, with no message shown, because the return
            ' value was already set to False.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wrecObjeto) Then
                Exit Function
            End If
            If wrecObjeto.EOF Then
                wrecObjeto.Close()
                Exit Function
            End If
            ' Each piece is reduced to the name used to read the recordset. For example, "(SELECT
            ' ... dtAnoProcesso=ProcessoLicitatorio.dtAnoProcesso ...) AS cdOrgao" first loses
            ' everything up to its first dot. It then keeps the text after " AS ", giving
            ' "cdOrgao".
            warrCampos = VBLibrary.VB6Methods.Split6(wstrCampos, ",", -1, CompareMethod.Binary)
            wtxtMsg = ""
            For wintCampos = 0 To VBLibrary.VB6ArrayMethods.UBound6(warrCampos, 1)
                wstrCampo = Trim(warrCampos(wintCampos))
                If InStr(wstrCampo, ".") Then
                    wstrCampo = Right(wstrCampo, VBLibrary.VB6Methods.Len6(wstrCampo) - InStr(wstrCampo, "."))
                End If
                ' The " AS " position is found case-sensitively in the original text, so aliases
                ' in these lists are written with an uppercase AS. The count len - pos - 3 skips
                ' the four characters of " AS ".
                If InStr(UCase(wstrCampo), " AS ") Then
                    wstrCampo = Right(wstrCampo, VBLibrary.VB6Methods.Len6(wstrCampo) - InStr(wstrCampo, " AS ") - 3)
                End If
                ' Worked case: when inMaiorDescontoTabela is null or 0, cdMaterial is required and
                ' cdTabelaPreco is not. When it is 1, cdTabelaPreco is required and cdMaterial is
                ' not. Every other column is always required.
                If wstrCampo <> "cdTabelaPreco" And wstrCampo <> "cdMaterial" And wstrCampo <> "inMaiorDescontoTabela" Then
                    wachouvazio = True
                Else
                    wachouvazio = False
                    If wstrCampo <> "inMaiorDescontoTabela" Then
                        ' This reads the flag from the current row. That works because the flag is
                        ' selected by the same wselect that supplies cdMaterial and cdTabelaPreco.
                        wvalorCampoProximo = If(IsNull(wrecObjeto("inMaiordescontoTabela").Value), 0, wrecObjeto("inMaiordescontoTabela").Value)
                        If wvalorCampoProximo = 0 And wstrCampo = "cdMaterial" Then
                            wachouvazio = True
                        ElseIf wvalorCampoProximo <> 0 And wstrCampo = "cdTabelaPreco" Then
                            wachouvazio = True
                        End If
                    End If
                End If
                If wachouvazio = True Then
                    ' The extracted name must match a selected column or alias, or this lookup
                    ' raises an error and the routine ends in the Catch.
                    wretorno = wrecObjeto.Fields(wstrCampo).Value
                    ' A null or whitespace-only value counts as not informed. Each missing field
                    ' adds one " - description" line, and a column listed twice adds two lines.
                    If IsNull(wretorno) Or Trim(wretorno) = "" Then
                        wtxtMsg += " - " & funDescricaoCampoProcesso(wstrCampo) & vbCr
                    Else
                        'Validacao espcifica para Reg de Preco MALOTE 
                        If wstrCampo.Equals("cdTipoLicitacao") AndAlso wretorno = 0 Then
                            ' A cdTipoLicitacao that is present but 0 is also reported as missing,
                            ' in every branch whose list includes it.
                            wtxtMsg += " - " & funDescricaoCampoProcesso(wstrCampo) & vbCr
                        End If
                    End If
                End If
            Next
            wrecObjeto.Close()

            ' In SC, a single item of the process with an empty inLC123_06 adds one message line,
            ' however many items are empty.
            If glbUF.Value = "SC" Then

                glbSQL = "SELECT top 1 inLC123_06 FROM ItemObjeto"
                glbSQL += " WHERE dtAnoProcesso = " & pardtAnoProcesso
                glbSQL += " AND nrProcesso = " & parNrProcesso
                glbSQL += " AND cdTipoProcesso = " & parcdTipoProcesso
                glbSQL += " AND inLC123_06 = ''"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wrecObjeto) Then
                    Exit Function
                End If

                If Not wrecObjeto.EOF Then
                    wtxtMsg += " - " & funDescricaoCampoProcesso("inLC123_06") & vbCr
                End If

                wrecObjeto.Close()

            End If

            ' Passed ByRef, so the MG TCE check appends its own lines to the same message before
            ' the final decision.
            _verificaCamposEditalTceMg(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, wtxtMsg)

            ' An empty message is the only path to True.
            If wtxtMsg = "" Then
                funVerificaCamposObrigatoriosEdital = True
            Else
                funVerificaCamposObrigatoriosEdital = False
                If mostraMensagem Then
                    wtxtMsg = "Os seguintes campos obrigatórios do Edital não foram informados:" & vbCr & vbCr & wtxtMsg
                    supSMsgBox(wtxtMsg, vbExclamation + vbOKOnly)
                End If
            End If
        Catch ex As Exception
            ' After an exception the result stays False, as set at the start, and the translated
            ' error is shown instead of the field list.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Runs only for MG, tested through glbPrefeitura.UF, and only for registry processes. It looks
    ''' up the process PKID, then requires a matching PROCESSOLICITATORIO_TCE_MG row. If the process
    ''' row is absent nothing is added. If the TCE row is absent both TCE lines are added. It checks
    ''' only that the row exists, not its values.
    ''' </summary>
    Private Sub _verificaCamposEditalTceMg(pardtAnoProcesso As Integer, parNrProcesso As Integer, parcdTipoProcesso As Integer, ByRef partxtMsg As String)
        If (glbPrefeitura.UF = enuUF.MG AndAlso parcdTipoProcesso = enuTipoProcesso.REGISTRO_PRECO) Then
            Dim wrs As New clsQuery("", Nothing)
            With wrs
                .Append("SELECT PKID FROM PROCESSOLICITATORIO")
                .Append(" WHERE DTANOPROCESSO = " & pardtAnoProcesso)
                .Append(" AND NRPROCESSO = " & parNrProcesso)
                .Append(" AND cdtipoprocesso = " & parcdTipoProcesso)
                .Open("", -1)
            End With

            If wrs.HasRecords Then

                Dim wtce As New clsQuery("", Nothing)
                With wtce
                    .Append(" SELECT ID_ORIGEM_RECURSO_TCE ")
                    .Append(" ,LINK_PUBLICACAO_PROCESSO_TCE ")
                    .Append(" FROM PROCESSOLICITATORIO_TCE_MG ")
                    .Append(" WHERE ID_PROCESSOLICITATORIO = " & wrs.Field("PKID").AsInteger)
                    .Open("", -1)

                    If .EOF Then
                        partxtMsg += " - Origem Recurso TCE-MG" & vbCr
                        partxtMsg += " - Link de Publicação dos documentos do Processo TCE-MG" & vbCr
                    End If

                    .Close()

                End With
            End If
            wrs.Close()
        End If
    End Sub

    ''' <summary>
    ''' partpCampo 1 selects the short name and 2 selects the full name, both aliased NmUsuario so
    ''' one field read serves both. An unknown user, or a failed query, returns an empty string.
    ''' </summary>
    Function funProcuraNomeUsuario(ByVal parcdUsuario As String, Optional ByVal partpCampo As Short = 1) As String
        Dim wrecUsuario As VBLibrary.DAORecordset

        Try
            funProcuraNomeUsuario = ""

            glbSQL = "SELECT "
            If partpCampo = 1 Then
                glbSQL += " NmUsuario as NmUsuario "
            ElseIf partpCampo = 2 Then
                glbSQL += " NmCompletoUsuario as NmUsuario "
            End If

            ' CLng makes the code numeric. A non-numeric code raises an error, which is caught and
            ' shown, and the function then returns "".
            glbSQL += " FROM USUARIO WHERE CdUsuario = " & CLng(parcdUsuario)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wrecUsuario) Then
                Exit Function
            End If

            If wrecUsuario.RecordCount > 0 Then
                funProcuraNomeUsuario = wrecUsuario("nmUsuario").Value
            End If
            wrecUsuario.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Has no declared type, so it returns Object: 0 when the supplier is not found. For a natural
    ''' or legal person it returns nrCGCCPF, and for any other kind it returns
    ''' nrDocumentoEstrangeiro.
    ''' </summary>
    Function funProcuranrCGCCPF(ByVal parcdFornecedor As String)

        Dim wAuxRec As VBLibrary.DAORecordset

        Try

            funProcuranrCGCCPF = 0

            glbSQL = "SELECT * FROM Fornecedor WHERE cdFornecedor = " & CLng(parcdFornecedor)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wAuxRec) Then
                Exit Function
            End If

            If Not wAuxRec.EOF Then

                If wAuxRec("inPessoaFisicaJuridica").Value = enuTipoDocumento.FISICA Or wAuxRec("inPessoaFisicaJuridica").Value = enuTipoDocumento.JURIDICA Then
                    funProcuranrCGCCPF = wAuxRec("nrCGCCPF").Value
                Else
                    funProcuranrCGCCPF = wAuxRec("nrDocumentoEstrangeiro").Value
                End If

            End If

            wAuxRec.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 when the process row is missing or the query fails. The string keys are converted
    ''' with CLng, so non-numeric input ends in the error message.
    ''' </summary>
    Function funProcuranrModalidade(ByVal pardtAnoProcesso As String, ByVal parNrProcesso As String, ByVal parcdTipoProcesso As String) As Integer

        '******************************************************************************************************************
        'DEVOLVE O NRMODALIDADE NA TABELA ProcessoLicitatorio
        '******************************************************************************************************************
        Dim wAuxRec As VBLibrary.DAORecordset

        Try

            funProcuranrModalidade = 0

            glbSQL = "SELECT nrModalidade FROM ProcessoLicitatorio "
            glbSQL += " WHERE dtANoProcesso = " & CLng(pardtAnoProcesso)
            glbSQL += " AND nrProcesso = " & CLng(parNrProcesso)
            glbSQL += " AND cdTipoProcesso = " & CLng(parcdTipoProcesso)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wAuxRec) Then
                Exit Function
            End If

            If Not wAuxRec.EOF Then
                funProcuranrModalidade = wAuxRec("nrModalidade").Value
            End If

            wAuxRec.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Computes the next order as the highest existing Ordem plus one. For example, a maximum of 3
    ''' returns 4. A pFornecedor greater than 0 restricts the maximum to that supplier, while 0 or
    ''' less uses every supplier of the process.
    ''' </summary>
    Function funProcuraOrdemRegistro(ByVal pdtAnoProcesso As String, ByVal pNrProcesso As String, ByVal pcdTipoProcesso As String, ByVal pFornecedor As Object) As Short

        Dim wrec As VBLibrary.DAORecordset
        Dim wstrSQL As String = ""

        Try

            funProcuraOrdemRegistro = 0

            wstrSQL = "SELECT  MAX(Ordem) as Total FROM ClassificacaoProposta "
            wstrSQL += " WHERE dtAnoProcesso = " & CLng(pdtAnoProcesso)
            wstrSQL += " AND cdTipoProcesso = " & CLng(pcdTipoProcesso)
            wstrSQL += " AND nrProcesso = " & CLng(pNrProcesso)

            If pFornecedor > 0 Then
                wstrSQL += " AND cdFornecedor = " & CLng(pFornecedor)
            End If

            If Not supCreateRecordset(wstrSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wrec) Then
                Exit Function
            End If

            If Not wrec.EOF Then
                funProcuraOrdemRegistro = Val(wrec("total").Value) + 1
            End If

            wrec.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Returns the Ordem in effect on pData. It takes rows classified on or before that date,
    ''' sorted newest date first and then highest order, and reads the first one. It returns 0 when
    ''' none qualify.
    ''' </summary>
    Function funProcuraOrdemRegistroPorData(ByVal pdtAnoProcesso As String, ByVal pNrProcesso As String, ByVal pcdTipoProcesso As String, ByVal pFornecedor As Object, ByVal pData As Object) As Short

        '******************************************************************************************************************
        'DEVOLVE ordem do registro "ClassificacaoProposta" para data
        '******************************************************************************************************************
        Dim wAuxRec As VBLibrary.DAORecordset

        On Error GoTo TrataErro

        Dim wstrSQL As String = "SELECT  Ordem FROM ClassificacaoProposta "

        funProcuraOrdemRegistroPorData = 0

        wstrSQL = wstrSQL & " WHERE dtAnoProcesso = " & CLng(pdtAnoProcesso)
        wstrSQL = wstrSQL & " AND cdTipoProcesso = " & CLng(pcdTipoProcesso)
        wstrSQL = wstrSQL & " AND nrProcesso = " & CLng(pNrProcesso)

        ' The date is written month-first between # delimiters to form a date literal, so pData
        ' must be a value Format6 can format as a date.
        wstrSQL = wstrSQL & " and dtClassificacao <= #" & VBLibrary.VB6Methods.Format6(pData, "mm/dd/yyyy", 0, 0) & "#"

        If pFornecedor > 0 Then
            wstrSQL = wstrSQL & " AND cdFornecedor = " & CLng(pFornecedor)
        End If

        wstrSQL = wstrSQL & " order by dtClassificacao desc, Ordem desc"

        ' When the recordset cannot be opened, control jumps to the same handler that shows the
        ' error, and the function returns 0.
        If Not supCreateRecordset(wstrSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wAuxRec) Then
            GoTo TrataErro
        End If

        If Not wAuxRec.EOF Then
            funProcuraOrdemRegistroPorData = Val(wAuxRec("Ordem").Value)
        End If

        wAuxRec.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' Returns the latest Ordem of one supplier in the process. It returns 0 when there is no row
    ''' or Ordem is null.
    ''' </summary>
    Function funProcuraOrdemRegistroReajuste(ByVal pdtAnoProcesso As String, ByVal pNrProcesso As String, ByVal pcdTipoProcesso As String, ByVal pFornecedor As String) As Short

        Dim wAuxRec As VBLibrary.DAORecordset
        Dim wstrSQL As String = ""

        Try

            funProcuraOrdemRegistroReajuste = 0

            wstrSQL = "SELECT  TOP 1 Ordem as Total FROM ClassificacaoProposta "
            wstrSQL = wstrSQL & " WHERE dtAnoProcesso = " & CLng(pdtAnoProcesso)
            wstrSQL = wstrSQL & " AND cdTipoProcesso = " & CLng(pcdTipoProcesso)
            wstrSQL = wstrSQL & " AND nrProcesso = " & CLng(pNrProcesso)
            wstrSQL = wstrSQL & " AND cdFornecedor = " & CLng(pFornecedor)

            ' glblocAchou is a global flag and stays set after this call. It is True only when the
            ' lookup was restricted to the exact expedition date.
            glblocAchou = False
            ' The date filter is applied only when glbDataExpedicao is not null and its converted
            ' value differs from "00:00:00". Otherwise the most recent classification of the
            ' supplier is used.
            If If(IsNull(glbDataExpedicao), "00:00:00", VBLibrary.VB6Support.DateToDouble6(glbDataExpedicao)) <> "00:00:00" Then
                wstrSQL = wstrSQL & " AND dtClassificacao = #" & VBLibrary.VB6Methods.Format6(glbDataExpedicao, "mm/dd/yyyy", 0, 0) & "#"
                glblocAchou = True
            End If
            ' Because of the DESC ordering, TOP 1 picks the newest classification date and, within
            ' that date, the highest order.
            wstrSQL = wstrSQL & " ORDER BY dtClassificacao DESC, ORDEM DESC"

            If Not supCreateRecordset(wstrSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, wAuxRec) Then
                Exit Function
            End If

            If Not wAuxRec.EOF Then
                If Not IsNull(wAuxRec("total").Value) Then
                    funProcuraOrdemRegistroReajuste = Val(wAuxRec("total").Value)
                End If
            End If

            wAuxRec.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try

    End Function

End Module

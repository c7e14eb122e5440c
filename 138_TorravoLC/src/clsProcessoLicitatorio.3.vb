' Keeps the edital's LC 123/06 code consistent with its lots and items, deletes rows tied to the
' process from several tables, and runs checks before an edital is changed or excluded.
' fugValida_cboinLC123_06 maps the selected combo entry to a one-letter code. It then runs the lot
' check and, for state "SC", the item check, and stores the code in inLC123_06 only when both
' accept. Either check may rewrite the in-memory lot and item containers after the user answers
' Yes. fugNormalizainLC123ProcessoItem reads the item field back to work out the code to report.
' Most delete helpers build SQL from PKID in the shared glbSQL string, show the translated error
' and return False on failure.
Imports [AS].Comum.modEnuProcessoLC
Imports VB = Microsoft.VisualBasic
Imports SulLibrary
Imports [AS].Comum
Imports [AS].Comum.clsTextLib
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports System

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso
#Region " Torravo.LC "

#Region " TElição_inLC123_06; "

    ''' <summary>
    ''' Validates a new LC 123/06 choice and commits it to inLC123_06 only if every check accepts
    ''' it. It returns False when the user declines a cascade or an exception occurs, in which case
    ''' the message is shown. parForcaValidacao makes the checks run even when the chosen code
    ''' equals the current one.
    ''' </summary>
    Public Function fugValida_cboinLC123_06(ByVal parCombo As VB6ComboBox, Optional ByVal parForcaValidacao As Boolean = False) As Boolean
        Dim locIN_LC123_06 As String = ""
        Try
            locIN_LC123_06 = String.Empty
            ' ItemData 1 and 3 both give "N", and 2 gives "T", for example. Any value outside 0 to
            ' 4 leaves the code empty, and that empty code still goes through the checks and is
            ' stored.
            Select Case parCombo.ItemData(parCombo.ListIndex)
                Case 0
                    locIN_LC123_06 = "S"
                Case 1, 3
                    locIN_LC123_06 = "N"
                Case 2
                    locIN_LC123_06 = "T"
                Case 4
                    locIN_LC123_06 = "C"
            End Select
            ' The lot check runs for every state and the item check only for "SC". If the lot
            ' check accepted and rewrote the lots, and the item check then declines, the lot
            ' rewrite stays in the containers while inLC123_06 keeps its old value.
            If Not ValidaLoteExclusivoMeEpp(parCombo, parForcaValidacao, locIN_LC123_06) Then Return False
            If modXLIB.glbPrefeitura.sgUF = "SC" AndAlso Not ValidaLC123_06_Itens(parCombo, parForcaValidacao, locIN_LC123_06) Then Return False
            ' Reached only after both checks pass. Until this line inLC123_06 still holds the
            ' previous value, and the checks compare against it to decide whether to run.
            inLC123_06 = locIN_LC123_06
            Return True
        Catch ex As Exception
            supSMsgBox(modSULIB.supRetornaErroTraduzido(VB.Err(), True), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Collects each item's LOTE_EXCLUSIVO_ME_EPP into a scratch container and groups it to find
    ''' the distinct values. When the new code is "S" and those values are mixed or differ from "S",
    ''' it asks whether to set every lot and item to "S". Example: items "S", "N", "S" group into
    ''' two rows, so the prompt appears.
    ''' </summary>
    Private Function ValidaLoteExclusivoMeEpp(ByVal parCombo As VB6ComboBox, ByVal parForcaValidacao As Boolean, ByVal locIN_LC123_06 As String) As Boolean

        ' Does nothing when the code is unchanged and validation is not forced.
        If inLC123_06 <> locIN_LC123_06 Or parForcaValidacao Then

            ' Because the prompt below only fires when the new code is "S", the value written back
            ' is always "S" in practice.
            Dim locStLoteExclusivoMeEpp As String = If(locIN_LC123_06 = "S", "S", "N")

            Dim locCtnLoteItensAux As New clsContainer
            locCtnLoteItensAux.AddField("LOTE_EXCLUSIVO_ME_EPP", enuContainerDataType.eContainer_String)

            ' The loop leaves ItemObjeto positioned at EOF, and later code moves it back to the
            ' first row before reading.
            ProcessoItens.ItemObjeto.MoveFirst()
            Do While Not ProcessoItens.ItemObjeto.EOF
                locCtnLoteItensAux.Insert()
                locCtnLoteItensAux.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString = ProcessoItens.ItemObjeto.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString
                ProcessoItens.ItemObjeto.MoveNext()
            Loop

            If locCtnLoteItensAux.Count > 0 Then
                ' After grouping, Count is the number of distinct values. With one group, the
                ' field read next is the value all items share.
                locCtnLoteItensAux.GroupBy("LOTE_EXCLUSIVO_ME_EPP", False)
                ' Example: every item is "N" and the new code is "S". This gives one group whose
                ' value "N" differs from "S", so the user is asked. Any new code other than "S"
                ' never prompts and never changes lots.
                If (locCtnLoteItensAux.Count > 1 Or locCtnLoteItensAux.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString <> locStLoteExclusivoMeEpp) And locIN_LC123_06 = "S" Then
                    If supFMsgBox("Existem lotes com o conteúdo do campo 'Lote Exc. ME/EPP' divergente do que foi informado no campo 'LC 123/06' do edital." + vbNewLine + vbNewLine +
                              "Para poder informar o edital como 'Licitação Exclusiva' todos os lotes também deverão ser 'Exclusivos'." + vbNewLine + vbNewLine +
                              "Deseja alterar todos os lotes para 'Exclusivo' e continuar com a alteração do campo 'LC 123/06' do edital?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, MsgBoxResult.Yes) = MsgBoxResult.Yes Then

                        ' Writes both Lote and ItemObjeto so the lot rows and the item rows carry
                        ' the same flag.
                        ProcessoItens.Lote.MoveFirst()
                        Do While Not ProcessoItens.Lote.EOF
                            ProcessoItens.Lote.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString = locStLoteExclusivoMeEpp
                            ProcessoItens.Lote.MoveNext()
                        Loop
                        ProcessoItens.ItemObjeto.MoveFirst()
                        Do While Not ProcessoItens.ItemObjeto.EOF
                            ProcessoItens.ItemObjeto.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString = locStLoteExclusivoMeEpp
                            ProcessoItens.ItemObjeto.MoveNext()
                        Loop
                    Else
                        locCtnLoteItensAux = Nothing
                        ' Declining stops the caller before it stores the new code.
                        Return False
                    End If
                End If
            End If
            locCtnLoteItensAux = Nothing
        End If
        Return True

    End Function

    ''' <summary>
    ''' Same pattern as the lot check, but for each item's own inLC123_06 field. Only a new code of
    ''' "S" can prompt. Example: items "S" and "" form two groups, and Yes writes "S" to every item.
    ''' The ByRef argument is read but not reassigned here.
    ''' </summary>
    Private Function ValidaLC123_06_Itens(ByVal parCombo As VB6ComboBox, ByVal parForcaValidacao As Boolean, ByRef locIN_LC123_06 As String) As Boolean
        If inLC123_06 <> locIN_LC123_06 Or parForcaValidacao Then
            Dim locCtnLoteItensAux As New clsContainer
            locCtnLoteItensAux.AddField("inLC123_06", enuContainerDataType.eContainer_String)

            ProcessoItens.ItemObjeto.MoveFirst()
            Do While Not ProcessoItens.ItemObjeto.EOF
                locCtnLoteItensAux.Insert()
                locCtnLoteItensAux.FieldByName("inLC123_06").AsString = ProcessoItens.ItemObjeto.FieldByName("inLC123_06").AsString
                ProcessoItens.ItemObjeto.MoveNext()
            Loop

            If locCtnLoteItensAux.Count > 0 Then
                locCtnLoteItensAux.GroupBy("inLC123_06", False)
                If (locCtnLoteItensAux.Count > 1 Or locCtnLoteItensAux.FieldByName("inLC123_06").AsString <> locIN_LC123_06) And locIN_LC123_06 = "S" Then
                    If supFMsgBox("Existem itens com o conteúdo do campo 'LC 123/06' divergente do que foi informado no campo 'LC 123/06' do edital." + vbNewLine + vbNewLine +
                                  "Para poder informar o edital como 'Licitação Exclusiva' todos os item também deverão ser 'Exclusivos'." + vbNewLine + vbNewLine +
                                  "Deseja alterar todos os itens para 'Exclusivo' e continuar com a alteração do campo 'LC 123/06' do edital?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, MsgBoxResult.Yes) = MsgBoxResult.Yes Then
                        ' Only items are rewritten here, because there is no lot-level copy of
                        ' this field.
                        ProcessoItens.ItemObjeto.MoveFirst()
                        Do While Not ProcessoItens.ItemObjeto.EOF
                            ProcessoItens.ItemObjeto.FieldByName("inLC123_06").AsString = locIN_LC123_06
                            ProcessoItens.ItemObjeto.MoveNext()
                        Loop
                    Else
                        locCtnLoteItensAux = Nothing
                        Return False
                    End If
                End If
            End If
            locCtnLoteItensAux = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the edital's code, except when that code is neither blank nor "S" and all items
    ''' share one non-empty code that differs from it. In that case it returns the item code.
    ''' Example: edital "N" with all items "T" returns "T", while items "T" and "N" form two groups
    ''' and return "N". inLC123_06 itself is never changed.
    ''' </summary>
    Public Function fugNormalizainLC123ProcessoItem() As String
        Try
            ' Sets the default result first, so a blank or "S" code returns the edital value
            ' unchanged.
            fugNormalizainLC123ProcessoItem = inLC123_06
            If Trim(inLC123_06) <> String.Empty And inLC123_06 <> "S" Then
                Dim locCtnLoteItensAux As New clsContainer
                locCtnLoteItensAux.AddField("inLC123_06", enuContainerDataType.eContainer_String)

                ProcessoItens.ItemObjeto.MoveFirst()
                Do While Not ProcessoItens.ItemObjeto.EOF
                    locCtnLoteItensAux.Insert()
                    locCtnLoteItensAux.FieldByName("inLC123_06").AsString = ProcessoItens.ItemObjeto.FieldByName("inLC123_06").AsString
                    ProcessoItens.ItemObjeto.MoveNext()
                Loop

                If locCtnLoteItensAux.Count > 0 Then
                    locCtnLoteItensAux.GroupBy("inLC123_06", False)
                    ' Blank item codes never replace the edital's code, even when they are the
                    ' only group.
                    If locCtnLoteItensAux.Count = 1 And locCtnLoteItensAux.FieldByName("inLC123_06").AsString <> inLC123_06 _
                        And locCtnLoteItensAux.FieldByName("inLC123_06").AsString <> String.Empty Then fugNormalizainLC123ProcessoItem = locCtnLoteItensAux.FieldByName("inLC123_06").AsString _
                    Else fugNormalizainLC123ProcessoItem = inLC123_06
                Else
                    fugNormalizainLC123ProcessoItem = inLC123_06
                End If
                locCtnLoteItensAux = Nothing
            End If
        Catch ex As Exception
            ' On an exception the result is the empty string, and the translated error is shown.
            fugNormalizainLC123ProcessoItem = ""
            supSMsgBox(modSULIB.supRetornaErroTraduzido(VB.Err, True), MsgBoxStyle.Critical)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' For each research row linked to the process by year, type and number, removes the
    ''' requisition-formalization tramite through funExcluiTramiteProcesso. The first failure
    ''' returns False, and deletions already done for earlier rows stay in place.
    ''' </summary>
    Private Function funExcluiFormalizacaoRequisicao() As Boolean
        Try
            Dim locRsPesquisa As DAORecordset
            If Not supConsultaSQL(String.Empty _
                                  & vbCr & "SELECT DTANOPESQUISA, NRPESQUISA " _
                                  & vbCr & "FROM PROCESSOPESQUISA " _
                                  & vbCr & "   WHERE DTANOPROCESSO = " & CStr(DtAnoProcesso) _
                                  & vbCr & "   AND CDTIPOPROCESSO = " & CStr(cdTipoProcesso) _
                                  & vbCr & "   AND NRPROCESSO = " & CStr(NrProcesso) _
                                  , 512, glbDatabase, locRsPesquisa) Then Return False

            Do While Not locRsPesquisa.EOF()
                If Not funExcluiTramiteProcesso(locRsPesquisa("dtAnoPesquisa").Value,
                                                locRsPesquisa("nrPesquisa").Value,
                                                0,
                                                0,
                                                0,
                                                clsTramiteProcessoService.RetornaNumeroOrdemTramiteRequisicao(clsTramiteProcessoService.enuTramiteRoteiro.FormalizacaoRequisicao),
                                                1,
                                                modLCTramites.Enum_TpEmpenho.Nao_Informado,
                                                0,
                                                0,
                                                0,
                                                0) Then
                    Return False
                End If
                locRsPesquisa.MoveNext()
            Loop
            Return True
        Catch ex As Exception
            supSMsgBox(modSULIB.supRetornaErroTraduzido(VB.Err(), True), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

#End Region

#Region " Métodos Privados "
    ''' <summary>
    ''' Deletes the AUDESP_REMESSAS_DOCUMENTOS rows for this process and management unit. Val turns
    ''' cdUnidadeGestora into a number, so a non-numeric code becomes 0.
    ''' </summary>
    Private Function funExcluiTabelaAudespRemessasDocumentos() As Boolean
        Try
            glbSQL = String.Empty
            glbSQL += " DELETE FROM AUDESP_REMESSAS_DOCUMENTOS"
            glbSQL += "  WHERE FK_PROCESSO_LICITATORIO = " & PKID
            glbSQL += "    AND CD_UNIDADE_GESTORA = " & Val(cdUnidadeGestora)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eRecordsetNoRecordset, glbPlataforma) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(modSULIB.supRetornaErroTraduzido(VB.Err(), True), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the documents delete, but on AUDESP_REMESSAS, whose columns are named
    ''' FK_PROCESSOLICITATORIO and CD_UG.
    ''' </summary>
    Private Function funExcluiTabelaAudespRemessas() As Boolean
        Try
            glbSQL = String.Empty
            glbSQL += " DELETE FROM AUDESP_REMESSAS"
            glbSQL += "  WHERE FK_PROCESSOLICITATORIO = " & PKID
            glbSQL += "    AND CD_UG = " & Val(cdUnidadeGestora)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eRecordsetNoRecordset, glbPlataforma) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(modSULIB.supRetornaErroTraduzido(VB.Err(), True), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Filters by process only, so rows of every management unit are removed.
    ''' </summary>
    Private Function funExcluiTabelaAudespSequencia() As Boolean
        Try
            glbSQL = String.Empty
            glbSQL += " DELETE FROM AUDESP_SEQUENCIA"
            glbSQL += "  WHERE FK_PROCESSO_LICITATORIO = " & PKID

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eRecordsetNoRecordset, glbPlataforma) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(modSULIB.supRetornaErroTraduzido(VB.Err(), True), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes AUDESP_ENVIADAS_DOCTOS before AUDESP_ENVIADAS. If the first delete fails, the second
    ''' is not attempted.
    ''' </summary>
    Private Function funExcluiTabelaAudespEnviadas() As Boolean
        Try
            glbSQL = String.Empty
            glbSQL += " DELETE FROM AUDESP_ENVIADAS_DOCTOS"
            glbSQL += "  WHERE FK_PROCESSO_LICITATORIO = " & PKID

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eRecordsetNoRecordset, glbPlataforma) Then
                Return False
            End If

            glbSQL = String.Empty
            glbSQL += " DELETE FROM AUDESP_ENVIADAS"
            glbSQL += "  WHERE FK_PROCESSOLICITATORIO = " & PKID

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eRecordsetNoRecordset, glbPlataforma) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(modSULIB.supRetornaErroTraduzido(VB.Err(), True), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

#End Region

#Region " Métodos Públicos "

    ''' <summary>
    ''' Returns True at once when the process has no obra. Otherwise it asks the user: No returns
    ''' False and keeps the obras, and Yes deletes them before returning True.
    ''' </summary>
    Private Function EditalLivreDependencias() As Boolean

        ''Obras - apagar.
        If Not clsObraRepository.TemObraCadastradaParaProcesso(PKID) Then Return True
        If supFMsgBox(My.Resources.MsgExclusaoEditalObrasTCEMG, vbQuestion + vbYesNo, 0) = MsgBoxResult.No Then Return False

        clsObraRepository.ExcluiObrasDoProcesso(PKID)

        Return True

    End Function


    ''' <summary>
    ''' Writes nothing unless dtExpedicao is set. The summary exclusion record is saved first
    ''' because the detailed record needs its ID. The detailed record uses Date.MinValue when
    ''' dtInicioRecebimento is blank and stamps the current time. For SC, both records' data then
    ''' feed the cancellation check along with limpaJustificativa.
    ''' </summary>
    Private Sub GravaRegistroExclusao(limpaJustificativa As Boolean)
        If String.IsNullOrEmpty(dtExpedicao) Then Return
        Dim regResumido = New clsDAO_PROCESSO_RESUMIDO_EXC(PKID)
        regResumido.Grava(Nothing, False, "")
        Dim regexc = New clsDAO_PROCESSOLICITATORIO_EXC(regResumido.ID, glbCdUsuario, IsRegistroPreco, IsMaiorDescontoTabela,
                                    IsConcessao, CdTipoLicitacao, tpCompra, dsObjeto, CDate(dtExpedicao),
                                    If(String.IsNullOrEmpty(dtInicioRecebimento), Date.MinValue, CDate(dtInicioRecebimento)),
                                    vlCotacao, Now)
        regexc.Grava(Nothing, False, "")

        If glbPrefeitura.UF = enuUF.SC Then clsFENRETEC_AlteraCancelaService.ValidaCancelamentoEdital(PKID, regexc.ID, limpaJustificativa)
    End Sub


    ''' <summary>
    ''' Deletes the deadline-maintenance rows of the process. Unlike the helpers above, it shows no
    ''' message and raises the error to the caller through TrataErro.
    ''' </summary>
    Public Function Exclui_Manutencao_Prazo() As Boolean
        On Error GoTo TrataErro

        Dim locSQL As String = String.Empty
        Exclui_Manutencao_Prazo = False

        If Not supCreateRecordset(locSQL & " DELETE FROM PROCESSOLICITATORIO_MANUTENCAO_PRAZOS" &
                                  "  WHERE FK_PROCESSO_LICITATORIO = " & PKID,
                                  0,
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.eRecordsetNoRecordset, glbPlataforma) Then GoTo TrataErro

        Return True

TrataErro:
        Err.Raise(Err.Number)

        Return False
    End Function

    ''' <summary>
    ''' Runs only for SC, for a process already saved, and only when its edital has been
    ''' transmitted. The item file is built in one of three ways: from the discount table, from
    ''' concession items, or from the regular items. A container passed by the caller is used
    ''' together with the current inLC123_06, otherwise the file is built from Me. A concession
    ''' without a container also goes through MontaArquivoTabela(Me). Items, invited parties and
    ''' documents are combined into one pre-publication file for the alteration check.
    ''' </summary>
    Public Sub ValidaAlteracaoEditalSC(Optional tabela As clsContainer = Nothing, Optional itensConcessao As clsContainer = Nothing)
        If Not modXLIB.glbPrefeitura.sgUF = "SC" Then Exit Sub
        If IsInclusao() = True Then Exit Sub
        If Not clsFENRETEC_AlteraCancelaService.EditalTransmitido(PKID) Then Exit Sub

        Dim arquivoItens As clsFENRETEC_ListaArquivoItemLicitacao

        If IsMaiorDescontoTabela Then
            If IsNothing(tabela) Then
                arquivoItens = clsFENRETEC_ListaArquivoItemLicitacaoFactory.MontaArquivoTabela(Me)
            Else
                arquivoItens = clsFENRETEC_ListaArquivoItemLicitacaoFactory.MontaArquivoTabela(tabela, inLC123_06)
            End If
        ElseIf IsConcessao Then
            If IsNothing(itensConcessao) Then
                arquivoItens = clsFENRETEC_ListaArquivoItemLicitacaoFactory.MontaArquivoTabela(Me)
            Else
                arquivoItens = clsFENRETEC_ListaArquivoItemLicitacaoFactory.MontaArquivoConcessao(itensConcessao, inLC123_06)
            End If
        Else
            arquivoItens = clsFENRETEC_ListaArquivoItemLicitacaoFactory.MontaArquivo(ProcessoItens.ItemObjeto)
        End If
        Dim arquivoConvidados As clsFENRETEC_ListaArquivoConvidado = clsFENRETEC_ArquivoConvidadoFactory.MontaArquivo(Me)
        Dim arquivoDocumentos As clsFENRETEC_ListaArquivoDocumento = clsFENRETEC_ArquivoDocumentoEditalFactory.MontaArquivo(PKID)
        Dim arquivoPrePublicacao As clsFENRETEC_ArquivoPrePublicacao = clsFENRETEC_ArquivoPrePublicacaoFactory.MontaArquivo(Me, arquivoItens, arquivoDocumentos, arquivoConvidados)
        clsFENRETEC_AlteraCancelaService.ValidaAlteracaoEdital(PKID, arquivoPrePublicacao, False)
    End Sub

    ''' <summary>
    ''' Returns True when no PROCESSOLICITATORIO row matches this year, type, number and modality,
    ''' meaning the process has not been stored yet.
    ''' </summary>
    Private Function IsInclusao() As Boolean
        Dim sql As String = String.Empty & " SELECT TOP 1 nrProcesso FROM PROCESSOLICITATORIO"
        sql &= " WHERE DTANOPROCESSO = " & CShort(DtAnoProcesso)
        sql &= " AND CDTIPOPROCESSO = " & CStr(cdTipoProcesso)
        sql &= " AND NRPROCESSO = " & CStr(NrProcesso)
        sql &= " AND CDTIPOMODALIDADE = " & CStr(cdTipoModalidade)

        Return Not clsSQL.ConsultaTemRegistros(sql, Nothing)
    End Function

    ''' <summary>
    ''' Counts the in-memory despesa container, so it reflects despesas that have not yet been
    ''' saved.
    ''' </summary>
    Public Function TemDespesaVinculada() As Boolean
        Return ProcessoDespesas.ProcessoDespesa.Count() > 0
    End Function

#End Region

End Class

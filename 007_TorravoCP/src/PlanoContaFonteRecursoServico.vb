' Links ledger-account plan occurrences to funding sources: it queries which sources are linked to
' an account, checks the source used to issue a document against those links and the account's
' default source, and rewrites the link table. Reads join DATAVIEW_CONTA_CONTABIL to the
' PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO table in the database named with glbPrefixoPPA and to
' QueryFonteRecurso. Writes go through a clsContainerDB built by subInicializaContainer, keyed on
' occurrence id and source code. Global state steers behaviour: glbUtilizaMultiplasFontes picks
' the single- or multiple-source check, and glbidUtilizaFonteRecurso decides whether a mismatch is
' raised as an error or only stored in the view model's Mensagem.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class PlanoContaFonteRecursoServico

    ''' <summary>
    ''' Opens the shared lookup over the sources linked to the given account and returns the picked
    ''' source code, or -1 when nothing was picked.
    ''' </summary>
    Public Function Consultar(ByVal parCdContaContabil As Integer) As Integer
        Dim strSQL As String

        strSQL = "" & _
                " SELECT FR.* " & _
                " FROM DATAVIEW_CONTA_CONTABIL CC " & _
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO REL ON REL.ID_PLANO_CONTA_OCORRENCIA = CC.idPlanoContaOcorrencia " & _
                " INNER JOIN QueryFonteRecurso FR ON FR.cdFonteRecurso = REL.CD_FONTE_RECURSO " & _
                " WHERE CC.cdContaContabil = " & CStr(parCdContaContabil)

        ' These globals are set before sugConsultaTabela runs. They give the lookup its
        ' connection, title, displayed fields, returned column, headings and column widths.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbTituloConsulta = "Fonte de Recursos"
        glbNomeTabela = ""
        glbCampo = "@cdFonteRecurso dsFonteRecurso"
        glbRetorno = "cdFonteRecurso"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "8 46"
        sugConsultaTabela(strSQL.ToString)
        ' An empty selection maps to -1, so callers must treat -1 as "no choice". A non-empty
        ' selection string is converted implicitly to Integer.
        If glbItemSelect <> "" Then
            Consultar = glbItemSelect
        Else
            Consultar = -1
        End If

    End Function

    ''' <summary>
    ''' Resolves parViewModel.FonteRecursoDTO for the document's source code, following one of three
    ''' paths. Account with linked sources, single-source mode: load the source by code and compare
    ''' it with the account's default. Account with linked sources, multiple-source mode: take the
    ''' matching linked source or fall back to the default. Account with no links: just load by
    ''' code. Any exception is handed to sugRepassaMensagemExcecao and the method returns False.
    ''' </summary>
    Public Function ObterFonteRecurso(ByVal parViewModel As PlanoContaFonteRecursoVM) As Boolean
        Dim fonteRecursoDTO As FonteRecursoDTO
        Dim listaDTO As New List(Of FonteRecursoDTO)
        Dim serviconew As New FonteRecursoServico
        Dim parMsgExportacao As String = "O código da fonte de recursos da conta bancária é diferente da fonte de recursos do empenho."

        Try
            ' ObterListaFonteRecursoPorContaContabil returns Nothing when its query fails. Count
            ' then throws, and the Catch below turns that into False.
            listaDTO = ObterListaFonteRecursoPorContaContabil(parViewModel.CodigoContaContabil)

            If listaDTO.Count > 0 Then
                If UtilizaMultiplasFontes = False Then

                    ' Obter fills fonteRecursoDTO through its second argument. It stays Nothing
                    ' when no source has that code.
                    serviconew.Obter(parViewModel.CodigoFonteRecursoEmissaoDocumento, fonteRecursoDTO, "")

                    If fonteRecursoDTO Is Nothing Then
                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter os dados da fonte de recurso.")
                    End If

                    ' The default's cdFonte is compared, not the loaded DTO's. Example: default
                    ' 100 and document 200 differ. In blocking mode this is reported as an error;
                    ' otherwise Mensagem is set and the method still returns True.
                    If ObterFonteRecursoPadrao(parViewModel.CodigoContaContabil).cdFonte <> parViewModel.CodigoFonteRecursoEmissaoDocumento Then
                        'GOV-4587: Acrescentar opção de bloqueio para que não permita que empenhos sejam gerados com fonte diferente da fonte padrão
                        If glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaFonteRecursoBloqueia Then
                            TratamentoExcecoes.sugRepassaMensagemExcecao(parMsgExportacao)
                        Else
                            parViewModel.Mensagem = parMsgExportacao
                        End If
                    End If
                Else
                    ' SingleOrDefault gives Nothing when the document's code is not linked to the
                    ' account. It throws, and so returns False, if two linked rows share the code.
                    fonteRecursoDTO = listaDTO.Where(Function(w) w.cdFonte = parViewModel.CodigoFonteRecursoEmissaoDocumento).SingleOrDefault

                    ' When the document's source is not linked, the account's default is used.
                    ' With no default row, that DTO carries only default field values, so the
                    ' check below reports a mismatch unless the codes happen to be equal.
                    If fonteRecursoDTO Is Nothing Then
                        fonteRecursoDTO = New FonteRecursoDTO
                        fonteRecursoDTO = ObterFonteRecursoPadrao(parViewModel.CodigoContaContabil)
                    End If

                    ' In multiple-source mode the comparison runs only when the view model asks
                    ' for it. The single-source branch always compares.
                    If parViewModel.ExecutarValidacaoFonteRecurso Then
                        If fonteRecursoDTO.cdFonte <> parViewModel.CodigoFonteRecursoEmissaoDocumento Then
                            'GOV-4587: Acrescentar opção de bloqueio para que não permita que empenhos sejam gerados com fonte diferente da fonte padrão
                            If glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaFonteRecursoBloqueia Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao(parMsgExportacao)
                            Else
                                parViewModel.Mensagem = parMsgExportacao
                            End If
                        End If
                    End If
                End If
            Else
                ' The account has no linked sources, so no comparison is made; the code only has
                ' to exist.
                serviconew.Obter(parViewModel.CodigoFonteRecursoEmissaoDocumento, fonteRecursoDTO, "")

                If fonteRecursoDTO Is Nothing Then
                    ' Code 0 with no record yields a placeholder DTO with cdFonte 0 and a fixed
                    ' description, so the view model still gets an object. Any other unknown code
                    ' is reported.
                    If parViewModel.CodigoFonteRecursoEmissaoDocumento = 0 Then
                        fonteRecursoDTO = New FonteRecursoDTO
                        fonteRecursoDTO.cdFonte = 0
                        fonteRecursoDTO.dsFonte = "Fonte de Recurso inexistente."
                    Else
                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter os dados da fonte de recurso.")
                    End If
                End If
            End If

            parViewModel.FonteRecursoDTO = fonteRecursoDTO
            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function 'ObterFonteRecurso

    ''' <summary>
    ''' Checks a source code entered for the account in three steps: it must exist, it must be
    ''' linked to the account, and it must match the document's source. Unlike the other overload, a
    ''' mismatch in non-blocking mode sets Mensagem and returns False. Only ArgumentException is
    ''' caught here.
    ''' </summary>
    Public Function ObterFonteRecurso(ByVal parCdFonteRecurso As Integer, ByVal parViewModel As PlanoContaFonteRecursoVM) As Boolean
        Dim mensagemErro As String
        Dim fonteRecursoServico As New FonteRecursoServico

        Try
            ' Cleared first so that a code Obter cannot find leaves Nothing for the check below.
            parViewModel.FonteRecursoDTO = Nothing

            fonteRecursoServico.Obter(parCdFonteRecurso, parViewModel.FonteRecursoDTO, mensagemErro)

            If parViewModel.FonteRecursoDTO Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O código da Fonte de Recurso informado é inválido.")
            End If

            ' This check queries the account's linked sources again from the database.
            If FonteDeRecursoEstaRelacionada(parViewModel) = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("A fonte de recurso informada não está relacionada com a conta contábil. Acesse o plano de contas e faça o relacionamento.")
            End If

            'GOV-4587: Acrescentar opção de bloqueio para que não permita que empenhos sejam gerados com fonte diferente da fonte padrão
            If Not FonteDeRecursoEhIgualEmissaoDocumento(parViewModel) Then
                If glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaFonteRecursoBloqueia Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("O código da fonte de recursos da conta bancária é diferente da fonte de recursos do empenho.")
                Else
                    parViewModel.Mensagem = "O código da fonte de recursos da conta bancária é diferente da fonte de recursos do empenho."
                    Return False
                End If
            End If

            Return True

        Catch ex As ArgumentException
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads every source in QueryFonteRecurso, not only the linked ones, into parFonteRecurso.
    ''' Unlinked sources get CD_FONTE_RECURSO -1. POSSUI_MOVIMENTO is 'S' when any Movimento row
    ''' exists for this account and source, else 'N'. Returns the result of LoadFromSQL.
    ''' </summary>
    Public Function BuscaFontesContaContabil(ByVal parContaContabil As Integer, ByVal parFonteRecurso As clsContainer) As Boolean
        Dim strSQL As String

        strSQL = "SELECT cdFonteRecurso, dsFonteRecurso, QueryFonteRecurso.ID, "
        strSQL = strSQL & "      COALESCE(CD_FONTE_RECURSO,-1) CD_FONTE_RECURSO, FONTE_RECURSO_PADRAO,"
        strSQL = strSQL & "      COALESCE((SELECT TOP 1 'S' FROM Movimento WHERE Movimento.cdContaContabil = " & parContaContabil
        strSQL = strSQL & "                   AND Movimento.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso),'N') AS POSSUI_MOVIMENTO "

        strSQL = strSQL & " FROM QueryFonteRecurso "
        strSQL = strSQL & " LEFT JOIN (SELECT CD_FONTE_RECURSO, FONTE_RECURSO_PADRAO  FROM "
        strSQL = strSQL & " " & glbPrefixoPPA & "PPA.dbo.PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO PCF INNER JOIN DATAVIEW_CONTA_CONTABIL "
        strSQL = strSQL & " ON DATAVIEW_CONTA_CONTABIL.idPlanoContaOcorrencia = PCF.ID_PLANO_CONTA_OCORRENCIA "
        strSQL = strSQL & " AND CDCONTACONTABIL = " & parContaContabil & ") T "
        strSQL = strSQL & " ON QueryFonteRecurso.cdFonteRecurso = T.CD_FONTE_RECURSO "
        ' Descending order on the default flag puts the 'S' row ahead of 'N' rows; rows with the
        ' same flag are ordered by description.
        strSQL = strSQL & " ORDER BY FONTE_RECURSO_PADRAO DESC, dsFonteRecurso"

        If parFonteRecurso.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) = False Then
            BuscaFontesContaContabil = False
        Else
            BuscaFontesContaContabil = True
        End If

    End Function 'BuscaFontesContaContabil

    ''' <summary>
    ''' Same result shape as BuscaFontesContaContabil. The account occurrence comes from
    ''' FC_PPAContaContabil for parExercicio instead of DATAVIEW_CONTA_CONTABIL, so the links read
    ''' are those of that year's occurrence.
    ''' </summary>
    Public Function BuscaFontesContaContabilPorExercicioAtivasNoExercicioAtual(ByVal parExercicio As Short, ByVal parContaContabil As Integer, ByVal parFonteRecurso As clsContainer) As Boolean
        Dim strSQL As String

        strSQL = "SELECT cdFonteRecurso, dsFonteRecurso, QueryFonteRecurso.ID, "
        strSQL = strSQL & "      COALESCE(CD_FONTE_RECURSO,-1) CD_FONTE_RECURSO, FONTE_RECURSO_PADRAO,"
        strSQL = strSQL & String.Format("     COALESCE((SELECT TOP 1 'S' FROM Movimento WHERE Movimento.cdContaContabil = {0}", parContaContabil)
        strSQL = strSQL & "                   AND Movimento.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso),'N') AS POSSUI_MOVIMENTO "

        strSQL = strSQL & "  FROM QueryFonteRecurso "
        strSQL = strSQL & "  LEFT JOIN (SELECT CD_FONTE_RECURSO, FONTE_RECURSO_PADRAO  FROM "
        strSQL = strSQL & String.Format(" {0}PPA.dbo.PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO PCF INNER JOIN {1}PPA.dbo.FC_PPAContaContabil({2},0) CONTACONTABIL ", glbPrefixoPPA, glbPrefixoPPA, parExercicio)
        strSQL = strSQL & "  ON CONTACONTABIL.idPlanoContaOcorrencia = PCF.ID_PLANO_CONTA_OCORRENCIA "
        strSQL = strSQL & String.Format(" AND CDCONTACONTABIL = {0}) T ", parContaContabil)
        strSQL = strSQL & "  ON QueryFonteRecurso.cdFonteRecurso = T.CD_FONTE_RECURSO "
        strSQL = strSQL & "  ORDER BY FONTE_RECURSO_PADRAO DESC, dsFonteRecurso"

        If parFonteRecurso.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) = False Then
            BuscaFontesContaContabilPorExercicioAtivasNoExercicioAtual = False
        Else
            BuscaFontesContaContabilPorExercicioAtivasNoExercicioAtual = True
        End If

    End Function 'BuscaFontesContaContabilPorExercicioAtivasNoExercicioAtual

    ''' <summary>
    ''' Creates a new insert container on the link table in the PPA database, keyed on occurrence
    ''' and source. ByRef hands the new instance back to the caller's variable.
    ''' </summary>
    Private Sub subInicializaContainer(ByRef parInsere As clsContainerDB)
        parInsere = New clsContainerDB
        parInsere.Inicializar("PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO", enuBancoFinanceira.enuPPADB, TipoParamEntrada)
        parInsere.Servico = enumContainerDBServico.enuInsert
        parInsere.CamposChave = "ID_PLANO_CONTA_OCORRENCIA,CD_FONTE_RECURSO"
    End Sub

    ''' <summary>
    ''' Replaces an occurrence's links with the checked ListView items. Tag holds the source code
    ''' and the group named "Padrao" marks the default. One container is reused, with its fields
    ''' overwritten for each row. Returns False on the first failed delete or insert, and rows
    ''' inserted before that stay stored.
    ''' </summary>
    Public Function Gravar(ByVal paridPlanoContaOcorrencia As Double, ByVal lvwPlanoContaFonteRecurso As ListView) As Boolean
        Dim ln As Integer, Insere As clsContainerDB

        Call subInicializaContainer(Insere)

        ' All existing links are deleted first, so unchecked items disappear. A failed delete
        ' stops before any insert.
        If Excluir(paridPlanoContaOcorrencia) = False Then
            Gravar = False
            Exit Function
        End If

        For ln = 0 To lvwPlanoContaFonteRecurso.Items.Count - 1
            If lvwPlanoContaFonteRecurso.Items.Item(ln).Checked = True Then
                Insere.Data.FieldByName("ID_PLANO_CONTA_OCORRENCIA").AsDouble = paridPlanoContaOcorrencia
                ' Tag is an Object and is converted implicitly to Double, so every checked item
                ' must carry a numeric code.
                Insere.Data.FieldByName("CD_FONTE_RECURSO").AsDouble = lvwPlanoContaFonteRecurso.Items.Item(ln).Tag
                ' Every checked item must belong to a group, since Group.Name is read directly.
                ' Any group name other than "Padrao" stores 'N'.
                Insere.Data.FieldByName("FONTE_RECURSO_PADRAO").AsString = If(lvwPlanoContaFonteRecurso.Items.Item(ln).Group.Name = "Padrao", "S", "N")

                If Not Insere.Executar Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Same replace-all save, fed from container rows. It reads from the container's current
    ''' position to EOF, so the caller must position it at the first row. The default flag is copied
    ''' as stored.
    ''' </summary>
    Public Function Gravar(ByVal paridPlanoContaOcorrencia As Integer, ByVal parPlanoContaFonteRecurso As clsContainer) As Boolean
        Dim Insere As clsContainerDB

        Call subInicializaContainer(Insere)

        If Not Excluir(paridPlanoContaOcorrencia) Then
            Gravar = False
            Exit Function
        End If

        Do While Not parPlanoContaFonteRecurso.EOF
            Insere.Data.FieldByName("ID_PLANO_CONTA_OCORRENCIA").AsInteger = paridPlanoContaOcorrencia
            Insere.Data.FieldByName("CD_FONTE_RECURSO").AsInteger = parPlanoContaFonteRecurso.Fields("CD_FONTE_RECURSO").AsInteger
            Insere.Data.FieldByName("FONTE_RECURSO_PADRAO").AsString = parPlanoContaFonteRecurso.Fields("FONTE_RECURSO_PADRAO").AsString

            If Not Insere.Executar Then
                Gravar = False
                Exit Function
            End If
            parPlanoContaFonteRecurso.MoveNext()
        Loop
        Gravar = True
    End Function

    ''' <summary>
    ''' Copies the links of the account's occurrence dated pardtVigenciaAnterior to its occurrence
    ''' dated pardtVigenciaNova. The NOT EXISTS clause skips a target that already has links, so a
    ''' second run inserts nothing. Example: old occurrence 10 linked to sources 5 and 7, new
    ''' occurrence 20 with no links, gives inserts (20,5) and (20,7) with their flags.
    ''' </summary>
    Public Function CopiarFontes(ByVal parcdContaContabil As Integer, ByVal pardtVigenciaAnterior As Date, ByVal pardtVigenciaNova As Date) As Boolean
        Dim strSQL As String, rsFontes As DAORecordset, Insere As clsContainerDB

        Call subInicializaContainer(Insere)

        strSQL = "SELECT PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO.*, Atual.idPlanoContaOcorrencia " & _
                 "  FROM PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO" & _
                 " INNER JOIN PPAPlanoContaOcorrencia Anterior ON (Anterior.idPlanoContaOcorrencia = PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO.ID_PLANO_CONTA_OCORRENCIA)" & _
                 " INNER JOIN PPAPlanoContaOcorrencia Atual    ON (Atual.cdContaContabil = Anterior.cdContaContabil)" & _
                 " WHERE Anterior.cdContaContabil = " & CStr(parcdContaContabil) & _
                 "   AND Anterior.dtAlteracao = " & funSQLAjustaData_SQLSemConversao(pardtVigenciaAnterior) & _
                 "   AND Atual.dtAlteracao    = " & funSQLAjustaData_SQLSemConversao(pardtVigenciaNova) & _
                 "   AND NOT EXISTS (SELECT 1 FROM PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO FonteRecurso" & _
                 "                    WHERE FonteRecurso.ID_PLANO_CONTA_OCORRENCIA = Atual.idPlanoContaOcorrencia)"

        If supConsultaSQL(strSQL, TipoParamEntrada, glbDataBasePAODBC, rsFontes) = False Then
            Return False
        End If

        Do While Not rsFontes.EOF

            ' The whole old link row is loaded, then its occurrence id is replaced with the new
            ' occurrence's id taken from the Atual alias.
            Insere.Data.LoadRecordFromRecordset(rsFontes)
            Insere.Data.FieldByName("ID_PLANO_CONTA_OCORRENCIA").AsInteger = rsFontes("idPlanoContaOcorrencia").Value

            If Not Insere.Executar() Then
                Return False
            End If

            rsFontes.MoveNext()
        Loop

        rsFontes.Close()

        Return True

    End Function

    ''' <summary>
    ''' Deletes every link of the occurrence and returns the result of supExecutaSQL. Both Gravar
    ''' overloads depend on it to clear the old set.
    ''' </summary>
    Public Function Excluir(ByVal paridPlanoContaOcorrencia As Double) As Boolean
        Excluir = supExecutaSQL("DELETE FROM PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO WHERE ID_PLANO_CONTA_OCORRENCIA = " & paridPlanoContaOcorrencia, 0, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Returns the source flagged 'S' for the account. It returns an empty new DTO when no row is
    ''' flagged, and Nothing when the query fails. The Finally block closes the recordset on the
    ''' success paths.
    ''' </summary>
    Private Function ObterFonteRecursoPadrao(ByVal parCdContaContabil As Integer) As FonteRecursoDTO
        Dim retorno As New FonteRecursoDTO
        Dim rs As DAORecordset
        Dim strSQL As String


        strSQL = "" & _
                " SELECT FR.cdFonteRecurso, dsFonteRecurso " & _
                " FROM DATAVIEW_CONTA_CONTABIL CC " & _
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO REL ON REL.ID_PLANO_CONTA_OCORRENCIA = CC.idPlanoContaOcorrencia " & _
                " INNER JOIN QueryFonteRecurso FR ON FR.cdFonteRecurso = REL.CD_FONTE_RECURSO " & _
                " WHERE CC.cdContaContabil = " & CStr(parCdContaContabil) & _
                "   And REL.FONTE_RECURSO_PADRAO = 'S'"

        If supConsultaSQL(strSQL, TipoParamEntrada, glbDatabaseMvtoODBC, rs) = False Then
            Return Nothing
        End If

        Try
            ' If several rows are flagged 'S', only the first row returned is used.
            If Not rs.EOF Then
                retorno = New FonteRecursoDTO With {
                             .cdFonte = CInt(rs("cdFonteRecurso").Value),
                             .dsFonte = rs("dsFonteRecurso").Value.ToString()
                }
            End If
            Return retorno

        Finally
            rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds the list of sources linked to the account with id, code and description. It is empty
    ''' when there are no links and Nothing when the query fails.
    ''' </summary>
    Private Function ObterListaFonteRecursoPorContaContabil(ByVal parCdContaContabil As Integer) As List(Of FonteRecursoDTO)
        Dim listaRetorno As New List(Of FonteRecursoDTO)
        Dim rs As DAORecordset

        Dim strSQL As String = "" & _
                                " SELECT FR.ID, FR.cdFonteRecurso, FR.dsFonteRecurso " & _
                                " FROM DATAVIEW_CONTA_CONTABIL CC " & _
                                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO REL ON REL.ID_PLANO_CONTA_OCORRENCIA = CC.idPlanoContaOcorrencia " & _
                                " INNER JOIN QueryFonteRecurso FR ON FR.cdFonteRecurso = REL.CD_FONTE_RECURSO " & _
                                " WHERE CC.cdContaContabil = " & CStr(parCdContaContabil)

        If supConsultaSQL(strSQL, TipoParamEntrada, glbDatabaseMvtoODBC, rs) = False Then
            Return Nothing
        End If

        Try
            Do While Not rs.EOF
                Dim fonteRecursoDTO = New FonteRecursoDTO With {
                                        .Id = CInt(rs("ID").Value),
                                        .cdFonte = CInt(rs("cdFonteRecurso").Value),
                                        .dsFonte = rs("dsFonteRecurso").Value.ToString()
                }
                listaRetorno.Add(fonteRecursoDTO)
                rs.MoveNext()
            Loop
            Return listaRetorno

        Finally
            rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Shared wrapper over glbUtilizaMultiplasFontes, read by the first ObterFonteRecurso to choose
    ''' its branch.
    ''' </summary>
    Public Shared Function UtilizaMultiplasFontes() As Boolean
        Return glbUtilizaMultiplasFontes
    End Function

    ''' <summary>
    ''' verifica se a fonte de recurso da conta é igual a fonte utilizada para emissao do documento
    '''  </summary>
    Public Function FonteDeRecursoEhIgualEmissaoDocumento(ByVal parPlanoContaFRVM As PlanoContaFonteRecursoVM) As Boolean
        ' FonteRecursoDTO must already be set. Only the codes are compared.
        Return (parPlanoContaFRVM.FonteRecursoDTO.cdFonte = parPlanoContaFRVM.CodigoFonteRecursoEmissaoDocumento)
    End Function

    ''' <summary>
    ''' valida se a fonte de recurso informada está relacionada com a conta contabil informada
    '''  </summary>
    Private Function FonteDeRecursoEstaRelacionada(ByVal parViewModel As PlanoContaFonteRecursoVM) As Boolean
        Dim listaRetorno As New List(Of FonteRecursoDTO)

        Try
            listaRetorno = ObterListaFonteRecursoPorContaContabil(parViewModel.CodigoContaContabil)
            ' Matches on cdFonte only. A failed query leaves the list Nothing; the exception is
            ' caught and reported and the method returns False, which callers read as "not
            ' related".
            Return listaRetorno.Exists(Function(e) e.cdFonte = parViewModel.FonteRecursoDTO.cdFonte)

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the credit and debit source codes of ChequeBordero rows for the given unit, document
    ''' type and account. The debit type filters on cdContaDebito; any other type filters on
    ''' cdContaContabil.
    ''' </summary>
    Public Function BuscaFontesChequeBordero(ByVal parUG As Integer, ByVal parContaContabil As Double, ByVal parTipoDocumento As Integer, ByVal parFonteRecurso As clsContainer, ByVal parTipoContaContabil As enuTipoConta, Optional ByVal parNrDocumento As Integer = Nothing) As Boolean
        Dim strSQL As String = ""

        strSQL = "SELECT CD_FONTE_RECURSO_CREDITO, CD_FONTE_RECURSO_DEBITO From ChequeBordero "

        If parTipoContaContabil = enuTipoConta.enuTipoContaDebito Then
            strSQL = strSQL & " WHERE cdContaDebito = " & parContaContabil
        Else
            strSQL = strSQL & " WHERE cdContaContabil = " & parContaContabil
        End If
        strSQL = strSQL & " AND idDocumentoPagto = " & parTipoDocumento
        strSQL = strSQL & " And cdUnidadeGestora = " & parUG

        ' Nothing for an Integer is 0, so this test is true for 0 as well as for an omitted
        ' argument. Example: 0 returns every document number, while 15 returns only document 15.
        If parNrDocumento = Nothing Then
        Else
            strSQL = strSQL & " And nrDocumentoPagto = " & parNrDocumento
        End If
        strSQL = strSQL & " ORDER BY nrDocumentoPagto"

        If parFonteRecurso.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) = False Then
            BuscaFontesChequeBordero = False
        Else
            BuscaFontesChequeBordero = True
        End If

    End Function

    ''' <summary>
    ''' Links source 94 with flag 'N' to every account occurrence that meets three conditions. The
    ''' account belongs to one of the listed assunto groups, has idTipoConta 'A', and has its own
    ''' CDFONTERECURSO different from 94. Update-or-insert mode on the composite key lets a rerun
    ''' update rows instead of adding duplicates.
    ''' </summary>
    Public Function InicializarFonteRecurso94() As Boolean
        Dim strSQL As String
        Dim Insere As clsContainerDB
        Insere = New clsContainerDB
        Insere.Inicializar("PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO", enuBancoFinanceira.enuPPADB, TipoParamEntrada)
        Insere.CamposChave = "ID_PLANO_CONTA_OCORRENCIA,CD_FONTE_RECURSO"

        Insere.Servico = enumContainerDBServico.enuUpdateInsert

        strSQL = "SELECT idPlanoContaOcorrencia AS ID_PLANO_CONTA_OCORRENCIA, "
        strSQL = strSQL & " QueryFonteRecurso.cdFonteRecurso AS CD_FONTE_RECURSO, 'N' AS FONTE_RECURSO_PADRAO "
        strSQL = strSQL & " FROM DATAVIEW_CONTA_CONTABIL INNER JOIN QueryFonteRecurso "
        ' The 1=1 join pairs every occurrence with every source, and the WHERE clause then keeps
        ' only source 94.
        strSQL = strSQL & " ON 1=1 "
        strSQL = strSQL & " WHERE DATAVIEW_CONTA_CONTABIL.cdContaContabil IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
        strSQL = strSQL & " WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( "
        strSQL = strSQL & 13 & ","
        strSQL = strSQL & 1 & ","
        strSQL = strSQL & 2 & ","
        strSQL = strSQL & 17
        strSQL = strSQL & " )) "
        strSQL = strSQL & " AND QueryFonteRecurso.cdFonteRecurso = 94 "
        strSQL = strSQL & " AND idTipoConta = 'A' "
        strSQL = strSQL & " AND DATAVIEW_CONTA_CONTABIL.CDFONTERECURSO <> 94 "

        ' The method's result comes only from Executar; the outcome of this load does not affect
        ' it.
        Insere.Data.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)
        InicializarFonteRecurso94 = Insere.Executar()

    End Function

End Class

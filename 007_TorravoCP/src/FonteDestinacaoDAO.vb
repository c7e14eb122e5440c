' Reads and writes fonte de destinação data: its base rows, dated occurrences, levels, vigências
' and origens, and the dated links to fonte de recurso and código de aplicação. Inicializar must
' run first, because nearly every query filters by the vigência date and origem it stores, and
' SQLObterFontesDestinacao embeds the fonte-recurso subquery it caches. Reads build SQL through
' SQLObterFontesBase and load the rows into a clsContainer. PreencheFonteDestinacaoNegocio then
' matches each row against dictionaries of fontes de recurso and detalhamentos. Writes go through
' clsContainerDB followed by a CriptoGlobal backup, and deletes clear each _BACKUP table before
' the table it joins to.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices.Marshal
Imports SCG.DB.Definition
Imports SULibrary.SUDados
Imports GARMETIX.CDCI.Comum.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Framework.Dominio
Imports System.Math
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

''' <summary>
''' Each instance carries its own vigência and origem, so SQLObterRelacionamentosParaCopia builds a
''' second instance to query the previous year alongside the current one.
''' </summary>
Public Class FonteDestinacaoDAO
    ''' <summary>
    ''' Starts True and changes only through AlteraFlagObterApenasFontesAtivas; the query builders
    ''' take their own parSomenteAtivas argument instead.
    ''' </summary>
    Private glfObterApenasFontesAtivas As Boolean = True
    ''' <summary>
    ''' These relationship names stay blank until Inicializar fills them. SQLObterFontesDestinacao
    ''' splices the code column, the aplicação column and the relationship table straight into its
    ''' SQL, so calling it earlier yields SQL with empty names.
    ''' </summary>
    Private glfCampoRelacionamentoCodigo As String = ""
    Private glfCampoRelacionamentoAplicacao As String = ""
    Private glfTabelaRelacionamento As String = ""
    Private glfTabelaRelacionamentoFrc As String = ""
    Private glfTabelaRelacionamentoAplicacao As String = ""
    ''' <summary>
    ''' Reference date for every vigência BETWEEN test and for the latest-occurrence rule in
    ''' SQLObterFontesBase. It is also the date stamped on new occurrences and relationships, and
    ''' its year selects the exercise-year código de aplicação rows.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Cast with CInt into the origem filters. ObterSQLMovimentoCC_MSC and the inner DAO of
    ''' SQLObterRelacionamentosParaCopia use MovimentoCC instead of this value.
    ''' </summary>
    Private glfOrigemFonteDestinacao As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao
    ''' <summary>
    ''' Subquery text that FonteRecursoDAO produces once, in Inicializar, for the vigência given
    ''' there. SQLObterFontesDestinacao wraps it as the derived table FR when parSomenteUtilizadas
    ''' is True, so a vigência change needs a new Inicializar call to refresh it.
    ''' </summary>
    Private glfSQLFonteRecurso As String
    ''' <summary>
    ''' Set only by the three-argument Inicializar; the two-argument overload keeps whatever value
    ''' the instance already had, False on a new instance. When True, SQLObterFontesDestinacao skips
    ''' the active-aplicação EXISTS filter.
    ''' </summary>
    Private glfUsaIdSemDetalhamento As Boolean
    ''' <summary>
    ''' Cache of DetalhamentoFonteDTO keyed by trimmed cdAplicacao. PreencheFonteDestinacaoNegocio
    ''' loads it only while it is Nothing and then reuses it for every later call on the same
    ''' instance.
    ''' </summary>
    Private glfDicDetalhamentoFonteDTO As VB6Dictionary

    ''' <summary>
    ''' Lets a caller hand in an already loaded detalhamento dictionary so that
    ''' PreencheFonteDestinacaoNegocio skips its own load. Lookups format CDAPLICACAO_RELACIONADA
    ''' with glbMascaraAplicacao before searching, so the supplied keys must already be in that
    ''' padded form.
    ''' </summary>
    Public Sub InicializaDicionarioDetFonteDTO(ByVal parDicDetalhamentoFonteDTO As VB6Dictionary)
        glfDicDetalhamentoFonteDTO = parDicDetalhamentoFonteDTO
    End Sub

    Public Sub AlteraFlagObterApenasFontesAtivas(ByVal parObterApenasFontesAtivas As Boolean)

        glfObterApenasFontesAtivas = parObterApenasFontesAtivas

    End Sub

    ''' <summary>
    ''' Stores the detalhamento flag, then runs the two-argument setup; the flag survives because
    ''' that overload never touches it.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parOrigemFonteDestinacao As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao, ByVal parUsaIdSemDetalhamento As Boolean) As Boolean
        glfUsaIdSemDetalhamento = parUsaIdSemDetalhamento
        Return Inicializar(parDataVigencia, parOrigemFonteDestinacao)
    End Function

    ''' <summary>
    ''' Must be called before any SQL builder or reader. It records the vigência date and origem and
    ''' fixes the relationship table and column names that SQLObterFontesDestinacao splices in. It
    ''' either returns True or raises, because the Catch re-raises through the VB Err object rather
    ''' than returning False.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parOrigemFonteDestinacao As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao) As Boolean
        Try
            glfDataVigencia = parDataVigencia
            glfOrigemFonteDestinacao = parOrigemFonteDestinacao
            glfCampoRelacionamentoCodigo = "cdFonteRecurso"
            glfCampoRelacionamentoAplicacao = "cdAplicacao"
            glfTabelaRelacionamento = "FONTEDESTINACAO_RELACIONAMENTO"
            glfTabelaRelacionamentoFrc = "PPAFONTERECURSO"
            glfTabelaRelacionamentoAplicacao = "PPACODIGOAPLICACAO"

            Dim lDAOFontesDeRecurso As New FonteRecursoDAO
            ' The fonte-recurso SQL is captured as text for this vigência, and the False argument
            ' is passed to FonteRecursoDAO unchanged.
            glfSQLFonteRecurso = lDAOFontesDeRecurso.ObterSQLFontesDeRecurso(parDataVigencia, False)

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Adds one origem row. parID is written as given, so it must not already exist in
    ''' FONTEDESTINACAO_ORIGEM, while the description goes through funSQLAjustaString. A failed
    ''' execution throws instead of returning False.
    ''' </summary>
    Public Function InsereFonteDestinacao( _
                  ByVal parID As Integer, _
                  ByVal parDescricao As String _
                             ) As Boolean

        Dim lSQL As String

        lSQL = String.Format("INSERT INTO FONTEDESTINACAO_ORIGEM (ID, DESCRICAO) VALUES ({0}, {1}) ", parID, funSQLAjustaString(parDescricao))

        If SULibrary.modSUSQL.supExecutaSQL(lSQL, , modConstantesGerais.glbDataBasePAODBC) = False Then
            Throw New Exception("Erro ao atualizar Justificativa do Empenho")
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Writes the ancestor rows of a fonte into FONTEDESTINACAO_HIERARQUIA: one pai/filho row per
    ''' ascendant from funCalcularTodosAscendentes, plus a row pairing the fonte with itself. Rows
    ''' are keyed by the pai/filho pair and receive generated IDs. The fonte's idFonte must already
    ''' be set, which GravarListaFonte does.
    ''' </summary>
    Public Function GravarFonteHierarquia(ByVal parFonteComHierarquiaRealizada As FonteDestinacao) As Boolean
        On Error GoTo L0
        Dim containerDB As clsContainerDB
        Dim lFontePai As FonteDestinacao
        containerDB = New clsContainerDB
        containerDB.Inicializar("FONTEDESTINACAO_HIERARQUIA", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        containerDB.CampoID = "ID"
        containerDB.CamposChave = "ID_FONTEDESTINACAO_PAI,ID_FONTEDESTINACAO_FILHO"
        containerDB.GeraId = True
        containerDB.Servico = enumContainerDBServico.enuUpdateInsert

        Dim lFonteAtual As Object = vbNullString
        ' The dictionary items are the ancestor FonteDestinacao objects; the keys only drive the
        ' loop.
        Dim lAscendentes As VB6Dictionary = parFonteComHierarquiaRealizada.funCalcularTodosAscendentes
        ' For a fonte C with ancestors A and B, the batch ends as (A,C), (B,C) and finally the
        ' self row (C,C) written after the loop. A fonte with no ancestors gets only (C,C).
        For Each lFonteAtual In lAscendentes
            lFontePai = lAscendentes.Item(lFonteAtual)
            containerDB.Campo("ID_FONTEDESTINACAO_PAI").AsString = lFontePai.idFonte
            containerDB.Campo("ID_FONTEDESTINACAO_FILHO").AsString = parFonteComHierarquiaRealizada.idFonte
            containerDB.Data.Insert()
        Next

        containerDB.Campo("ID_FONTEDESTINACAO_PAI").AsString = parFonteComHierarquiaRealizada.idFonte
        containerDB.Campo("ID_FONTEDESTINACAO_FILHO").AsString = parFonteComHierarquiaRealizada.idFonte

        If containerDB.Executar() = True Then

            ' The occurrence update runs only after the hierarchy rows are saved, and True comes
            ' back only when both steps succeed.
            If funAtualizarFonteOcorrencia(parFonteComHierarquiaRealizada) = True Then
                Return True
            End If

        End If
' Reached on a trapped error or when either step returns False. The container is dropped and the
' current Err values are raised again to the caller.
L0:
        containerDB = Nothing
        Err.Raise(Err.Number, Err.Source, Err.Description)

        Return False

    End Function

    ''' <summary>
    ''' Overwrites the occurrence identified by idFonte plus DataAlteracao with the object's
    ''' description, type and active flag, then stores a CriptoGlobal backup of the written data.
    ''' Errors go to L0, which only clears the container, so the caller receives False rather than
    ''' an exception.
    ''' </summary>
    Private Function funAtualizarFonteOcorrencia(ByVal parFonteDestinacao As FonteDestinacao) As Boolean

        Dim lcontainerDB As clsContainerDB
        Dim lCriptoGlobal As CriptoGlobal

        Dim lMsgErroControlado As String = ""

        On Error GoTo L0

        lCriptoGlobal = New CriptoGlobal
        lCriptoGlobal.Inicializar(enuCriptoTabela.FonteDestinacaoOcorrencia)

        lcontainerDB = New clsContainerDB
        lcontainerDB.Inicializar("FONTEDESTINACAO_OCORRENCIA", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        lcontainerDB.CampoID = "ID"
        lcontainerDB.CamposChave = "ID_FONTEDESTINACAO,DATA_ALTERACAO"
        lcontainerDB.GeraId = True
        lcontainerDB.Servico = enumContainerDBServico.enuSelect
        ' Loads the existing occurrence. DataAlteracao must equal the stored date exactly, as
        ' funGravarListaFonteOcorrencia sets it, or nothing is selected to update.
        lcontainerDB.Selecionar(" ID_FONTEDESTINACAO = " & parFonteDestinacao.idFonte & " AND DATA_ALTERACAO = " & funSQLAjustaData(parFonteDestinacao.DataAlteracao))

        lcontainerDB.Campo("DESCRICAO").AsString = parFonteDestinacao.Descricao
        lcontainerDB.Campo("DATA_ALTERACAO").AsDate = parFonteDestinacao.DataAlteracao
        lcontainerDB.Campo("ID_FONTEDESTINACAO").AsInteger = parFonteDestinacao.idFonte
        lcontainerDB.Campo("TIPO").AsString = parFonteDestinacao.Tipo
        lcontainerDB.Campo("ATIVADA").AsString = parFonteDestinacao.Ativada
        ' The service switches from select to update only after the loaded record holds its new
        ' values, so Executar writes the changes onto that record.
        lcontainerDB.Servico = enumContainerDBServico.enuUpdate

        If lcontainerDB.Executar = True Then

            ' A failed backup raises 9991 with an empty message. The active On Error sends it to
            ' L0, so the function still returns False.
            If lCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lcontainerDB) = False Then
                Err.Raise(9991, "FonteDestinacaoDAO", lMsgErroControlado)
                Exit Function
            End If

            funAtualizarFonteOcorrencia = True
        End If

L0:
        lcontainerDB = Nothing
    End Function

    ''' <summary>
    ''' Saves a batch of fontes in ordered steps. It first writes the FONTEDESTINACAO rows keyed by
    ''' CODIGO and level, then copies each generated ID back to its object. Only after that does it
    ''' write the backup and the occurrence rows, which need those IDs. Any failure re-raises
    ''' through L1.
    ''' </summary>
    Public Function GravarListaFonte(ByVal parFontes As Collection) As Boolean
        Dim lSQL As String
        Dim lFonteDestinacao As FonteDestinacao
        Dim lcontainerDB As clsContainerDB
        Dim lContainer As New SULibrary.clsContainer
        Dim lCriptoGlobal As CriptoGlobal

        Dim lMsgErroControlado As String = ""

        On Error GoTo L1

        lCriptoGlobal = New CriptoGlobal
        lCriptoGlobal.Inicializar(enuCriptoTabela.FonteDestinacao)

        lcontainerDB = New clsContainerDB


        ' ID is declared but never filled, leaving it to GeraId.
        lContainer.AddField("ID", enuContainerDataType.ctDbInteger)
        lContainer.AddField("CODIGO", enuContainerDataType.ctDbString)
        lContainer.AddField("ID_FONTEDESTINACAO_NIVEL", enuContainerDataType.ctDbInteger)

        For Each lFonteDestinacao In parFontes
            ' Insert opens a fresh row before its fields are set, giving one row per fonte.
            lContainer.Insert()
            lContainer.FieldByName("CODIGO").AsString = lFonteDestinacao.CodigoFonte
            lContainer.FieldByName("ID_FONTEDESTINACAO_NIVEL").AsInteger = lFonteDestinacao.IdFonteNivel
        Next

        lcontainerDB.Inicializar("FONTEDESTINACAO", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        lcontainerDB.CampoID = "ID"
        lcontainerDB.CamposChave = "CODIGO,ID_FONTEDESTINACAO_NIVEL"
        lcontainerDB.GeraId = True
        lcontainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        lcontainerDB.Data.LoadFromContainer(lContainer)

        ' After a successful write the container holds the generated IDs, which are read back
        ' below.
        If lcontainerDB.Executar = True Then
            '-------Popula a ID das Fontes para inserir na tabela FONTEDESTINACAO_OCORRENCIA
            For Each lFonteDestinacao In parFontes
                ' Locate matches on CODIGO alone. A code that is not found jumps to L1 and aborts
                ' the batch before any occurrence is written.
                If lcontainerDB.Data.Locate("CODIGO", lFonteDestinacao.CodigoFonte) = False Then
                    GoTo L1
                Else
                    ' After Locate the current record is the matched one, so Campo returns that
                    ' fonte's ID, and JaFoiGravada marks the object as persisted.
                    lFonteDestinacao.idFonte = lcontainerDB.Campo("ID").AsInteger
                    lFonteDestinacao.JaFoiGravada = True
                End If
            Next

            ' The backup runs after the IDs are assigned and before the occurrences are written. A
            ' failure raises 9991, which the handler turns into the L1 re-raise.
            If lCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lcontainerDB) = False Then
                Err.Raise(9991, "FonteDestinacaoDAO", lMsgErroControlado)
                Exit Function
            End If
            If Me.funGravarListaFonteOcorrencia(parFontes) = True Then
                Return True
            End If

        End If

' Reached on any trapped error, on an unmatched code, or when Executar or the occurrence step
' returns False. The Err values in place at that moment are raised again.
L1:
        lcontainerDB = Nothing
        Err.Raise(Err.Number, Err.Source, Err.Description)

        Return False
    End Function

    ''' <summary>
    ''' Writes one occurrence per fonte, active, dated at glfDataVigencia and linked through the
    ''' idFonte that GravarListaFonte has just assigned. Errors drop to L0 and return False without
    ''' raising, and GravarListaFonte then treats that as failure.
    ''' </summary>
    Private Function funGravarListaFonteOcorrencia(ByVal parFontes As Collection) As Boolean
        Dim lcontainerDB As clsContainerDB
        Dim lContainer As New SULibrary.clsContainer
        Dim lFonteDestinacao As FonteDestinacao
        Dim lCriptoGlobal As CriptoGlobal

        Dim lMsgErroControlado As String = ""

        On Error GoTo L0

        lCriptoGlobal = New CriptoGlobal
        lCriptoGlobal.Inicializar(enuCriptoTabela.FonteDestinacaoOcorrencia)

        lContainer.AddField("ID", enuContainerDataType.ctDbInteger)
        lContainer.AddField("DESCRICAO", enuContainerDataType.ctDbString)
        lContainer.AddField("ATIVADA", enuContainerDataType.ctDbString)
        lContainer.AddField("DATA_ALTERACAO", enuContainerDataType.ctDbInteger)
        lContainer.AddField("ID_FONTEDESTINACAO", enuContainerDataType.ctDbInteger)
        lContainer.AddField("TIPO", enuContainerDataType.ctDbString)

        For Each lFonteDestinacao In parFontes
            lContainer.Insert()
            lContainer.FieldByName("DESCRICAO").AsString = lFonteDestinacao.Descricao
            lContainer.FieldByName("ATIVADA").AsString = "S"
            ' The vigência date is written back onto the object, so a later
            ' funAtualizarFonteOcorrencia can find this row by idFonte and DataAlteracao.
            lFonteDestinacao.DataAlteracao = glfDataVigencia
            lContainer.FieldByName("DATA_ALTERACAO").AsDate = lFonteDestinacao.DataAlteracao
            lContainer.FieldByName("ID_FONTEDESTINACAO").AsInteger = lFonteDestinacao.idFonte
            lContainer.FieldByName("TIPO").AsString = lFonteDestinacao.Tipo
        Next

        lcontainerDB = New clsContainerDB

        lcontainerDB.Inicializar("FONTEDESTINACAO_OCORRENCIA", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        lcontainerDB.CampoID = "ID"
        ' Keyed on the fonte id alone, whereas funAtualizarFonteOcorrencia keys on the fonte id
        ' plus DATA_ALTERACAO.
        lcontainerDB.CamposChave = "ID_FONTEDESTINACAO"
        lcontainerDB.GeraId = True
        lcontainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        lcontainerDB.Data.LoadFromContainer(lContainer, , False)

        If lcontainerDB.Executar = True Then
            ' Rewinds the written data so the backup routine starts from the first record.
            lcontainerDB.Data.MoveFirst()

            If lCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lcontainerDB) = False Then
                Err.Raise(9991, "FonteDestinacaoDAO", lMsgErroControlado)
                Exit Function
            End If

            Return True
        End If

L0:
        lcontainerDB = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Adds a CODIGO filter to the general query. The two False arguments drop both the
    ''' active-aplicação check and the join to used fontes de recurso, so every fonte with that code
    ''' in the vigência can come back. BASE_ORIGEM is 'N' under a client license and 'S' otherwise,
    ''' the same choice the other readers make.
    ''' </summary>
    Public Function SQLObterFonteDestinacaoPorCodigo(ByVal parCodigoFonte As String, ByVal parTipoBusca As enuTipoBusca) As String

        SQLObterFonteDestinacaoPorCodigo = SQLObterFontesDestinacao(parTipoBusca, enuNivelNatureza.Ambas, IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'"), False, False) & " AND N.Codigo = " & funSQLAjustaString(parCodigoFonte) & " "

    End Function

    ''' <summary>
    ''' Keeps the default active and used filters and restricts the result to relationships of one
    ''' fonte de recurso. The AND clause can be appended because SQLObterFontesBase always ends
    ''' inside its WHERE.
    ''' </summary>
    Public Function SQLObterFonteDestinacaoPorFonteRecurso(ByVal parCdFonteRecurso As Integer, ByVal parTipoBusca As enuTipoBusca) As String

        SQLObterFonteDestinacaoPorFonteRecurso = SQLObterFontesDestinacao(parTipoBusca, enuNivelNatureza.Ambas, IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'")) & " AND REL.cdFonteRecurso = " & funSQLAjustaString(parCdFonteRecurso) & " "

    End Function

    ''' <summary>
    ''' Combines the fonte-de-recurso and aplicação filters; both integers pass through
    ''' funSQLAjustaString, the same helper used for text values.
    ''' </summary>
    Public Function SQLObterFonteDestinacaoPorDetalhamentoeFonteRecurso(ByVal parCdFonteRecurso As Integer, ByVal parcdAplicacao As Integer, ByVal parTipoBusca As enuTipoBusca) As String

        SQLObterFonteDestinacaoPorDetalhamentoeFonteRecurso = SQLObterFontesDestinacao(parTipoBusca, enuNivelNatureza.Ambas, IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'")) & " AND REL.cdFonteRecurso = " & funSQLAjustaString(parCdFonteRecurso) & " " & " AND REL.cdAplicacao = " & funSQLAjustaString(parcdAplicacao) & " "

    End Function

    ''' <summary>
    ''' Same as the combined filter above, but restricted only by the código de aplicação.
    ''' </summary>
    Public Function SQLObterFonteDestinacaoPorDetalhamento(ByVal parcdAplicacao As Integer, ByVal parTipoBusca As enuTipoBusca) As String

        SQLObterFonteDestinacaoPorDetalhamento = SQLObterFontesDestinacao(parTipoBusca, enuNivelNatureza.Ambas, IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'")) & " AND REL.cdAplicacao = " & funSQLAjustaString(parcdAplicacao) & " "

    End Function

    ''' <summary>
    ''' Core select shared by most readers. It joins each fonte to its occurrences, level, vigência
    ''' and origem, and keeps only the vigência holding glfDataVigencia and the instance's origem.
    ''' For each fonte it picks the occurrence with the latest DATA_ALTERACAO not after that date,
    ''' which must also be active. Extra columns, joins and conditions are spliced in at fixed
    ''' points.
    ''' </summary>
    Private Function SQLObterFontesBase(ByVal parCampos As String, ByVal parJoin As String, ByVal parWhere As String) As String
        Dim lSQL As String
        lSQL = " SELECT N.ID FONTEDESTINACAOID, N.CODIGO, NO1.DESCRICAO, NO1.DATA_ALTERACAO, NO1.ATIVADA, NO1.TIPO, "

        lSQL &= " NN.ID FONTEDESTINACAONIVELID, NN.NUMERO_NIVEL"

        ' parCampos is added after a comma, so it must be a bare column list without a leading
        ' comma.
        If parCampos <> "" Then
            lSQL = lSQL & ", " & parCampos
        End If

        lSQL = lSQL & "       FROM FONTEDESTINACAO N "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_OCORRENCIA NO1 "
        lSQL = lSQL & "         ON N.ID = NO1.ID_FONTEDESTINACAO "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_NIVEL NN "
        lSQL = lSQL & "         ON NN.ID = N.ID_FONTEDESTINACAO_NIVEL "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_VIGENCIA NV "
        lSQL = lSQL & "         ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA "
        ' The vigência test appears here in the join and again in the WHERE clause below; both use
        ' the same formatted date.
        lSQL = lSQL & "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
        lSQL = lSQL & "  INNER JOIN FONTEDESTINACAO_ORIGEM Origem               "
        lSQL = lSQL & "         ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM "

        ' parJoin goes after the origem join and before WHERE, so its ON clauses may refer to N,
        ' NO1, NN, NV and Origem.
        If parJoin <> "" Then
            lSQL = lSQL & parJoin
        End If

        ' Example: a fonte with one occurrence dated before glfDataVigencia and one dated after it
        ' returns the earlier one. If that earlier occurrence has ATIVADA other than 'S', the
        ' fonte is left out entirely, because the MAX subquery ignores the active flag.
        lSQL = lSQL & _
            " WHERE " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " & _
            "   AND Origem.ID = " & CInt(glfOrigemFonteDestinacao) & "   AND NO1.ATIVADA = 'S' " & _
            "   AND NO1.DATA_ALTERACAO = (SELECT MAX(NO2.DATA_ALTERACAO) " & _
            " FROM FONTEDESTINACAO_OCORRENCIA NO2 " & _
            " WHERE NO2.ID_FONTEDESTINACAO = NO1.ID_FONTEDESTINACAO " & _
            " AND NO2.DATA_ALTERACAO <= " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & ")"
        ' parWhere is joined with AND, so it must be a bare condition.
        If parWhere <> "" Then
            lSQL = lSQL & " AND " & parWhere
        End If

        SQLObterFontesBase = lSQL
    End Function

    Public Function SQLObterTodasFontes() As String
        SQLObterTodasFontes = SQLObterFontesBase("", "", "")
    End Function

    ''' <summary>
    ''' Analytic fontes are those whose current occurrence has TIPO 'A'.
    ''' </summary>
    Public Function SQLObterTodasFontesAnaliticas() As String
        SQLObterTodasFontesAnaliticas = SQLObterFontesBase("", "", "NO1.TIPO = 'A' ")
    End Function

    ''' <summary>
    ''' Builds the relationship-aware query: each fonte with its current relationship row REL (fonte
    ''' de recurso, aplicação, user, dates) and, through RELPADRAO, the standard code and
    ''' description linked to the same fonte de recurso and aplicação. parRelacionamentoPadrao must
    ''' be a quoted SQL literal such as N or S in single quotes. The search type decides the join
    ''' kind and the extra filter, and the nature level adds a TIPO or level condition.
    ''' </summary>
    Public Function SQLObterFontesDestinacao(ByVal parTipoBusca As enuTipoBusca, ByVal parNivelNatureza As enuNivelNatureza, ByVal parRelacionamentoPadrao As String, Optional ByVal parSomenteAtivas As Boolean = True, Optional ByVal parSomenteUtilizadas As Boolean = True) As String

        Dim l_campos, l_cdAplicacao, lSQL, lJoin, lWhere, lTipoBusca As String

        l_campos = "REL." & glfCampoRelacionamentoCodigo & " FONTERECURSO_RELACIONADA, "
        lJoin = ""
        lWhere = ""
        Dim lDadosJoinSQL = ""

        ' Relacionadas and AlteradoPeloUsuario need a relationship, so REL is inner-joined. Other
        ' search types use LEFT JOIN so that fontes without one still appear with null REL
        ' columns, which NaoRelacionadas relies on.
        If parTipoBusca = enuTipoBusca.Relacionadas OrElse parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lDadosJoinSQL = " INNER JOIN "
        Else
            lDadosJoinSQL = " LEFT JOIN "
        End If

        l_cdAplicacao = "REL." & glfCampoRelacionamentoAplicacao & " cdAplicacao_RELACIONADA "
        l_campos = l_campos & l_cdAplicacao

        l_campos &= ", REL.BASE_ORIGEM BaseOrigem"
        l_campos &= ", REL.CD_USUARIO usuario"
        l_campos &= ", REL.DATA_ALTERACAO dataAlterado"

        l_campos &= ", RELPADRAO.CODIGO as CODIGO_PADRAO"
        l_campos &= ", RELPADRAO.DESCRICAO as DESCRICAO_PADRAO"
        l_campos &= ", REL.ID as ID_PADRAO"
        l_campos &= ", REL.DATA_INICIO_VIGENCIA as DATA_INICIO_VIGENCIA"
        l_campos &= ", REL.DATA_FINAL_VIGENCIA as DATA_FINAL_VIGENCIA"

        lJoin = lJoin & _
            lDadosJoinSQL & glfTabelaRelacionamento & " REL " & _
            " ON N.ID = REL.ID_FONTEDESTINACAO " & _
            " AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & _
            " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA"

        ' The base filter sits in the ON clause, so under LEFT JOIN a relationship from the other
        ' base only blanks the REL columns instead of removing the fonte.
        lJoin = lJoin & " AND REL.BASE_ORIGEM = " & parRelacionamentoPadrao

        ' Applied only when aplicação codes are in use and the instance was not set to ignore
        ' detalhamento. A relationship passes if its aplicação is active in the exercise year of
        ' glfDataVigencia or is 0. Being part of the ON clause, it removes rows under INNER JOIN
        ' but only nulls REL under LEFT JOIN.
        If parSomenteAtivas = True And Not glbidUtilizaAplicacao = 0 And Not glfUsaIdSemDetalhamento Then
            lJoin = lJoin & " AND ( EXISTS ( SELECT 1"
            lJoin = lJoin & "                  FROM PPACodigoAplicacao B "
            lJoin = lJoin & "                 WHERE B.cdAplicacao = REL.cdAplicacao "
            lJoin = lJoin & "                   AND B.dtAnoExercicio = " & Year(glfDataVigencia) & " AND B.idSituacao = 0)"
            lJoin = lJoin & "           OR ( REL.cdAplicacao = 0 )"
            lJoin = lJoin & "     )"
        End If

        ' Joins the cached fonte-recurso subquery with the same join kind as REL. Under INNER
        ' JOIN, a relationship whose fonte de recurso is missing from that list removes the row.
        If parSomenteUtilizadas = True Then
            lJoin = lJoin & lDadosJoinSQL & "(" & glfSQLFonteRecurso & ") FR"
            lJoin = lJoin & "         On (REL.cdFonteRecurso = FR.cdFonteRecurso)"
        End If

        ' RELPADRAO supplies the standard-base ('S') relationship for the same fonte de recurso
        ' and aplicação, valid at glfDataVigencia and inside the same vigência structure. Its
        ' final condition refers to NV from SQLObterFontesBase, which works only because this join
        ' is spliced in after that alias.
        lJoin = lJoin & "    LEFT JOIN (                                                                       "
        lJoin = lJoin & "                 Select RelInterno.cdFonteRecurso                                     "
        lJoin = lJoin & "                      , RelInterno.cdAplicacao                                        "
        lJoin = lJoin & "                      , RelInterno.BASE_ORIGEM                                        "
        lJoin = lJoin & "                      , RelInterno.DATA_INICIO_VIGENCIA                               "
        lJoin = lJoin & "                      , RelInterno.DATA_FINAL_VIGENCIA                                "
        lJoin = lJoin & "                      , NivelInterno.ID_FONTEDESTINACAO_VIGENCIA                      "
        lJoin = lJoin & "                      , FonteInterna.CODIGO                                           "
        lJoin = lJoin & "                      , OCORRENCIAInterna.DESCRICAO                                   "
        lJoin = lJoin & "                   from " & glfTabelaRelacionamento & " RelInterno                    "
        lJoin = lJoin & "             inner JOIN FONTEDESTINACAO FonteInterna                                  "
        lJoin = lJoin & "                     On FonteInterna.ID = RelInterno.ID_FONTEDESTINACAO               "
        lJoin = lJoin & "             inner JOIN FONTEDESTINACAO_OCORRENCIA OCORRENCIAInterna                  "
        lJoin = lJoin & "                     On OCORRENCIAInterna.ID_FONTEDESTINACAO = FonteInterna.ID        "
        lJoin = lJoin & "             inner JOIN FONTEDESTINACAO_NIVEL NivelInterno                            "
        lJoin = lJoin & "                     On FonteInterna.ID_FONTEDESTINACAO_NIVEL = NivelInterno.ID       "
        lJoin = lJoin & "             )RELPADRAO                                                               "
        lJoin = lJoin & "        On REL.cdFonteRecurso = RELPADRAO.cdFonteRecurso                              "
        lJoin = lJoin & "       And REL.cdAplicacao = RELPADRAO.cdAplicacao                                    "
        lJoin = lJoin & "       And " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "                  "
        lJoin = lJoin & "           BETWEEN RELPADRAO.DATA_INICIO_VIGENCIA And RELPADRAO.DATA_FINAL_VIGENCIA   "
        lJoin = lJoin & "       And RELPADRAO.BASE_ORIGEM = 'S'"
        lJoin = lJoin & "       And REL.BASE_ORIGEM = " & parRelacionamentoPadrao
        lJoin = lJoin & "       and nv.ID =   RELPADRAO.ID_FONTEDESTINACAO_VIGENCIA"
        lJoin = lJoin & "                                                                                      "
        lJoin = lJoin & "                                                                                      "

        ' NaoRelacionadas keeps rows where the LEFT JOIN found no REL. AlteradoPeloUsuario keeps
        ' rows whose current code differs from the standard one or that have no standard
        ' counterpart. Any other type adds nothing.
        If parTipoBusca = enuTipoBusca.NaoRelacionadas Then
            lTipoBusca = "AND REL.ID_FONTEDESTINACAO Is NULL "
        ElseIf parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lTipoBusca = "AND (RELPADRAO.CODIGO != N.CODIGO OR RELPADRAO.CODIGO IS NULL)"
        Else
            lTipoBusca = ""
        End If

        ' The 1 = 1 seed lets each later condition start with AND, whether or not a search-type
        ' filter was added.
        lWhere = "1 = 1 " & lTipoBusca

        ' Ambas adds no level condition; ApartirNivel2 drops first-level fontes.
        If parNivelNatureza = enuNivelNatureza.Analitica Then
            lWhere = lWhere & "AND NO1.TIPO = 'A' "
        ElseIf parNivelNatureza = enuNivelNatureza.Sintetica Then
            lWhere = lWhere & "AND NO1.TIPO = 'S' "
        ElseIf parNivelNatureza = enuNivelNatureza.ApartirNivel2 Then
            lWhere = lWhere & "AND NN.NUMERO_NIVEL > 1"
        End If

        SQLObterFontesDestinacao = SQLObterFontesBase(l_campos, lJoin, lWhere)

    End Function

    ''' <summary>
    ''' Fills the collection with the levels of the vigência that holds glfDataVigencia for this
    ''' origem, keyed by level number as text, so a caller can fetch level 2 with the key 2 as a
    ''' string. A repeated level number makes Collection.Add fail, which the Catch re-raises. An
    ''' empty result still returns True with nothing added; only a query that cannot be opened
    ''' returns False.
    ''' </summary>
    Public Function ObterTodosNiveisVigencia(ByVal parRetornoListaFonteNivel As Collection) As Boolean
        Dim lSQL As New AutoStringBuilder
        Dim lRs As DAORecordset
        Dim lFonteNivel As FonteDestinacaoNivel
        Try

            lSQL = lSQL & "  SELECT NN.ID "
            lSQL = lSQL & "           , NN.NUMERO_NIVEL "
            lSQL = lSQL & "           , NV.DATA_INICIO_VIGENCIA "
            lSQL = lSQL & "           , NV.DATA_FINAL_VIGENCIA "
            lSQL = lSQL & "           , NN.MASCARA_ATE_NIVEL "
            lSQL = lSQL & "           , NN.ID_FONTEDESTINACAO_VIGENCIA "
            lSQL = lSQL & "           , NN.DESCRICAO "
            lSQL = lSQL & "           , NN.MASCARA_NIVEL "
            lSQL = lSQL & "        FROM FONTEDESTINACAO_NIVEL NN "
            lSQL = lSQL & "  INNER JOIN FONTEDESTINACAO_VIGENCIA NV "
            lSQL = lSQL & "          ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA "
            lSQL = lSQL & "  WHERE " & funSQLAjustaData(glfDataVigencia)
            lSQL = lSQL & "            BETWEEN NV.DATA_INICIO_VIGENCIA And NV.DATA_FINAL_VIGENCIA AND NV.ID_FONTEDESTINACAO_ORIGEM = " & CInt(glfOrigemFonteDestinacao)

            If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.OpenSnapshot, glbPlataforma, lRs) Then
                ObterTodosNiveisVigencia = False
                Exit Function
            End If

            Do While Not lRs.EOF
                lFonteNivel = New FonteDestinacaoNivel
                lFonteNivel.Id = lRs("Id").Value
                lFonteNivel.NumeroNivel = lRs("NUMERO_NIVEL").Value
                lFonteNivel.DataInicioVigencia = lRs("DATA_INICIO_VIGENCIA").Value
                lFonteNivel.DataFinalVigencia = lRs("DATA_FINAL_VIGENCIA").Value
                lFonteNivel.Mascara = lRs("MASCARA_ATE_NIVEL").Value
                lFonteNivel.MascaraNivel = lRs("MASCARA_NIVEL").Value
                lFonteNivel.Descricao = lRs("DESCRICAO").Value
                lFonteNivel.Id_Vigencia = lRs("ID_FONTEDESTINACAO_VIGENCIA").Value
                parRetornoListaFonteNivel.Add(lFonteNivel, CStr(lFonteNivel.NumeroNivel))
                lRs.MoveNext()
            Loop

            lRs.Close()

            ObterTodosNiveisVigencia = True

        Catch ex As Exception
            ' Errors are raised again through the VB Err object, so callers see an exception
            ' rather than False.
            Err.Raise(Err.Number, Err.Source, Err.Description)
            ObterTodosNiveisVigencia = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the cumulative mask of the deepest level in the current vigência for this origem,
    ''' with each 9 turned into #, so a stored mask 9.99.999 comes back as #.##.###. The subquery
    ''' takes the highest level number of the same vigência, and supValorSQL receives an empty
    ''' string as its fallback when no row exists.
    ''' </summary>
    Public Function ObterMascaraCompleta() As String
        Dim l_SQL As AutoStringBuilder
        Try
            l_SQL = "      SELECT REPLACE(NN.MASCARA_ATE_NIVEL, '9', '#') AS MASCARA_ATE_NIVEL " & _
"       FROM FONTEDESTINACAO_NIVEL NN                                     " & _
" INNER JOIN FONTEDESTINACAO_VIGENCIA NV                                  " & _
"         ON (NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA)                     " & _
" INNER JOIN FONTEDESTINACAO_Origem Origem                                " & _
"         ON (Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM )                  " & _
" WHERE Origem.ID = " & CInt(glfOrigemFonteDestinacao) & _
"   AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & _
"         BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA      " & _
"   AND NN.NUMERO_NIVEL = (SELECT MAX(NN2.NUMERO_NIVEL)                   " & _
"                                 FROM FONTEDESTINACAO_NIVEL NN2          " & _
"                                WHERE NV.ID = NN2.ID_FONTEDESTINACAO_VIGENCIA                                       " & _
"                         )                                               " & _
"                                                                         "
            ObterMascaraCompleta = supValorSQL(l_SQL, 512, glbDataBasePAODBC, "MASCARA_ATE_NIVEL", "")

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
            ObterMascaraCompleta = ""
        End Try

    End Function

    ''' <summary>
    ''' Fills the given vigência object from the row of parOrigemFonte whose range holds
    ''' parDtVigencia. It uses only its parameters, not the instance fields, so it can run before
    ''' Inicializar. With no matching row the object is left untouched but the result is still True;
    ''' False means the query failed or an error was trapped.
    ''' </summary>
    Public Function ObterVigencia(ByVal parFonteDestinacaoVigencia As FonteDestinacaoVigencia, ByVal parDtVigencia As Date, ByVal parOrigemFonte As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao) As Boolean
        Dim lRs As DAORecordset
        On Error GoTo L0

        Dim lSQL As String
        lSQL = "  " & _
               "     SELECT NV.DATA_INICIO_VIGENCIA, " & _
               "            NV.DATA_FINAL_VIGENCIA, " & _
               "            NV.DESCRICAO, " & _
               "            NV.ID_FONTEDESTINACAO_ORIGEM, " & _
               "            NV.ID AS ID_FONTEDESTINACAO_VIGENCIA " & _
               " FROM FONTEDESTINACAO_VIGENCIA NV " & _
               " INNER JOIN FONTEDESTINACAO_Origem Origem " & _
               "         ON (Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM ) " & _
               " WHERE 1=1 " & _
               "        AND Origem.ID = " & CInt(parOrigemFonte) & "                             " & _
               "        AND " & funSQLAjustaData(parDtVigencia) & "                           " & _
               "            BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA        "


        If SULibrary.modSUSQL.supConsultaSQL(lSQL, , glbDataBasePAODBC, lRs) Then
            If Not lRs.EOF Then
                parFonteDestinacaoVigencia.DataInicioVigencia = lRs("DATA_INICIO_VIGENCIA").Value
                parFonteDestinacaoVigencia.DataFinalVigencia = lRs("DATA_FINAL_VIGENCIA").Value
                parFonteDestinacaoVigencia.Descricao = lRs("Descricao").Value
                parFonteDestinacaoVigencia.IdFonteDestinacaoOrigem = lRs("ID_FONTEDESTINACAO_ORIGEM").Value
                parFonteDestinacaoVigencia.Id = lRs("ID_FONTEDESTINACAO_VIGENCIA").Value
            End If

            lRs.Close()
            Return True
        End If
L0:
        Return False
    End Function

    ''' <summary>
    ''' Fetches every fonte with the given code, ignoring the active and used filters. It passes its
    ''' search type and Ambas, so a fonte without any relationship is still added when the type is
    ''' Todas. Passing parSomenteAtivas False matters only if the detalhamento cache has not been
    ''' loaded yet. The Finally closes the recordset whenever one was opened, including on error.
    ''' </summary>
    Public Function ObterFontePorCodigo(ByVal parCodigoFonteDestinacao As String,
                                        ByVal parTipoBusca As enuTipoBusca,
                                        ByVal parFontes As Collection) As Boolean
        Dim lsql As String
        Dim lContainer As New SULibrary.clsContainer
        lsql = SQLObterFonteDestinacaoPorCodigo(parCodigoFonteDestinacao, parTipoBusca)
        Dim lrs As DAORecordset

        Try
            If Not SULibrary.modSUSQL.supConsultaSQL(lsql, , glbDataBasePAODBC, lrs) Then
                Return False
            End If


            lContainer.LoadFromRecordset(lrs)
            PreencheFonteDestinacaoNegocio(lContainer, parFontes, False, parTipoBusca, enuNivelFonte.enuNivelNatureza_Ambas)
            lContainer = Nothing

        Finally
            lrs?.Close()
        End Try
        Return True


    End Function
    ''' <summary>
    ''' Loads the fontes linked to one fonte de recurso. No search type or level is passed to
    ''' PreencheFonteDestinacaoNegocio, so rows enter the collection through their relationship
    ''' keys.
    ''' </summary>
    Public Function ObterFontePorFonteRecurso(
        ByVal parCdFonteRecurso As Integer,
        ByVal parTipoBusca As enuTipoBusca,
        ByVal parFontes As Collection,
        ByVal parMensagemErro As String) As Boolean
        Dim lSQL As String = SQLObterFonteDestinacaoPorFonteRecurso(parCdFonteRecurso, parTipoBusca)


        Dim lContainer As New SULibrary.clsContainer
        Dim lrs As DAORecordset
        If Not SULibrary.modSUSQL.supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) Then
            Return False
        End If

        lContainer.LoadFromRecordset(lrs)
        PreencheFonteDestinacaoNegocio(lContainer, parFontes, True)
        lrs.Close()
        lContainer = Nothing
        Return True

    End Function
    ''' <summary>
    ''' Same flow, filtered by both fonte de recurso and aplicação. The result collection is keyed
    ''' by fonte ID plus the related codes, so one fonte can appear once per relationship.
    ''' </summary>
    Public Function ObterFonteDestinacaoPorDetalhamentoeFonteRecurso(
    ByVal parCdFonteRecurso As Integer,
    ByVal parcdAplicacao As Integer,
    ByVal parTipoBusca As enuTipoBusca,
    ByVal parFontes As Collection,
    ByVal parMensagemErro As String) As Boolean
        Dim lSQL As String = SQLObterFonteDestinacaoPorDetalhamentoeFonteRecurso(parCdFonteRecurso, parcdAplicacao, parTipoBusca)

        Dim lContainer As New SULibrary.clsContainer
        Dim lrs As DAORecordset
        If Not SULibrary.modSUSQL.supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) Then
            Return False
        End If

        lContainer.LoadFromRecordset(lrs)
        PreencheFonteDestinacaoNegocio(lContainer, parFontes, True)
        lrs.Close()
        lContainer = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Same flow, filtered by the aplicação alone.
    ''' </summary>
    Public Function ObterFonteDestinacaoPorDetalhamento(
        ByVal parIdCodigoAplicacao As Integer,
        ByVal parTipoBusca As enuTipoBusca,
        ByVal parFontes As Collection,
        ByVal parMensagemErro As String) As Boolean
        Dim lSQL As String = SQLObterFonteDestinacaoPorDetalhamento(parIdCodigoAplicacao, parTipoBusca)

        Dim lContainer As New SULibrary.clsContainer
        Dim lrs As DAORecordset
        If Not SULibrary.modSUSQL.supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) Then
            Return False
        End If

        lContainer.LoadFromRecordset(lrs)
        PreencheFonteDestinacaoNegocio(lContainer, parFontes, True)
        lrs.Close()
        lContainer = Nothing
        Return True
    End Function


    ''' <summary>
    ''' Fills a fonte from the current row in two passes: first the base columns from
    ''' SQLObterFontesBase, then the relationship columns that only SQLObterFontesDestinacao
    ''' selects. It therefore needs rows from the latter query.
    ''' </summary>
    Private Sub PreencherDadosFonte(parFonte As FonteDestinacao, parContainerNatureza As SULibrary.clsContainer)
        PreencherDadosFonteUsandoContainer(parFonte, parContainerNatureza)
        PreencherDadosRelacionamentoPadraoFonteUsandoContainer(parFonte, parContainerNatureza)
    End Sub
    ''' <summary>
    ''' Reads the current record only and does nothing at EOF, so callers must position the
    ''' container first.
    ''' </summary>
    Private Sub PreencherDadosFonteUsandoContainer(parFonte As FonteDestinacao, parContainerNatureza As SULibrary.clsContainer)

        If Not parContainerNatureza.EOF Then
            parFonte.idFonte = parContainerNatureza.FieldByName("FONTEDESTINACAOID").AsInteger
            parFonte.CodigoFonte = parContainerNatureza.FieldByName("Codigo").AsString
            parFonte.Descricao = parContainerNatureza.FieldByName("Descricao").AsString
            parFonte.DataAlteracao = parContainerNatureza.FieldByName("DATA_ALTERACAO").AsDate
            parFonte.Ativada = parContainerNatureza.FieldByName("Ativada").AsString
            parFonte.IdFonteNivel = parContainerNatureza.FieldByName("FONTEDESTINACAONIVELID").AsInteger
            parFonte.Tipo = parContainerNatureza.FieldByName("Tipo").AsString
            parFonte.NumeroNivel = parContainerNatureza.FieldByName("NUMERO_NIVEL").AsString


        End If
    End Sub
    ''' <summary>
    ''' Copies the REL and RELPADRAO columns; on rows without a relationship these come from a LEFT
    ''' JOIN and may be null.
    ''' </summary>
    Private Sub PreencherDadosRelacionamentoPadraoFonteUsandoContainer(parFonte As FonteDestinacao, parContainerNatureza As SULibrary.clsContainer)

        If Not parContainerNatureza.EOF Then
            parFonte.BaseOrigem = parContainerNatureza.FieldByName("BaseOrigem").AsString
            parFonte.DataAlterado = parContainerNatureza.FieldByName("DataAlterado").AsDate
            parFonte.Usuario = parContainerNatureza.FieldByName("Usuario").AsString
            parFonte.CodigoFontePadrao = parContainerNatureza.FieldByName("CODIGO_PADRAO").AsString
            parFonte.DescricaoPadrao = parContainerNatureza.FieldByName("DESCRICAO_PADRAO").AsString
            parFonte.IDPadrao = parContainerNatureza.FieldByName("ID_PADRAO").AsInteger
            parFonte.DataInicioVigencia = parContainerNatureza.FieldByName("DATA_INICIO_VIGENCIA").AsDate
            parFonte.DataFinalVigencia = parContainerNatureza.FieldByName("DATA_FINAL_VIGENCIA").AsDate

        End If
    End Sub
    ''' <summary>
    ''' Turns query rows into FonteDestinacaoNegocio entries in parFontes. It first builds a
    ''' dictionary of every fonte de recurso of the exercise, inactive ones included, and loads the
    ''' detalhamento cache if needed. For each row it then creates the fonte, attaches its fonte de
    ''' recurso and detalhamento, and adds it under a key made of the zero-padded fonte ID followed
    ''' by the padded related codes. A referenced code missing from either dictionary raises 9002.
    ''' </summary>
    Private Function PreencheFonteDestinacaoNegocio(
        ByVal parContainer As SULibrary.clsContainer,
        ByVal parFontes As Collection,
        ByVal parSomenteAtivas As Boolean,
         Optional ByVal parTipoBusca As enuTipoBusca = Nothing,
         Optional ByVal parNivelFonte As enuNivelFonte = Nothing)
        Dim lFonteDict As VB6Dictionary
        Dim lID As String
        Dim lFonteDestinacao As FonteDestinacao
        Try
            lFonteDict = New VB6Dictionary
            Dim lDadosFonteRecursoDict = New VB6Dictionary
            'Trata DtnFontesDeRecurso
            Dim lDAOFonteRecurso As New FonteRecursoServico
            lDAOFonteRecurso.Inicializar()
            Dim lListaFontesRecurso As Collection
            Dim lFonteRecurso As FonteRecursoDTO
            Dim lDadosDetalhamentoFonteDTO As DetalhamentoFonteDTO
            Dim lListaDetalhamentosFonteRecurso As Collection
            Dim lDAODetalhamentoFonteSRV As DetalhamentoFonteSRV


            lDAODetalhamentoFonteSRV = New DetalhamentoFonteSRV()
            lDAODetalhamentoFonteSRV.Inicializar()

            lListaFontesRecurso = New Collection
            ' Inactive fontes de recurso are loaded too, so relationships pointing at deactivated
            ' codes can still be resolved. The reference date is the last day of exercise
            ' glbExercicio.
            lDAOFonteRecurso.AlteraFlagObterApenasFontesAtivas(False)
            If Not lDAOFonteRecurso.ObterFontesdeRecursos(VB6Methods.CDate6("31/12/" & glbExercicio), lListaFontesRecurso) Then
                Err.Raise(9002, "FonteDestinacaoDAO.PreencheFonteDestinacaoNegocio", Err.Description)
            End If
            For Each lFonteRecurso In lListaFontesRecurso
                lDadosFonteRecursoDict.Add(Trim(lFonteRecurso.cdFonte), lFonteRecurso)
            Next

            Dim qtd = 0
            qtd = lListaFontesRecurso.Count
            ' Removes items from the end so the 1-based indexes stay valid: with three items it
            ' removes item 3, then 2, then 1.
            While qtd >= 1
                lListaFontesRecurso.Remove(lListaFontesRecurso.Count)
                qtd = qtd - 1
            End While
            lListaFontesRecurso = Nothing


            ' The cache is filled only while empty. parSomenteAtivas therefore affects only the
            ' first call on an instance, and later calls reuse what that call loaded.
            If glfDicDetalhamentoFonteDTO Is Nothing Then
                glfDicDetalhamentoFonteDTO = New VB6Dictionary
                'Trata DtnDetalhamentosDeFonte

                lListaDetalhamentosFonteRecurso = New Collection

                If Not lDAODetalhamentoFonteSRV.ObterDetalhamentosFontesdeRecurso(VB6Methods.CDate6("31/12/" & glbExercicio), lListaDetalhamentosFonteRecurso, parSomenteAtivas) Then
                    Err.Raise(9002, "FonteDestinacaoDAO.PreencheFonteDestinacaoNegocio", Err.Description)
                End If


                For Each lDadosDetalhamentoFonteDTO In lListaDetalhamentosFonteRecurso

                    ' Keys are the trimmed cdAplicacao; they are later compared with
                    ' CDAPLICACAO_RELACIONADA formatted through glbMascaraAplicacao.
                    glfDicDetalhamentoFonteDTO.Add(Trim(lDadosDetalhamentoFonteDTO.cdAplicacao), lDadosDetalhamentoFonteDTO)
                Next

                qtd = 0
                qtd = lListaDetalhamentosFonteRecurso.Count
                While qtd >= 1
                    lListaDetalhamentosFonteRecurso.Remove(lListaDetalhamentosFonteRecurso.Count)
                    qtd = qtd - 1
                End While
                lListaDetalhamentosFonteRecurso = Nothing

            End If

            parContainer.MoveFirst()
            Do While Not parContainer.EOF
                ' The bare key is the fonte ID padded to seven digits, so ID 12 becomes 0000012.
                ' Only entries stored under this bare key block later rows of the same fonte;
                ' entries stored with related codes appended never match it.
                lID = VB6Methods.Format6(parContainer.FieldByName("FONTEDESTINACAOID").AsString, "0000000", 0, 0)
                Dim lAdicionadoComDetalhamento As Boolean = False
                If Not lFonteDict.Exists(lID) Then

                    lAdicionadoComDetalhamento = False
                    lFonteDestinacao = New GARMETIX.Financeira.Dominio.FonteDestinacao
                    lFonteDestinacao.Inicializar(glfDataVigencia)
                    PreencherDadosFonte(lFonteDestinacao, parContainer)
                    Dim lFonteDestinacaoNegocio As New FonteDestinacaoNegocio()
                    lFonteDestinacaoNegocio.FonteDestinacao = lFonteDestinacao

                    ' An empty FONTERECURSO_RELACIONADA means the LEFT JOIN found no relationship,
                    ' so nothing is attached or appended.
                    If Not parContainer.FieldByName("FONTERECURSO_RELACIONADA").AsString = vbNullString Then
                        If lDadosFonteRecursoDict.Exists(parContainer.FieldByName("FONTERECURSO_RELACIONADA").AsString) Then
                            lFonteRecurso = lDadosFonteRecursoDict(parContainer.FieldByName("FONTERECURSO_RELACIONADA").AsString)
                            lFonteDestinacaoNegocio.FonteRecurso = lFonteRecurso
                            ' Appends the padded fonte de recurso, so fonte 12 linked to fonte de
                            ' recurso 300 gets the key 00000120000300.
                            lID = lID & VB6Methods.Format6(parContainer.FieldByName("FONTERECURSO_RELACIONADA").AsString, "0000000", 0, 0)

                            ' Without aplicação codes the entry is complete here; otherwise it is
                            ' added below, after the aplicação part is appended.
                            If glbidUtilizaAplicacao = 0 Then
                                parFontes.Add(lFonteDestinacaoNegocio, Trim(lID))
                                lFonteDict.Add(Trim(lID), lFonteDestinacao)
                                lAdicionadoComDetalhamento = True
                            End If


                        Else

                            Err.Raise(9002, "FonteDestinacaoDAO.PreencheFonteDestinacaoNegocio", "Fonte de Recurso '" & parContainer.FieldByName("FONTERECURSO_RELACIONADA").AsString & "' não localizada.")
                        End If

                    End If
                    If glbidUtilizaAplicacao <> 0 Then

                        If Not parContainer.FieldByName("CDAPLICACAO_RELACIONADA").AsString = vbNullString Then


                            ' The mask has its dots removed and each # turned into 0. A mask
                            ' ###.## thus becomes the format 00000, and aplicação 7 is searched as
                            ' 00007.
                            If glfDicDetalhamentoFonteDTO.Exists(VB6Methods.Format6(parContainer.FieldByName("CDAPLICACAO_RELACIONADA").AsString,
                                Replace(Replace(glbMascaraAplicacao, ".", ""), "#", "0"), 0, 0)) Then

                                lDadosDetalhamentoFonteDTO = glfDicDetalhamentoFonteDTO(VB6Methods.Format6(parContainer.FieldByName("CDAPLICACAO_RELACIONADA").AsString,
                                   Replace(Replace(glbMascaraAplicacao, ".", ""), "#", "0"), 0, 0))

                                lFonteDestinacaoNegocio.DetalhamentoFonteRecurso = lDadosDetalhamentoFonteDTO

                            Else
                                Err.Raise(9002, "FonteDestinacaoDAO.PreencheFonteDestinacaoNegocio",
                                          If(glbidUtilizaAplicacao = 1, "Código de Aplicação", "Detalhamento da Fonte de Recurso") &
                                          " '" & parContainer.FieldByName("CDAPLICACAO_RELACIONADA").AsString & "' não localizado.")

                            End If

                        End If

                        ' The aplicação is appended padded to seven digits, so fonte 12 with fonte
                        ' de recurso 300 and aplicação 5 is keyed 000001200003000000005.
                        lID = lID & VB6Methods.Format6(Val(parContainer.FieldByName("CDAPLICACAO_RELACIONADA").AsString), "0000000", 0, 0)
                        parFontes.Add(lFonteDestinacaoNegocio, Trim(lID))
                        lFonteDict.Add(Trim(lID), lFonteDestinacao)
                        lAdicionadoComDetalhamento = True
                    End If

                    ' Fallback for full listings. When the type is Todas and the level Ambas, a
                    ' fonte not yet added through a relationship is added under its key as built
                    ' so far, typically the bare seven-digit ID, which then makes later rows of
                    ' that fonte skip.
                    If parTipoBusca = enuTipoBusca.Todas And parNivelFonte = enuNivelFonte.enuNivelNatureza_Ambas And Not lAdicionadoComDetalhamento Then
                        parFontes.Add(lFonteDestinacaoNegocio, Trim(lID))
                        lFonteDict.Add(Trim(lID), lFonteDestinacao)
                    End If

                End If

                parContainer.MoveNext()
            Loop

            lDAODetalhamentoFonteSRV = Nothing

        Catch ex As Exception
            ' Re-raises any failure, including the 9002 errors above, with this method as the
            ' source.
            Err.Raise(Err.Number, "FonteDestinacaoDAO.PreencheFonteDestinacaoNegocio", Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Runs the relationship-aware query for the license's base and fills parFontes; the level
    ''' argument is passed on as the nature level of the SQL builder. A failed query falls into L0,
    ''' which closes the recordset and raises the current Err values.
    ''' </summary>
    Public Function ObterFontesDestinacao(ByVal parTipoBusca As enuTipoBusca, ByVal parNivelFonte As enuNivelFonte, ByVal parFontes As Collection, Optional ByVal parSomenteAtivas As Boolean = True) As Boolean
        On Error GoTo L0
        Dim lRs As DAORecordset
        Dim lContainer As New SULibrary.clsContainer

        If SULibrary.modSUSQL.supConsultaSQL(SQLObterFontesDestinacao(parTipoBusca, parNivelFonte, IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'"), parSomenteAtivas), , glbDataBasePAODBC, lRs) Then
            lContainer.LoadFromRecordset(lRs)
            PreencheFonteDestinacaoNegocio(lContainer, parFontes, parSomenteAtivas, parTipoBusca, parNivelFonte)
            lRs.Close()
            Return True
        End If

L0:
        lRs.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Loads the standard-base relationships from level 2 down, always with BASE_ORIGEM 'S'
    ''' whatever the license. A failed query or a trapped error returns False without raising.
    ''' </summary>
    Public Function ObterRelacionamentosPadrao(ByVal parFontesPadrao As Collection, Optional ByVal parSomenteAtivas As Boolean = True) As Boolean
        On Error GoTo L0
        Dim lContainer As New SULibrary.clsContainer
        Dim lRs As DAORecordset

        If SULibrary.modSUSQL.supConsultaSQL(SQLObterFontesDestinacao(enuTipoBusca.Relacionadas, enuNivelNatureza.ApartirNivel2, "'S'", parSomenteAtivas), , glbDataBasePAODBC, lRs) = False Then
            GoTo L0
        End If

        lContainer.LoadFromRecordset(lRs)
        PreencheFonteDestinacaoNegocio(lContainer, parFontesPadrao, parSomenteAtivas)
        lRs.Close()

        ObterRelacionamentosPadrao = True
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Maps each relationship row to its fonte ID, keyed by cdFonteRecurso with cdAplicacao
    ''' appended when aplicação codes are used, so fonte de recurso 100 with aplicação 5 gives the
    ''' key 1005. Keys are not padded, and the dictionary rejects a repeated key.
    ''' </summary>
    Private Sub PreencheFonteDestinacaoPadrao(ByVal parContainerFontesPadrao As SULibrary.clsContainer, ByVal parFontesDict As VB6Dictionary)
        Dim lIDFontePadrao As String

        parContainerFontesPadrao.MoveFirst()
        Do While Not parContainerFontesPadrao.EOF

            lIDFontePadrao = parContainerFontesPadrao.FieldByName("cdFonteRecurso").AsString

            If glbidUtilizaAplicacao <> 0 Then
                lIDFontePadrao = lIDFontePadrao & parContainerFontesPadrao.FieldByName("cdAplicacao").AsString
            End If

            parFontesDict.Add(lIDFontePadrao, parContainerFontesPadrao.FieldByName("ID_FONTEDESTINACAO").AsString)
            parContainerFontesPadrao.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Lists the fontes of the current vigência and origem, without any relationship columns,
    ''' filtered by level and with one entry per fonte ID. It uses only
    ''' PreencherDadosFonteUsandoContainer because the relationship columns are absent from this
    ''' query.
    ''' </summary>
    Public Function ObterFontesSemRelacionamentos(ByVal parNivelFonte As enuNivelFonte, ByVal parFontes As Collection) As Boolean
        Dim lSQL As String
        Dim lSQLNivel As String
        Dim lRs As DAORecordset
        Dim lContainer As New SULibrary.clsContainer

        'Cria copia da tabela em memoria
        Dim lFontesCopia As VB6Dictionary
        Dim lID As String = ""
        Dim lFonteDestinacao As FonteDestinacao = Nothing

        On Error GoTo L0

        lSQLNivel = ""

        ' Analítica and Sintética filter on the occurrence TIPO, and ApartirNivel2 on the level
        ' number. Any other value leaves the condition unset, and SQLObterFontesBase then adds
        ' nothing.
        If parNivelFonte = enuNivelFonte.enuNivelNatureza_Analitica Then
            lSQLNivel = lSQLNivel & "NO1.TIPO = 'A' "
        ElseIf parNivelFonte = enuNivelFonte.enuNivelNatureza_Sintetica Then
            lSQLNivel = lSQLNivel & "NO1.TIPO = 'S' "
        ElseIf parNivelFonte = enuNivelFonte.enuNivelnatureza_ApartirNivel2 Then
            lSQLNivel = "NN.NUMERO_NIVEL > 1"
        End If

        lSQL = SQLObterFontesBase("", "", lSQLNivel)

        If Not SULibrary.modSUSQL.supConsultaSQL(lSQL, , glbDataBasePAODBC, lRs) = True Then
            GoTo L0
        End If

        lContainer.LoadFromRecordset(lRs)
        lFontesCopia = New VB6Dictionary

        lContainer.MoveFirst()
        Do While Not lContainer.EOF

            ' The integer ID becomes the text key, and the dictionary keeps one object per fonte
            ' even if the join returns several rows for it.
            lID = lContainer.FieldByName("FONTEDESTINACAOID").AsInteger

            If Not lFontesCopia.Exists(lID) Then
                lFonteDestinacao = New FonteDestinacao
                lFonteDestinacao.Inicializar(glfDataVigencia)
                Me.PreencherDadosFonteUsandoContainer(lFonteDestinacao, lContainer)
                parFontes.Add(lFonteDestinacao, Trim(lID))
                lFontesCopia.Add(lID, lFonteDestinacao)
            End If

            lContainer.MoveNext()
        Loop
        lRs.Close()

        ObterFontesSemRelacionamentos = True

        Exit Function

' Reached on a failed query or a trapped error; it closes the recordset and raises the current Err
' values.
L0:
        lRs.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Private Function SQLObterOrdenacaoFonte() As String

        SQLObterOrdenacaoFonte = " ORDER BY N.CODIGO "

    End Function

    ''' <summary>
    ''' A line break separates the WHERE clause from the ORDER BY on code.
    ''' </summary>
    Public Function SQLObterTodasFontesApartirNivel2() As String
        SQLObterTodasFontesApartirNivel2 = SQLObterFontesBase("", "", "NN.NUMERO_NIVEL > 1 ") & Chr(13) & Chr(10) & _
                             SQLObterOrdenacaoFonte()
    End Function


    ''' <summary>
    ''' Records that a fonte de recurso (and aplicação, when used) points to parFonte from
    ''' glfDataVigencia on, keeping earlier periods intact. If the current link already points to
    ''' that fonte, nothing changes. Otherwise the current link is closed on the day before
    ''' glfDataVigencia and a new one is inserted from that date up to the day before the next later
    ''' link, or open-ended. The new row is backed up through CriptoGlobal.
    ''' </summary>
    Public Function GravarRelacionamentoComFonteRecursoAplicacao(ByVal parFonte As FonteDestinacao,
                                                            ByVal parFonteRecurso As FonteRecursoDTO,
                                                            ByVal parAplicacao As DetalhamentoFonteDTO) As Boolean

        Dim lRS As DAORecordset
        Dim lSQL, lMsgErro As String
        Dim lIDRel As Integer

        Dim lDataInicio As Date

        Dim mContainerDB As clsContainerDB

        Dim lCriptoGlobal As CriptoGlobal
        Const lcMsgErroControlado As String = ""
        On Error GoTo L0

        lCriptoGlobal = New CriptoGlobal
        lCriptoGlobal.Inicializar(enuCriptoTabela.FonteDestinacaoRelacionamento)


        'Vai na propria tabela de rel e se o que esta gravado é igual ao que vai gravar não faz nada
        lIDRel = 0
        ' Finds the link valid at glfDataVigencia for this fonte de recurso in the license's base,
        ' limited to the vigência structure and origem of the instance.
        lSQL = "SELECT ID, ID_FONTEDESTINACAO FROM (" & _
               "                  SELECT " & _
               "                         REL.ID " & _
               "                       , REL.ID_FONTEDESTINACAO " & _
               "                       , REL.cdFonteRecurso " & _
               "                       , REL.CDAPLICACAO " & _
               "                       , REL.DATA_INICIO_VIGENCIA " & _
               "                       , REL.DATA_FINAL_VIGENCIA " & _
               "                    FROM " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_RELACIONAMENTO  Rel " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO                 Nat " & _
               "                      on Rel.ID_FONTEDESTINACAO             = Nat.ID " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_NIVEL           Niv " & _
               "                      on Nat.ID_FONTEDESTINACAO_NIVEL       = Niv.ID " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_VIGENCIA        Vig " & _
               "                      on Niv.ID_FONTEDESTINACAO_VIGENCIA    = Vig.ID " & _
               "                     AND " & funSQLAjustaData(glfDataVigencia) & " " & _
               "                         BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM           Origem  " & _
               "                      on Vig.ID_FONTEDESTINACAO_ORIGEM   = Origem.ID " & _
               "                   WHERE 1=1 " & _
               "                     and Origem.ID = " & CInt(glfOrigemFonteDestinacao) & " " & _
               "                     and REL.BASE_ORIGEM = " & IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'") & _
               "            ) Rel " & _
               " WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN rel.DATA_INICIO_VIGENCIA AND rel.DATA_FINAL_VIGENCIA " & _
               "   AND rel.cdFonteRecurso = " & Trim(parFonteRecurso.cdFonte)

        If Not glbidUtilizaAplicacao = 0 Then
            ' A null aplicação counts as 0. parAplicacao is read here and in the insert only when
            ' aplicação codes are used, so it may be Nothing otherwise.
            lSQL = lSQL & "   AND COALESCE(rel.cdAplicacao,0) = " & Trim(parAplicacao.cdAplicacao)
        End If

        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lRS) = False Then
            Return False
        End If


        If lRS.EOF = False Then

            ' With parFonte given, an existing link to the same fonte ends the call with True. A
            ' link to another fonte, or any link when parFonte is Nothing, is remembered for
            ' closing.
            If parFonte IsNot Nothing Then 'Para FR x DTL o Parametro parFonte IsNot Nothing.

                'Se é o registro que é atual da fonte recurso e aplicacao que queremos criar já esta correto, acaba
                If lRS.Value("id_FonteDestinacao") = parFonte.idFonte Then
                    Return True

                Else
                    lIDRel = lRS.Value("Id")

                End If

            Else
                lIDRel = lRS.Value("Id")

            End If

        End If


        ' Example: with glfDataVigencia V, a link running to some later end date is cut to end on
        ' V minus one day, so the new link can start on V without overlap.
        If lIDRel > 0 Then
            lSQL = "UPDATE FONTEDESTINACAO_RELACIONAMENTO SET DATA_FINAL_VIGENCIA = " & funSQLAjustaData(VB6VariantMethods.DateAdd6("D", -1, glfDataVigencia)) & " WHERE ID = " & Trim(lIDRel)

            If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then
                Return False
            End If
        End If

        ' Looks for the earliest link of the same fonte de recurso (and aplicação) that starts
        ' after glfDataVigencia, so the new link can stop just before it.
        lSQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM (                                              " & _
               "                  SELECT                                                                                 " & _
               "                       REL.cdFonteRecurso,                                                               " & _
               "                       REL.cdAplicacao,                                                                  " & _
               "                       REL.DATA_INICIO_VIGENCIA,                                                         " & _
               "                       REL.DATA_FINAL_VIGENCIA                                                           " & _
               "                    FROM " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_RELACIONAMENTO  Rel                " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO                 Nat                " & _
               "                      on Rel.ID_FONTEDESTINACAO             = Nat.ID                                     " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_NIVEL           Niv                " & _
               "                      on Nat.ID_FONTEDESTINACAO_NIVEL       = Niv.ID                                     " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_VIGENCIA        Vig                " & _
               "                      on Niv.ID_FONTEDESTINACAO_VIGENCIA    = Vig.ID                                     " & _
               "                     AND " & funSQLAjustaData(glfDataVigencia) & "                                            " & _
               "                         BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA                         " & _
               "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_ORIGEM          Origem             " & _
               "                      on Vig.ID_FONTEDESTINACAO_ORIGEM   = Origem.ID                                     " & _
               "                   WHERE 1=1                                                                             " & _
               "                     and Origem.ID = " & CInt(glfOrigemFonteDestinacao) & "                                    " & _
               "                     and REL.BASE_ORIGEM = " & IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'") & _
               "            ) REL                                                                                        " & _
               " WHERE rel.DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia) & _
               "   AND rel.cdFonteRecurso = " & Trim(parFonteRecurso.cdFonte)

        If Not glbidUtilizaAplicacao = 0 Then
            lSQL = lSQL & " AND COALESCE(rel.cdAplicacao,0) = " & Trim(parAplicacao.cdAplicacao)
        End If

        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lRS) = False Then
            Return False
        End If

        ' MIN over no rows gives NULL, meaning no later link exists, so a fixed far-off end date
        ' is used. Otherwise the new link ends the day before the later one starts: with a later
        ' link starting on W, the new row covers V to W minus one day.
        If IsNull(lRS.Value("DATA_INICIO_VIGENCIA")) Then
            lDataInicio = VB6Methods.CDate6("31/12/2999")
        Else
            lDataInicio = VB6VariantMethods.DateAdd6("D", -1, lRS.Value("DATA_INICIO_VIGENCIA"))
        End If

        lRS.Close()

        mContainerDB = New clsContainerDB

        mContainerDB.Inicializar("FONTEDESTINACAO_RELACIONAMENTO", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        mContainerDB.GeraId = True
        mContainerDB.CamposChave = "ID"
        mContainerDB.Servico = enumContainerDBServico.enuInsert
        mContainerDB.Campo("ID_FONTEDESTINACAO").AsInteger = parFonte.idFonte
        mContainerDB.Campo("cdFonteRecurso").AsInteger = parFonteRecurso.cdFonte

        If glbidUtilizaAplicacao = 0 Then
            ' -1 marks the absence of an aplicação; funGravarRelacionamentoPadrao stores the same
            ' value and SQLObterRelacionamentosParaCopia joins against it.
            mContainerDB.Campo("cdAplicacao").AsInteger = -1
        Else
            mContainerDB.Campo("cdAplicacao").AsInteger = parAplicacao.cdAplicacao
        End If
        mContainerDB.Campo("DATA_INICIO_VIGENCIA").AsDate = Me.glfDataVigencia
        mContainerDB.Campo("DATA_FINAL_VIGENCIA").AsDate = lDataInicio
        ' The base flag is stored unquoted here but matches the quoted literal the readers compare
        ' against.
        mContainerDB.Campo("BASE_ORIGEM").AsString = IIf(modFuncoesGerais.fugLicencaUsoCliente, "N", "S")
        ' The authenticated user code is stored zero-padded to seven digits, so 42 becomes
        ' 0000042.
        mContainerDB.Campo("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        mContainerDB.Campo("DATA_ALTERACAO").AsDate = Now

        If mContainerDB.Executar = True Then


            ' A failed backup raises 9991 with an empty message. The active On Error sends it to
            ' L0, which returns False.
            If lCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(mContainerDB) = False Then

                Err.Raise(9991, "FonteDestinacaoDAO", lcMsgErroControlado)
                Return False
            End If

            Return True

        End If

' Reached on a trapped error or when the insert does not execute; the caller gets False with no
' exception.
L0:
        mContainerDB = Nothing
        Return False
    End Function

    ''' <summary>
    ''' Removes the link valid at glfDataVigencia for a fonte de recurso (and aplicação) and
    ''' stretches the link that ended just before it over the freed period. Example: with links A to
    ''' V minus one and V to Z, deleting the second makes the first run from A to Z. With no current
    ''' link nothing is changed and True is returned.
    ''' </summary>
    Public Function ExcluirRelacionamento(ByVal parFonteDestinacaoNegocio As FonteDestinacaoNegocio) As Boolean
        Dim lSQL As String
        Dim lDataFinalVigencia As Date
        Dim lDataInicioVigencia As Date
        Dim lrs As DAORecordset
        Dim lIDRel As Integer

        On Error GoTo L0


        'Exclui relacionamento da vigencia anterior
        lSQL = " SELECT ID, REL.DATA_INICIO_VIGENCIA, DATA_FINAL_VIGENCIA FROM (" & _
              "                  SELECT " & _
              "                         REL.ID " & _
              "                       , REL.DATA_INICIO_VIGENCIA " & _
              "                       , REL.DATA_FINAL_VIGENCIA " & _
              "                       , REL.cdFonteRecurso " & _
              "                       , REL.cdAplicacao " & _
              "                    FROM " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_RELACIONAMENTO   Rel " & _
              "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO                  Nat " & _
              "                      on Rel.ID_FONTEDESTINACAO             = Nat.ID " & _
              "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_NIVEL            Niv " & _
              "                      on Nat.ID_FONTEDESTINACAO_NIVEL       = Niv.ID " & _
              "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_VIGENCIA         Vig " & _
              "                      on Niv.ID_FONTEDESTINACAO_VIGENCIA    = Vig.ID " & _
              "                     AND " & funSQLAjustaData(glfDataVigencia) & "                                            " & _
              "                         BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA                         " & _
              "                    join " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_ORIGEM           Origem  " & _
              "                      on Vig.ID_FONTEDESTINACAO_ORIGEM   = Origem.ID " & _
              "                   WHERE 1=1 " & _
              "                     AND Origem.ID = " & CInt(glfOrigemFonteDestinacao) & "                                         " & _
              "                     AND rel.BASE_ORIGEM = " & IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'") & _
              "            ) REL " & _
              " WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN rel.DATA_INICIO_VIGENCIA AND rel.DATA_FINAL_VIGENCIA " & _
              "   AND rel.cdFonteRecurso = " & Trim(parFonteDestinacaoNegocio.FonteRecurso.cdFonte) & "                      "

        If Not glbidUtilizaAplicacao = 0 Then
            lSQL = lSQL & "   AND rel.cdAplicacao = " & Trim(parFonteDestinacaoNegocio.DetalhamentoFonteRecurso.cdAplicacao) & "     "
        End If

        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) = False Then

            Return False
        End If

        If lrs.EOF = False Then
            lDataFinalVigencia = lrs.Value("DATA_FINAL_VIGENCIA")
            lIDRel = lrs.Value("Id")

            ' The day before the deleted link starts identifies the previous link, the one whose
            ' range covers that day.
            lDataInicioVigencia = VB6VariantMethods.DateAdd6("D", -1, lrs.Value("DATA_INICIO_VIGENCIA"))

            lSQL = "SELECT FONTEDESTINACAO_RELACIONAMENTO.ID FROM FONTEDESTINACAO_RELACIONAMENTO " & _
                    " WHERE  " & funSQLAjustaData(lDataInicioVigencia) & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA " & _
                    "   AND FONTEDESTINACAO_RELACIONAMENTO.cdFonteRecurso = " & Trim(parFonteDestinacaoNegocio.FonteRecurso.cdFonte) & _
                    "   AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = " & IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'")

            If Not glbidUtilizaAplicacao = 0 Then
                lSQL = lSQL & "   AND cdAplicacao = " & Trim(parFonteDestinacaoNegocio.DetalhamentoFonteRecurso.cdAplicacao)
            End If

            If supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) = False Then

                Return False
            End If

            ' The deleted link's end date passes to the previous link only when one exists;
            ' otherwise the period is left without a link.
            If lrs.EOF = False Then
                lSQL = "UPDATE FONTEDESTINACAO_RELACIONAMENTO SET DATA_FINAL_VIGENCIA = ( " & funSQLAjustaData(lDataFinalVigencia) & ") WHERE ID = " & Trim(lrs.Value("Id"))
                If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then

                    Return False
                End If
            End If


            'exclui duplo exclusão - tabela backup
            lSQL = "DELETE FROM FONTEDESTINACAO_RELACIONAMENTO_BACKUP " & _
                   " WHERE ID = " & Trim(lIDRel)
            ' The backup row goes first and the link second. Each failure returns False, and the
            ' steps already executed stay applied.
            If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then

                Return False
            End If
            lSQL = "DELETE FROM FONTEDESTINACAO_RELACIONAMENTO " & _
                   " WHERE ID = " & Trim(lIDRel)
            If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then
                Return False
            End If

        End If

        Return True
L0:
        Return False
    End Function

    ''' <summary>
    ''' True when the license's base has any link valid at glfDataVigencia for this origem; TOP 1
    ''' keeps the check to a single row. The Finally closes the recordset on every path where it was
    ''' opened.
    ''' </summary>
    Public Function ExisteFonteDestinacaoRelacionada() As Boolean
        Dim lSQL As String
        Dim lrs As DAORecordset

        Try

            lSQL = ObterSQLExisteFonteDestinacaoBase("1") & "    and REL1.BASE_ORIGEM = " & IIf(modFuncoesGerais.fugLicencaUsoCliente, "'N'", "'S'")

            If Not SULibrary.modSUSQL.supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) Then
                Return False
            End If

            Return Not lrs.EOF
        Finally
            If lrs IsNot Nothing Then lrs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds an existence check that joins link, fonte, level, vigência and origem, with parAlias
    ''' appended to every table alias so the fragment can sit beside other aliases. With 1 the
    ''' aliases become Rel1, Nat1, Niv1, Vig1 and Origem1. It ends inside the WHERE clause, so
    ''' callers append AND conditions.
    ''' </summary>
    Private Function ObterSQLExisteFonteDestinacaoBase(ByVal parAlias As String) As String
        Dim lSQL As String = " Select TOP 1 1"
        lSQL = lSQL & "   FROM FONTEDESTINACAO_RELACIONAMENTO                  Rel" & parAlias & "                          "
        lSQL = lSQL & "   join FONTEDESTINACAO                                 Nat" & parAlias & "                          "
        lSQL = lSQL & "     On Rel" & parAlias & ".ID_FONTEDESTINACAO = Nat" & parAlias & ".ID                              "
        lSQL = lSQL & "   join FONTEDESTINACAO_NIVEL                           Niv" & parAlias & "                          "
        lSQL = lSQL & "     On Nat" & parAlias & ".ID_FONTEDESTINACAO_NIVEL = Niv" & parAlias & ".ID                        "
        lSQL = lSQL & "   join FONTEDESTINACAO_VIGENCIA                        Vig" & parAlias & "                          "
        lSQL = lSQL & "     On Niv" & parAlias & ".ID_FONTEDESTINACAO_VIGENCIA = Vig" & parAlias & ".ID                     "
        lSQL = lSQL & "   join FONTEDESTINACAO_ORIGEM                          Origem" & parAlias & "                       "
        lSQL = lSQL & "     On Vig" & parAlias & ".ID_FONTEDESTINACAO_ORIGEM = Origem" & parAlias & ".ID                    "
        lSQL = lSQL & "  WHERE Origem" & parAlias & ".ID = " & CInt(glfOrigemFonteDestinacao) & "                                 "
        lSQL = lSQL & "    And " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel" & parAlias & ".DATA_INICIO_VIGENCIA   "
        lSQL = lSQL & "         And Rel" & parAlias & ".DATA_FINAL_VIGENCIA                                                 "
        lSQL = lSQL & "    And " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig" & parAlias & ".DATA_INICIO_VIGENCIA   "
        lSQL = lSQL & "         And Vig" & parAlias & ".DATA_FINAL_VIGENCIA                                                 "

        Return lSQL

    End Function


    ''' <summary>
    ''' Deletes the client-base ('N') links valid at glfDataVigencia, backup rows first, because
    ''' their DELETE finds rows by joining to the link table. When the flag argument is False, both
    ''' statements get the condition that spares links with movement in blocked months. A failure in
    ''' the first statement stops before the second.
    ''' </summary>
    Public Function funExcluirRelacionamentosAlteradosPeloUsuario(ByVal parExcluirFonteRecursoCodigoAplicacaoComMovimento As Boolean) As Boolean
        Dim lcSQL As String

        lcSQL = funExcluirRelacionamentosBackupBase()
        lcSQL = lcSQL & " AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'N' "

        If parExcluirFonteRecursoCodigoAplicacaoComMovimento = False Then
            lcSQL = lcSQL & funObterCondicaoFonteRecursoCodigoAplicacaoComMovimentoMesBloqueado()
        End If

        If supExecutaSQL(lcSQL, , glbDataBasePAODBC) = False Then
            Return False
        Else
            lcSQL = funExcluirRelacionamentosBase()
            lcSQL = lcSQL & " AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'N' "

            If parExcluirFonteRecursoCodigoAplicacaoComMovimento = False Then
                lcSQL = lcSQL & funObterCondicaoFonteRecursoCodigoAplicacaoComMovimentoMesBloqueado()
            End If

            If supExecutaSQL(lcSQL, , glbDataBasePAODBC) = False Then
                funExcluirRelacionamentosAlteradosPeloUsuario = False
                Exit Function
            End If
        End If

        funExcluirRelacionamentosAlteradosPeloUsuario = True

    End Function

    ''' <summary>
    ''' Builds an AND clause that holds only when MOVIMENTOCC_TCE has no movement for the link's
    ''' fonte de recurso in a blocked unidade gestora within months 1 to m. When aplicação codes are
    ''' used, the movement must also match the link's aplicação through codigoAplicacao. When no
    ''' unit is blocked, it adds no condition at all.
    ''' </summary>
    Private Function funObterCondicaoFonteRecursoCodigoAplicacaoComMovimentoMesBloqueado() As String

        Dim lcCondicao As AutoStringBuilder
        lcCondicao = ""


        ' Maps each blocked unidade gestora to its last blocked month for exercise glbExercicio.
        ' Its keys form the IN list, so units 1 and 2 give (1,2).
        Dim mesBloqueadoPorUG As Dictionary(Of Short, Short) = New clsEncerramentoMensal().ObterMesFinalBloqueadoporUG(glbExercicio)
        Dim unidadeGestoraBloqueada = [String].Format("({0})", [String].Join(",", mesBloqueadoPorUG.Keys.ToList()))

        If mesBloqueadoPorUG.Count > 0 Then
            ' The month bound is the smallest blocked month across units: units blocked through
            ' months 3 and 5 give months 1 to 3 for both.
            Dim maiorMesBloqueado = mesBloqueadoPorUG.Values.ToList().Min(Function(m) m)

            lcCondicao &= " AND (SELECT TOP 1 1 "
            ' The movement table lives in the exercise database whose name is built from
            ' glbPrefixoSql, CPE and glbExercicio.
            lcCondicao &= String.Format("      FROM {0}CPE{1}.dbo.MOVIMENTOCC_TCE", glbPrefixoSql, glbExercicio)

            If glbidUtilizaAplicacao <> 0 Then
                lcCondicao &= String.Format(" INNER JOIN {0}CPE{1}.dbo.codigoAplicacao ON (codigoAplicacao.idCodigoAplicacao = movimentocc_tce.cdAplicacao)", glbPrefixoSql, glbExercicio)
            End If

            lcCondicao &= "      WHERE FONTEDESTINACAO_RELACIONAMENTO.cdFonteRecurso = movimentocc_tce.cdFonteRecurso "

            If glbidUtilizaAplicacao <> 0 Then
                lcCondicao &= "        And FONTEDESTINACAO_RELACIONAMENTO.cdAplicacao = codigoAplicacao.cdAplicacao"
            End If

            ' Movements on fonte de recurso 0 are excluded unless fugExisteFonteRecursoZero
            ' reports that such a code exists.
            If Not fugExisteFonteRecursoZero() Then
                lcCondicao &= " AND movimentocc_tce.cdFonteRecurso <> 0"
            End If

            lcCondicao &= " AND cdUnidadeGestora IN " & unidadeGestoraBloqueada
            lcCondicao &= String.Format("    AND MONTH(movimentocc_tce.dtMovimento) BETWEEN 1 AND {0}", maiorMesBloqueado)
            ' Comparing the TOP 1 subquery with NULL makes the condition hold exactly when no
            ' matching movement exists.
            lcCondicao &= ") Is NULL"
        End If

        Return lcCondicao
    End Function

    ''' <summary>
    ''' Base DELETE of links valid at glfDataVigencia within the current vigência structure and
    ''' origem. It ends inside the WHERE clause, so callers add the BASE_ORIGEM condition and any
    ''' extra filter.
    ''' </summary>
    Private Function funExcluirRelacionamentosBase() As String
        Dim lSQL As String
        lSQL = "                  DELETE FONTEDESTINACAO_RELACIONAMENTO " & _
"                    FROM FONTEDESTINACAO_RELACIONAMENTO " & _
"                    JOIN FONTEDESTINACAO " & _
"                      ON FONTEDESTINACAO_RELACIONAMENTO.ID_FONTEDESTINACAO = FONTEDESTINACAO.ID " & _
"                    JOIN FONTEDESTINACAO_NIVEL " & _
"                      ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID " & _
"                    JOIN FONTEDESTINACAO_VIGENCIA " & _
"                      ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID " & _
"                    JOIN FONTEDESTINACAO_ORIGEM " & _
"                      ON FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM = FONTEDESTINACAO_ORIGEM.ID " & _
"                   WHERE FONTEDESTINACAO_ORIGEM.ID = " & CInt(glfOrigemFonteDestinacao) & "                                               " & _
"                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN                                                          " & _
"                         FONTEDESTINACAO_RELACIONAMENTO.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_RELACIONAMENTO.DATA_FINAL_VIGENCIA " & _
"                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN                                                          " & _
"                         FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA "

        Return lSQL
    End Function

    ''' <summary>
    ''' Same scope as funExcluirRelacionamentosBase, but it deletes backup rows found by joining to
    ''' the links, so it must run while those links still exist.
    ''' </summary>
    Private Function funExcluirRelacionamentosBackupBase() As String
        Dim lSQL As String

        lSQL = "                  DELETE FONTEDESTINACAO_RELACIONAMENTO_BACKUP " & _
"                    FROM FONTEDESTINACAO_RELACIONAMENTO_BACKUP " & _
"                    JOIN FONTEDESTINACAO_RELACIONAMENTO " & _
"                      On FONTEDESTINACAO_RELACIONAMENTO_BACKUP.ID = FONTEDESTINACAO_RELACIONAMENTO.ID " & _
"                    JOIN FONTEDESTINACAO " & _
"                      On FONTEDESTINACAO_RELACIONAMENTO.ID_FONTEDESTINACAO = FONTEDESTINACAO.ID " & _
"                    JOIN FONTEDESTINACAO_NIVEL " & _
"                      On FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID " & _
"                    JOIN FONTEDESTINACAO_VIGENCIA " & _
"                      On FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID " & _
"                    JOIN FONTEDESTINACAO_ORIGEM " & _
"                      On FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM = FONTEDESTINACAO_ORIGEM.ID " & _
"                   WHERE FONTEDESTINACAO_ORIGEM.ID = " & CInt(glfOrigemFonteDestinacao) & "                                               " & _
"                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN                                                          " & _
"                         FONTEDESTINACAO_RELACIONAMENTO.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_RELACIONAMENTO.DATA_FINAL_VIGENCIA " & _
"                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN                                                          " & _
"                         FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA             "

        Return lSQL
    End Function

    ''' <summary>
    ''' Inserts a client-base ('N') link for the fonte, fonte de recurso and aplicação held in the
    ''' business object, with the validity range taken from the fonte's DataInicioVigencia and
    ''' DataFinalVigencia. No backup is written here and there is no error handler, so exceptions
    ''' reach the caller; a failed insert returns False.
    ''' </summary>
    Public Function funGravarRelacionamentoPadrao(ByVal parFonteDestinacaoPadrao As FonteDestinacaoNegocio) As Boolean
        Dim lcContainerDB As clsContainerDB

        lcContainerDB = New clsContainerDB
        lcContainerDB.Inicializar("FONTEDESTINACAO_RELACIONAMENTO", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        lcContainerDB.GeraId = True
        lcContainerDB.CamposChave = "ID"
        lcContainerDB.Servico = enumContainerDBServico.enuInsert
        lcContainerDB.Campo("ID_FONTEDESTINACAO").AsInteger = parFonteDestinacaoPadrao.FonteDestinacao.idFonte
        lcContainerDB.Campo("cdFonteRecurso").AsInteger = parFonteDestinacaoPadrao.FonteRecurso.cdFonte

        If Not glbidUtilizaAplicacao = 0 Then
            lcContainerDB.Campo("cdAplicacao").AsInteger = parFonteDestinacaoPadrao.DetalhamentoFonteRecurso.cdAplicacao
        Else
            lcContainerDB.Campo("cdAplicacao").AsInteger = -1
        End If
        lcContainerDB.Campo("DATA_INICIO_VIGENCIA").AsDate = parFonteDestinacaoPadrao.FonteDestinacao.DataInicioVigencia
        lcContainerDB.Campo("DATA_FINAL_VIGENCIA").AsDate = parFonteDestinacaoPadrao.FonteDestinacao.DataFinalVigencia
        lcContainerDB.Campo("BASE_ORIGEM").AsString = "N"
        lcContainerDB.Campo("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        lcContainerDB.Campo("DATA_ALTERACAO").AsDate = Now

        If lcContainerDB.Executar = False Then
            Return False
        End If

        funGravarRelacionamentoPadrao = True

    End Function


    ''' <summary>
    ''' True when any standard-base ('S') link is valid at glfDataVigencia for this origem.
    ''' </summary>
    Public Function funExisteRelacionamentoPadrao() As Boolean
        Dim lSQL As String
        Dim lRs As DAORecordset

        lSQL = ObterSQLExisteFonteDestinacaoBase("1") & "    and REL1.BASE_ORIGEM = 'S'"

        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lRs) = False Then
            funExisteRelacionamentoPadrao = False
            Exit Function
        End If

        funExisteRelacionamentoPadrao = Not lRs.EOF

    End Function

    ''' <summary>
    ''' Deletes every client-base link of the fonte de recurso, in any vigência or origem. Backup
    ''' rows go first because they are found through the link table.
    ''' </summary>
    Public Function funExcluirRelacionamentosFonteRecurso(ByVal parFonteRecursoDTO As FonteRecursoDTO) As Boolean
        Dim lSQL As String

        lSQL = "DELETE FONTEDESTINACAO_RELACIONAMENTO_BACKUP" & _
               " FROM FONTEDESTINACAO_RELACIONAMENTO_BACKUP" & _
                " INNER JOIN FONTEDESTINACAO_RELACIONAMENTO ON (FONTEDESTINACAO_RELACIONAMENTO.ID = FONTEDESTINACAO_RELACIONAMENTO_BACKUP.ID)" & _
               " WHERE FONTEDESTINACAO_RELACIONAMENTO.cdFonteRecurso = " & funSQLAjustaNumerico(parFonteRecursoDTO.cdFonte) & _
               "   AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'N'"
        If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then
            funExcluirRelacionamentosFonteRecurso = False
            Exit Function
        End If

        lSQL = "DELETE FROM FONTEDESTINACAO_RELACIONAMENTO" & _
                " WHERE FONTEDESTINACAO_RELACIONAMENTO.cdFonteRecurso = " & funSQLAjustaNumerico(parFonteRecursoDTO.cdFonte) & _
               "   AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'N'"
        If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then
            funExcluirRelacionamentosFonteRecurso = False
            Exit Function
        End If

        funExcluirRelacionamentosFonteRecurso = True

    End Function

    ''' <summary>
    ''' Same two-step delete, keyed by cdAplicacao, which is passed through funSQLAjustaString.
    ''' </summary>
    Public Function funExcluirRelacionamentoDetalhamentoCodigoAplicacao(ByVal parDetalhamentoFonteDTO As DetalhamentoFonteDTO) As Boolean
        Dim lSQL As String
        'Exclui relacionamento com detalhamento
        lSQL = "DELETE FONTEDESTINACAO_RELACIONAMENTO_BACKUP" & _
               " FROM FONTEDESTINACAO_RELACIONAMENTO_BACKUP" & _
               " INNER JOIN FONTEDESTINACAO_RELACIONAMENTO ON (FONTEDESTINACAO_RELACIONAMENTO.ID = FONTEDESTINACAO_RELACIONAMENTO_BACKUP.ID)" & _
               " WHERE FONTEDESTINACAO_RELACIONAMENTO.cdAplicacao = " & funSQLAjustaString(parDetalhamentoFonteDTO.cdAplicacao) & _
               "   AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'N'"
        If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then
            funExcluirRelacionamentoDetalhamentoCodigoAplicacao = False
            Exit Function
        End If

        lSQL = "DELETE FROM FONTEDESTINACAO_RELACIONAMENTO" & _
               " WHERE FONTEDESTINACAO_RELACIONAMENTO.cdAplicacao = " & funSQLAjustaString(parDetalhamentoFonteDTO.cdAplicacao) & _
               "   AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'N'"
        If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then
            funExcluirRelacionamentoDetalhamentoCodigoAplicacao = False
            Exit Function
        End If

        funExcluirRelacionamentoDetalhamentoCodigoAplicacao = True

    End Function
    ''' <summary>
    ''' Returns each client-base link valid at glfDataVigencia for the MovimentoCC origem, whatever
    ''' the instance origem, with its fonte ID, fonte de recurso and the idCodigoAplicacao of the
    ''' same year. Links whose aplicação has no PPACodigoAplicacao row for that year, such as -1,
    ''' get idCodigoAplicacao 0 and pass the situation test through its IS NULL branch.
    ''' </summary>
    Public Function ObterSQLMovimentoCC_MSC() As String
        ObterSQLMovimentoCC_MSC = " SELECT ID_FONTEDESTINACAO, Rel.cdFonteRecurso, COALESCE(PPACA.idCodigoAplicacao,0) AS idCodigoAplicacao " & _
"  FROM " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_RELACIONAMENTO Rel" & _
"  JOIN " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO Des" & _
"    ON Rel.ID_FONTEDESTINACAO = Des.ID" & _
"  JOIN " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_NIVEL Niv" & _
"    ON Des.ID_FONTEDESTINACAO_NIVEL = Niv.ID" & _
"  JOIN " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_VIGENCIA Vig" & _
"    ON Niv.ID_FONTEDESTINACAO_VIGENCIA = Vig.ID" & _
"  JOIN " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO_ORIGEM Origem" & _
"    ON Vig.ID_FONTEDESTINACAO_ORIGEM = Origem.ID" & _
"  LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao PPACA" & _
"    ON rel.cdAplicacao = PPACA.cdAplicacao" & _
"   AND PPACA.dtAnoExercicio = year(" & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & ")" & _
" WHERE Origem.ID = " & CInt(enuOrigemFonteDestinacao.MovimentoCC) & _
"   AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND rel.DATA_FINAL_VIGENCIA" & _
"   AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA" & _
"   AND Rel.BASE_ORIGEM = 'N'" & _
"   AND (PPACA.idSituacao = 0 OR PPACA.idSituacao IS NULL)"
    End Function

    ''' <summary>
    ''' Removes the standard-base ('S') links valid at glfDataVigencia, backup rows before links so
    ''' that the backup DELETE can still join to them.
    ''' </summary>
    Public Function excluirRelacionamentosBaseOrigem() As Boolean
        'exclui backup
        If supExecutaSQL(funExcluirRelacionamentosBackupBase() &
                         " AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'S' ",
                         , glbDataBasePAODBC) = False Then
            Return False
        End If

        'exclui relaciomanento
        If supExecutaSQL(funExcluirRelacionamentosBase() &
                         " AND FONTEDESTINACAO_RELACIONAMENTO.BASE_ORIGEM = 'S' ",
                         , glbDataBasePAODBC) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the query that carries the previous year's links into the current vigência. A second
    ''' DAO, set one year earlier for MovimentoCC, produces FDRAnt: the user-changed client links
    ''' under a client license, otherwise the standard links, in both cases without the used-fontes
    ''' join. FDRAnt is matched by CODIGO to the current fontes (FDR) and to the fontes de recurso
    ''' and aplicações of the year. parCampos replaces SELECT * when given.
    ''' </summary>
    Public Function SQLObterRelacionamentosParaCopia(ByVal parCampos As String, ByVal parUsaIdSemDetalhamento As Boolean, ByVal parDuplicarRelacionamentoVigenciaAnterior As Boolean) As String
        Dim lAnoAnterior As Integer

        ' This year value is taken from glfDataVigencia as is and selects the FC_PPAFonteRecurso
        ' and PPACodigoAplicacao rows; only the inner DAO is shifted one year back.
        lAnoAnterior = glfDataVigencia.Year()

        Dim lDAOCopiaRelAnterior As New FonteDestinacaoDAO
        lDAOCopiaRelAnterior.Inicializar(glfDataVigencia.AddYears(-1),
                                         GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao.MovimentoCC,
                                         parUsaIdSemDetalhamento)


        If parCampos <> "" Then
            SQLObterRelacionamentosParaCopia = parCampos
        Else
            SQLObterRelacionamentosParaCopia = "  SELECT * "
        End If

        SQLObterRelacionamentosParaCopia &= "  FROM "

        If fugLicencaUsoCliente() Then
            SQLObterRelacionamentosParaCopia &=
            $"  ({lDAOCopiaRelAnterior.SQLObterFontesDestinacao(enuTipoBusca.AlteradoPeloUsuario, enuNivelNatureza.Ambas, "'N'", True, False)}) FDRAnt "
        Else
            SQLObterRelacionamentosParaCopia &=
            $"  ({lDAOCopiaRelAnterior.SQLObterFontesDestinacao(enuTipoBusca.Relacionadas, enuNivelNatureza.Ambas, "'S'", True, False)}) FDRAnt "
        End If

        ' With duplication on, FDR is left-joined, so previous links whose code no longer exists
        ' still come back with null FDR columns; otherwise they are dropped.
        If parDuplicarRelacionamentoVigenciaAnterior = True Then
            SQLObterRelacionamentosParaCopia &= $" LEFT JOIN ({Me.SQLObterTodasFontes}) FDR ON FDR.CODIGO = FDRAnt.CODIGO "
        Else
            SQLObterRelacionamentosParaCopia &= $"      JOIN ({Me.SQLObterTodasFontes}) FDR ON FDR.CODIGO = FDRAnt.CODIGO "
        End If

        SQLObterRelacionamentosParaCopia &=
        " JOIN (SELECT FR.cdFonteRecurso, FR.dsFonteRecurso, FR.dtVigencia, CA.cdAplicacao, CA.nmAplicacao "
        SQLObterRelacionamentosParaCopia &=
        $"         FROM FC_PPAFonteRecurso({lAnoAnterior}) FR "

        ' Without aplicação codes, a one-row table with cdAplicacao -1 is attached to every fonte
        ' de recurso, matching the -1 the insert methods store.
        If glbidUtilizaAplicacao <> 0 Then
            SQLObterRelacionamentosParaCopia &=
            $" LEFT JOIN PPACodigoAplicacao CA ON CA.dtAnoExercicio = {lAnoAnterior} AND CA.idSituacao = 0  ) "
        Else
            SQLObterRelacionamentosParaCopia &=
            " LEFT JOIN (SELECT -1 AS cdAplicacao, NULL AS nmAplicacao ) CA ON 1 = 1 ) "
        End If

        SQLObterRelacionamentosParaCopia &=
        "    FR ON FR.cdFonteRecurso = FDRAnt.FONTERECURSO_RELACIONADA "

        ' When detalhamento is ignored the aplicação is not matched, so a link pairs with every
        ' aplicação row of its fonte de recurso.
        If parUsaIdSemDetalhamento = False Then
            SQLObterRelacionamentosParaCopia &=
            "      AND FR.cdAplicacao = FDRAnt.cdAplicacao_RELACIONADA "
        End If
    End Function

    ''' <summary>
    ''' Selects the previous fonte de recurso and aplicação, the old code and the current fonte ID
    ''' into the ByRef recordset. With duplication on, the ID is null for codes absent from the
    ''' current structure. Returns the result of supConsultaSQL unchanged.
    ''' </summary>
    Public Function ObterRelacionamentosParaCopia(ByRef parListaRelacionamento As DAORecordset, ByVal parUsaIdSemDetalhamento As Boolean, ByVal parDuplicarRelacionamentoVigenciaAnterior As Boolean) As Boolean
        Dim lSQL As String

        lSQL = "SELECT FR.cdFonteRecurso AS ID_FONTE_RECURSO, FR.cdAplicacao AS ID_CODIGO_APLICACAO, FDRAnt.CODIGO, FDR.FONTEDESTINACAOID AS ID_FONTEDESTINACAO "

        Return SULibrary.modSUSQL.supConsultaSQL(SQLObterRelacionamentosParaCopia(lSQL, parUsaIdSemDetalhamento, parDuplicarRelacionamentoVigenciaAnterior), , glbDataBasePAODBC, parListaRelacionamento)

    End Function

    ''' <summary>
    ''' Inserts a vigência for the instance origem, starting at glfDataVigencia and ending on the
    ''' last day of that year, then writes the generated ID back to the object. A failed Executar or
    ''' any trapped error reaches L0, which raises the current Err values.
    ''' </summary>
    Public Function GravarVigencia(ByVal parFontedDestinacaoVigencia As FonteDestinacaoVigencia) As Boolean
        On Error GoTo L0
        Dim containerDB As clsContainerDB
        containerDB = New clsContainerDB
        containerDB.Inicializar("FONTEDESTINACAO_VIGENCIA", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        containerDB.CampoID = "ID"
        containerDB.CamposChave = "ID_FONTEDESTINACAO_ORIGEM,DATA_INICIO_VIGENCIA"
        containerDB.GeraId = True
        containerDB.Servico = enumContainerDBServico.enuInsert
        containerDB.Campo("DESCRICAO").AsString = parFontedDestinacaoVigencia.Descricao
        containerDB.Campo("ID_FONTEDESTINACAO_ORIGEM").AsInteger = CInt(glfOrigemFonteDestinacao)
        containerDB.Campo("DATA_INICIO_VIGENCIA").AsDate = glfDataVigencia
        containerDB.Campo("DATA_FINAL_VIGENCIA").AsDate = New Date(Year(glfDataVigencia), 12, 31)

        If containerDB.Executar() = True Then
            parFontedDestinacaoVigencia.Id = containerDB.Campo("ID").AsInteger
            Return True
        End If

L0:
        containerDB = Nothing
        Err.Raise(Err.Number, Err.Source, Err.Description)

        Return False

    End Function

    ''' <summary>
    ''' Inserts a level for the vigência in Id_Vigencia. TAMANHO_MASCARA is the length of
    ''' MascaraNivel in text form, so a MascaraNivel of 999 gives 3.
    ''' ObterTodasFontesDestinacaoPorOrigemEVigenciaCamposNiveis uses that length to cut codes into
    ''' level columns.
    ''' </summary>
    Public Function GravarNivel(ByVal parFonteDestinacaoNivel As FonteDestinacaoNivel) As Boolean
        On Error GoTo L0
        Dim containerDB As clsContainerDB
        containerDB = New clsContainerDB
        containerDB.Inicializar("FONTEDESTINACAO_NIVEL", enuBancoFinanceira.Dominio, enuTipoParametro.TipoParametro_CFGModulos)
        containerDB.CampoID = "ID"
        containerDB.CamposChave = "ID_FONTEDESTINACAO_VIGENCIA"
        containerDB.GeraId = True
        containerDB.Servico = enumContainerDBServico.enuInsert
        containerDB.Campo("DESCRICAO").AsString = parFonteDestinacaoNivel.Descricao
        containerDB.Campo("ID_FONTEDESTINACAO_VIGENCIA").AsInteger = parFonteDestinacaoNivel.Id_Vigencia
        containerDB.Campo("NUMERO_NIVEL").AsInteger = parFonteDestinacaoNivel.NumeroNivel
        containerDB.Campo("TAMANHO_MASCARA").AsInteger = parFonteDestinacaoNivel.MascaraNivel.ToString.Length
        containerDB.Campo("MASCARA_NIVEL").AsInteger = parFonteDestinacaoNivel.MascaraNivel
        containerDB.Campo("MASCARA_ATE_NIVEL").AsString = parFonteDestinacaoNivel.Mascara

        If containerDB.Executar = True Then


            Return True
        End If

' Reached on a trapped error or when Executar returns False; the current Err values are raised
' again.
L0:
        Err.Raise(Err.Number, Err.Source, Err.Description)

        Return False

    End Function

    ''' <summary>
    ''' Checks the movement database for a QueryFonteRecurso row whose cdFonteRecursoTC equals the
    ''' ID of a fonte with this code. A failed query counts as existing and returns True.
    ''' </summary>
    Public Function ExisteRelacionamentoQueryFonteRecurso(ByVal parFonteDestinacao As FonteDestinacao)
        Dim lSQL As String
        Dim lrs As DAORecordset

        lSQL = "SELECT TOP 1 1 FROM QueryFonteRecurso " & _
               "INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FONTEDESTINACAO " & _
               " ON QueryFonteRecurso.cdFonteRecursoTC = FONTEDESTINACAO.ID " & _
               " where CODIGO = " & funSQLAjustaString(parFonteDestinacao.CodigoFonte)

        If supConsultaSQL(lSQL, , glbDatabaseMvtoODBC, lrs) = False Then
            ExisteRelacionamentoQueryFonteRecurso = True
        Else
            ExisteRelacionamentoQueryFonteRecurso = Not lrs.EOF
        End If

    End Function

    ''' <summary>
    ''' Checks for a link valid at glfDataVigencia to a fonte with this code, in either base; here
    ''' too a failed query returns True.
    ''' </summary>
    Public Function ExisteFonteDestinacaoRelacionada(ByVal parFonteDestinacao As FonteDestinacao) As Boolean
        Dim lSQL As String
        Dim lrs As DAORecordset

        lSQL = ObterSQLExisteFonteDestinacaoBase("1") & "    and Nat1.CODIGO = " & funSQLAjustaString(parFonteDestinacao.CodigoFonte)


        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) = False Then
            ExisteFonteDestinacaoRelacionada = True
        Else
            ExisteFonteDestinacaoRelacionada = Not lrs.EOF
        End If
    End Function

    ''' <summary>
    ''' Deletes a fonte by code within the current vigência and origem, in one batch of four
    ''' statements run by a single supExecutaSQL call. The order is occurrence backups, occurrences,
    ''' fonte backup and then the fonte itself, so each row is removed before the row it is found
    ''' through.
    ''' </summary>
    Public Function Excluir(ByVal parFonteDestinacao As FonteDestinacao) As Boolean
        Dim lSQL As String

        lSQL = " DELETE FONTEDESTINACAO_OCORRENCIA_BACKUP FROM FONTEDESTINACAO_OCORRENCIA_BACKUP FOB INNER JOIN FONTEDESTINACAO_OCORRENCIA FO ON FOB.ID = FO.ID " &
               " INNER JOIN FONTEDESTINACAO F ON F.ID = FO.ID_FONTEDESTINACAO" &
               " INNER JOIN FONTEDESTINACAO_NIVEL NN " & _
               "         ON NN.ID = F.ID_FONTEDESTINACAO_NIVEL " & _
               " INNER JOIN FONTEDESTINACAO_VIGENCIA NV " & _
               "         ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA " & _
               "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " & _
               "  INNER JOIN FONTEDESTINACAO_ORIGEM Origem               " & _
               "         ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM AND Origem.ID = " & CInt(glfOrigemFonteDestinacao) & _
               " WHERE CODIGO = " & funSQLAjustaString(parFonteDestinacao.CodigoFonte)

        lSQL = lSQL & _
               " DELETE FONTEDESTINACAO_OCORRENCIA FROM FONTEDESTINACAO_OCORRENCIA FO " & _
               " INNER JOIN FONTEDESTINACAO F ON F.ID = FO.ID_FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_NIVEL NN " & _
               "         ON NN.ID = F.ID_FONTEDESTINACAO_NIVEL " & _
               " INNER JOIN FONTEDESTINACAO_VIGENCIA NV " & _
               "         ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA " & _
               "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " & _
               "  INNER JOIN FONTEDESTINACAO_ORIGEM Origem               " & _
               "         ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM AND Origem.ID = " & CInt(glfOrigemFonteDestinacao) & _
               " WHERE CODIGO = " & funSQLAjustaString(parFonteDestinacao.CodigoFonte)

        lSQL = lSQL & _
               " DELETE FONTEDESTINACAO_BACKUP FROM FONTEDESTINACAO_BACKUP FB INNER JOIN FONTEDESTINACAO F ON FB.ID = F.ID " & _
               " INNER JOIN FONTEDESTINACAO_NIVEL NN " & _
               "         ON NN.ID = F.ID_FONTEDESTINACAO_NIVEL " & _
               " INNER JOIN FONTEDESTINACAO_VIGENCIA NV " & _
               "         ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA " & _
               "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " & _
               "  INNER JOIN FONTEDESTINACAO_ORIGEM Origem               " & _
               "         ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM AND Origem.ID = " & CInt(glfOrigemFonteDestinacao) & _
               " WHERE CODIGO = " & funSQLAjustaString(parFonteDestinacao.CodigoFonte)

        lSQL = lSQL & _
               " DELETE FONTEDESTINACAO FROM FONTEDESTINACAO F " & _
               " INNER JOIN FONTEDESTINACAO_NIVEL NN " & _
               "         ON NN.ID = F.ID_FONTEDESTINACAO_NIVEL " & _
               " INNER JOIN FONTEDESTINACAO_VIGENCIA NV " & _
               "         ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA " & _
               "        AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " & _
               "  INNER JOIN FONTEDESTINACAO_ORIGEM Origem               " & _
               "         ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM AND Origem.ID = " & CInt(glfOrigemFonteDestinacao) & _
               " WHERE CODIGO = " & funSQLAjustaString(parFonteDestinacao.CodigoFonte)

        If supExecutaSQL(lSQL, , glbDataBasePAODBC) = False Then
            Return False
        End If


        Return True

    End Function

    ''' <summary>
    ''' Returns, without running it, SQL listing code and description for the origem and vigência
    ''' given as arguments. There is no latest-occurrence filter, so a fonte appears once per
    ''' occurrence; ApartirNivel2 drops first-level fontes.
    ''' </summary>
    Public Function ObterTodasFontesDestinacaoPorOrigemEVigencia(ByVal parOrigem As Integer, ByVal parVigencia As Date, ByVal parNivelFonte As enuNivelFonte) As String
        Dim lSQL As String
        lSQL = "SELECT FONTEDESTINACAO.CODIGO AS CODIGOFONTE, FONTEDESTINACAO_OCORRENCIA.DESCRICAO "
        lSQL = lSQL & " FROM FONTEDESTINACAO "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_OCORRENCIA "
        lSQL = lSQL & "     ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_NIVEL "
        lSQL = lSQL & "    ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_VIGENCIA "
        lSQL = lSQL & "    ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID "
        lSQL = lSQL & "    AND " & funSQLAjustaData_SQLSemConversao(parVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_ORIGEM "
        lSQL = lSQL & "    ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM "
        lSQL = lSQL & " WHERE FONTEDESTINACAO_ORIGEM.ID = " & parOrigem


        If parNivelFonte = enuNivelFonte.enuNivelnatureza_ApartirNivel2 Then
            lSQL = lSQL & "AND NUMERO_NIVEL > 1"
        End If

        lSQL = lSQL & " ORDER BY FONTEDESTINACAO.CODIGO "


        ObterTodasFontesDestinacaoPorOrigemEVigencia = lSQL

    End Function

    ''' <summary>
    ''' Builds SQL that splits each code into one column per level. It reads the levels of the
    ''' vigência that starts exactly on parVigencia, in level order, and advances a 1-based position
    ''' by each TAMANHO_MASCARA plus one separator. Lengths 1, 2 and 3 give substring(CODIGO,1,1),
    ''' substring(CODIGO,3,2) and substring(CODIGO,6,3). Each column is named after its level
    ''' description with accents removed, and a failed level query returns an empty result.
    ''' </summary>
    Public Function ObterTodasFontesDestinacaoPorOrigemEVigenciaCamposNiveis(ByVal parOrigem As Integer, ByVal parVigencia As Date) As String
        Dim lSQL As String
        Dim lCampos As String
        Dim lRs As DAORecordset
        Dim lPointer As Integer

        lSQL = vbCrLf & "            SELECT N.* " & vbCrLf & _
               "            FROM FONTEDESTINACAO_NIVEL N" & vbCrLf & _
               "            INNER JOIN FONTEDESTINACAO_VIGENCIA V ON V.ID = N.ID_FONTEDESTINACAO_VIGENCIA" & vbCrLf & _
               "            INNER JOIN FONTEDESTINACAO_ORIGEM O ON O.ID = V.ID_FONTEDESTINACAO_ORIGEM" & vbCrLf & _
               "            WHERE V.DATA_INICIO_VIGENCIA = " & funSQLAjustaData_SQLSemConversao(parVigencia) & vbCrLf & _
               "              AND O.ID = " & parOrigem & vbCrLf & _
               "            ORDER BY N.NUMERO_NIVEL"

        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lRs) = False Then
            Return ""
        End If

        lCampos = ""
        lPointer = 1

        Do While Not lRs.EOF
            lCampos = lCampos & "substring(CODIGO, " & lPointer & "," & lRs("TAMANHO_MASCARA").Value & ") as " & fugTiraAcentoLinha(lRs("DESCRICAO").Value) & ", "
            lPointer = lPointer + lRs("TAMANHO_MASCARA").Value + 1

            lRs.MoveNext()
        Loop

        lSQL = " SELECT " & lCampos & " FONTEDESTINACAO.CODIGO, FONTEDESTINACAO_OCORRENCIA.DESCRICAO "
        lSQL = lSQL & " FROM FONTEDESTINACAO "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_OCORRENCIA "
        lSQL = lSQL & "     ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_NIVEL "
        lSQL = lSQL & "    ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_VIGENCIA "
        lSQL = lSQL & "    ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID "
        lSQL = lSQL & "    AND " & funSQLAjustaData_SQLSemConversao(parVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA "
        lSQL = lSQL & " INNER JOIN FONTEDESTINACAO_ORIGEM "
        lSQL = lSQL & "    ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM "
        lSQL = lSQL & " WHERE FONTEDESTINACAO_ORIGEM.ID = " & parOrigem
        lSQL = lSQL & " ORDER BY FONTEDESTINACAO.CODIGO"

        ObterTodasFontesDestinacaoPorOrigemEVigenciaCamposNiveis = lSQL

    End Function

    ''' <summary>
    ''' Looks up the description of the fonte with this code for the given origem and vigência,
    ''' taking the first occurrence row returned. When no row matches, the result keeps its default.
    ''' </summary>
    Public Function ObterDescricaoFonteDestinacaoPorOrigemVigenciaCodigo(ByVal parOrigem As Integer, ByVal parVigencia As Date, ByVal parCodigo As String) As String
        Dim lSQL As String
        Dim lrs As DAORecordset

        lSQL = "SELECT FONTEDESTINACAO.CODIGO, FONTEDESTINACAO_OCORRENCIA.DESCRICAO " & _
               " FROM FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_OCORRENCIA " & _
               "     ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_NIVEL " & _
               "    ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID " & _
               " INNER JOIN FONTEDESTINACAO_VIGENCIA " & _
               "    ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID " & _
               "    AND " & funSQLAjustaData_SQLSemConversao(parVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA " & _
               " INNER JOIN FONTEDESTINACAO_ORIGEM " & _
               "    ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM " & _
               " WHERE FONTEDESTINACAO_ORIGEM.ID = " & parOrigem & _
               " AND FONTEDESTINACAO.CODIGO = " & funSQLAjustaString(parCodigo)


        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) = False Then
            ObterDescricaoFonteDestinacaoPorOrigemVigenciaCodigo = False
        Else
            If Not lrs.EOF Then
                ObterDescricaoFonteDestinacaoPorOrigemVigenciaCodigo = lrs("DESCRICAO").Value
            End If

        End If


    End Function

    ''' <summary>
    ''' Reads code and description into the ByRef arguments for a fonte ID, without vigência or
    ''' origem filters, from the first occurrence row returned. Returns True only when a row is
    ''' found.
    ''' </summary>
    Public Function ObterFonteDestinacaoPorOrigemVigenciaID(ByVal parID As Integer, ByRef parCodigoFonteRecursoTC As String, ByRef parDescricaoFonteRecursoTC As String) As Boolean
        Dim lSQL As String
        Dim lrs As DAORecordset

        lSQL = "SELECT FONTEDESTINACAO.CODIGO, FONTEDESTINACAO_OCORRENCIA.DESCRICAO " & _
               " FROM FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_OCORRENCIA " & _
               "     ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO " & _
               " WHERE FONTEDESTINACAO.ID = " & parID

        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) = False Then
            ObterFonteDestinacaoPorOrigemVigenciaID = False
            Exit Function
        End If

        If Not lrs.EOF Then
            parCodigoFonteRecursoTC = lrs("CODIGO").Value
            parDescricaoFonteRecursoTC = lrs("DESCRICAO").Value
            ObterFonteDestinacaoPorOrigemVigenciaID = True
            Exit Function
        End If

        ObterFonteDestinacaoPorOrigemVigenciaID = False

    End Function

    ''' <summary>
    ''' Returns the fonte ID for a code in the given origem and vigência, or 0 when the query fails
    ''' or no row matches, so callers can test for 0.
    ''' </summary>
    Public Function ObterIDFonteDestinacaoPorOrigemVigenciaCodigo(ByVal parOrigem As Integer, ByVal parVigencia As Date, ByVal parCodigo As String) As Integer
        Dim lSQL As String
        Dim lrs As DAORecordset

        lSQL = "SELECT FONTEDESTINACAO.ID " & _
               " FROM FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_OCORRENCIA " & _
               "     ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_NIVEL " & _
               "    ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID " & _
               " INNER JOIN FONTEDESTINACAO_VIGENCIA " & _
               "    ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID " & _
               "    AND " & funSQLAjustaData_SQLSemConversao(parVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA " & _
               " INNER JOIN FONTEDESTINACAO_ORIGEM " & _
               "    ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM " & _
               " WHERE FONTEDESTINACAO_ORIGEM.ID = " & parOrigem & _
               " AND FONTEDESTINACAO.CODIGO = " & funSQLAjustaString(parCodigo)


        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) = False Then
            ObterIDFonteDestinacaoPorOrigemVigenciaCodigo = 0
        Else
            If Not lrs.EOF Then
                ObterIDFonteDestinacaoPorOrigemVigenciaCodigo = CInt(lrs("ID").Value)
            End If

        End If

    End Function

    ''' <summary>
    ''' Same lookup as by code, except that parCodigo passes through funSQLAjustaString and is
    ''' compared with FONTEDESTINACAO.ID.
    ''' </summary>
    Public Function ObterDescricaoFonteDestinacaoPorOrigemVigenciaID(ByVal parOrigem As Integer, ByVal parVigencia As Date, ByVal parCodigo As String) As String
        Dim lSQL As String
        Dim lrs As DAORecordset

        lSQL = "SELECT FONTEDESTINACAO.CODIGO, FONTEDESTINACAO_OCORRENCIA.DESCRICAO " & _
               " FROM FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_OCORRENCIA " & _
               "     ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO " & _
               " INNER JOIN FONTEDESTINACAO_NIVEL " & _
               "    ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID " & _
               " INNER JOIN FONTEDESTINACAO_VIGENCIA " & _
               "    ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID " & _
               "    AND " & funSQLAjustaData_SQLSemConversao(parVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA " & _
               " INNER JOIN FONTEDESTINACAO_ORIGEM " & _
               "    ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM " & _
               " WHERE FONTEDESTINACAO_ORIGEM.ID = " & parOrigem & _
               " AND FONTEDESTINACAO.ID = " & funSQLAjustaString(parCodigo)

        If supConsultaSQL(lSQL, , glbDataBasePAODBC, lrs) = False Then
            ObterDescricaoFonteDestinacaoPorOrigemVigenciaID = False
            Exit Function
        Else
            If Not lrs.EOF Then
                ObterDescricaoFonteDestinacaoPorOrigemVigenciaID = lrs("DESCRICAO").Value
            End If
        End If

    End Function

    ''' <summary>
    ''' Adds one FonteDestinacao per occurrence row of the fontes in the given origem and vigência,
    ''' with Origem taken from the argument; no latest-occurrence or active filter is applied.
    ''' Returns False only when the container cannot load the SQL.
    ''' </summary>
    Public Function ObterListaFontesDestinacao(ByVal parOrigem As Integer, ByVal parDtVigencia As Date, ByVal parListaFontes As Collection) As Boolean

        Dim lSql As New AutoStringBuilder
        Dim lcontainer As New SULibrary.clsContainer
        Dim lPrimeiraVez As Boolean = True


        lSql = ""

        lSql = " SELECT FONTEDESTINACAO.CODIGO, FONTEDESTINACAO_OCORRENCIA.*, FONTEDESTINACAO_NIVEL.NUMERO_NIVEL "
        lSql = lSql & " FROM FONTEDESTINACAO "
        lSql = lSql & " INNER JOIN FONTEDESTINACAO_OCORRENCIA "
        lSql = lSql & "     On FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO "
        lSql = lSql & " INNER JOIN FONTEDESTINACAO_NIVEL "
        lSql = lSql & "    On FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID "
        lSql = lSql & " INNER JOIN FONTEDESTINACAO_VIGENCIA "
        lSql = lSql & "    On FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID "
        lSql = lSql & "    And " & funSQLAjustaData_SQLSemConversao(parDtVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA And FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA "
        lSql = lSql & " INNER JOIN FONTEDESTINACAO_ORIGEM "
        lSql = lSql & "    On FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM "
        lSql = lSql & " WHERE FONTEDESTINACAO_ORIGEM.ID = " & parOrigem

        If Not lcontainer.LoadFromSQL(lSql, glbDataBasePAODBC, 512, False) Then
            Return False
        End If

        Do While Not lcontainer.EOF

            parListaFontes.Add(New FonteDestinacao() With {.idFonte = lcontainer.FieldByName("ID").AsInteger,
                               .CodigoFonte = lcontainer.FieldByName("CODIGO").AsString,
                               .Descricao = lcontainer.FieldByName("DESCRICAO").AsString,
                               .Ativada = lcontainer.FieldByName("ATIVADA").AsString,
                               .NumeroNivel = lcontainer.FieldByName("NUMERO_NIVEL").AsInteger,
                               .Tipo = lcontainer.FieldByName("TIPO").AsString,
                               .DataAlteracao = lcontainer.FieldByName("DATA_ALTERACAO").AsDate,
                               .Origem = parOrigem})

            lcontainer.MoveNext()
        Loop

        Return True

    End Function

    ''' <summary>
    ''' Export query for the fonte rows of the instance origem whose vigência holds the given date.
    ''' The date arrives as text and goes through funSQLAjustaString, and the origem number is
    ''' written through GetHashCode rather than CInt. A fonte with several occurrences appears once
    ''' per occurrence.
    ''' </summary>
    Public Function SQLObterFontesDestinacao_ImportarBaseZerada(ByVal parDataVigencia As String) As String
        Dim lSQL As String
        lSQL = " SELECT FONTEDESTINACAO.*" &
               "  FROM FONTEDESTINACAO" &
               "    INNER JOIN FONTEDESTINACAO_OCORRENCIA" &
               "       ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO" &
               "    INNER JOIN FONTEDESTINACAO_NIVEL" &
               "       ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID" &
               "    INNER JOIN FONTEDESTINACAO_VIGENCIA" &
               "       ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID" &
               "     AND " & funSQLAjustaString(parDataVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA" &
               "      AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA" &
               "    INNER JOIN FONTEDESTINACAO_ORIGEM" &
               "       ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM" &
              $" WHERE FONTEDESTINACAO_ORIGEM.ID = {glfOrigemFonteDestinacao.GetHashCode}"

        Return lSQL
    End Function

    ''' <summary>
    ''' Companion export of the occurrence rows, with the same filters.
    ''' </summary>
    Public Function SQLObterFontesDestinacaoOcorrencia_ImportarBaseZerada(ByVal parDataVigencia As String) As String
        Dim lSQL As String = ""
        lSQL = "SELECT FONTEDESTINACAO_OCORRENCIA.*" &
               " FROM FONTEDESTINACAO" &
               "    INNER JOIN FONTEDESTINACAO_OCORRENCIA" &
               "       ON FONTEDESTINACAO.ID = FONTEDESTINACAO_OCORRENCIA.ID_FONTEDESTINACAO" &
               "    INNER JOIN FONTEDESTINACAO_NIVEL" &
               "       ON FONTEDESTINACAO.ID_FONTEDESTINACAO_NIVEL = FONTEDESTINACAO_NIVEL.ID" &
               "    INNER JOIN FONTEDESTINACAO_VIGENCIA" &
               "       ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID" &
               "     AND " & funSQLAjustaString(parDataVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA" &
               "      AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA" &
               "    INNER JOIN FONTEDESTINACAO_ORIGEM" &
               "       ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM" &
              $" WHERE FONTEDESTINACAO_ORIGEM.ID = {glfOrigemFonteDestinacao.GetHashCode}"

        Return lSQL
    End Function

    ''' <summary>
    ''' Export of the single origem row of the instance.
    ''' </summary>
    Public Function SQLObterFontesDestinacaoOrigem_ImportarBaseZerada() As String
        Return $"SELECT * FROM FONTEDESTINACAO_ORIGEM WHERE ID = {glfOrigemFonteDestinacao.GetHashCode}"
    End Function

    ''' <summary>
    ''' Export of the vigência rows of the instance origem that hold the given date.
    ''' </summary>
    Public Function SQLObterFontesDestinacaoVigencia_ImportarBaseZerada(ByVal parDataVigencia As String) As String
        Dim lSQL As String = ""
        lSQL = "SELECT FONTEDESTINACAO_VIGENCIA.*" &
               " FROM FONTEDESTINACAO_VIGENCIA" &
               " INNER JOIN FONTEDESTINACAO_ORIGEM" &
               "   ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM" &
              $" WHERE FONTEDESTINACAO_ORIGEM.ID = {glfOrigemFonteDestinacao.GetHashCode}" &
               "   AND " & funSQLAjustaString(parDataVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA" &
               "    AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA"

        Return lSQL
    End Function

    ''' <summary>
    ''' Export of the level rows belonging to those vigências.
    ''' </summary>
    Public Function SQLObterFontesDestinacaoNivel_ImportarBaseZerada(ByVal parDataVigencia As String) As String
        Dim lSQL As String = ""
        lSQL = "SELECT FONTEDESTINACAO_NIVEL.*" &
               " FROM FONTEDESTINACAO_NIVEL" &
               " INNER JOIN FONTEDESTINACAO_VIGENCIA" &
               "   ON FONTEDESTINACAO_NIVEL.ID_FONTEDESTINACAO_VIGENCIA = FONTEDESTINACAO_VIGENCIA.ID" &
               "   AND " & funSQLAjustaString(parDataVigencia) & " BETWEEN FONTEDESTINACAO_VIGENCIA.DATA_INICIO_VIGENCIA" &
               "    AND FONTEDESTINACAO_VIGENCIA.DATA_FINAL_VIGENCIA" &
               " INNER JOIN FONTEDESTINACAO_ORIGEM" &
               "   ON FONTEDESTINACAO_ORIGEM.ID = FONTEDESTINACAO_VIGENCIA.ID_FONTEDESTINACAO_ORIGEM" &
              $" WHERE FONTEDESTINACAO_ORIGEM.ID = {glfOrigemFonteDestinacao.GetHashCode}"

        Return lSQL
    End Function

End Class

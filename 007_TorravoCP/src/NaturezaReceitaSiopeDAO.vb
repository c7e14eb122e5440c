Option Strict Off
Option Explicit On


Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SULibrary.UtilsEmpresa
Imports VBLibrary

Partial Public Class NaturezaReceitaSiopeDAO
    Implements INaturezaReceitaDAO

    ''' <summary>
    ''' The reference date that every query uses to choose the structure period. It is also the
    ''' start of new links, and the day after the end set on closed ones.
    ''' </summary>
    Private glfDataVigencia As Date
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Usuario selects BASE_ORIGEM 'N'; any other value selects 'S'.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento

    ''' <summary>
    ''' Retorna a data de vigência utilizada na pesquisa.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DataVigencia() As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' Inicializa a classe com os parâmetros necessários para execução dos métodos da classe.
    ''' </summary>
    ''' <param name="parDataVigencia">Data da vigência utilizada para recuperação das informações de naturezas.</param>
    ''' <param name="parTipoRelacionamento">Tipo de relacionamento para as naturezas retornadas. Pode ser N = Relacionamento de usuário; S = Relacionamento compartilhado entre órgãos.</param>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parTipoRelacionamento As enuTipoRelacionamento) As Boolean Implements INaturezaReceitaDAO.Inicializar
        ' The origin is fixed here rather than passed in, so every query that uses this field
        ' filters on Siope.
        glfOrigemNatureza = enuOrigemNatureza.Siope
        glfTipoRelacionamento = parTipoRelacionamento
        glfDataVigencia = parDataVigencia
        ' Always returns True; the date is not checked.
        Inicializar = True
    End Function

    ''' <summary>
    ''' Obtém uma natureza de receita SIOPE por seu código e, opcionalmente, retorna as naturezas de receita do sistema 
    ''' </summary>
    ''' <param name="parCodigoNatureza">Código da natureza da receita SIOPE que será retornada.</param>
    ''' <param name="parTipoBusca">Define o tipo da busca (Todas, Analíticas, Não relacionadas).</param>
    ''' <param name="parNatureza">Parâmetro de saída. Retorna a natureza de receita SIOPE obtida. Pode ser passada em seu estado atual caso contenha informações para filtro de vigência.</param>
    ''' <param name="parMensagemErro">Mensagem de erro utilizada em caso de exceção. Não utilizada nessa sobrecarga do método. Mantido apenas para assinatura do método em NaturezaGenericoDAO.</param>
    ''' <param name="parBuscaNaturezasRelacionadas">Define se o método deverá retornar as naturezas de receita do sistema relacionadas a natureza de receita SIOPE na coleção NaturezaRelacionada.</param>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, _
                                           ByVal parTipoBusca As enuTipoBusca, _
                                           ByRef parNatureza As INaturezaNegocio, _
                                           ByVal parMensagemErro As String, _
                                           Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True _
                                          ) As Boolean Implements INaturezaReceitaDAO.ObterNaturezaPorCodigo

        'CONSTANTES
        '---------------------------------------------------------------------------------------------------
        Const NOME_FUNCAO As String = "ObterNaturezaPorCodigo"

        'VARIÁVEIS LOCAIS
        '---------------------------------------------------------------------------------------------------
        Dim objNaturezaDAO As NaturezaDAO
        Dim objNaturezaReceitaSistemaDAO As NaturezaReceitaSistemaDAO
        Dim rstNatureza As DAORecordset
        Dim objContainerNatureza As SULibrary.clsContainer
        Dim objNaturezaReceitaSistema As NaturezaReceitaSistema

        objNaturezaDAO = New CP.NaturezaDAO()
        objContainerNatureza = New SULibrary.clsContainer

        'INICIALIZA A NATUREZA DAO COM OS VALORES UTILIZADOS NO MÉTODO.
        Call objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        'INICIALIZA O DAO DE NATUREZA DE SISTEMA.
        objNaturezaReceitaSistemaDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        ' The deduction filter is appended to the end of the NaturezaDAO text, so that text must
        ' end in WHERE conditions that accept an AND. A failed query returns False.
        If Not supConsultaSQL(objNaturezaDAO.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca) & SQLObterFiltroNaturezasDeducacao(), adOpenForwardOnly, glbDataBasePAODBC, rstNatureza) Then Exit Function

        objContainerNatureza.LoadFromRecordset(rstNatureza, False)

        ' parNatureza is always replaced by a new object before it is filled.
        parNatureza = New NaturezaReceitaSiope

        ' Only the current first row fills the header fields. With no rows, parNatureza stays a
        ' new empty object and the function can still return True.
        Call PeencherNaturezaUsandoContainer(parNatureza, objContainerNatureza)

        'Verifica se o método deve buscar o relacionamento com as naturezas da base do sistema.
        If parBuscaNaturezasRelacionadas Then

            ' Each row may carry a different related system classification. The loop starts at the
            ' row already used for the fill, so the first row's link is included.
            Do Until objContainerNatureza.EOF

                'Verifica se tem natureza relacionada no container.
                If objContainerNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger > 0 Then

                    'Busca a natureza associada.
                    If Not objNaturezaReceitaSistemaDAO.ObterNaturezaPorId(objContainerNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger, parTipoBusca, objNaturezaReceitaSistema) Then Exit Function

                    ' The key is the related id as text, so the same id in two rows makes
                    ' Collection.Add raise a duplicate-key error, and nothing here catches it.
                    parNatureza.NaturezasRelacionadas.Add(objNaturezaReceitaSistema, Trim(objContainerNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger))

                End If

                objContainerNatureza.MoveNext()

            Loop

        End If

        ObterNaturezaPorCodigo = True

    End Function

    ''' <summary>
    ''' Grava uma lista de naturezas.
    ''' </summary>
    ''' <param name="parNaturezas">Naturezas que serão gravadas.</param>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function GravarListaNaturezaReceitaSiope(ByVal parNaturezas As Collection) As Boolean

        'CONSTANTES
        '------------------------------------------------------------------------------------------------------
        Const NOME_FUNCAO As String = "GravarListaNaturezaReceitaSiope"

        'TRATAMENTO DE ERRO
        '------------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        'VARIÁVEIS LOCAIS
        '------------------------------------------------------------------------------------------------------
        Dim objDictionaryNatureza As VBLibrary.VB6Dictionary
        Dim objNaturezaDAO As NaturezaDAO
        Dim objNaturezaReceitaSiope As NaturezaReceitaSiope
        Dim oneNaturezaReceitaSiope As Object = Nothing
        Dim objCollNatureza As New Collection

        objDictionaryNatureza = New VBLibrary.VB6Dictionary()
        objNaturezaDAO = New NaturezaDAO()

        'Primeiro, por algum motivo a natureza possui um relacionamento com muitas naturezas do sistema.
        'Portanto, para gravar, é necessário pegar apenas uma natureza do SIOPE.
        '---------------------------------------------------------------------
        For Each objNaturezaReceitaSiope In parNaturezas
            ' A SIOPE classification linked to several system classifications shows up once per
            ' link. Only the first entry for each CodigoNatureza is kept.
            If Not objDictionaryNatureza.Exists(objNaturezaReceitaSiope.Natureza.CodigoNatureza) Then
                objDictionaryNatureza.Add(objNaturezaReceitaSiope.Natureza.CodigoNatureza, objNaturezaReceitaSiope)
            End If
        Next
        'Agora, tenho uma coleção de natureza do SIOPE.
        'É adicionada apenas uma natureza na coleção de natureza antes de iniciar a gravação.
        '--------------------------------------------------------------------
        For Each oneNaturezaReceitaSiope In objDictionaryNatureza
            ' Enumerating the dictionary gives its keys, so each object is read back by key.
            objNaturezaReceitaSiope = objDictionaryNatureza(oneNaturezaReceitaSiope)

            ' Classifications already saved are left out, so only new ones are written.
            If Not objNaturezaReceitaSiope.Natureza.JaFoiGravada Then
                objCollNatureza.Add(objNaturezaReceitaSiope.Natureza)
            End If
        Next
        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Agora, posso iniciar a gravação da coleção com uma natureza de cada vez.

        If objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then

            ' An empty collection is passed on as it is, and the result then depends on
            ' GravarListaNatureza.
            If objNaturezaDAO.GravarListaNatureza(objCollNatureza) Then

                GravarListaNaturezaReceitaSiope = True

            End If

        End If

        Exit Function

        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------
ErrorHandler:
        ' The error is raised again with the same number, source and description, so callers get
        ' an error rather than False.
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Grava a associação de uma natureza de receita SIOPE com uma natureza de receita do Sistema.
    ''' </summary>
    ''' <param name="parNaturezaReceitaSiope">Natureza SIOPE que possui o relacionamento com a natureza do sistema.</param>
    ''' <param name="parNaturezaReceitaSistema">Natureza do sistema que se relaciona com a de SIOPE.</param>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function GravarRelacionamentoComNaturezaSistema(ByVal parNaturezaReceitaSiope As CP.NaturezaReceitaSiope, _
                                                           ByVal parNaturezaReceitaSistema As CP.NaturezaReceitaSistema) As Boolean

        'CONSTANTES
        '------------------------------------------------------------------------------------------------------
        Const NOME_FUNCAO As String = "GravarRelacionamentoComNaturezaSistema"

        'TRATAMENTO DE ERRO
        '------------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        'VARIÁVEIS LOCAIS
        '------------------------------------------------------------------------------------------------------
        Dim objCriptografia As CriptoGlobal

        Dim rstRegistro As DAORecordset
        Dim SQL As String = ""
        Dim objContainer As clsContainerDB
        Dim lngIDNaturezaRelacionamento As Integer
        Dim datDataFimVigencia As Date

        objCriptografia = New CriptoGlobal()

        objCriptografia.Inicializar(23)

        ' Finds the link of this relationship kind that is valid on the validity date for the
        ' given system classification. The inner query filters on structure period, origin, the
        ' fixed type and BASE_ORIGEM, and the outer query filters on the link's own period.
        SQL = "SELECT ID, ID_NATUREZA FROM (                                                                        "
        SQL = SQL & "                  SELECT                                                                        "
        SQL = SQL & "                         REL.ID                                                                 "
        SQL = SQL & "                       , REL.ID_NATUREZA                                                        "
        SQL = SQL & "                       , ID_NATUREZA_RECEITA_TORRAVO                                             "
        SQL = SQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        SQL = SQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        SQL = SQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        SQL = SQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        SQL = SQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        SQL = SQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        ' The structure period is joined on the validity date, so links to classifications of
        ' other periods are never seen.
        SQL = SQL & "                     And " & funSQLAjustaData(Me.glfDataVigencia) & "                              "
        SQL = SQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        SQL = SQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        SQL = SQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        SQL = SQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        SQL = SQL & "                   WHERE 1=1                                                                    "
        SQL = SQL & "                     and Origem.ID = " & Me.glfOrigemNatureza & "                                  "
        SQL = SQL & "                     and Tipo.ID = " & 2 & "              "

        'Verifica se o método deve buscar o relacionamento original, ou seja, o carregado com a estrutura.
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            SQL = SQL & " and Rel.BASE_ORIGEM = 'N' "

        Else

            SQL = SQL & " and Rel.BASE_ORIGEM = 'S' "

        End If

        ' Only links whose own period contains the validity date are counted.
        SQL = SQL & "            ) REL " _
                  & " WHERE " & funSQLAjustaData(Me.glfDataVigencia) _
                              & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA" _
                  & " AND ID_NATUREZA_RECEITA_TORRAVO = " & Trim(parNaturezaReceitaSistema.Natureza.idNatureza)

        'Recupera algum registro na base de dados com as informações.
        If Not supConsultaSQL(SQL, adOpenForwardOnly, glbDataBasePAODBC, rstRegistro) Then Exit Function

        lngIDNaturezaRelacionamento = 0 'Id do relacionamento já existente dentro da base de dados. Será utilizado para realizar a alteração.

        ' Only the first row is read, so any other link covering the same date is not compared.
        If Not rstRegistro.EOF Then

            'Verifica se o relacionamento já existe na base de dados.
            If (rstRegistro("ID_NATUREZA").Value = parNaturezaReceitaSiope.Natureza.idNatureza) Then

                ' The same SIOPE classification is already linked on this date, so nothing is
                ' written and the call counts as success.
                GravarRelacionamentoComNaturezaSistema = True

                Exit Function

            Else

                'O relacionamento existe, porém utiliza outra natureza do sistema.
                lngIDNaturezaRelacionamento = rstRegistro("Id").Value

            End If

        End If

        ' The system classification is already linked on this date to another SIOPE
        ' classification. The old link is closed first and the new link is inserted below.
        If lngIDNaturezaRelacionamento > 0 Then 'Relacionamento com natureza do sistema já existe e precisa ser alterada a natureza. 

            'Busca as informações do relacionamento existente para alterar a sua vigência.
            SQL = "SELECT * FROM NATUREZA_RECEITA_RELACIONAMENTO WHERE ID = " & Trim(lngIDNaturezaRelacionamento)

            objContainer = New clsContainerDB
            objContainer.Inicializar("NATUREZA_RECEITA_RELACIONAMENTO", enuBancoFinanceira.FinanceiroProducao, TipoParametro.tpBanco_PodeIncluirNovosCampos)
            objContainer.GeraId = True
            objContainer.CamposChave = "ID"

            objContainer.Servico = enumContainerDBServico.enuUpdate

            If Not objContainer.Data.LoadFromSQL(SQL, glbDataBasePAODBC, enuTipoCargaContainer.CarregarRegistro, False) Then Exit Function

            objContainer.Data.MoveFirst()

            Do Until objContainer.Data.EOF

                'Ao inserir a vigência no modo ano, a nova natureza do sistema possuirá vigência a partir da data de hoje, caso a data de hoje seja diferente a data de inclusão.
                objContainer.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("D", -1, Me.glfDataVigencia)

                objContainer.Data.MoveNext()

            Loop

            ' The update is written before the backup, so the backup is built from the container
            ' as saved.
            If Not objContainer.Executar() Then Exit Function

            If Not objCriptografia.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainer) Then Exit Function

        End If

        ' Looks for the earliest link of the same system classification that starts after the
        ' validity date, so the new link can end just before it.
        SQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM (                                                                        "
        SQL = SQL & "                  SELECT                                                                        "
        SQL = SQL & "                         ID_NATUREZA_RECEITA_TORRAVO                                             "
        SQL = SQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        SQL = SQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        SQL = SQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        SQL = SQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        SQL = SQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        SQL = SQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        SQL = SQL & "                     And " & funSQLAjustaData(Me.glfDataVigencia) & "                              "
        SQL = SQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        SQL = SQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        SQL = SQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        SQL = SQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        SQL = SQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        SQL = SQL & "                   WHERE 1=1                                                                    "
        SQL = SQL & "                     and Origem.ID = " & Me.glfOrigemNatureza & "                                  "
        SQL = SQL & "                     and Tipo.ID = " & 2 & "              "

        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            SQL = SQL & "    and Rel.BASE_ORIGEM = 'N' "

        Else

            SQL = SQL & "    and Rel.BASE_ORIGEM = 'S' "

        End If

        SQL = SQL & "            ) REL " _
                  & " WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(Me.glfDataVigencia) _
                  & " AND ID_NATUREZA_RECEITA_TORRAVO = " & Trim(parNaturezaReceitaSistema.Natureza.idNatureza)

        'Quando a NATUREZA_RECEITA_RELACIONAMENTO tiver DATA_FINAL_VIGENCIA < DATA_INICIO_VIGENCIA, é considerado
        'como erro de digitação de data. Não se considera como um relacionamento válido
        SQL = SQL & " AND DATA_FINAL_VIGENCIA > DATA_INICIO_VIGENCIA"

        'Recupera algum registro na base de dados com as informações.
        If Not supConsultaSQL(SQL, adOpenForwardOnly, glbDataBasePAODBC, rstRegistro) Then Exit Function

        ' MIN over no matching rows still returns one row holding NULL, so the recordset is never
        ' empty here. NULL means no later link exists for this system classification.
        If IsNull(rstRegistro("DATA_INICIO_VIGENCIA").Value) Then

            ' With no later link, a validity date in 2017 or earlier closes at the end of 2017,
            ' and a later one stays open until the end of 2999.
            If Year(Me.glfDataVigencia) <= 2017 Then

                datDataFimVigencia = VB6Methods.CDate6("31/12/2017")

            Else

                datDataFimVigencia = VB6Methods.CDate6("31/12/2999")

            End If

        Else

            ' The new link ends the day before the next link starts, so the two never share a day.
            ' For example, if the next link starts on day 20 of a month, the new one ends on day
            ' 19.
            datDataFimVigencia = VB6VariantMethods.DateAdd6("D", -1, rstRegistro("DATA_INICIO_VIGENCIA").Value)

        End If

        objContainer = New clsContainerDB
        objContainer.Inicializar("NATUREZA_RECEITA_RELACIONAMENTO", enuBancoFinanceira.FinanceiroProducao, TipoParametro.tpBanco_PodeIncluirNovosCampos)
        objContainer.GeraId = True
        objContainer.CamposChave = "ID"

        objContainer.Servico = enumContainerDBServico.enuInsert
        objContainer("ID_NATUREZA").AsInteger = parNaturezaReceitaSiope.Natureza.idNatureza
        objContainer("ID_NATUREZA_RECEITA_TORRAVO").AsInteger = parNaturezaReceitaSistema.Natureza.idNatureza
        objContainer("DATA_INICIO_VIGENCIA").AsDate = Me.glfDataVigencia
        objContainer("DATA_FINAL_VIGENCIA").AsDate = datDataFimVigencia
        ' Date.Now also stores the time of day.
        objContainer("DATA_ALTERACAO").AsDate = Date.Now
        ' The seven-zero format pads a numeric code with leading zeros. For example, 42 becomes
        ' 0000042.
        objContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        'Verifica se o método deve buscar o relacionamento original, ou seja, o carregado com a estrutura..

        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            ' BASE_ORIGEM must match the filter the read queries use for the same relationship
            ' kind; otherwise the new link would not be found again.
            objContainer("BASE_ORIGEM").AsString = "N"

        Else

            objContainer("BASE_ORIGEM").AsString = "S"

        End If

        If Not objContainer.Executar() Then Exit Function

        If Not objCriptografia.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainer) Then Exit Function

        GravarRelacionamentoComNaturezaSistema = True

        Exit Function

        'TRATAMENTO DE ERRO
        '------------------------------------------------------------------------------------------------------
ErrorHandler:
        ' Any runtime error ends here. The error is not raised again and the function returns
        ' False, just as it does for a failed query.
        objContainer = Nothing

    End Function

    ''' <summary>
    ''' Exclui todos os relacionamentos entre as naturezas de receita SIOPE e Sistema sem restrição de vigência e origem do relacionamento.
    ''' </summary>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Private Function SQLExcluirRelacionamentoComNaturezaSistemaBackup() As String

        'Deleta o registro com o mesmo ID que tentou deletar porque já existe o histórico do registro na tabela de backup.
        SQLExcluirRelacionamentoComNaturezaSistemaBackup = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP       " _
                                                         & "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_RECEITA_RELACIONAMENTO) "

    End Function

    ''' <summary>
    ''' Gera a cláusula SQL para exclusão do relacionamento das naturezas do SIOPE com as naturezas do sistema de acordo com os parâmetros definidos nos atributos da classe.
    ''' </summary>
    ''' <returns>Instrução SQL com cláusula de exclusão correta para a classe.</returns>
    ''' <remarks></remarks>
    Private Function SQLExcluirRelacionamentoComNaturezaSistema(ByVal parVerificarBaseOrigem As Boolean) As String

        Dim strSQL As String = ""

        ' In T-SQL DELETE with FROM and joins, only rows of the table named after DELETE are
        ' removed; the joins only filter.
        strSQL = "DELETE NATUREZA_RECEITA_RELACIONAMENTO "
        strSQL = strSQL & "   from                                                 "
        strSQL = strSQL & "        NATUREZA_RECEITA_RELACIONAMENTO          Rel    "
        strSQL = strSQL & "   join NATUREZA                                 Nat    "
        strSQL = strSQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
        strSQL = strSQL & "   join NATUREZA_NIVEL                           Niv    "
        strSQL = strSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        strSQL = strSQL & "   join NATUREZA_VIGENCIA                        Vig    "
        strSQL = strSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        ' Limits the delete to classifications of the structure period that contains the validity
        ' date. The link's own dates are not filtered here; callers append that condition.
        strSQL = strSQL & "    And " & funSQLAjustaData(Me.glfDataVigencia) & "      "
        strSQL = strSQL & "        BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA   "
        strSQL = strSQL & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        strSQL = strSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        strSQL = strSQL & "   join NATUREZA_ORIGEM                          Origem "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        strSQL = strSQL & "   join NATUREZA_TIPO                            Tipo   "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        ' The text ends in WHERE conditions, so callers may append further conditions that start
        ' with AND.
        strSQL = strSQL & "  WHERE 1 = 1"
        strSQL = strSQL & "    and Tipo.ID = " & 2 & "           "
        strSQL = strSQL & "    and Origem.ID = " & 1 & "       "

        'Verifica se a consulta deverá verificar a existência de uma base origem ou não.
        'Indica que está usando a chamada via OBC (Não é usuário).
        If parVerificarBaseOrigem Then

            If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

                strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'N' "

            Else

                strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'S' "

            End If

        End If

        SQLExcluirRelacionamentoComNaturezaSistema = strSQL

    End Function

    ''' <summary>
    ''' Exclui todos os relacionamentos entre as naturezas de receita SIOPE e Sistema sem restrição de vigência e origem do relacionamento.
    ''' </summary>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() As Boolean

        Const NOME_FUNCAO As String = "ExcluirRelacionamentoComNaturezaSistemaTodasVigencias"

        ' BASE_ORIGEM of this instance and the structure period of the validity date still
        ' restrict this delete; only the link's own dates are not filtered.
        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistema(True), 0, glbDataBasePAODBC) Then Exit Function

        ' The backup cleanup runs second and is skipped if the first delete fails.
        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistemaBackup(), 0, glbDataBasePAODBC) Then Exit Function

        ExcluirRelacionamentoComNaturezaSistemaTodasVigencias = True

    End Function

    ''' <summary>
    ''' Exclui os relacionamentos entre as naturezas de receita SIOPE e Sistema conforme ano de vigência definido nos atributos da classe.
    ''' </summary>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function ExcluirRelacionamentoComNaturezaSistema() As Boolean

        'CONSTANTES
        '------------------------------------------------------------------------------------------------------
        Const NOME_FUNCAO As String = "ExcluirRelacionamentoComNaturezaSistema"

        ' Adding the link's own period removes only links active on the validity date.
        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistema(True) & "  AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA ", 0, glbDataBasePAODBC) Then Exit Function

        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistemaBackup(), 0, glbDataBasePAODBC) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' Exclui os relacionamentos entre as naturezas de receita SIOPE e Sistema conforme a origem do relacionamento e ano de vigência definido nos atributos da classe.
    ''' </summary>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() As Boolean

        'CONSTANTES
        '------------------------------------------------------------------------------------------------------
        Const NOME_FUNCAO As String = "ExcluirRelacionamentoComNaturezaSistemaBaseOrigem"

        ' BASE_ORIGEM is always 'S' here, whatever glfTipoRelacionamento is.
        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistema(False) & "  AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " & " AND Rel.BASE_ORIGEM = 'S' ", 0, glbDataBasePAODBC) Then Exit Function

        If Not supExecutaSQL(Me.SQLExcluirRelacionamentoComNaturezaSistemaBackup(), 0, glbDataBasePAODBC) Then Exit Function

        Return True

    End Function

    ''' <summary>
    ''' Removes the links of one system classification that start on or after the validity date,
    ''' then ends the links still running on that date the day before it. The deletes must come
    ''' first: rows that start on or after the date also end on or after it, so the later update
    ''' would otherwise set their end before their own start.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaAPartirVigencia(ByVal parID_NATUREZA_RECEITA_TORRAVO As Integer) As Boolean

        'CONSTANTES
        '------------------------------------------------------------------------------------------------------
        Const NOME_FUNCAO As String = "ExcluirRelacionamentoComNaturezaSistemaAPartirVigencia"

        'TRATAMENTO DE ERRO
        '------------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        'VARIÁVEIS LOCAIS
        '------------------------------------------------------------------------------------------------------
        Dim rstTransfTED As DAORecordset
        Dim strSQL As String = ""
        Dim objContainerDB As clsContainerDB
        Dim objCriptografia As CriptoGlobal

        'Exclui as possíveis naturezas que tenham data de inicio >= data de vigência.
        strSQL = "SELECT Rel.ID "
        strSQL = strSQL & "   from                                                 "
        strSQL = strSQL & "        NATUREZA_RECEITA_RELACIONAMENTO          Rel    "
        strSQL = strSQL & "   join NATUREZA                                 Nat    "
        strSQL = strSQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
        strSQL = strSQL & "   join NATUREZA_NIVEL                           Niv    "
        strSQL = strSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        strSQL = strSQL & "   join NATUREZA_VIGENCIA                        Vig    "
        strSQL = strSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        strSQL = strSQL & "    And " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & "      "
        strSQL = strSQL & "        BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA   "
        strSQL = strSQL & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        strSQL = strSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        strSQL = strSQL & "   join NATUREZA_ORIGEM                          Origem "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        strSQL = strSQL & "   join NATUREZA_TIPO                            Tipo   "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        strSQL = strSQL & "  WHERE 1=1                                             "
        strSQL = strSQL & "    AND Tipo.ID = " & 2
        strSQL = strSQL & "    AND Origem.ID = " & 1
        strSQL = strSQL & "    AND Rel.DATA_INICIO_VIGENCIA >= " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)
        strSQL = strSQL & "    AND Rel.ID_NATUREZA_RECEITA_TORRAVO = " & parID_NATUREZA_RECEITA_TORRAVO

        'Verifica se o método deve buscar o relacionamento original, ou seja, o carregado com a estrutura..
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'N' "

        Else

            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'S' "

        End If

        If Not supConsultaSQL(strSQL, 512, glbDataBasePAODBC, rstTransfTED) Then Exit Function

        'Para cada natureza do sistema associada, realiza a exclusão.
        Do Until rstTransfTED.EOF

            'Monta o SQL para exclusão das naturezas de receita SIOPE que estão com data de início >= a vigência informada e já está associada ao sistema.
            strSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP WHERE ID = " & rstTransfTED("Id").Value

            If Not supExecutaSQL(strSQL, 512, glbDataBasePAODBC) Then Exit Function

            strSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO WHERE ID = " & rstTransfTED("Id").Value

            If Not supExecutaSQL(strSQL, 512, glbDataBasePAODBC) Then Exit Function

            rstTransfTED.MoveNext()

        Loop

        '5.3.3 Se a VIGENCIAFINAL da natureza de receita do SIOPE está >= à data em que a natureza de receita do sistema foi excluída, é inserido uma data de vigência final igual a DATAINICIO -1 dia 
        '	(Exemplo: Codigo=1.1.1.1.01.01, vigenciafinal= 31/12/2999, data de início da natureza de receita que foi recolocada: 06/04/2018, 
        '			então é inserida a vigência final 05/04/2018 e permanece o mesmo resultado da conciliação com a natureza de receita do Torravo que estava relacionada).

        'Obtém a informação utilizada no DAO de vigência.
        strSQL = "SELECT Rel.*                                             "
        strSQL = strSQL & "   from                                                 "
        strSQL = strSQL & "        NATUREZA_RECEITA_RELACIONAMENTO          Rel    "
        strSQL = strSQL & "   join NATUREZA                                 Nat    "
        strSQL = strSQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
        strSQL = strSQL & "   join NATUREZA_NIVEL                           Niv    "
        strSQL = strSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        strSQL = strSQL & "   join NATUREZA_VIGENCIA                        Vig    "
        strSQL = strSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        strSQL = strSQL & "    And " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & "                      "
        strSQL = strSQL & "        BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA   "
        strSQL = strSQL & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        strSQL = strSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        strSQL = strSQL & "   join NATUREZA_ORIGEM                          Origem "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        strSQL = strSQL & "   join NATUREZA_TIPO                            Tipo   "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        strSQL = strSQL & "  WHERE 1=1                                             "
        strSQL = strSQL & "    AND Tipo.ID = " & 2
        strSQL = strSQL & "    AND Origem.ID = " & 1
        strSQL = strSQL & "    AND Rel.DATA_FINAL_VIGENCIA >= " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)
        strSQL = strSQL & "    AND Rel.ID_NATUREZA_RECEITA_TORRAVO = " & parID_NATUREZA_RECEITA_TORRAVO

        'Verificar quando a origem da base é usuário e do sistema
        'Verifica se o método deve buscar o relacionamento original, ou seja, o carregado com a estrutura..
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'N' "

        Else

            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'S' "

        End If

        objContainerDB = New clsContainerDB
        objContainerDB.Inicializar("NATUREZA_RECEITA_RELACIONAMENTO", enuBancoFinanceira.FinanceiroProducao, TipoParametro.tpBanco_PodeIncluirNovosCampos)
        objContainerDB.GeraId = True
        objContainerDB.CamposChave = "ID"

        objContainerDB.Servico = enumContainerDBServico.enuUpdate

        If Not objContainerDB.Data.LoadFromSQL(strSQL, glbDataBasePAODBC, enuTipoCargaContainer.CarregarRegistro, False) Then Exit Function

        objContainerDB.Data.MoveFirst()

        Do Until objContainerDB.Data.EOF

            ' Every link that still runs on or after the validity date now ends the day before it,
            ' as in the example above.
            objContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("d", -1, Me.glfDataVigencia)

            objContainerDB.Data.MoveNext()

        Loop

        If Not objContainerDB.Executar() Then Exit Function

        objCriptografia = New CP.CriptoGlobal

        ' Unlike the other backup calls in this class, a failed Inicializar stops the method here.
        If Not objCriptografia.Inicializar(23) Then Exit Function

        If Not objCriptografia.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then Exit Function

        ' An error skips this Return and goes to the handler, which raises nothing, so the
        ' function returns False.
        Return True

        'TRATAMENTO DE ERRO
        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------
ErrorHandler:

    End Function

    ''' <summary>
    ''' Obtém a cláusula SQL para ordenação da natureza.
    ''' </summary>
    ''' <returns>Instrução SQL com cláusula de ordenação da natureza.</returns>
    ''' <remarks></remarks>
    Private Function SQLObterOrdenacaoNatureza() As String
        ' Alias N must be defined by the SQL this clause is appended to.
        SQLObterOrdenacaoNatureza = " ORDER BY N.CODIGO "
    End Function

    ''' <summary>
    ''' Obtém a cláusula SQL para filtrar as naturezas de dedução.
    ''' </summary>
    ''' <returns>Instrução SQL com cláusula de filtro de naturezas de dedução.</returns>
    ''' <remarks>
    ''' Neste contexto, as naturezas de dedução na qual não deve ser considerada são apenas as que começam com 4.9 
    ''' </remarks>
    Private Function SQLObterFiltroNaturezasDeducacao() As String
        ' Excludes every code that starts with 4.9. The % wildcard also matches 4.91 and 4.9.1.
        SQLObterFiltroNaturezasDeducacao = " AND N.CODIGO NOT LIKE '4.9%' "
    End Function

    ''' <summary>
    ''' Obtém a string SQL que retorna todas as naturezas de receita SIOPE.
    ''' Obs.: Não deverá retornar a natureza de dedução conforme informado pelo usuário em 04/07/2018 - 1:07 PM.
    ''' </summary>
    ''' <param name="ordenarConsulta">Define se a consulta deverá ordenar o código da natureza conforme formato.</param>
    ''' <returns>Instrução SQL com a obtenção de todas as naturezas de receitas.</returns>
    ''' <remarks></remarks>
    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String

        Dim strSQL As String

        Dim objNaturezaDAO As NaturezaDAO

        objNaturezaDAO = New CP.NaturezaDAO()

        'INICIALIZA A NATUREZA DAO COM OS VALORES UTILIZADOS NO MÉTODO.
        Call objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        ' The filter is appended after the NaturezaDAO text, so that text must end in WHERE
        ' conditions.
        strSQL = objNaturezaDAO.SQLObterTodasNaturezas() & vbCrLf
        strSQL = strSQL & SQLObterFiltroNaturezasDeducacao()

        'Verifica se deve ordenar a consulta conforme formato do código.
        If ordenarConsulta Then
            ' ORDER BY must come last, after the filter.
            strSQL = strSQL & vbCrLf & SQLObterOrdenacaoNatureza()
        End If

        SQLObterTodasNaturezas = strSQL

    End Function

    ''' <summary>
    ''' Obtém a string SQL que retorna todas as naturezas analíticas de receita orçamentárias ativas do SIOPE.
    ''' </summary>
    ''' <returns>Instrução SQL com a obtenção de todas as naturezas analíticas de receita do SIOPE.</returns>
    ''' <remarks></remarks>
    Public Function SQLObterTodasNaturezasAnaliticas() As String

        Dim strSQL As String

        Dim objNaturezaDAO As NaturezaDAO

        objNaturezaDAO = New CP.NaturezaDAO()

        'INICIALIZA A NATUREZA DAO COM OS VALORES UTILIZADOS NO MÉTODO.
        Call objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        strSQL = objNaturezaDAO.SQLObterTodasNaturezasAnaliticas & vbCrLf

        strSQL = strSQL & SQLObterFiltroNaturezasDeducacao() & vbCrLf

        strSQL = strSQL & SQLObterOrdenacaoNatureza()

        SQLObterTodasNaturezasAnaliticas = strSQL

    End Function

    ''' <summary>
    ''' Preenche a natureza de receita SIOPE com as informações gerais da natureza contidas no objeto Natureza.
    ''' </summary>
    ''' <param name="parNaturezaReceitaSiope">Objeto que será preenchido com as informações gerais da natureza contidas no objeto Natureza.</param>
    ''' <param name="parContainerNatureza">Objeto Container com a consulta das informações da natureza.</param>
    ''' <remarks></remarks>
    Private Sub PeencherNaturezaUsandoContainer(ByVal parNaturezaReceitaSiope As NaturezaReceitaSiope, _
                                                ByVal parContainerNatureza As SULibrary.clsContainer)

        If Not parContainerNatureza.EOF Then

            ' Only the current row is read, and the container position is not moved.
            parNaturezaReceitaSiope.Natureza.idNatureza = parContainerNatureza.FieldByName("NATUREZAID").AsInteger
            parNaturezaReceitaSiope.Natureza.CodigoNatureza = parContainerNatureza.FieldByName("Codigo").AsString
            parNaturezaReceitaSiope.Natureza.Descricao = parContainerNatureza.FieldByName("Descricao").AsString
            parNaturezaReceitaSiope.Natureza.Ativada = parContainerNatureza.FieldByName("Ativada").AsString
            parNaturezaReceitaSiope.Natureza.IdNaturezaNivel = parContainerNatureza.FieldByName("NATUREZANIVELID").AsInteger
            parNaturezaReceitaSiope.Natureza.Tipo = parContainerNatureza.FieldByName("Tipo").AsString
            ' Tipo "A" sets EhUltimoNivel; any other value, including empty, clears it.
            parNaturezaReceitaSiope.Natureza.EhUltimoNivel = If(parContainerNatureza.FieldByName("Tipo").AsString = "A", True, False)

        End If

    End Sub

    ''' <summary>
    ''' Verifica se o item passado existe na coleção de natureza do sistema.
    ''' </summary>
    ''' <param name="parcolecao"></param>
    ''' <param name="parItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funExisteItemColecaoNaturezaSistema(ByVal parcolecao As Collection, ByVal parItem As Integer) As Boolean

        'CONSTANTES
        '------------------------------------------------------------------------------------------------------
        Const NOME_FUNCAO As String = "funVerificarSeJaPossuiRelacionadas"

        'VARIÁVEIS LOCAIS
        '------------------------------------------------------------------------------------------------------
        Dim objNaturezaReceitaSistema As NaturezaReceitaSistema
        funExisteItemColecaoNaturezaSistema = False

        ' A linear search on idNatureza. An empty collection gives False.
        For Each objNaturezaReceitaSistema In parcolecao
            If objNaturezaReceitaSistema.Natureza.idNatureza = parItem Then
                funExisteItemColecaoNaturezaSistema = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Obtém a lista de naturezas de receita SIOPE já gravadas em banco de dados sem o relacionamento com as naturezas de receita do Sistema.
    ''' </summary>
    ''' <param name="parTipoBusca">Tipo de naturezas a serem trazidas pela consulta (Todas, Livres ou Reservadas).</param>
    ''' <param name="parNivelNatureza">Nível da natureza que está sendo filtrado. 0 = Todas; 1 = até o nível 2; 2 = até o nível 3 REALIZADO; 3 = a partir do nível 4.</param>
    ''' <param name="parNaturezas">Coleção de naturezas esperada na busca. Cada item da coleção será do tipo Natureza Receita SIOPE.</param>
    ''' <param name="parMensagemErro">Mensagem de erro que será retornada através dessa variável em caso de exceção.</param>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function ObterNaturezaSemValidarNaturezaRelacionadaComSistema(
                                                                            ByVal parTipoBusca As enuTipoBusca,
                                                                            ByVal parNivelNatureza As enuNivelNatureza,
                                                                            ByVal parNaturezas As Collection,
                                                                            Optional ByVal parMensagemErro As String = ""
                                                                         ) As Boolean

        'CONSTANTES
        '---------------------------------------------------------------------------------------------------
        Const NOME_PROCEDURE As String = "ObterNaturezaSemValidarNaturezaRelacionadaComSistema"

        'CONTROLE DE ERRO E LOG
        '---------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        'VARIÁVEIS LOCAIS
        '---------------------------------------------------------------------------------------------------
        Dim rstNatureza As DAORecordset
        Dim objDictionaryNatureza As VBLibrary.VB6Dictionary
        Dim objContainerNatureza As SULibrary.clsContainer
        Dim strCodNatureza As String = ""

        objDictionaryNatureza = New VBLibrary.VB6Dictionary
        objContainerNatureza = New SULibrary.clsContainer

        Dim objNaturezaSiope As NaturezaReceitaSiope
        Dim objNaturezaDAO As NaturezaDAO

        objNaturezaDAO = New CP.NaturezaDAO()

        If Not objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, Me.DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then

            Exit Function

        End If

        If Not supConsultaSQL(objNaturezaDAO.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False), adOpenForwardOnly, glbDataBasePAODBC, rstNatureza) Then Exit Function

        objContainerNatureza.LoadFromRecordset(rstNatureza, False)

        'INICIA A EXECUÇÃO DA CONSULTA
        '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Do While Not objContainerNatureza.EOF

            ' Rows repeat a classification once for each related link, so the dictionary keeps
            ' only the first row for each NATUREZAID.
            strCodNatureza = objContainerNatureza.FieldByName("NATUREZAID").AsInteger

            If Not objDictionaryNatureza.Exists(Trim(strCodNatureza)) Then

                objNaturezaSiope = New NaturezaReceitaSiope
                objNaturezaSiope.Natureza.Inicializar(Me.DataVigencia)

                PeencherNaturezaUsandoContainer(objNaturezaSiope, objContainerNatureza)

                ' parNaturezas uses the same trimmed key. If the caller's collection already holds
                ' that key, Add raises, and the handler passes the error on.
                parNaturezas.Add(objNaturezaSiope, Trim(strCodNatureza))

                objDictionaryNatureza.Add(Trim(strCodNatureza), objNaturezaSiope)

            End If

            objContainerNatureza.MoveNext()

        Loop

        rstNatureza.Close()

        ObterNaturezaSemValidarNaturezaRelacionadaComSistema = True

        Exit Function

        'TRATAMENTO DE ERRO
        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------
ErrorHandler:
        rstNatureza.Close()

        Err.Raise(Err.Number, Err.Source, Err.Description)

        Resume

    End Function

    ''' <summary>
    ''' Obtém as naturezas de receita SIOPE e suas respectivas naturezas de receita do sistema.
    ''' </summary>
    ''' <param name="parTipoBusca">Tipo de naturezas a serem trazidas pela consulta (Todas, Livres ou Reservadas).</param>
    ''' <param name="parNivelNatureza">Nível da natureza que está sendo filtrado. 0 = Todas; 1 = até o nível 2; 2 = até o nível 3; 3 = a partir do nível 4.</param>
    ''' <param name="parNaturezas">Coleção de naturezas esperada na busca. Cada item da coleção será do tipo Natureza Receita SIOPE.</param>
    ''' <param name="parMensagemErro">Mensagem de erro que será retornada através dessa variável em caso de exceção.</param>
    ''' <returns>Retorna True em caso de sucesso e False quando ocorrer algum erro de execução.</returns>
    ''' <remarks></remarks>
    Public Function ObterNaturezas(ByVal parTipoBusca As enuTipoBusca, _
                                   ByVal parNivelNatureza As enuNivelNatureza, _
                                   ByVal parNaturezas As Collection, _
                                   Optional ByRef parMensagemErro As String = "" _
                                  ) As Boolean Implements INaturezaReceitaDAO.ObterNaturezas

        'CONSTANTES
        '---------------------------------------------------------------------------------------------------
        Const NOME_PROCEDURE As String = "ObterNaturezas"

        'VARIÁVEIS LOCAIS
        '---------------------------------------------------------------------------------------------------
        Dim rstNatureza As DAORecordset
        Dim objDictionaryNatureza As VBLibrary.VB6Dictionary
        Dim objContainerNatureza As SULibrary.clsContainer
        Dim strCodNatureza As String = ""
        Dim clsCltNaturezaReceitaSistemaDAO As New Collection

        Try

            'INICIALIZA A COLEÇÃO E DICIONÁRIO
            '---------------------------------------------------------------------------------------------------------------------------------------------------------------------------
            objDictionaryNatureza = New VBLibrary.VB6Dictionary

            ' For NaoRelacionadas the system collection stays empty, so no links are attached.
            If parTipoBusca <> enuTipoBusca.NaoRelacionadas Then

                Dim objNaturezaReceitaSistemaDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, Me.glfOrigemNatureza, glfTipoRelacionamento)

                If Not objNaturezaReceitaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, clsCltNaturezaReceitaSistemaDAO) Then Exit Function

            End If

            objContainerNatureza = New SULibrary.clsContainer

            'INICIA A EXECUÇÃO DO MÉTODO
            '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim objNaturezaSiope As NaturezaReceitaSiope
            Dim objNaturezaDAO As NaturezaDAO

            objNaturezaDAO = New CP.NaturezaDAO()

            If Not objNaturezaDAO.Inicializar(enuTipoNatureza.Receita, Me.DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then

                Exit Function

            End If

            If Not supConsultaSQL(objNaturezaDAO.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False), adOpenForwardOnly, glbDataBasePAODBC, rstNatureza) Then Exit Function

            objContainerNatureza.LoadFromRecordset(rstNatureza, False)

            Do While Not objContainerNatureza.EOF

                strCodNatureza = objContainerNatureza.FieldByName("NATUREZAID").AsString

                If Not objDictionaryNatureza.Exists(Trim(strCodNatureza)) Then

                    objNaturezaSiope = New NaturezaReceitaSiope
                    objNaturezaSiope.Natureza.Inicializar(Me.DataVigencia)

                    Call PeencherNaturezaUsandoContainer(objNaturezaSiope, objContainerNatureza)

                    Call parNaturezas.Add(objNaturezaSiope, Trim(strCodNatureza))

                    Call objDictionaryNatureza.Add(Trim(strCodNatureza), objNaturezaSiope)

                End If

                ' Every row, first or repeated, adds its link to the single object kept for that
                ' classification.
                objNaturezaSiope = objDictionaryNatureza(strCodNatureza)

                'Necessário incluir a consulta Sistema também por Banco, porque também possuem relacionamento com Siope. 
                If (objContainerNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger > 0 AndAlso
                        funExisteItemColecaoNaturezaSistema(clsCltNaturezaReceitaSistemaDAO, objContainerNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger)) Then

                    ' A string index looks up a Collection item by key, so this needs the system
                    ' items keyed by their id text.
                    objNaturezaSiope.NaturezasRelacionadas.Add(clsCltNaturezaReceitaSistemaDAO(Trim(objContainerNatureza.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger)))

                End If

                objContainerNatureza.MoveNext()

            Loop

            rstNatureza.Close()
            ObterNaturezas = True

        Catch ex As Exception

            ' Errors show a message box and return False instead of raising.
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbExclamation)
            rstNatureza.Close()

        End Try

    End Function

    ''' <summary>
    ''' Returns True when any occurrence exists for classifications of the structure period that
    ''' contains the validity date. A failed query also returns False, the same as none found.
    ''' </summary>
    Public Function existeOcorrenciaCadastrada() As Boolean

        'VARIÁVEIS LOCAIS
        '------------------------------------------------------------------------------------------------------
        Dim rstNatureza As DAORecordset
        Dim strSQL As String = ""

        ' TOP 1 stops at the first matching row, since only existence matters.
        strSQL = "SELECT TOP 1 1"
        strSQL = strSQL & " FROM NATUREZA_OCORRENCIA ocorrencia"
        strSQL = strSQL & " JOIN NATUREZA Nat ON ocorrencia.ID_NATUREZA = Nat.ID"
        strSQL = strSQL & " JOIN NATUREZA_NIVEL Niv ON Nat.ID_NATUREZA_NIVEL = Niv.ID"
        strSQL = strSQL & " JOIN NATUREZA_VIGENCIA Vig ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID"
        strSQL = strSQL & "  And " & funSQLAjustaData(Me.glfDataVigencia) & "                      "
        strSQL = strSQL & "      BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA   "
        strSQL = strSQL & " JOIN NATUREZA_TIPO_ORIGEM TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID"
        strSQL = strSQL & " JOIN NATUREZA_ORIGEM Origem ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID"
        strSQL = strSQL & " JOIN NATUREZA_TIPO Tipo ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID"
        strSQL = strSQL & " WHERE Origem.ID = " & 1
        strSQL = strSQL & "   AND Tipo.ID = " & 2

        If supConsultaSQL(strSQL, 128, glbDataBasePAODBC, rstNatureza) Then

            existeOcorrenciaCadastrada = Not rstNatureza.EOF

        End If

    End Function

    ''' <summary>
    ''' Ends every link that is active on the validity date and started before the end of the
    ''' previous year, setting its end to the last day of that year. For example, with a validity
    ''' date in 2021, such links now end on the last day of 2020.
    ''' </summary>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean
        Dim datDataFinalVigencia As Date = New Date(Year(Me.glfDataVigencia) - 1, 12, 31)
        Dim strSQL As String = ""
        Dim objCriptografia = New CriptoGlobal


        ' The result of Inicializar is not checked here.
        objCriptografia.Inicializar(23)

        strSQL = "  SELECT *                                                                                       "
        strSQL = strSQL & " FROM   NATUREZA_RECEITA_RELACIONAMENTO NRR                                                     "
        strSQL = strSQL & " WHERE  EXISTS (  Select 1                                                                      "
        strSQL = strSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        strSQL = strSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        strSQL = strSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        strSQL = strSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        strSQL = strSQL & "                     And " & funSQLAjustaData(Me.glfDataVigencia) & "                              "
        strSQL = strSQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        strSQL = strSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        strSQL = strSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        strSQL = strSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        strSQL = strSQL & "                   WHERE 1=1                                                                    "
        strSQL = strSQL & "                     And Origem.ID = " & Me.glfOrigemNatureza & "                                  "
        strSQL = strSQL & "                     And Tipo.ID = " & 2 & "              "

        'Verifica se o método deve buscar o relacionamento original, ou seja, o carregado com a estrutura..
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            strSQL = strSQL & " And Rel.BASE_ORIGEM = 'N' "

        Else

            strSQL = strSQL & " and Rel.BASE_ORIGEM = 'S' "

        End If

        strSQL = strSQL & "                     AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "
        ' The comparison is strict, so a link that starts on that last day itself is left as is.
        strSQL = strSQL & "                     AND " & funSQLAjustaData(datDataFinalVigencia) & " > Rel.DATA_INICIO_VIGENCIA"
        ' NRR.ID = Rel.ID ties each row to be updated to a row that passed the filtered inner
        ' query.
        strSQL = strSQL & "                     AND NRR.ID = Rel.ID  )"

        Dim objContainer As clsContainerDB
        objContainer = New clsContainerDB
        objContainer.Inicializar("NATUREZA_RECEITA_RELACIONAMENTO", enuBancoFinanceira.FinanceiroProducao, TipoParametro.tpBanco_PodeIncluirNovosCampos)
        objContainer.GeraId = True
        objContainer.CamposChave = "ID"

        objContainer.Servico = enumContainerDBServico.enuUpdate

        If Not objContainer.Data.LoadFromSQL(strSQL, glbDataBasePAODBC, enuTipoCargaContainer.CarregarRegistro, False) Then

            FinalizaVigenciaExercicioAnterior = False

        Else
            objContainer.Data.MoveFirst()

            Do Until objContainer.Data.EOF

                objContainer.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = datDataFinalVigencia

                objContainer.Data.MoveNext()

            Loop

            ' The backup is built only after a successful update. Any failure returns False.
            If Not objContainer.Executar() Then

                FinalizaVigenciaExercicioAnterior = False

            Else

                If Not objCriptografia.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainer) Then

                    FinalizaVigenciaExercicioAnterior = False

                Else

                    FinalizaVigenciaExercicioAnterior = True

                End If

            End If

        End If

    End Function

End Class

' Lookup and decoding routines for the financial module. The interactive functions fill the shared
' glb* query settings (connection, table, displayed fields, column titles and widths, returned
' fields, SQL), open a selection grid through supConsultaTabela2 or subConsultaPadrao, and read
' the user's choice back from glbItemSelect. Each paired fugRetorna function builds the same data
' as a clsContainer without any screen, either from SQL or from fixed code/description pairs. The
' fixed-list pickers turn those containers into a UNION query. The account-group helpers resolve a
' ledger account's groups using the plan-of-accounts year in force at the movement date.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modConsultas


    ''' <summary>
    ''' Lets the user pick an agreement from a grid filtered by managing unit and year, and also by
    ''' validity and agreement type when a movement date is given. Returns True only when a row was
    ''' chosen, writing the number to parConvenio and the year to parDtAnoConvenio. With no choice,
    ''' or on an exception, it returns False and leaves both ByRef values as they were.
    ''' </summary>
    Public Function fugConsultaConvenio(parCategoriaEmpenho As Int16, pardtMovimento As Date, parCdUG As String,
                                        ByRef parDtAnoConvenio As Int32, ByRef parConvenio As String, Optional parListaAnos As String = "",
                                        Optional parConsultaTCEMG As Boolean = False) As Boolean
        '-------------------------------------------------------------------------------------------
        'Consulta de Convênios
        '-------------------------------------------------------------------------------------------

        Try

            ' These shared settings are read by supConsultaTabela2, so all of them must be set
            ' before it runs. glbCampo lists the displayed fields in the order of glbNomeColunas
            ' and glbTamanhoColunas, and glbRetorno names the two fields handed back.
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Convênios"
            glbNomeTabela = "ConvenioInicial"
            glbNomeColunas = "[Número] [Ano] [Tipo Convênio] [Descrição] [Assinatura] [Término]"
            glbCampo = "@nrConvenioInicial dtAnoConvenioInicial nmTipoConvenio dsObjeto dtAssinatura dtTermino"
            glbRetorno = "nrConvenioInicial dtAnoConvenioInicial"
            glbTamanhoColunas = "16 6 18 50 11 11"

            ' The join with TipoConvenio supplies nmTipoConvenio, the type name shown in the third
            ' column.
            Dim strSQL As AutoStringBuilder = "SELECT * FROM ConvenioInicial"

            'Tipo do Convênio
            strSQL &= " INNER JOIN TipoConvenio ON ConvenioInicial.cdTipoConvenio = TipoConvenio.cdTipoConvenio"

            'Unidade Gestora
            If InStr(parCdUG, "(") <> 0 Then
                ' A value that already holds a parenthesis is taken as a ready list, so "(1,2)"
                ' gives "IN   (1,2)  ", while "1,2" is wrapped to give "IN ( 1,2 )".
                strSQL &= " WHERE cdUnidadeGestora IN  " & " " & parCdUG & "  "
            Else
                strSQL &= " WHERE cdUnidadeGestora IN" & " ( " & parCdUG & " )"
            End If

            'Ano
            If parDtAnoConvenio > 0 Then
                ' A year of zero or below means no single-year filter. parListaAnos, when given,
                ' is appended after IN exactly as written, so it must carry its own parentheses.
                strSQL &= " AND dtAnoConvenioInicial = " & parDtAnoConvenio
            End If

            'Lista de Anos
            If parListaAnos <> "" Then strSQL &= " AND dtAnoConvenioInicial IN " & parListaAnos

            ' The validity and type filters apply only for a movement date later than the literal
            ' here. An unset Date skips both and lists every agreement of the unit and years.
            If pardtMovimento > #12/30/1899# Then
                ' An agreement stays listed if its own end date reaches the movement date, or if
                ' any of its amendments (same unit, year and number) ends on or after it. For
                ' example, an agreement that ends before the movement date but was extended past
                ' it by an amendment is still offered.
                strSQL &= " AND (dtTermino >= " & funSQLAjustaData(pardtMovimento)
                strSQL &= "      OR EXISTS (SELECT 1 FROM TermosAditivosConvenio"
                strSQL &= "                  WHERE TermosAditivosConvenio.cdUnidadeGestora = ConvenioInicial.cdUnidadeGestora"
                strSQL &= "                    AND TermosAditivosConvenio.dtAnoConvenioInicial = ConvenioInicial.dtAnoConvenioInicial"
                strSQL &= "                    AND TermosAditivosConvenio.nrConvenioInicial = ConvenioInicial.nrConvenioInicial"
                strSQL &= "                    AND dtTermino >= " & funSQLAjustaData(pardtMovimento)
                strSQL &= "))"

                'Apenas convênio de Receita
                If parConsultaTCEMG Then
                    ' GetHashCode on these enum members yields their numeric code, so the IN list
                    ' holds type codes. This revenue-only filter replaces the category-based one
                    ' below.
                    strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio IN ({0},", TipoConvenioEnumerador.Programa_Saude_e_Assistencia_Social_Ministerio_da_Saude.GetHashCode)
                    strSQL &= String.Format("                                        {0},", TipoConvenioEnumerador.Fundo_de_Assistencia_Social.GetHashCode)
                    strSQL &= String.Format("                                        {0},", TipoConvenioEnumerador.Programa_de_Alimentacao_Escolar.GetHashCode)
                    strSQL &= String.Format("                                        {0})", TipoConvenioEnumerador.Outras_Receitas.GetHashCode)
                Else
                    ' Categories not listed here add no type filter. For categories 3, 4 and 5, MG
                    ' units from exercise 2018 also accept a second type next to the fund type;
                    ' elsewhere only the fund type is accepted.
                    Select Case parCategoriaEmpenho
                        Case 3 'Diárias
                            If glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2018 Then
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio IN ({0},", TipoConvenioEnumerador.Fundo_Municipal_de_Assistencia_Social.GetHashCode)
                                strSQL &= String.Format("                                        {0})", TipoConvenioEnumerador.Fundo_de_Assistencia_Social.GetHashCode)
                            Else
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio = {0}", TipoConvenioEnumerador.Fundo_Municipal_de_Assistencia_Social.GetHashCode)
                            End If
                        Case 4 'Convênios
                            If glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2018 Then
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio IN ({0},", TipoConvenioEnumerador.Fundo_Municipal_de_Saude.GetHashCode)
                                strSQL &= String.Format("                                        {0})", TipoConvenioEnumerador.Programa_Saude_e_Assistencia_Social_Ministerio_da_Saude.GetHashCode)
                            Else
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio = {0}", TipoConvenioEnumerador.Fundo_Municipal_de_Saude.GetHashCode)
                            End If
                        Case 5 'Educação Infantil
                            If glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2018 Then
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio IN ({0},", TipoConvenioEnumerador.Fundo_Municipal_de_Educacao.GetHashCode)
                                strSQL &= String.Format("                                        {0})", TipoConvenioEnumerador.Programa_de_Alimentacao_Escolar.GetHashCode)
                            Else
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio = {0}", TipoConvenioEnumerador.Fundo_Municipal_de_Educacao.GetHashCode)
                            End If
                        ' Category 7 accepts exactly these seven types, whatever the state or
                        ' exercise.
                        Case 7
                            strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio IN ({0},", TipoConvenioEnumerador.CPS_CTPS.GetHashCode)
                            strSQL &= String.Format("                                        {0},", TipoConvenioEnumerador.CPS_FGTS.GetHashCode)
                            strSQL &= String.Format("                                        {0},", TipoConvenioEnumerador.Conenio_fora_do_sistema.GetHashCode)
                            strSQL &= String.Format("                                        {0},", TipoConvenioEnumerador.Fundeb.GetHashCode)
                            strSQL &= String.Format("                                        {0},", TipoConvenioEnumerador.Servidores.GetHashCode)
                            strSQL &= String.Format("                                        {0},", TipoConvenioEnumerador.Fundeb_Parcela_PASEP.GetHashCode)
                            strSQL &= String.Format("                                        {0})", TipoConvenioEnumerador.Lei_666.GetHashCode)
                        Case 1, 2, 10 'Adiantamento, Antecipação, Despesas de Exercícios Anteriores
                            'SP: Os tipos: Lei 666/93, servidores, Previdência, CPS 475, CPS CPB não estão mais
                            'sendo usados pois somente podem ter empenhamentos. Foram retirados em maio/2012.
                            If glbUFPrefeitura = "SP" Then
                                ' Only SP units exclude these five types; in other states these
                                ' categories see every type.
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio <> {0}", TipoConvenioEnumerador.Fundeb_Parcela_PASEP.GetHashCode)
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio <> {0}", TipoConvenioEnumerador.CPS_FGTS.GetHashCode)
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio <> {0}", TipoConvenioEnumerador.CPS_CTPS.GetHashCode)
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio <> {0}", TipoConvenioEnumerador.Servidores.GetHashCode)
                                strSQL &= String.Format(" AND ConvenioInicial.cdTipoConvenio <> {0}", TipoConvenioEnumerador.Lei_666.GetHashCode)
                            End If
                    End Select
                End If
            End If

            ' Sorting by number and then year keeps agreements with the same number from different
            ' years next to each other.
            strSQL &= " ORDER BY ConvenioInicial.nrConvenioInicial, ConvenioInicial.dtAnoConvenioInicial"

            'INTRODUZIDO EM 30/10/2012
            frmConsultaTabela.Width = 10800
            supConsultaTabela2(String.Empty, strSQL, 0, Nothing)

            If glbItemSelect <> "" Then
                ' The number is taken through supRetiraRetorno first, and the year is then parsed
                ' from glbItemSelect with Val, which gives 0 for non-numeric text. Clearing
                ' glbItemSelect afterwards keeps the next lookup from treating this selection as
                ' its own.
                parConvenio = supRetiraRetorno()
                parDtAnoConvenio = CInt(Val(glbItemSelect))
                glbItemSelect = VB6VariantMethods.Null6
                Return (True)
            End If
        Catch vError As Exception
            ' Errors are shown to the user instead of being raised, and the function then returns
            ' False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same agreement query without a grid and without the date or type filters,
    ''' optionally narrowed to one agreement number. Returns the rows loaded into a new container
    ''' from the movement database. An empty parConvenio or a year of 0 leaves that filter out.
    ''' </summary>
    Public Function fugRetornaConvenio(pardtMovimento As Date, parCdUG As String, pardtAno As Int32, parConvenio As String,
                                      Optional parListaAnos As String = "") As SULibrary.clsContainer
        '-------------------------------------------------------------------------------------------

        Dim strSQL As String = "SELECT * FROM ConvenioInicial"
        Dim cn As New SULibrary.clsContainer
        strSQL += " INNER JOIN TipoConvenio ON ConvenioInicial.cdTipoConvenio = TipoConvenio.cdTipoConvenio"

        'Unidade Gestora
        If InStr(parCdUG, "(") <> 0 Then
            strSQL += " WHERE cdUnidadeGestora IN  " & " " & parCdUG & "  "
        Else
            strSQL += " WHERE cdUnidadeGestora IN" & " ( " & parCdUG & " )"
        End If

        'Ano
        If pardtAno > 0 Then
            strSQL += " AND dtAnoConvenioInicial = " & pardtAno
        End If

        'Convênio
        If parConvenio <> "" Then
            ' The number goes through funSQLAjustaString because it is text, unlike the numeric
            ' year.
            strSQL += " AND nrConvenioInicial = " & funSQLAjustaString(parConvenio)
        End If

        'Lista de Anos
        If parListaAnos <> "" Then strSQL += " AND dtAnoConvenioInicial IN " & parListaAnos

        strSQL += " ORDER BY ConvenioInicial.nrConvenioInicial, ConvenioInicial.dtAnoConvenioInicial"
        modContainer.CarregaSQL_Mvto(strSQL, cn, False)

        Return cn

    End Function

    ''' <summary>
    ''' Opens a grid of empenho categories from the CP database, sorted by description. On a choice,
    ''' parRetorno gets the code, parDescricao gets the description and True is returned; otherwise
    ''' it returns False with both untouched.
    ''' </summary>
    Public Function fugConsultaCategoriaEmpenho(ByRef parRetorno As Int32, Optional ByRef parDescricao As String = "") As Boolean

        glbConnect = glbDataBaseCPODBC.Connect
        glbNomeTabela = "CategoriaEmpenho"
        glbCampo = "Valor @Descricao"
        glbRetorno = "Valor Descricao"

        glbTituloConsulta = "Categorias do Empenho"
        glbSQL = "Select cdCatEmpenho Valor, dsCatEmpenho Descricao From CategoriaEmpenho Order by dsCatEmpenho"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"

        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        If glbItemSelect <> "" Then
            ' The code is read through supRetiraRetorno and the description from glbItemSelect
            ' after that call, matching the Valor-then-Descricao order in glbRetorno.
            parRetorno = CInt(Val(supRetiraRetorno()))
            parDescricao = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6

            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns the category with code parValor, or every category when parTodosRegistros is True,
    ''' in which case parValor is ignored. An unknown code gives an empty container.
    ''' </summary>
    Public Function fugRetornaCategoriaEmpenho(parValor As Int32, Optional parTodosRegistros As Boolean = False) As SULibrary.clsContainer
        '---------------------------------------------
        Dim strSQL As String = "Select cdCatEmpenho Valor, dsCatEmpenho Descricao From CategoriaEmpenho "
        Dim mCN As New SULibrary.clsContainer

        If parTodosRegistros = False Then
            strSQL += " WHERE cdCatEmpenho = " & parValor
        End If
        strSQL += " Order by dsCatEmpenho"

        modContainer.CarregaSQL_CP(strSQL, mCN, False)

        Return mCN

    End Function

    ''' <summary>
    ''' Lets the user pick an anticipated-VPA option. The choices are not stored in a table, so the
    ''' fixed list from fugRetornaVPAAntecipada is turned into a literal query and shown with
    ''' subConsultaPadrao.
    ''' </summary>
    Public Function fugConsultaVPAAntecipada(ByRef parRetorno As Integer) As Boolean

        Dim vSQL As String

        vSQL = ""

        ' Starting at 0 with all records requested returns codes 0, 1 and 2.
        Dim mCN As clsContainer = fugRetornaVPAAntecipada(0, True)

        mCN.MoveFirst()

        ' Each row becomes one SELECT of constants, joined with UNION, so two rows give "SELECT 0
        ' Valor, ... Descricao UNION SELECT 1 Valor, ... Descricao". The description goes through
        ' funSQLAjustaString, as other text values in this module do.
        While Not mCN.EOF
            If Trim(vSQL) <> "" Then
                vSQL = vSQL & " UNION "
            End If

            vSQL = vSQL & "SELECT " & mCN.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(mCN.FieldByName("Descricao").AsString) & " Descricao "

            mCN.MoveNext()
        End While

        mCN = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "VPA Antecipada"
        glbSQL = vSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            ' The picked code is parsed with Val, and True is returned only when a row was chosen.
            parRetorno = CInt(Val(supRetiraRetorno()))
            fugConsultaVPAAntecipada = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    'PARA SC FOI INTRODUZIDA ESTA FUNÇÃO EM 30/01/13
    Public Function fugConsultaValorReduzir(ByRef parRetorno As Integer) As Boolean

        Dim vSQL As String

        vSQL = ""

        Dim mCN As clsContainer = fugRetornaValorReduzir(0, True)

        mCN.MoveFirst()

        While Not mCN.EOF
            If Trim(vSQL) <> "" Then
                vSQL = vSQL & " UNION "
            End If

            vSQL = vSQL & "SELECT " & mCN.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(mCN.FieldByName("Descricao").AsString) & " Descricao "

            mCN.MoveNext()
        End While

        mCN = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo da Reestimativa"
        glbSQL = vSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = CInt(Val(supRetiraRetorno()))
            fugConsultaValorReduzir = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Builds a container of code/description pairs: a single row for parValor, or, with
    ''' parTodosRegistros, every code from parValor upward until one has no description. For
    ''' example, (0, True) adds 0, 1 and 2, then stops at 3; (5, False) or (3, True) returns an
    ''' empty container.
    ''' </summary>
    Public Function fugRetornaVPAAntecipada(parValor As Int32, Optional parTodosRegistros As Boolean = False) As SULibrary.clsContainer
        '-----------------------------------------------------------------------------------------------------------
        Dim mCN As New SULibrary.clsContainer
        Dim strDescricao As String = ""

        mCN.AddField("Valor", enuContainerDataType.ctnINT)
        mCN.AddField("Descricao", enuContainerDataType.ctnSTRING)

' Jumping back here with parValor one higher forms the loop. Resetting strDescricao makes an
' unknown code end the loop instead of reusing the previous text.
RETORNA:
        strDescricao = ""

        Select Case parValor
            Case 0
                strDescricao = "Não Informado"
            Case 1
                strDescricao = "Arrecadação anterior a Data de Lançamento"
            Case 2
                strDescricao = "Arrec. pós Data Lançamento/Anterior a Competência"
        End Select

        If strDescricao <> "" Then
            mCN.Insert()
            mCN.FieldByName("Valor").AsInteger = parValor
            mCN.FieldByName("Descricao").AsString = strDescricao
            If parTodosRegistros Then
                parValor = parValor + 1
                GoTo RETORNA
            End If
        End If

        Return mCN

    End Function

    'PARA SC FOI INTRODUZIDA ESTA FUNÇÃO EM 30/01/13
    Public Function fugRetornaValorReduzir(parValor As Int32, Optional parTodosRegistros As Boolean = False) As SULibrary.clsContainer
        '-----------------------------------------------------------------------------------------------------------
        Dim mCN As New SULibrary.clsContainer
        Dim strDescricao As String = ""

        mCN.AddField("Valor", enuContainerDataType.ctnINT)
        mCN.AddField("Descricao", enuContainerDataType.ctnSTRING)

RETORNA:
        strDescricao = ""

        Select Case parValor
            Case 0
                strDescricao = "Aumentativa"
            Case 1
                strDescricao = "Diminutiva"
        End Select

        If strDescricao <> "" Then
            mCN.Insert()
            mCN.FieldByName("Valor").AsInteger = parValor
            mCN.FieldByName("Descricao").AsString = strDescricao
            If parTodosRegistros Then
                parValor = parValor + 1
                GoTo RETORNA
            End If
        End If

        Return mCN

    End Function

    ''' <summary>
    ''' Picker for the due type. The fixed list is built from code 1 because the list has no code 0,
    ''' and starting at 0 would stop at once and produce an empty query.
    ''' </summary>
    Public Function fugConsultaTipoVencimento(ByRef parRetorno As Integer) As Boolean
        Dim vSQL As String

        vSQL = ""

        Dim mCN As clsContainer = fugRetornaTipoVencimento(1, True)

        mCN.MoveFirst()

        While Not mCN.EOF
            If Trim(vSQL) <> "" Then
                vSQL = vSQL & " UNION "
            End If

            vSQL = vSQL & "SELECT " & mCN.FieldByName("Valor").AsString & " Valor, " & funSQLAjustaString(mCN.FieldByName("Descricao").AsString) & " Descricao "

            mCN.MoveNext()
        End While

        mCN = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Vencimento"
        glbSQL = vSQL
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = CInt(Val(supRetiraRetorno()))
            fugConsultaTipoVencimento = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Codes start at 1 here, so (1, True) yields 1 and 2, while (0, True) yields nothing because 0
    ''' has no description.
    ''' </summary>
    Public Function fugRetornaTipoVencimento(parValor As Int32, Optional parTodosRegistros As Boolean = False) As SULibrary.clsContainer
        '--------------------------------------------------------------------------------------------------------------------

        Dim mCN As New SULibrary.clsContainer
        Dim strDescricao As String = ""

        mCN.AddField("Valor", enuContainerDataType.ctnINT)
        mCN.AddField("Descricao", enuContainerDataType.ctnSTRING)

RETORNA:
        strDescricao = ""

        Select Case parValor
            Case 1
                strDescricao = "Restos Processados"
            Case 2
                strDescricao = "Restos Não Processados Liquidados no Exercício"
        End Select

        If strDescricao <> "" Then
            mCN.Insert()
            mCN.FieldByName("Valor").AsInteger = parValor
            mCN.FieldByName("Descricao").AsString = strDescricao
            If parTodosRegistros Then
                parValor = parValor + 1
                GoTo RETORNA
            End If
        End If

        Return mCN

    End Function

    ''' <summary>
    ''' Maps a ledger account to its authentication group, using the plan-of-accounts year in force
    ''' at the movement date. The checks run in a fixed order and the first group the account
    ''' belongs to wins, so an account in both the cash and realizable groups gets the cash code.
    ''' Returns True with parRetorno set, or False with parRetorno set to 0 when nothing matches.
    ''' </summary>
    Public Function fugRetornaGrupoAutenticacao(pardtMovimento As Date, parContaContabil As String,
                                                ByRef parRetorno As enuCodigoGruposAssuntoPlano) As Boolean
        '---------------------------------------------------------------------------------------------------
        Dim gGrupo As New Torravo.CP.clsPlanoCtaSellenorAssunto, vExercicio As Int32

        ' The year comes from the plan vigency for the date rather than from the calendar year, so
        ' the account is judged against the plan in force at that time.
        vExercicio = modPlanoConta.fugBuscaVigenciaPlanoConta(pardtMovimento)

        fugRetornaGrupoAutenticacao = False

        gGrupo.Inicializar(vExercicio, parContaContabil, "", "", "A", pardtMovimento)

        If gGrupo.GrupoBancoContasMovimento Then
            parRetorno = enuCodigoGruposAssuntoPlano.gNAFankBankAccountAutentication
        ElseIf gGrupo.GrupoBancosContaAplicacaoFinanceira Then
            parRetorno = enuCodigoGruposAssuntoPlano.gNABankAccountInvestimentoAutentication
        ElseIf gGrupo.GrupoCaixa Then
            parRetorno = enuCodigoGruposAssuntoPlano.gNACashAutentication
        ElseIf gGrupo.GrupoDocumentoExtra Then
            parRetorno = enuCodigoGruposAssuntoPlano.gNABALanExtraDocRegister
        ElseIf gGrupo.GrupoRealizavel Then
            parRetorno = enuCodigoGruposAssuntoPlano.gNAAccountsReceviableRegister
        Else
            parRetorno = 0
            Exit Function
        End If

        gGrupo = Nothing
        fugRetornaGrupoAutenticacao = True
    End Function

    ''' <summary>
    ''' Returns True only when the account, in the plan in force at the movement date, belongs to
    ''' the authentication-account group. It uses the same initialisation as
    ''' fugRetornaGrupoAutenticacao.
    ''' </summary>
    Public Function fugEhGrupoContaAutenticacao(pardtMovimento As Date, parContaContabil As String) As Boolean
        Dim gGrupo As New Torravo.CP.clsPlanoCtaSellenorAssunto, vExercicio As Int32

        vExercicio = modPlanoConta.fugBuscaVigenciaPlanoConta(pardtMovimento)

        fugEhGrupoContaAutenticacao = False

        gGrupo.Inicializar(vExercicio, parContaContabil, "", "", "A", pardtMovimento)
        If gGrupo.GrupoContaAutenticacao Then
            fugEhGrupoContaAutenticacao = True
        End If
    End Function

    ''' <summary>
    ''' Checks whether the account belongs to parGrupo by fetching all its plan groups as a
    ''' comma-separated list, splitting it into one container row per code and scanning for the
    ''' code. For example, "3,7,12" with group 7 stops after the second row and returns True; an
    ''' empty list returns False.
    ''' </summary>
    Public Function fugContaPertenceGrupo(pardtMovimento As Date, parContaContabil As String, parGrupo As enuCodigoGruposAssuntoPlano) As Boolean
        '-----------------------------------------------------------------------------------------------------------------------------------
        Dim gGrupo As New Torravo.CP.clsPlanoCtaSellenorAssunto
        Dim vContainer As New SULibrary.clsContainer, vExercicio As Int32
        Dim strGrupos As String = ""


        fugContaPertenceGrupo = False

        vContainer.AddField("Grupo", enuContainerDataType.ctnINT)

        vExercicio = modPlanoConta.fugBuscaVigenciaPlanoConta(pardtMovimento)
        gGrupo.Inicializar(vExercicio, parContaContabil, "", "", "A", pardtMovimento)
        strGrupos = gGrupo.funRetornaGrupos(enuTipoGruposAssunto.enutGAPlanoContas, ",", pardtMovimento)

        If strGrupos <> "" Then
            vContainer.SplitS("Grupo", ",", strGrupos)
            vContainer.MoveFirst()
            ' The loop condition also tests the function's own result, so the scan stops at the
            ' first match.
            While Not vContainer.EOF And Not fugContaPertenceGrupo
                If vContainer.Fields("Grupo").AsInteger = parGrupo Then
                    fugContaPertenceGrupo = True
                End If
                vContainer.MoveNext()
            End While

            If fugContaPertenceGrupo Then
                GoTo FIM
            End If
            Exit Function
        Else
            vContainer = Nothing
            Exit Function
        End If

FIM:
        vContainer = Nothing
        fugContaPertenceGrupo = True
    End Function

    ''' <summary>
    ''' Loads the accounting rules from the CP database, numbered by row_number in name order,
    ''' optionally limited to the rule with code parcdRegra. A positive parRegra then keeps only the
    ''' rule at that position: rules named A, B and C get 1, 2 and 3, and parRegra 2 leaves B.
    ''' Numbering happens after the code filter, so with a code given the single row is number 1.
    ''' </summary>
    Public Function fugRetornaRegraContabilizacao(parRegra As Int32, parcdRegra As String) As SULibrary.clsContainer
        '-------------------------------------------------------------------------------------------------------------
        Dim mCN As New SULibrary.clsContainer, strSQL As String

        strSQL = "SELECT row_number() over (order by nmRegra) Contador,"
        strSQL = strSQL + "  nmRegra, nmChamada, cdRegra"
        strSQL = strSQL + "  FROM Regra"

        If Trim(parcdRegra) <> "" Then
            strSQL = strSQL + " WHERE cdRegra = " & funSQLAjustaString(parcdRegra)
        End If

        modContainer.CarregaSQL(strSQL, mCN, enuBancoFinanceira.gDBCPODBC, False, Nothing)

        If Val(parRegra) > 0 Then
            ' The position filter runs on the loaded container, not in SQL, and MoveFirst places
            ' the cursor on the row that was kept. A parRegra of zero or below returns every row.
            mCN.FilterApplyWhere("Contador = " & parRegra)
            mCN.MoveFirst()
        End If

        Return mCN

    End Function

    ''' <summary>
    ''' Opens a grid of accounting facts from the PA database limited to the given reversal flag and
    ''' sorted by name. Returns True with the chosen code in parRetorno, or False with parRetorno
    ''' untouched.
    ''' </summary>
    Public Function fugConsultaFatoContabil(ByRef parRetorno As Integer, paridEstorno As Integer) As Boolean
        '--------------------------------------------------------------------------------------------------

        Dim vSQL As String, vExisteRegistro As Boolean = False

        ' The hourglass stays on while the query runs and the grid is open, and is restored before
        ' the result is returned.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        vSQL = "SELECT cdFatoContabil, nmFatoContabil, nmGrupo"

        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect
        glbTituloConsulta = "Fato Contábil"
        glbNomeTabela = "PPAFatoContabil"
        glbCampo = "cdFatoContabil @nmFatoContabil nmGrupo"
        glbRetorno = "cdFatoContabil"

        glbSQL = vSQL + "  FROM PPAFatoContabil"
        glbSQL = glbSQL & " WHERE idEstorno = " & paridEstorno
        glbSQL = glbSQL & " ORDER by nmFatoContabil"

        glbNomeColunas = "[Código] [Descrição] [Grupo]"
        glbTamanhoColunas = "7 40 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = CInt(Val(supRetiraRetorno()))
            vExisteRegistro = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        fugConsultaFatoContabil = vExisteRegistro

    End Function

End Module

' Provides the selection dialogs and lookup queries for units (UGs), revenue and expense natures,
' commitment types and similar coded lists. Most lookups fill a shared set of global variables
' (connection, table, columns, title, SQL, column sizes), call a shared screen routine, then read
' glbItemSelect to learn whether a row was picked and return its value through a ByRef parameter.
' Several lookups first load a Valor/Descricao container from another function and turn its rows
' into an inline UNION query, so that screen can display them. Other functions only run a query
' and return a clsContainer. Because the globals are shared, each lookup sets them right before
' its screen call, and most clear glbItemSelect after reading it.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modConsultas
    ''' <summary>
    ''' Opens the unit selection modal of UnidadeGestoraServico with a SQL restriction built from
    ''' the user's permission and the accounting form. On a selection it writes the chosen code into
    ''' the ByRef parameter and returns True; otherwise it returns False and leaves the parameter
    ''' unchanged.
    ''' </summary>
    Public Function FugConsultaUnidadeGestoraMovimentacao(ByRef parCodigoUnidadeGestora As Integer) As Boolean

        Dim servicoUnidadeGestora As GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

        Dim restricao As String
        If glbPermissaoUG = 9999 Then
            ' Permite consultar todas as UGs
            restricao = " cdUnidadeGestora < 8000"
        Else
            ' Apenas as UG permitidas
            restricao = $" cdUnidadeGestora = {glbPermissaoUG}"
        End If

        ' A second condition is always appended with AND. In the else branch the unit must also
        ' equal glbCdUgCriacao, so when glbPermissaoUG names a different unit the restriction
        ' matches nothing.
        If glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.FormaContabilizacao Then
            restricao = restricao & " AND idFormaContabilizacao = 1"
        Else
            restricao = restricao & $" AND cdUnidadeGestora = {glbCdUgCriacao}"
        End If

        ' The modal receives the restriction text and the movement database; a Nothing result is
        ' treated as no selection and drives the False branch below.
        Dim parUnidadeGestoraVIewModel As UnidadeGestoraViewModel = servicoUnidadeGestora.ObterModalUG(restricao, glbDatabaseMvtoODBC)
        If Not parUnidadeGestoraVIewModel Is Nothing Then
            parCodigoUnidadeGestora = parUnidadeGestoraVIewModel.CdUnidadeGestora
            FugConsultaUnidadeGestoraMovimentacao = True
        Else
            FugConsultaUnidadeGestoraMovimentacao = False
        End If

    End Function

    ''' <summary>
    ''' Shows units below 9998 in code order through the table lookup screen. It returns True with
    ''' the chosen code in parRetorno, or the default False with parRetorno untouched when nothing
    ''' is picked.
    ''' </summary>
    Public Function fugConsultaUnidadeGestora(ByRef parRetorno As Integer) As Boolean

        Dim strSql As String = "SELECT COMPLETA(cdUnidadeGestora, '0000') AS UGFormatada, cdUnidadeGestora, dsUnidadeGestora" & _
                           "  FROM UnidadeGestora " & _
                           " WHERE cdUnidadeGestora < 9998" & _
                           " ORDER BY cdUnidadeGestora "

        ' These globals are shared by every lookup in the module and are read by the screen
        ' routine called below, so all of them are overwritten here immediately before the call.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "UnidadeGestora"
        glbCampo = "UGFormatada dsUnidadeGestora"
        glbRetorno = "cdUnidadeGestora"
        glbTituloConsulta = "Unidade Gestora"
        glbSQL = strSql
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 55"


        ' Chama a tela de consulta 
        supConsultaTabela2("", glbSQL)

        ' A non-empty glbItemSelect after the screen returns signals that a row was chosen.
        If glbItemSelect <> "" Then
            ' Val turns the extracted text into a number and yields 0 when the text does not start
            ' with digits.
            parRetorno = Val(supRetiraRetorno())
            fugConsultaUnidadeGestora = True
            ' Clearing the selection stops the next lookup from mistaking this choice for its own.
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Loads the unit with the given code, together with its COMPLETA-formatted code, from the
    ''' movement database into a new container and returns it for the caller to read.
    ''' </summary>
    Public Function fugRetornaUnidadeGestora(ByVal parCdUnidadeGestora As Integer) As clsContainer

        Dim strSql As String = "SELECT COMPLETA(cdUnidadeGestora, '0000') AS UGFormatada, cdUnidadeGestora, dsUnidadeGestora"

        Dim ContainerTemp As clsContainer = New clsContainer

        strSql = strSql & "  FROM UnidadeGestora " & _
                          " WHERE cdUnidadeGestora = " & parCdUnidadeGestora & _
                          " ORDER BY cdUnidadeGestora "
        CarregaSQL_Mvto(strSql, ContainerTemp)

        fugRetornaUnidadeGestora = ContainerTemp

    End Function

    ''' <summary>
    ''' Returns the version of one conjunto de lançamento that is in force at parvigencia. The
    ''' correlated subquery picks the largest dtVigencia not later than that date, and the outer
    ''' filter then requires idSituacao = 0 on that row.
    ''' </summary>
    Public Function fugRetornaConjuntoLancamentoPadronizado(ByVal parRetorno As Integer, ByVal parvigencia As Date) As clsContainer

        Dim strSql As String = "SELECT idConjuntoLancamento, dsConjuntoLancamento, idCLP"
        Dim containerTemp As clsContainer = New clsContainer

        ' idSituacao is tested only on the outer row, so an older active version is never returned
        ' in place of a newer one. Example: versions V1 < V2, both on or before parvigencia, give
        ' V2; if V2 is not situation 0, the result is empty even when V1 is.
        strSql = strSql & "  FROM PPAConjuntoLancamentoPadronizado A " & _
                          " WHERE idSituacao = 0 AND dtVigencia = " & _
                          "       (SELECT MAX(dtVigencia) FROM PPAConjuntoLancamentoPadronizado B " & _
                          "         WHERE A.idConjuntoLancamento = B.idConjuntoLancamento" & _
                          "           AND B.dtVigencia <= " & funSQLAjustaData(parvigencia) & ")" & _
                          "   AND idConjuntoLancamento = " & parRetorno & _
                          " ORDER BY idConjuntoLancamento"
        ' Unlike the unit queries, this one runs against the CorporativoMedio base through
        ' CarregaSQL.
        CarregaSQL(strSql, containerTemp, enuBancoFinanceira.CorporativoMedio)
        fugRetornaConjuntoLancamentoPadronizado = containerTemp

    End Function

    ''' <summary>
    ''' Removes a trailing ".00" level from a full-length despesa code and returns every other code
    ''' unchanged.
    ''' </summary>
    Public Function fugAjustaNaturezaDespesaSIOPS(ByVal parcdNaturezaSIOPS As String) As String

        fugAjustaNaturezaDespesaSIOPS = parcdNaturezaSIOPS

        ' All three conditions must hold: exactly the 18 characters of the mask, last two
        ' characters "00", and a first character other than 8. Example: "3.3.90.30.01.01.00" has
        ' length 18 and ends in 00, so it becomes its first 15 characters, "3.3.90.30.01.01".
        ' "8.3.90.30.01.01.00" is returned as is.
        If (VB6Methods.Len6(parcdNaturezaSIOPS) = VB6Methods.Len6("#.#.##.##.##.##.##") And Right(parcdNaturezaSIOPS, 2) = "00" And Not Left(parcdNaturezaSIOPS, 1) = "8") Then
            fugAjustaNaturezaDespesaSIOPS = Mid(parcdNaturezaSIOPS, 1, VB6Methods.Len6(parcdNaturezaSIOPS) - 3)
        End If

    End Function

    ''' <summary>
    ''' parTipo 1 selects the receita query. Any other value is treated as despesa, whose code is
    ''' first normalized by fugAjustaNaturezaDespesaSIOPS. Both SQL texts come from builder
    ''' functions and run on CorporativoMedio.
    ''' </summary>
    Public Function fugRetornaDescricaoNaturezaSIOPS(ByVal parTipo As Short, ByVal parMesReferencia As Short, ByVal parCdNatureza As String) As clsContainer
        Dim ContainerTemp As New clsContainer
        Dim strSql As String = ""
        If parTipo = 1 Then
            strSql = funConsultaDescNaturezaReceitaSIOPS(parMesReferencia, parCdNatureza)
        Else
            ' parCdNatureza is ByVal, so reassigning it changes only the code used in this call.
            parCdNatureza = fugAjustaNaturezaDespesaSIOPS(parCdNatureza)
            strSql = funConsultaDescNaturezaDespesaSIOPS(parMesReferencia, parCdNatureza)
        End If
        CarregaSQL(strSql, ContainerTemp, enuBancoFinanceira.CorporativoMedio)

        fugRetornaDescricaoNaturezaSIOPS = ContainerTemp

    End Function

    ''' <summary>
    ''' Offers a fixed two-row choice, 0 "Não" and 1 "Sim", through subConsultaPadrao and returns
    ''' the numeric value.
    ''' </summary>
    Public Function fugConsultaCampoBoolean(ByRef parRetorno As Integer) As Boolean

        ' The rows are literal SELECTs joined with UNION, so no table is read; the query only
        ' feeds the standard lookup grid.
        Dim strSql As String = "SELECT 0 Valor, 'Não' Descricao" & " UNION " & _
                               "SELECT 1 Valor, 'Sim' Descricao"

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Consulta Geral"
        glbSQL = strSql
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaCampoBoolean = True
        Else
            fugConsultaCampoBoolean = False
        End If

    End Function

    ''' <summary>
    ''' Offers the same Sim/Não choice as fugConsultaCampoBoolean, but the values are the letters N
    ''' and S, and the extracted text is returned without Val.
    ''' </summary>
    Public Function fugConsultaCampoSimNao(ByRef parRetorno As String) As Boolean

        Dim strSql As String

        strSql = strSql & "SELECT 'N' Valor, 'Não' Descricao"
        strSql = strSql & " UNION "
        strSql = strSql & "SELECT 'S' Valor, 'Sim' Descricao"

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Consulta Geral"
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 20"

        ' glbSQL is not assigned in this function, so the SQL reaches the screen only as this
        ' argument, and glbSQL keeps whatever an earlier lookup left in it.
        subConsultaPadrao(strSql)

        If glbItemSelect <> "" Then
            parRetorno = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaCampoSimNao = True
        Else
            fugConsultaCampoSimNao = False
        End If

    End Function

    ''' <summary>
    ''' Builds a Valor/Descricao container of the distinct level codes for receita or despesa
    ''' natures at level parNivel. Each code carries the description of its latest occurrence up to
    ''' the exercise year. parValor 0 keeps all codes; any other value keeps only that code.
    ''' </summary>
    Public Function fugRetornaNaturezaReceitaDespesaNivel(ByVal parTipoNatureza As enuTipoConsulta, ByVal parNivel As Short, ByVal parValor As Short) As clsContainer

        Dim ContainerTemp As New clsContainer
        Dim ContainerRetorno As New clsContainer

        ' The result container gets its two fields up front, so callers receive them even when no
        ' branch fills it, for example for another enuTipoConsulta value.
        ContainerRetorno.AddField("Valor", enuContainerDataType.Espaco_Integer)
        ContainerRetorno.AddField("Descricao", enuContainerDataType.Espaco_String)


        If parTipoNatureza = enuTipoConsulta.NaturezaReceita Then

            ' dbo.funRetornaNivel reduces each code to its parNivel level. The vigência id comes
            ' from fugBuscaVigenciaNaturezaDespesa for January 1 of glbExercicio. The
            ' MAX(dtAlteracao) subquery keeps only the newest description occurrence not later
            ' than that year.
            CarregaSQL_PA("SELECT dbo.funRetornaNivel(A.cdNaturezaReceita," & parNivel & ") cdNivel, C.dsNaturezaReceita" & _
                          "  FROM PPANaturezaReceita A, PPANaturezaReceitaNivel B, PPANaturezaReceitaOcorrencia C" & _
                          " WHERE A.idNaturezaReceitaNivel = B.idNaturezaReceitaNivel" & _
                          "   AND B.nrNivel = " & parNivel & _
                          "   AND A.idNaturezaReceitaVigencia =  B.idNaturezaReceitaVigencia" & _
                          "   AND C.idNaturezaReceita = A.idNaturezaReceita" & _
                          "   AND C.dtAlteracao = (SELECT MAX(dtAlteracao) from PPANaturezaReceitaOcorrencia D WHERE D.idNaturezaReceita = A.idNaturezaReceita AND YEAR(D.dtAlteracao) <= " & glbExercicio & ")" & _
                          "   AND A.idNaturezaReceitaVigencia = " & fugBuscaVigenciaNaturezaDespesa("01/01/" & glbExercicio) & _
                          " ORDER by dbo.funRetornaNivel(A.cdNaturezaReceita," & parNivel & ")", ContainerTemp)

            While Not ContainerTemp.EOF
                ' Many natures share one level code, so Locate skips codes already inserted.
                ' Because rows are ordered by cdNivel, the first description seen for a code is
                ' the one kept. Example: rows with cdNivel 41, 41, 42 yield two entries, 41 and
                ' 42.
                If ContainerRetorno.Locate("Valor", ContainerTemp.FieldByName("cdNivel").AsInteger) = False Then
                    ' With parValor 0 every code is accepted; otherwise only the matching code is
                    ' inserted, so the result has at most one row.
                    If parValor = 0 Or parValor = ContainerTemp.FieldByName("cdNivel").AsInteger Then
                        ContainerRetorno.Insert()
                        ContainerRetorno.FieldByName("Valor").AsInteger = ContainerTemp.FieldByName("cdNivel").AsInteger
                        ContainerRetorno.FieldByName("Descricao").AsString = ContainerTemp.FieldByName("dsNaturezaReceita").AsString
                    End If
                End If
                ContainerTemp.MoveNext()
            End While

        ElseIf parTipoNatureza = enuTipoConsulta.NaturezaDespesa Then

            CarregaSQL_PA("SELECT dbo.funRetornaNivel(A.cdNaturezaDespesa," & parNivel & ") cdNivel, C.dsNaturezaDespesa" & _
                          "  FROM PPANaturezaDespesa A, PPANaturezaDespesaNivel B, PPANaturezaDespesaOcorrencia C" & _
                          " WHERE A.idNaturezaDespesaNivel = B.idNaturezaDespesaNivel" & _
                          "   AND B.nrNivel = " & parNivel & _
                          "   AND A.idNaturezadespesaVigencia =  B.idNaturezadespesaVigencia" & _
                          "   AND C.idNaturezadespesa = A.idNaturezadespesa" & _
                          "   AND C.dtAlteracao = (SELECT MAX(dtAlteracao) from PPANaturezadespesaOcorrencia D WHERE D.idNaturezadespesa = A.idNaturezadespesa AND YEAR(D.dtAlteracao) <= " & glbExercicio & ")" & _
                          "   AND A.idNaturezadespesaVigencia = " & fugBuscaVigenciaNaturezaDespesa("01/01/" & glbExercicio) & _
                          " ORDER by dbo.funRetornaNivel(A.cdNaturezaDespesa," & parNivel & ")", ContainerTemp)

            ' Applies the same dedup and filter as the receita branch, taking the description from
            ' dsNaturezaDespesa.
            While Not ContainerTemp.EOF
                If ContainerRetorno.Locate("Valor", ContainerTemp.FieldByName("cdNivel").AsInteger) = False Then
                    If parValor = 0 Or parValor = ContainerTemp.FieldByName("cdNivel").AsInteger Then
                        ContainerRetorno.Insert()
                        ContainerRetorno.FieldByName("Valor").AsInteger = ContainerTemp.FieldByName("cdNivel").AsInteger
                        ContainerRetorno.FieldByName("Descricao").AsString = ContainerTemp.FieldByName("dsNaturezaDespesa").AsString
                    End If
                End If
                ContainerTemp.MoveNext()
            End While

        End If

        ' Rewinding leaves the container on its first row, so
        ' fugConsultaNaturezaReceitaDespesaNivel can loop from the start without its own
        ' MoveFirst.
        ContainerRetorno.MoveFirst()
        fugRetornaNaturezaReceitaDespesaNivel = ContainerRetorno

    End Function

    ''' <summary>
    ''' Lets the user pick one level code. The container from fugRetornaNaturezaReceitaDespesaNivel
    ''' is rewritten as literal SQL rows so the generic lookup screen can list them.
    ''' </summary>
    Public Function fugConsultaNaturezaReceitaDespesaNivel(ByVal parTipoNatureza As enuTipoConsulta, ByVal parNivel As Short, ByRef parRetorno As Integer) As Boolean

        Dim strSql As String = ""
        Dim contCorporativoCentral As clsContainer = New clsContainer


        contCorporativoCentral = fugRetornaNaturezaReceitaDespesaNivel(parTipoNatureza, parNivel, 0)

        ' With no codes, it warns the user and exits before touching the lookup globals, so the
        ' function returns False.
        If contCorporativoCentral.EOF Then
            contCorporativoCentral = Nothing
            supSMsgBox("Não há dados a serem consultados.", 48)
            Exit Function
        Else
            strSql = ""
            ' Each row becomes "SELECT <Valor> Valor, <Descricao> Descricao", and rows are joined
            ' by UNION, which also drops identical rows. For codes 1 and 2 the text reads " SELECT
            ' 1 Valor, … UNION  SELECT 2 Valor, …". Each description passes through
            ' funSQLAjustaString before it is embedded.
            While contCorporativoCentral.EOF = False
                If Trim(strSql) <> "" Then
                    strSql = strSql & " UNION "
                End If

                strSql = strSql & " SELECT " & contCorporativoCentral.FieldByName("Valor").AsString & " Valor, " & _
                                  funSQLAjustaString(contCorporativoCentral.FieldByName("Descricao").AsString) & " Descricao"
                contCorporativoCentral.MoveNext()
            End While
            ' ORDER BY is appended once after the last SELECT, so it sorts the whole UNION result.
            strSql = strSql & " ORDER BY Valor"

            contCorporativoCentral = Nothing

            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeTabela = "SOMENTEPADRAO"
            glbCampo = "@Valor Descricao"
            glbRetorno = "Valor"
            If parTipoNatureza = enuTipoConsulta.NaturezaDespesa Then
                glbTituloConsulta = "Natureza da Despesa"
            Else
                glbTituloConsulta = "Natureza da Receita"
            End If
            glbSQL = strSql
            glbNomeColunas = "[Valor] [Descrição]"
            glbTamanhoColunas = "7 40"

            subConsultaPadrao(glbSQL)

            If glbItemSelect <> "" Then
                parRetorno = Val(supRetiraRetorno())
                fugConsultaNaturezaReceitaDespesaNivel = True
                glbItemSelect = VB6VariantMethods.Null6
            End If
        End If

    End Function

    ''' <summary>
    ''' Lists the types returned by fugRetornaTipoEmpenho(1, True) in the lookup screen, using the
    ''' same container-to-UNION technique, and returns the picked numeric value.
    ''' </summary>
    Public Function fugConsultaTipoEmpenho(ByRef parRetorno As Integer) As Boolean

        Dim strSql As String = ""
        Dim contCorporativoCentral As clsContainer

        contCorporativoCentral = fugRetornaTipoEmpenho(1, True)


        ' The source container is rewound first, because its position on return is not assumed
        ' here.
        contCorporativoCentral.MoveFirst()
        While contCorporativoCentral.EOF = False
            If Trim(strSql) <> "" Then
                strSql = strSql & " UNION "
            End If

            strSql = strSql + "SELECT " & contCorporativoCentral.FieldByName("Valor").AsString & " Valor, " & _
                     funSQLAjustaString(contCorporativoCentral.FieldByName("Descricao").AsString) & " Descricao "
            contCorporativoCentral.MoveNext()
        End While


        ' The container is released before the screen call; only the built SQL text is needed from
        ' here on.
        contCorporativoCentral = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Empenho"
        glbSQL = strSql
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaTipoEmpenho = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Applies the same technique to receita deductions. parValorInicial, 0 by default, is passed
    ''' to fugRetornaDeducaoReceita.
    ''' </summary>
    Public Function fugConsultaDeducaoReceita(ByRef parRetorno As Integer, Optional ByVal parValorInicial As Integer = 0) As Boolean

        Dim strSql As String = ""
        Dim contCorporativoCentral As clsContainer

        contCorporativoCentral = fugRetornaDeducaoReceita(parValorInicial, True)

        contCorporativoCentral.MoveFirst()
        While contCorporativoCentral.EOF = False
            If Trim(strSql) <> "" Then
                strSql = strSql & " UNION "
            End If

            strSql = strSql + "SELECT " & contCorporativoCentral.FieldByName("Valor").AsString & " Valor, " & _
                     funSQLAjustaString(contCorporativoCentral.FieldByName("Descricao").AsString) & " Descricao "
            contCorporativoCentral.MoveNext()
        End While

        contCorporativoCentral = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Receita"
        glbSQL = strSql
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaDeducaoReceita = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Applies the same technique to MDE/ASPS despesa types, always calling
    ''' fugRetornaDespesaMDE_ASPS with 0.
    ''' </summary>
    Public Function fugConsultaDespesaMDE_ASPS(ByRef parRetorno As Integer) As Boolean

        Dim strSql As String = ""
        Dim contCorporativoCentral As clsContainer

        contCorporativoCentral = fugRetornaDespesaMDE_ASPS(0, True)

        contCorporativoCentral.MoveFirst()
        While contCorporativoCentral.EOF = False
            If Trim(strSql) <> "" Then
                strSql = strSql & " UNION "
            End If

            strSql = strSql + "SELECT " & contCorporativoCentral.FieldByName("Valor").AsString & " Valor, " & _
                     funSQLAjustaString(contCorporativoCentral.FieldByName("Descricao").AsString) & " Descricao "
            contCorporativoCentral.MoveNext()
        End While

        contCorporativoCentral = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Despesa MDE/ASPS"
        glbSQL = strSql
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        ' Returns False explicitly when nothing was picked; glbItemSelect is left as the screen
        ' set it.
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaDespesaMDE_ASPS = True
        Else
            fugConsultaDespesaMDE_ASPS = False
        End If

    End Function

    ''' <summary>
    ''' Applies the same technique to the segregation of masses plan, forwarding parValorInicial to
    ''' fugRetornaPlanoSegregacaoMassas.
    ''' </summary>
    Public Function fugConsultaPlanoSegregacaoMassas(ByRef parRetorno As Integer, Optional ByVal parValorInicial As Integer = 0) As Boolean

        Dim strSql As String = ""
        Dim contCorporativoCentral As clsContainer

        contCorporativoCentral = fugRetornaPlanoSegregacaoMassas(parValorInicial, True)

        contCorporativoCentral.MoveFirst()
        While contCorporativoCentral.EOF = False
            If Trim(strSql) <> "" Then
                strSql = strSql & " UNION "
            End If

            strSql = strSql + "SELECT " & contCorporativoCentral.FieldByName("Valor").AsString & " Valor, " & _
                     funSQLAjustaString(contCorporativoCentral.FieldByName("Descricao").AsString) & " Descricao "
            contCorporativoCentral.MoveNext()
        End While

        contCorporativoCentral = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Plano de Segregação de Massas"
        glbSQL = strSql
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaPlanoSegregacaoMassas = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Applies the same technique to regimes previdenciários, with a wider description column of
    ''' 50.
    ''' </summary>
    Public Function funConsultaRegimePrevidenciario(ByRef parRetorno As Integer, Optional ByVal parValorInicial As Integer = 0) As Boolean

        Dim strSql As String = ""
        Dim contCorporativoCentral As clsContainer

        contCorporativoCentral = fugRetornaTipoRegimePrevidenciario(parValorInicial, True)

        contCorporativoCentral.MoveFirst()
        While contCorporativoCentral.EOF = False
            If Trim(strSql) <> "" Then
                strSql = strSql & " UNION "
            End If

            strSql = strSql + "SELECT " & contCorporativoCentral.FieldByName("Valor").AsString & " Valor, " & _
                     funSQLAjustaString(contCorporativoCentral.FieldByName("Descricao").AsString) & " Descricao "
            contCorporativoCentral.MoveNext()
        End While

        contCorporativoCentral = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Regime Previdenciario"
        glbSQL = strSql
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 50"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            funConsultaRegimePrevidenciario = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Applies the same technique to contribution types, also with a description column of 50.
    ''' </summary>
    Public Function funConsultaContribuicaoPrevidenciaria(ByRef parRetorno As Integer, Optional ByVal parValorInicial As Integer = 0) As Boolean

        Dim strSql As String = ""
        Dim contCorporativoCentral As clsContainer

        contCorporativoCentral = fugRetornaTipoContribuicaoPrevidenciaria(parValorInicial, True)

        contCorporativoCentral.MoveFirst()
        While contCorporativoCentral.EOF = False
            If Trim(strSql) <> "" Then
                strSql = strSql & " UNION "
            End If

            strSql = strSql + "SELECT " & contCorporativoCentral.FieldByName("Valor").AsString & " Valor, " & _
                     funSQLAjustaString(contCorporativoCentral.FieldByName("Descricao").AsString) & " Descricao "
            contCorporativoCentral.MoveNext()
        End While

        contCorporativoCentral = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Contribuição Previdenciaria"
        glbSQL = strSql
        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 50"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            funConsultaContribuicaoPrevidenciaria = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Opens the despesa parameter screen rather than a fixed query. The UG scope is passed through
    ''' glbcdUGArgumento, and extra SQL conditions through parClausulaWhere.
    ''' </summary>
    Public Function fugConsultaDespesa(ByRef parRetorno As Integer, Optional ByVal parTag As String = "Despesa Principal", Optional ByVal parListaCdUG As String = "", Optional ByVal parClausulaWhere As String = "") As Boolean

        ' Busca a Despesa da UG informada ou das UGs informadas (de UGs cedidas)
        If parListaCdUG = "" Then
            ' Without a list, the search is limited to the current unit glbCdug.
            glbcdUGArgumento = glbCdug
        Else
            ' With a list, the 9999 argument is paired with an IN filter on the given codes. For
            ' example, parListaCdUG "3,7" appends " AND UnidadeGestora.cdUnidadeGestora IN (3,7)".
            ' The list is inserted verbatim, so it must be comma-separated numbers.
            glbcdUGArgumento = 9999
            parClausulaWhere = parClausulaWhere & " AND UnidadeGestora.cdUnidadeGestora IN (" & parListaCdUG & ")"
        End If

        'Chama a tela de parametros da consulta
        glbWhere = ""

        ' glbWhere is cleared just before this call, so a filter left by another lookup does not
        ' carry into this screen. parClausulaWhere is ByVal, so the appended IN clause does not
        ' reach the caller.
        Call sugMostraParametroConsultaDespesa(Nothing, parTag, parClausulaWhere)

        'Caso tenha sido selecionado algum item
        If glbItemSelect <> "" Then
            ' The selection text is assigned straight to the Integer parameter, relying on VB's
            ' implicit conversion rather than Val. That conversion raises an error for text that
            ' is not numeric.
            parRetorno = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaDespesa = True
        Else
            fugConsultaDespesa = False
        End If

    End Function

    ''' <summary>
    ''' Lists every row of FonteRecurso, with no filter or ORDER BY, through the table lookup
    ''' screen.
    ''' </summary>
    Public Function fugConsultaFonteRecurso(ByRef parRetorno As Integer) As Boolean

        Dim strSql As String = "Select cdFonteRecurso, dsFonteRecurso from FonteRecurso"

        ' This lookup uses the glbDataBaseCPODBC connection, not the movement database used by the
        ' other lookups.
        glbConnect = glbDataBaseCPODBC.Connect
        glbNomeTabela = "FonteRecurso"
        glbCampo = "@cdFonteRecurso dsFonteRecurso"
        glbTituloConsulta = "Fonte de Recursos"
        glbRetorno = "cdFonteRecurso"
        glbSQL = strSql
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "8 46"

        ' Chama a tela de consulta

        supConsultaTabela2("", glbSQL)

        If glbItemSelect <> "" Then
            ' As in fugConsultaDespesa, the selection text is converted to Integer implicitly.
            parRetorno = glbItemSelect
            fugConsultaFonteRecurso = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

End Module

' Resolves revenue and expense nature codes, and fonte/destinação codes, against the records in
' force for a reference month. Some functions look codes up through origin-specific business, DAO
' and service objects, which the factory functions choose from an origin enum and a
' Receita/Despesa type. Others build SQL text for callers to run, or load rows into a
' clsContainer. A nature lookup pads the code to the current mask, then initializes the DAO at the
' first month of the bimester that holds the reference month, then fetches by code. Failures come
' back as "", False or an empty container, and several entry points replace an out-of-range month
' with 12.
Imports SULibrary
Imports SUFormatacaoStrings
Imports SUTelasBaseInclusaoConsulta
Imports SuObjetosNegocio
Imports SUMessageBox
Imports VBLibrary

Public Module modFuncoesNaturezaExterna
    ''' <summary>
    ''' Maps the month to its bimester and initializes the vigência service at that bimester's first
    ''' month for the given origin. It then returns the mask the service reports as current for the
    ''' nature type, so every month in one bimester gets the same mask. If initialization or the
    ''' mask lookup fails, it returns "", and callers such as funAjustarMascara_Natureza must cope
    ''' with an empty mask.
    ''' </summary>
    Public Function fugObterMascara_Natureza(ByVal parTipoNatureza As enuTipoNatureza, ByVal parMesReferencia As Short, ByVal parOrigemNatureza As enuOrigemNatureza) As String
        Dim objNaturezaVigenciaSRV As clsNaturezaVigenciaSRV
        Dim objNaturezaVigencia As clsNaturezaVigencia
        Dim intBimestre As enuBimestre

        objNaturezaVigencia = New clsNaturezaVigencia()
        objNaturezaVigenciaSRV = New clsNaturezaVigenciaSRV()

        intBimestre = ObterBimestreMes(parMesReferencia)

        ' ObterMascaraVigente is only reached after Inicializar succeeds, so the mask always comes
        ' from an initialized service.
        If Not objNaturezaVigenciaSRV.Inicializar(ObterPrimeiroMesBimestre(intBimestre), parOrigemNatureza) Then
            Return ""
        End If

        If Not objNaturezaVigenciaSRV.ObterMascaraVigente(objNaturezaVigencia, parTipoNatureza) Then
            Return ""
        End If

        ' The result is assigned through the function name instead of Return, so the two cleanup
        ' lines below still run on the success path.
        fugObterMascara_Natureza = objNaturezaVigencia.Mascara

        objNaturezaVigenciaSRV = Nothing
        objNaturezaVigencia = Nothing
    End Function

    '/------------------------------------------------------------------------
    '/ Ajusta máscara.
    '/------------------------------------------------------------------------
    Private Function funAjustarMascara_Natureza(ByVal parTipoNatureza As enuTipoNatureza, ByVal parMesReferencia As Short, ByVal parNatureza As String, ByVal parOrigemNatureza As enuOrigemNatureza) As String
        ' Brings a nature code into the shape of the current mask in three steps: supTiraMascara
        ' strips formatting, the loop right-pads with "0", and supEditaMascara reapplies the mask.
        ' For example, with a mask of 4 non-dot characters, "31" becomes "3100" and is then
        ' formatted. An input already as long as the mask is left unpadded, and an empty mask lets
        ' no padding happen.
        Dim strMascara As String
        Dim intForTam As Short

        strMascara = fugObterMascara_Natureza(parTipoNatureza, parMesReferencia, parOrigemNatureza)

        parNatureza = supTiraMascara(parNatureza, intForTam)

        ' Dots are removed from the mask before comparing, so only digit positions count toward
        ' the target length. Padding is added only on the right.
        While Len(parNatureza) < Len(Replace(strMascara, ".", ""))
            parNatureza = parNatureza & "0"
        End While

        funAjustarMascara_Natureza = supEditaMascara(parNatureza, strMascara)
    End Function

    ''' <summary>
    ''' Finds a revenue nature's description. It builds the origin-specific revenue DAO and business
    ''' object, pads the code to the mask, initializes the DAO at the bimester's first month, and
    ''' searches by code with enuTipoBusca.Todas. On success it returns Natureza.Descricao from the
    ''' business object the DAO filled. Any failed step returns "", which fugConsultaNaturezaExterna
    ''' reports as an unregistered nature.
    ''' </summary>
    Private Function funObterDescricao_NaturezaReceita(ByVal parNatureza As String, ByVal parMesReferencia As Short, ByVal parOrigemNatureza As enuOrigemNatureza) As String
        Dim objNaturezaDAO As INaturezaReceitaDAO
        Dim objNaturezaNegocio As INaturezaNegocio
        Dim intBimestre As enuBimestre
        Dim strNatureza As String = ""

        objNaturezaDAO = fugCriaNaturezaReceitaDAO(parOrigemNatureza)
        objNaturezaNegocio = fugCriaNatureza(parOrigemNatureza, enuTipoNatureza.Receita)
        intBimestre = ObterBimestreMes(parMesReferencia)

        ' The DAO search receives the padded, masked code rather than the caller's raw text, so
        ' codes typed with or without dots or trailing zeros reach the lookup in one form.
        parNatureza = funAjustarMascara_Natureza(enuTipoNatureza.Receita, parMesReferencia, parNatureza, parOrigemNatureza)


        ' The relationship passed to Inicializar depends on fugLicencaUsoCliente: Usuario when it
        ' returns True, BaseOrigem otherwise. The other nature lookups here make the same choice,
        ' except fugObterSQLNaturezaPorCodigo, which always uses Usuario.
        If fugLicencaUsoCliente() Then
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), enuTipoRelacionamento.Usuario) Then
                Return ""
            End If
        Else
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), enuTipoRelacionamento.BaseOrigem) Then
                Return ""
            End If
        End If

        ' ObterNaturezaPorCodigo fills objNaturezaNegocio in place, so the description is read
        ' from that object only after the call reports success.
        If Not objNaturezaDAO.ObterNaturezaPorCodigo(parNatureza, enuTipoBusca.Todas, objNaturezaNegocio, strNatureza, False) Then
            Return ""
        Else
            funObterDescricao_NaturezaReceita = objNaturezaNegocio.Natureza.Descricao
        End If

        objNaturezaDAO = Nothing
    End Function

    ''' <summary>
    ''' Expense counterpart of the revenue description lookup. The expense DAO's Inicializar also
    ''' takes a final vigência date and a trailing False, so the search covers the period from the
    ''' bimester's first month to its last day.
    ''' </summary>
    Private Function funObterDescricao_NaturezaDespesa(ByVal parNatureza As String, ByVal parMesReferencia As Short, ByVal parOrigemNatureza As enuOrigemNatureza) As String
        Dim objNaturezaDAO As INaturezaDespesaDAO
        Dim objNaturezaNegocio As INaturezaNegocio
        Dim intBimestre As enuBimestre
        ' The final date comes from the same bimester as the start month, using
        ' ObterUltimoDiaBimestre with 0 as its second argument, so start and end always bound one
        ' bimester.
        Dim dtFinalVigencia As Date = ObterUltimoDiaBimestre(ObterBimestreMes(parMesReferencia), 0)
        Dim strNatureza As String = ""

        objNaturezaDAO = fugCriaNaturezaDespesaDAO(parOrigemNatureza)
        objNaturezaNegocio = fugCriaNatureza(parOrigemNatureza, enuTipoNatureza.Despesa)
        intBimestre = ObterBimestreMes(parMesReferencia)

        ' The code is padded to the expense mask for the same month and origin before the DAO is
        ' set up, so the search below uses the formatted code.
        parNatureza = funAjustarMascara_Natureza(enuTipoNatureza.Despesa, parMesReferencia, parNatureza, parOrigemNatureza)

        If fugLicencaUsoCliente() Then
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), dtFinalVigencia, enuTipoRelacionamento.Usuario, False) Then
                Return ""
            End If
        Else
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), dtFinalVigencia, enuTipoRelacionamento.BaseOrigem, False) Then
                Return ""
            End If
        End If

        If Not objNaturezaDAO.ObterNaturezaPorCodigo(parNatureza, enuTipoBusca.Todas, objNaturezaNegocio, strNatureza, False) Then
            Return ""
        Else
            funObterDescricao_NaturezaDespesa = objNaturezaNegocio.Natureza.Descricao
        End If

        objNaturezaDAO = Nothing
    End Function

    ''' <summary>
    ''' Returns an expense nature's idNatureza as text, using the same DAO set-up as
    ''' funObterDescricao_NaturezaDespesa. It skips mask padding, so parNatureza must already be in
    ''' the form the DAO searches for. Note the parameter order here: origin first, then code, then
    ''' month.
    ''' </summary>
    Public Function fugObterNaturezaDespesa_ID(ByVal parOrigemNatureza As enuOrigemNatureza, ByVal parNatureza As String, ByVal parMesReferencia As Short) As String
        Dim objNaturezaDAO As INaturezaDespesaDAO
        Dim objNaturezaNegocio As INaturezaNegocio
        Dim dtFinalVigencia As Date
        Dim intBimestre As enuBimestre
        Dim strNatureza As String = ""

        objNaturezaDAO = fugCriaNaturezaDespesaDAO(parOrigemNatureza)
        objNaturezaNegocio = fugCriaNatureza(parOrigemNatureza, enuTipoNatureza.Despesa)
        intBimestre = ObterBimestreMes(parMesReferencia)

        ' The end of the search window is the last day of the reference month's bimester, matching
        ' the start passed to Inicializar below.
        dtFinalVigencia = ObterUltimoDiaBimestre(ObterBimestreMes(parMesReferencia), 0)

        If fugLicencaUsoCliente() Then
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), dtFinalVigencia, enuTipoRelacionamento.Usuario, False) Then
                Return ""
            End If
        Else
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), dtFinalVigencia, enuTipoRelacionamento.BaseOrigem, False) Then
                Return ""
            End If
        End If

        If Not objNaturezaDAO.ObterNaturezaPorCodigo(parNatureza, enuTipoBusca.Todas, objNaturezaNegocio, strNatureza, False) Then
            Return ""
        Else
            ' CStr turns the numeric ID into text, so "" can serve as the failure result for both
            ' a failed initialization and a missing code.
            fugObterNaturezaDespesa_ID = CStr(objNaturezaNegocio.Natureza.idNatureza)
        End If

        objNaturezaDAO = Nothing
    End Function

    ''' <summary>
    ''' Revenue counterpart of fugObterNaturezaReceita_ID's expense twin. The revenue DAO takes only
    ''' a start month and a relationship, and, as with the expense version, the code is not padded
    ''' to the mask first.
    ''' </summary>
    Public Function fugObterNaturezaReceita_ID(ByVal parOrigemNatureza As enuOrigemNatureza, ByVal parNatureza As String, ByVal parMesReferencia As Short) As String
        Dim objNaturezaDAO As INaturezaReceitaDAO
        Dim objNaturezaNegocio As INaturezaNegocio
        Dim intBimestre As enuBimestre
        Dim strNatureza As String = ""

        objNaturezaDAO = fugCriaNaturezaReceitaDAO(parOrigemNatureza)
        objNaturezaNegocio = fugCriaNatureza(parOrigemNatureza, enuTipoNatureza.Receita)
        intBimestre = ObterBimestreMes(parMesReferencia)

        If fugLicencaUsoCliente() Then
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), enuTipoRelacionamento.Usuario) Then
                Return ""
            End If
        Else
            If Not objNaturezaDAO.Inicializar(ObterPrimeiroMesBimestre(intBimestre), enuTipoRelacionamento.BaseOrigem) Then
                Return ""
            End If
        End If

        If Not objNaturezaDAO.ObterNaturezaPorCodigo(parNatureza, enuTipoBusca.Todas, objNaturezaNegocio, strNatureza, False) Then
            Return ""
        Else
            fugObterNaturezaReceita_ID = CStr(objNaturezaNegocio.Natureza.idNatureza)
        End If

        objNaturezaDAO = Nothing
    End Function

    '/------------------------------------------------------------------------
    '/ SQL para consulta de naturezas relacionadas.
    '/------------------------------------------------------------------------
    Public Function fugSQLObterConsulta_Natureza_Relacionadas(ByVal parTipoNatureza As enuTipoNatureza, ByVal parOrigemNatureza As enuOrigemNatureza, ByVal parNaturezaID As String, ByVal parMesReferencia As Short, ByVal parConsultaSimplificada As Boolean) As String
        ' Runs no query. It initializes a NaturezaDAO for the type, bimester start month, origin
        ' and relationship, then returns the SQL text the DAO produces for natures related to
        ' parNaturezaID. A failed initialization returns "", so callers must check the result
        ' before executing it.
        Dim objNaturezaDAO As NaturezaDAO
        Dim intBimestre As enuBimestre

        objNaturezaDAO = New NaturezaDAO

        intBimestre = ObterBimestreMes(parMesReferencia)

        If fugLicencaUsoCliente() Then
            If Not objNaturezaDAO.Inicializar(parTipoNatureza, ObterPrimeiroMesBimestre(intBimestre), parOrigemNatureza, enuTipoRelacionamento.Usuario) Then
                Return ""
            End If
        Else
            If Not objNaturezaDAO.Inicializar(parTipoNatureza, ObterPrimeiroMesBimestre(intBimestre), parOrigemNatureza, enuTipoRelacionamento.BaseOrigem) Then
                Return ""
            End If
        End If

        ' parConsultaSimplificada only chooses which of the DAO's two SQL builders is used. The ID
        ' and the initialization are the same for both.
        If parConsultaSimplificada Then
            Return objNaturezaDAO.SQLObterNaturezasRelacionadasPorId_Simplificado(parNaturezaID)
        Else
            Return objNaturezaDAO.SQLObterNaturezasRelacionadasPorId(parNaturezaID)
        End If


    End Function

    ''' <summary>
    ''' Returns the business class for one of four origins and a nature type, eight classes in all.
    ''' Any type other than Receita gets the Despesa class. An origin outside the four cases matches
    ''' no branch, and the function returns Nothing.
    ''' </summary>
    Public Function fugCriaNatureza(ByVal parTipoOrigem As enuOrigemNatureza, ByVal parTipoNatureza As enuTipoNatureza) As INaturezaNegocio
        Select Case parTipoOrigem
            Case enuOrigemNatureza.Siconfi
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSiconfi()
                Else
                    Return New NaturezaDespesaSiconfi()
                End If

            Case enuOrigemNatureza.Sigfis
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSigFis()
                Else
                    Return New NaturezaDespesaSigFis()
                End If
            Case enuOrigemNatureza.Siope
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSiope()
                Else
                    Return New NaturezaDespesaSiope()
                End If
            Case enuOrigemNatureza.Siops
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSiops()
                Else
                    Return New NaturezaDespesaSiops()
                End If
        End Select
    End Function

    ''' <summary>
    ''' Chooses the expense DAO class by origin, with the same four cases as fugCriaNatureza. An
    ''' unmatched origin returns Nothing.
    ''' </summary>
    Public Function fugCriaNaturezaDespesaDAO(ByVal parTipoOrigem As enuOrigemNatureza) As INaturezaDespesaDAO
        Select Case parTipoOrigem
            Case enuOrigemNatureza.Siconfi
                Return New NaturezaDespesaSiconfiDAO

            Case enuOrigemNatureza.Sigfis
                Return New NaturezaDespesaSigfisDAO
            Case enuOrigemNatureza.Siope
                Return New NaturezaDespesaSiopeDAO
            Case enuOrigemNatureza.Siops
                Return New NaturezaDespesaSiopsDAO
        End Select
    End Function

    ''' <summary>
    ''' Chooses the revenue DAO class by origin. An unmatched origin returns Nothing, as in the
    ''' expense factory.
    ''' </summary>
    Public Function fugCriaNaturezaReceitaDAO(ByVal parTipoOrigem As enuOrigemNatureza) As INaturezaReceitaDAO
        Select Case parTipoOrigem
            Case enuOrigemNatureza.Siconfi
                Return New NaturezaReceitaSiconfiDAO

            Case enuOrigemNatureza.Sigfis
                Return New NaturezaReceitaSigfisDAO
            Case enuOrigemNatureza.Siope
                Return New NaturezaReceitaSiopeDAO
            Case enuOrigemNatureza.Siops
                Return New NaturezaReceitaSiopsDAO
        End Select
    End Function

    ''' <summary>
    ''' Chooses the service class by origin and type, with the same four-by-two choice as
    ''' fugCriaNatureza. fugConsultaNaturezaExterna hands the result to the tree-view picker.
    ''' Non-Receita types get the Despesa service, and an unmatched origin returns Nothing.
    ''' </summary>
    Public Function fugCriaNaturezaServico(ByVal parTipoOrigem As enuOrigemNatureza, ByVal parTipoNatureza As enuTipoNatureza) As INaturezaNegocioServico

        Select Case parTipoOrigem
            Case enuOrigemNatureza.Siconfi
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSiconfiSRV
                Else
                    Return New NaturezaDespesaSiconfiSRV
                End If
            Case enuOrigemNatureza.Sigfis
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSigfisSRV
                Else
                    Return New NaturezaDespesaSigfisSRV
                End If
            Case enuOrigemNatureza.Siope
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSiopeSRV
                Else
                    Return New NaturezaDespesaSiopeSRV
                End If
            Case enuOrigemNatureza.Siops
                If parTipoNatureza = enuTipoNatureza.Receita Then
                    Return New NaturezaReceitaSiopsSRV
                Else
                    Return New NaturezaDespesaSiopsSRV
                End If
        End Select

    End Function

    ''' <summary>
    ''' Main entry for picking or validating a nature. When parConsulta is True, it opens a
    ''' tree-view picker backed by the origin's service and, on selection, writes the unmasked code
    ''' and ID back through the ByRef parameters. In both modes it then resolves the description for
    ''' parNatureza. An empty code returns False. A code with no description shows a message box and
    ''' returns False.
    ''' </summary>
    Public Function fugConsultaNaturezaExterna(ByVal parTipoOrigem As enuOrigemNatureza, ByVal parConsulta As Boolean, ByVal parTipoNatureza As enuTipoNatureza, ByVal parMesReferencia As Short, ByRef parNatureza As String, ByRef parDescricao As String, ByRef parIdNatureza As Integer) As Boolean
        Dim objNaturezaNegocioServico As INaturezaNegocioServico
        Dim objConsultaTreeView As ConsultaTreeView
        Dim intBimestre As enuBimestre

        ' Months outside 1 to 12, for example 0 or 13, are treated as 12. The parameter is ByVal,
        ' so the caller's value is not changed.
        If parMesReferencia <= 0 OrElse parMesReferencia >= 13 Then
            parMesReferencia = 12
        End If

        objNaturezaNegocioServico = fugCriaNaturezaServico(parTipoOrigem, parTipoNatureza)

        If parConsulta Then
            intBimestre = ObterBimestreMes(parMesReferencia)

            objConsultaTreeView = New ConsultaTreeView

            If fugLicencaUsoCliente() Then
                ' The service must be initialized before it is handed to the tree view. A failure
                ' returns False and leaves every ByRef output as the caller passed it.
                If Not objNaturezaNegocioServico.Inicializar(ObterPrimeiroMesBimestre(intBimestre), parTipoOrigem, enuTipoRelacionamento.Usuario, False) Then
                    Return False
                End If
            Else
                If Not objNaturezaNegocioServico.Inicializar(ObterPrimeiroMesBimestre(intBimestre), parTipoOrigem, enuTipoRelacionamento.BaseOrigem, False) Then
                    Return False
                End If
            End If

            objConsultaTreeView.subInicializar(objNaturezaNegocioServico)

            ' The picker allows choosing non-leaf nodes and opens with the tree collapsed.
            objConsultaTreeView.PermiteSelecionarNivelSuperior = True
            objConsultaTreeView.ExpandirTodosNiveis = False

            ' If Consultar returns False, parNatureza keeps its incoming value, and the
            ' description check below still runs on that value.
            If objConsultaTreeView.Consultar(parIdNatureza) Then
                ' The chosen CODIGO is stored with its mask stripped. The description helpers pad
                ' it and reapply the mask before the DAO search.
                parNatureza = supTiraMascara(objConsultaTreeView.Registros.FieldByName("CODIGO").AsString, 0)
                parIdNatureza = objConsultaTreeView.Registros.FieldByName("NATUREZAID").AsInteger
            End If

            objConsultaTreeView = Nothing
            objNaturezaNegocioServico = Nothing

        End If

        ' This runs after the picker, and also directly when parConsulta is False, in which case
        ' the caller's own code is validated.
        If parNatureza <> "" Then
            If parTipoNatureza = enuTipoNatureza.Receita Then
                parDescricao = funObterDescricao_NaturezaReceita(parNatureza, parMesReferencia, parTipoOrigem)
            Else
                parDescricao = funObterDescricao_NaturezaDespesa(parNatureza, parMesReferencia, parTipoOrigem)
            End If

            ' An empty description covers both a failed DAO initialization and a code that was not
            ' found, so both show the same message.
            If parDescricao = "" Then
                supSMsgBox("Natureza não cadastrada.", vbExclamation)
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs its query at once through CarregaSQL into a new container. It matches N.Codigo exactly
    ''' against parNatureza, Tipo.Id against parTipoNatureza, and Origem.ID against the literal 2,
    ''' among records in force on the last day of the reference month in glbExercicio. Table names
    ''' carry no glbPrefixoPPA prefix, and the month is not clamped here, so callers must pass 1 to
    ''' 12.
    ''' </summary>
    Public Function fugRetornaDescricaoNaturezasSICONFI(ByVal parNatureza As String, ByVal parMesReferencia As Short, ByVal parTipoNatureza As Short) As clsContainer
        Dim objContainer As clsContainer
        Dim strSelect As String

        ' The column aliases NATUREZAID, CODIGO and DESCRICAO match the field names that other
        ' container results in this module use.
        strSelect = " SELECT N.ID NATUREZAID, N.CODIGO, NO1.DESCRICAO, NO1.ATIVADA, NO1.TIPO "

        objContainer = New clsContainer

        ' The date is built as text with the day first ("01/" + month + "/" + exercise year),
        ' parsed by CDate6, moved to the month's last day, and formatted for SQL by
        ' funSQLAjustaData. For month 2 this checks the end of February against each vigência
        ' range.
        CarregaSQL(strSelect + " FROM NATUREZA N " +
                    " INNER JOIN NATUREZA_OCORRENCIA NO1      " +
                    "  ON N.ID = NO1.ID_NATUREZA " +
                    " INNER JOIN NATUREZA_NIVEL NN      " +
                    "  ON NN.ID = N.ID_NATUREZA_NIVEL " +
                    " INNER JOIN NATUREZA_VIGENCIA NV      " +
                    "  ON NV.ID = NN.ID_NATUREZA_VIGENCIA " +
                    "  INNER JOIN NATUREZA_TIPO_ORIGEM TipoOrigem              " +
                    "             ON TipoOrigem.ID = NV.ID_NATUREZA_TIPO_ORIGEM" +
                    "  INNER JOIN NATUREZA_ORIGEM Origem                       " +
                    "             ON Origem.ID = TipoOrigem.ID_NATUREZA_ORIGEM " +
                    "  INNER JOIN NATUREZA_TIPO Tipo                           " +
                    "             ON Tipo.ID = TipoOrigem.ID_NATUREZA_TIPO     " +
                    " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & CStr(parMesReferencia) & "/" & CStr(glbExercicio)))) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                    "   AND Tipo.Id = " & CStr(parTipoNatureza) &
                    "   AND Origem.ID = " & 2 &
                    "   AND N.Codigo = " & funSQLAjustaString(parNatureza), objContainer)

        Return objContainer
    End Function

    '/------------------------------------------------------------------------
    '/ Consulta de fonte destinação externa.
    '/------------------------------------------------------------------------
    Public Function funConsultaFonteDestinacaoSICONFI(ByVal parConsulta As Boolean, ByVal parMesReferencia As Short, ByRef parCodigo As String, ByRef parDescricao As String, ByVal parNivelFonte As enuNivelFonte, ByRef parMensagemDeErro As String) As Boolean
        ' Passes the Siconfi fonte origin to funConsultaFonteDestinacao and forwards the other
        ' arguments unchanged.
        Return funConsultaFonteDestinacao(parConsulta, parMesReferencia, enuOrigemFonteDestinacao.Siconfi, parCodigo, parDescricao, parNivelFonte, parMensagemDeErro)
    End Function

    ''' <summary>
    ''' Same as the Siconfi wrapper above, with the Sigfis fonte origin.
    ''' </summary>
    Public Function funConsultaFonteDestinacaoSIGFIS(ByVal parConsulta As Boolean, ByVal parMesReferencia As Short, ByRef parCodigo As String, ByRef parDescricao As String, ByVal parNivelFonte As enuNivelFonte, ByRef parMensagemDeErro As String) As Boolean
        Return funConsultaFonteDestinacao(parConsulta, parMesReferencia, enuOrigemFonteDestinacao.Sigfis, parCodigo, parDescricao, parNivelFonte, parMensagemDeErro)
    End Function

    ''' <summary>
    ''' Picks or validates a fonte/destinação. With parConsulta True, it opens the service picker
    ''' and returns the stripped code and its description. With parConsulta False, it looks
    ''' parCodigo up and fills parDescricao. Problems go to parMensagemDeErro, not to a message box,
    ''' so the caller decides how to report them.
    ''' </summary>
    Public Function funConsultaFonteDestinacao(ByVal parConsulta As Boolean, ByVal parMesReferencia As Short, ByVal parOrigem As enuOrigemFonteDestinacao, ByRef parCodigo As String, ByRef parDescricao As String, ByVal parNivelFonte As enuNivelFonte, ByRef parMensagemDeErro As String) As Boolean
        Dim strCodigo As String = ""
        Dim objContainer As clsContainer = New clsContainer
        Dim strDescricao As String = ""
        ' PadraoDescricao.NaoPadrao is the second argument given to supTiraMascara when the picked
        ' code is stripped below.
        Dim bytPosicao As Byte = PadraoDescricao.NaoPadrao

        ' Months outside 1 to 12 become 12. This matters because fugConsultaFonteDestinacao builds
        ' a Date from the month.
        If parMesReferencia <= 0 Or parMesReferencia >= 13 Then
            parMesReferencia = 12
        End If

        If parConsulta Then
            ' On False, parCodigo and parDescricao are left untouched, because the picker writes
            ' into local variables first.
            If fugConsultaFonteDestinacao(parMesReferencia, parOrigem, strCodigo, strDescricao, parNivelFonte) Then
                parCodigo = supTiraMascara(strCodigo, bytPosicao)
                parDescricao = strDescricao
                Return True
            Else
                Return False
            End If
        Else
            objContainer = fugRetornaDescricaoFonteDestinacao(parCodigo, parMesReferencia, parOrigem, parNivelFonte)
            ' fugRetornaDescricaoFonteDestinacao inserts a row only when a fonte matches, so EOF
            ' on its container means the code was not found.
            If objContainer.EOF Then
                parMensagemDeErro = "Fonte/Destinação não cadastrada."
                Return False
            Else
                parDescricao = objContainer.FieldByName("DESCRICAO").AsString
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Opens the picker for the Siconfi origin, with the level fixed to enuNivelNatureza_Ambas. The
    ''' month is passed on without clamping.
    ''' </summary>
    Public Function fugConsultaFonteDestinacaoSICONFI(ByVal parMesReferencia As Short, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Return fugConsultaFonteDestinacao(parMesReferencia, enuOrigemFonteDestinacao.Siconfi, parCodigo, parDescricao, enuNivelFonte.enuNivelNatureza_Ambas)
    End Function

    ''' <summary>
    ''' Same as the Siconfi picker wrapper above, for the Sigfis origin.
    ''' </summary>
    Public Function fugConsultaFonteDestinacaoSIGFIS(ByVal parMesReferencia As Short, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Return fugConsultaFonteDestinacao(parMesReferencia, enuOrigemFonteDestinacao.Sigfis, parCodigo, parDescricao, enuNivelFonte.enuNivelNatureza_Ambas)
    End Function

    Private Function fugConsultaFonteDestinacao(ByVal parMesReferencia As Short, ByVal parOrigem As enuOrigemFonteDestinacao, ByRef parCodigo As String, ByRef parDescricao As String, ByVal parNivelFonte As enuNivelFonte) As Boolean
        ' New Date throws for a month outside 1 to 12. funConsultaFonteDestinacao clamps the month
        ' first, but the two wrappers above do not. The reference date is day 1 of the reference
        ' month itself, not the first month of its bimester.
        Dim objDtReferencia As Date = New Date(glbExercicio, parMesReferencia, 1)
        Dim objFonteDestinacaoSRV As FonteDestinacaoServico

        objFonteDestinacaoSRV = New FonteDestinacaoServico
        objFonteDestinacaoSRV.Inicializar(objDtReferencia, parOrigem)

        Return objFonteDestinacaoSRV.ObterFonteDestinacao(parCodigo, parDescricao, parNivelFonte)
    End Function

    '/------------------------------------------------------------------------
    '/ Retorna descrição da fonte de destinação.
    '/------------------------------------------------------------------------
    Public Function fugRetornaDescricaoFonteDestinacaoSICONFI(ByVal parCodigo As String, ByVal parMesReferencia As Short) As clsContainer
        ' Siconfi lookup at level enuNivelNatureza_Ambas. It returns the one-row-or-empty
        ' container built by fugRetornaDescricaoFonteDestinacao.
        Return fugRetornaDescricaoFonteDestinacao(parCodigo, parMesReferencia, enuOrigemFonteDestinacao.Siconfi, enuNivelFonte.enuNivelNatureza_Ambas)
    End Function

    Public Function fugRetornaDescricaoFonteDestinacaoSIGFIS(ByVal parCodigo As String, ByVal parMesReferencia As Short) As clsContainer
        ' Sigfis counterpart of the Siconfi lookup wrapper above.
        Return fugRetornaDescricaoFonteDestinacao(parCodigo, parMesReferencia, enuOrigemFonteDestinacao.Sigfis, enuNivelFonte.enuNivelNatureza_Ambas)
    End Function

    ''' <summary>
    ''' Finds a fonte/destinação by code without SQL. It loads every fonte at the level into a
    ''' Collection through ObterFontesSemRelacionamentos, searches that Collection by code without
    ''' dots, and copies a match into a one-row container. The fields are declared before any
    ''' insert, so FieldByName still works on the empty container returned when nothing matches.
    ''' </summary>
    Public Function fugRetornaDescricaoFonteDestinacao(ByVal parCodigo As String, ByVal parMesReferencia As Short, ByVal parOrigem As enuOrigemFonteDestinacao, ByVal parNivelFonte As enuNivelFonte) As clsContainer
        Dim objFonteDestinacaoSRV As FonteDestinacaoServico
        Dim objContainer As clsContainer = New clsContainer
        Dim objCollectionFonte As Collection

        objCollectionFonte = New Collection

        objFonteDestinacaoSRV = New FonteDestinacaoServico()
        ' The service is initialized at the first month of the reference month's bimester, unlike
        ' fugConsultaFonteDestinacao, which uses the reference month itself.
        objFonteDestinacaoSRV.Inicializar(ObterPrimeiroMesBimestre(ObterBimestreMes(parMesReferencia)), parOrigem)

        objFonteDestinacaoSRV.ObterFontesSemRelacionamentos(parNivelFonte, objCollectionFonte)

        objContainer.AddField("FONTEDESTINACAOID", enuContainerDataType.DTInteger)
        objContainer.AddField("CODIGO", enuContainerDataType.DTString)
        objContainer.AddField("DESCRICAO", enuContainerDataType.DTString)
        objContainer.AddField("ATIVADA", enuContainerDataType.DTString)
        objContainer.AddField("TIPO", enuContainerDataType.DTString)

        ' Dots are removed before the search, so "1.500" and "1500" look up the same fonte.
        Dim objFonteDestinacao As FonteDestinacao = objFonteDestinacaoSRV.ProcuraFonteDestinacaoporCodigoSemMascara(Replace(parCodigo, ".", ""), objCollectionFonte)

        If Not objFonteDestinacao Is Nothing Then
            objContainer.Insert()
            objContainer.FieldByName("FONTEDESTINACAOID").AsInteger = objFonteDestinacao.idFonte
            objContainer.FieldByName("CODIGO").AsString = objFonteDestinacao.CodigoFonte
            objContainer.FieldByName("DESCRICAO").AsString = objFonteDestinacao.Descricao
            objContainer.FieldByName("ATIVADA").AsString = objFonteDestinacao.Ativada
            objContainer.FieldByName("TIPO").AsString = objFonteDestinacao.Tipo
        End If

        Return objContainer
    End Function

    '/------------------------------------------------------------------------
    '/ SQL para consulta de fontes de destinação relacionadas.
    '/------------------------------------------------------------------------
    Public Function fugSQLObterConsulta_FonteDestinacaoSIGFIS_Relacionada(ByVal parFiltroIN_CodigosFonte As String, ByVal parMesReferencia As Short) As String
        ' Returns SQL, without running it, that maps Siconfi-style fonte codes to cdFonteRecurso
        ' through PPAFonteRecurso.cdFonteRecursoTC = N.ID, limited to Sigfis-origin records in
        ' force at the end of the month. parFiltroIN_CodigosFonte is placed inside IN ( ) as it
        ' is, so the caller must supply a ready, comma-separated and quoted list. glbPrefixoPPA
        ' plus "PPA.dbo." qualifies each table with its database and dbo schema.
        Dim strPrefixoPPA As String = glbPrefixoPPA + "PPA.dbo."

        ' The month is clamped to 12 before the date text is built, so the WHERE date is always a
        ' valid month end.
        If parMesReferencia <= 0 OrElse parMesReferencia >= 13 Then
            parMesReferencia = 12
        End If

        Return " SELECT FR.cdFonteRecurso " +
              " FROM " & strPrefixoPPA & "FONTEDESTINACAO N " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_OCORRENCIA NO1 ON N.ID = NO1.ID_FONTEDESTINACAO " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_NIVEL NN ON NN.ID = N.ID_FONTEDESTINACAO_NIVEL " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_VIGENCIA NV ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_ORIGEM Origem ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM " +
              " INNER JOIN " & strPrefixoPPA & "PPAFonteRecurso FR ON FR.cdFonteRecursoTC = N.ID " +
              " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & CStr(parMesReferencia) & "/" & CStr(glbExercicio)))) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
              "   AND Origem.ID = " & enuOrigemFonteDestinacao.Sigfis &
              "   AND N.CODIGO IN ( " & parFiltroIN_CodigosFonte & ")"
    End Function

    ''' <summary>
    ''' Same joins and filters as the Sigfis builder above, but for the Siconfi origin. It returns
    ''' N.ID aliased as ID_FONTEDESTINACAO, with no PPAFonteRecurso join.
    ''' </summary>
    Public Function fugSQLObterConsulta_FonteDestinacaoSICONFI_Relacionadas(ByVal parFiltroIN_CodigosFonte As String, ByVal parMesReferencia As Short) As String
        Dim strPrefixoPPA As String = glbPrefixoPPA + "PPA.dbo."

        If parMesReferencia <= 0 OrElse parMesReferencia >= 13 Then
            parMesReferencia = 12
        End If

        Return " SELECT N.ID ID_FONTEDESTINACAO " +
               " FROM " & strPrefixoPPA & "FONTEDESTINACAO N " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_OCORRENCIA NO1 ON N.ID = NO1.ID_FONTEDESTINACAO " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_NIVEL NN ON NN.ID = N.ID_FONTEDESTINACAO_NIVEL " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_VIGENCIA NV ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA " +
              " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_ORIGEM Origem ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM " +
              " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & CStr(parMesReferencia) & "/" & CStr(glbExercicio)))) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
              "   AND Origem.ID = " & enuOrigemFonteDestinacao.Siconfi &
              "   AND N.CODIGO IN ( " & parFiltroIN_CodigosFonte & ")"
    End Function


    '/------------------------------------------------------------------------
    '/ SQL para consulta de naturezas relacionadas.
    '/------------------------------------------------------------------------
    Public Function fugSQLObterConsulta_NaturezasSICONFI_Relacionadas(ByVal parTipoNatureza As enuTipoNatureza, ByVal parFiltroIN_Naturezas As String, ByVal parMesReferencia As Short) As String
        ' Builds, without running, SQL that returns the IDs of Siconfi natures of one type whose
        ' codes are in parFiltroIN_Naturezas, among records in force at the end of the month. The
        ' list is inserted verbatim inside IN ( ). AutoStringBuilder is assigned from a string and
        ' extended with &= until it is returned.
        Dim strSQL As AutoStringBuilder = New AutoStringBuilder
        Dim strPrefixoPPA As String = glbPrefixoPPA + "PPA.dbo."

        If parMesReferencia <= 0 OrElse parMesReferencia >= 13 Then
            parMesReferencia = 12
        End If

        'Verifica o prefixo para a coluna da seleção do id
        If parTipoNatureza = enuTipoNatureza.Receita Then
            strSQL = " SELECT N.ID ID_NATUREZA_RECEITA  "
        ElseIf parTipoNatureza = enuTipoNatureza.Despesa Then
            strSQL = " SELECT N.ID ID_NATUREZA_DESPESA "
        End If

        strSQL &= "FROM " & strPrefixoPPA & "NATUREZA N                       "
        strSQL &= "INNER JOIN " & strPrefixoPPA & "NATUREZA_OCORRENCIA NO1     "
        strSQL &= "ON N.ID = NO1.ID_NATUREZA                                "


        strSQL &= " INNER JOIN " & strPrefixoPPA & "NATUREZA_NIVEL NN           "
        strSQL &= "    ON NN.ID = N.ID_NATUREZA_NIVEL                           "
        strSQL &= " INNER JOIN " & strPrefixoPPA & "NATUREZA_VIGENCIA NV        "
        strSQL &= "    ON NV.ID = NN.ID_NATUREZA_VIGENCIA                       "

        strSQL &= "  INNER JOIN " & strPrefixoPPA & "NATUREZA_TIPO_ORIGEM TipoOrigem              "
        strSQL &= "             ON TipoOrigem.ID = NV.ID_NATUREZA_TIPO_ORIGEM"

        strSQL &= "  INNER JOIN " & strPrefixoPPA & "NATUREZA_ORIGEM Origem                       "
        strSQL &= "             ON Origem.ID = TipoOrigem.ID_NATUREZA_ORIGEM "

        strSQL &= "  INNER JOIN " & strPrefixoPPA & "NATUREZA_TIPO Tipo                           "
        strSQL &= "             ON Tipo.ID = TipoOrigem.ID_NATUREZA_TIPO     "


        ' This date is parsed with CDate, which follows the current culture's date order, while
        ' other builders in this module use VB6Methods.CDate6 on the same day-first text.
        strSQL &= " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(CDate("01/" & parMesReferencia & "/" & CStr(glbExercicio)))) + " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "

        ' The numeric value of enuTipoNatureza is compared with NATUREZA_TIPO.ID, so the enum
        ' values and the table IDs must match.
        strSQL &= "   AND Tipo.Id = " & CInt(parTipoNatureza)
        strSQL &= "   AND Origem.ID = " & enuOrigemNatureza.Siconfi
        strSQL &= "   AND N.Codigo IN (" & parFiltroIN_Naturezas & ")"

        Return strSQL

    End Function

    '/------------------------------------------------------------------------
    '/ SQL para retorno do código da fonte de destinação relacionado.
    '/------------------------------------------------------------------------
    Public Function fugRetornaSQLJOIN_FonteDestinacaoSICONFI(ByVal parNmCampoRetorno As Object, ByVal parCampoJoinMovimento As String, ByVal parMesReferencia As Short) As String
        ' Returns a LEFT JOIN fragment for a caller's FROM clause. The derived table
        ' FONTEDESTINACAO holds Siconfi fonte IDs and their codes, with the code under the column
        ' name in parNmCampoRetorno, joined on parCampoJoinMovimento. Because the join is LEFT,
        ' rows whose fonte ID has no record in force still appear, with NULL in that column. The
        ' fixed alias allows only one such fragment per query.
        Dim strSQL As String = ""
        Dim strPrefixoPPA As String = glbPrefixoPPA + "PPA.dbo."

        If parMesReferencia <= 0 OrElse parMesReferencia >= 13 Then
            parMesReferencia = 12
        End If

        strSQL = " LEFT JOIN ("
        strSQL &= "SELECT N.ID FONTEDESTINACAOID, N.CODIGO AS " & parNmCampoRetorno

        strSQL &= " FROM " & strPrefixoPPA & "FONTEDESTINACAO N " +
        " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_OCORRENCIA NO1 " +
        " ON N.ID = NO1.ID_FONTEDESTINACAO " +
        " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_NIVEL NN " +
        " ON NN.ID = N.ID_FONTEDESTINACAO_NIVEL " +
        " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_VIGENCIA NV " +
        " ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA "

        strSQL &= " INNER JOIN " & strPrefixoPPA & "FONTEDESTINACAO_ORIGEM Origem     "
        strSQL &= "         ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM "

        ' The derived table keeps only records in force on the last day of the clamped reference
        ' month, so the join cannot match a fonte outside that period.
        strSQL &= " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & CStr(parMesReferencia) & "/" & CStr(glbExercicio)))) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
        strSQL &= "   AND Origem.ID = " & enuOrigemFonteDestinacao.Siconfi

        strSQL &= ") AS FONTEDESTINACAO ON FONTEDESTINACAO.FONTEDESTINACAOID = " & parCampoJoinMovimento

        Return strSQL
    End Function


    '/------------------------------------------------------------------------
    '/ SQL para retorno do código da natureza relacionado.
    '/------------------------------------------------------------------------
    Public Function fugRetornaSQLJOIN_NaturezasSICONFI(ByVal parTipoNatureza As enuTipoNatureza, ByVal parNmCampoRetorno As Object, ByVal parCampoJoinMovimento As String, ByVal parMesReferencia As Short) As String
        ' Returns a LEFT JOIN fragment that adds the Siconfi nature code under parNmCampoRetorno,
        ' joined by nature ID on parCampoJoinMovimento. The alias ends in the numeric type,
        ' NATUREZASSICONFI_ followed by CInt(parTipoNatureza), so one query can hold both a
        ' revenue and an expense fragment without an alias clash.
        Dim strSQL As AutoStringBuilder = New AutoStringBuilder
        Dim strPrefixoPPA As String = glbPrefixoPPA + "PPA.dbo."

        If parMesReferencia <= 0 Or parMesReferencia >= 13 Then
            parMesReferencia = 12
        End If

        strSQL = " LEFT JOIN ( SELECT "
        strSQL &= " N.ID NATUREZAID, N.CODIGO AS " & parNmCampoRetorno
        ' The subquery keeps only natures of the given type and Siconfi origin in force on the
        ' month's last day, and its date text is parsed with CDate as in
        ' fugSQLObterConsulta_NaturezasSICONFI_Relacionadas.
        strSQL &= " " +
        "      FROM " & strPrefixoPPA & "NATUREZA N                                   " +
        " INNER JOIN " & strPrefixoPPA & "NATUREZA_OCORRENCIA NO1                      " +
        "           ON N.ID = NO1.ID_NATUREZA                                      " +
        " INNER JOIN " & strPrefixoPPA & "NATUREZA_NIVEL NN                            " +
        "           ON NN.ID = N.ID_NATUREZA_NIVEL                                 " +
        " INNER JOIN " & strPrefixoPPA & "NATUREZA_VIGENCIA NV                         " +
        "           ON NV.ID = NN.ID_NATUREZA_VIGENCIA                             " +
        "  INNER JOIN " & strPrefixoPPA & "NATUREZA_TIPO_ORIGEM TipoOrigem              " +
        "             ON TipoOrigem.ID = NV.ID_NATUREZA_TIPO_ORIGEM" +
        "  INNER JOIN " & strPrefixoPPA & "NATUREZA_ORIGEM Origem                       " +
        "             ON Origem.ID = TipoOrigem.ID_NATUREZA_ORIGEM " +
        "  INNER JOIN " & strPrefixoPPA & "NATUREZA_TIPO Tipo                           " +
        "             ON Tipo.ID = TipoOrigem.ID_NATUREZA_TIPO     " +
        " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(CDate("01/" & parMesReferencia & "/" & CStr(glbExercicio)))) + " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " +
        "   AND Tipo.Id = " & CInt(parTipoNatureza) &
        "   AND Origem.ID = " & enuOrigemNatureza.Siconfi &
        ") AS NATUREZASSICONFI_" & CInt(parTipoNatureza) &
        "  ON NATUREZASSICONFI_" & CInt(parTipoNatureza) & ".NATUREZAID = " & parCampoJoinMovimento


        Return strSQL

    End Function

    '/------------------------------------------------------------------------
    '/ Obtém fonte de destinação do SICONFI para validação.
    '/------------------------------------------------------------------------
    Public Function fugObterFonteDestinacaoSICONFIPor_ID(ByVal parCodigoID As String, ByVal parMesReferencia As Short) As clsContainer
        ' Runs at once and returns a container holding the fonte with ID parCodigoID, if it is in
        ' force at the end of the month, has ATIVADA = 'S' and TIPO = 'A'. The ID goes through
        ' funSQLAjustaString before being placed in the WHERE clause, and the tables carry no
        ' glbPrefixoPPA prefix. The month is not clamped, so callers must pass 1 to 12.
        Dim strSelect As String
        Dim objContainer As clsContainer

        strSelect = " SELECT N.ID FONTEDESTINACAOID, N.CODIGO, NO1.DESCRICAO, NO1.ATIVADA, NO1.TIPO "

        objContainer = New clsContainer

        CarregaSQL(strSelect + " FROM FONTEDESTINACAO N " +
                    " INNER JOIN FONTEDESTINACAO_OCORRENCIA NO1 " +
                    " ON N.ID = NO1.ID_FONTEDESTINACAO " +
                    " INNER JOIN FONTEDESTINACAO_NIVEL NN " +
                    " ON NN.ID = N.ID_FONTEDESTINACAO_NIVEL " +
                    " INNER JOIN FONTEDESTINACAO_VIGENCIA NV " +
                    " ON NV.ID = NN.ID_FONTEDESTINACAO_VIGENCIA " +
                    " INNER JOIN FONTEDESTINACAO_ORIGEM Origem     " +
                    "         ON Origem.ID = NV.ID_FONTEDESTINACAO_ORIGEM " +
                    " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & CStr(parMesReferencia) & "/" & CStr(glbExercicio)))) &
                    " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA" &
                    "   AND Origem.ID = " & enuOrigemNatureza.Siconfi &
                    "   AND NO1.ATIVADA = 'S'" &
                    "   AND NO1.TIPO = 'A'" &
                    "   AND N.ID = " & funSQLAjustaString(parCodigoID), objContainer)
        Return objContainer
    End Function
    '/------------------------------------------------------------------------
    '/ Obtém naturezas do SICONFI para validação.
    '/------------------------------------------------------------------------
    Public Function fugObterNaturezasSICONFIPor_ID(ByVal parNaturezaID As String, ByVal parMesReferencia As Short, ByVal parTipoNatureza As enuTipoNatureza) As clsContainer
        ' Runs at once and returns the Siconfi nature with ID parNaturezaID, of the given type, in
        ' force at the end of the month. Unlike the fonte query above, it does not filter on
        ' ATIVADA or TIPO; it returns those columns so the caller can check them.
        Dim strSQL As AutoStringBuilder = New AutoStringBuilder
        Dim objContainer As clsContainer

        objContainer = New clsContainer

        strSQL = " SELECT N.ID NATUREZAID, N.CODIGO, NO1.DESCRICAO, NO1.ATIVADA, NO1.TIPO "
        strSQL &= "        FROM NATUREZA N                                   "
        strSQL &= "  INNER JOIN NATUREZA_OCORRENCIA NO1                      "
        strSQL &= "             ON N.ID = NO1.ID_NATUREZA                    "
        strSQL &= "  INNER JOIN NATUREZA_NIVEL NN                            "
        strSQL &= "             ON NN.ID = N.ID_NATUREZA_NIVEL               "
        strSQL &= "  INNER JOIN NATUREZA_VIGENCIA NV                         "
        strSQL &= "             ON NV.ID = NN.ID_NATUREZA_VIGENCIA           "

        strSQL &= "  INNER JOIN NATUREZA_TIPO_ORIGEM TipoOrigem              "
        strSQL &= "             ON TipoOrigem.ID = NV.ID_NATUREZA_TIPO_ORIGEM"

        strSQL &= "  INNER JOIN NATUREZA_ORIGEM Origem                       "
        strSQL &= "             ON Origem.ID = TipoOrigem.ID_NATUREZA_ORIGEM "

        strSQL &= "  INNER JOIN NATUREZA_TIPO Tipo                           "
        strSQL &= "             ON Tipo.ID = TipoOrigem.ID_NATUREZA_TIPO     "

        strSQL &= " WHERE " & funSQLAjustaData(fugRetornaUltimoDiaMes(CDate("01/" & CStr(parMesReferencia) & "/" & CStr(glbExercicio)))) + " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
        strSQL &= "   AND Tipo.Id = " & CInt(parTipoNatureza)
        strSQL &= "   AND Origem.ID = " & enuOrigemNatureza.Siconfi
        strSQL &= "   AND N.ID = " & funSQLAjustaString(parNaturezaID)

        CarregaSQL(strSQL, objContainer)

        Return objContainer
    End Function

    ''' <summary>
    ''' Returns the DAO's SQL for finding a nature by code with enuTipoBusca.Todas. The DAO is
    ''' initialized at day 1 of the reference month in glbExercicio, not at the bimester's first
    ''' month, and always with the Usuario relationship whatever fugLicencaUsoCliente returns. A
    ''' month outside 1 to 12 makes New Date throw.
    ''' </summary>
    Public Function fugObterSQLNaturezaPorCodigo(ByVal parCdNatureza As String, ByVal parMesReferencia As Short, ByVal parTipoNatureza As enuTipoNatureza, ByVal parOrigemNatureza As enuOrigemNatureza) As String
        Dim objNaturezaDAO As NaturezaDAO

        objNaturezaDAO = New NaturezaDAO
        objNaturezaDAO.Inicializar(parTipoNatureza, New Date(glbExercicio, parMesReferencia, 1), parOrigemNatureza, enuTipoRelacionamento.Usuario)

        Return objNaturezaDAO.SQLObterNaturezaPorCodigo(parCdNatureza, enuTipoBusca.Todas)
    End Function

End Module

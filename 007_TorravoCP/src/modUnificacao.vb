REM #################################################################################
REM Funções unificadas para atender diferentes unidades federativas
REM #################################################################################
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Module modUnificacao


    ''' <summary>
    ''' Returns the nrSequencia of a Movimento row matching the system sequence, retention code and
    ''' movement type. When the query fails or finds no row, the function's default of 0 is
    ''' returned; with several matches only the first row read is used.
    ''' </summary>
    Public Function funProcuraLancamentoRetencao(parSequenciaSistema As Integer, parcdRetencao As Integer, parTpMovimento As Integer) As Integer

        Dim strSelect As String

        strSelect = "SELECT nrSequencia FROM Movimento" & _
                    " WHERE nrSequenciaSistema = " & parSequenciaSistema & _
                    " AND cdRetencao = " & parcdRetencao & _
                    " AND cdTipoMovimento = " & parTpMovimento

        ' supCreateRecordset returns 0 on success and leaves the rows in the shared glbSnapShot,
        ' so the recordset is read and closed only inside this branch.
        If modSUSQL.supCreateRecordset(strSelect, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tipo2, glbPlataforma) = 0 Then
            If Not glbSnapShot.EOF Then
                funProcuraLancamentoRetencao = glbSnapShot("nrSequencia").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''=========================================================================================================================
    ' Assunto       : Inclui ReceitaContribuinte
    ' Devolução     : Boolean True=OK False=Erro
    '>>========================================================================================================================
    Public Function funGravaReceitaContribuinte(parUG As Integer, parSequencia As Integer, parReceita As Integer, parFornecedor As Integer) As Boolean

        ' Criação da Busca do Contribuinte para inserir o nome e evitar montar a st dinâmica com aspas
        Dim intTpPessoaPorFornecedor As Short
        Dim strNomeFornecedor As String
        Dim strSelect As String
        Dim strNrSerie As String
        Dim intidFormaContabilizacao As Short
        Dim vntNrCNPJCPF As Object
        Dim vntNrCgc As Object

        ' Starts as False so every Exit Function below reports failure. True is set only at the
        ' end, which is also reached when the UF is not PR or PA or the movement year is 2004 or
        ' earlier, so nothing is inserted.
        funGravaReceitaContribuinte = Falso

        'Carregar nome do fornecedor na tabela ReceitaContribuinte
        If (glbUFPrefeitura = "PR" Or glbUFPrefeitura = "PA") And Year(VariaveisGlobais.glbDtMovimento) > 2004 Then

            ' For PR, the serial number from Parametros decides whether the UG's idPrestacaoContas
            ' is read. For any other serial, intidFormaContabilizacao stays 0, which then fails
            ' the "= 2" test below.
            If glbUFPrefeitura = "PR" Then

                strSelect = "Select nrSerie from Parametros"
                If modSUSQL.supCreateRecordset(strSelect, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Tipo2, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then strNrSerie = glbSnapShot("nrSerie").Value
                glbSnapShot.Close()


                intidFormaContabilizacao = 0
                ' Exceção criada para verificar se unidade é pra contabilização centralizada do PRef
                If strNrSerie = "09852012970" Or strNrSerie = "09852005483" Then
                    strSelect = "SELECT idPrestacaoContas FROM UnidadeGestora"
                    strSelect = strSelect & " WHERE cdUnidadeGestora = " & Val(parUG)
                    If modSUSQL.supCreateRecordset(strSelect, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tipo2, glbPlataforma) Then Exit Function
                    If Not glbSnapShot.EOF Then
                        intidFormaContabilizacao = glbSnapShot("idPrestacaoContas").Value
                    End If
                    glbSnapShot.Close()
                End If
            End If

            ' And binds tighter than Or. For PR, the insert happens when the UG's base type is not
            ' Estadual, or when the serial is one of the two listed, the base type is Estadual,
            ' intidFormaContabilizacao is 2 and parUG differs from glbCdUgCriacao. For PA it
            ' always happens.
            If (glbUFPrefeitura = "PR" And ((funBuscaIdFormaContabilizacaoUG(parUG) <> enuTipoBaseDados.Estadual) Or (strNrSerie = "09852012970" Or strNrSerie = "09852005483") And funBuscaIdFormaContabilizacaoUG(parUG) = enuTipoBaseDados.Estadual And intidFormaContabilizacao = 2 And Val(parUG) <> Val(glbCdUgCriacao))) Or glbUFPrefeitura = "PA" Then

                intTpPessoaPorFornecedor = 0
                vntNrCNPJCPF = 0
                strNomeFornecedor = " "
                ' The supplier is looked up under the UG code padded to four digits (parUG 12
                ' gives "0012"). That code is replaced by glbCdUgCriacao when the two differ and
                ' the UG's base type is Estadual.
                vntNrCgc = VB6Methods.Format6(parUG, "0000", 0, 0)

                If vntNrCgc <> glbCdUgCriacao AndAlso funBuscaIdFormaContabilizacaoUG(parUG) = enuTipoBaseDados.Estadual Then
                    vntNrCgc = glbCdUgCriacao
                End If

                strSelect = "SELECT idTipoFornecedor, nrCgcCpf, nmFornecedor FROM Fornecedor"
                strSelect = strSelect & " WHERE cdFornecedor = " & Val(parFornecedor)
                strSelect = strSelect & " AND cdUnidadeGestora = " & Val(vntNrCgc)
                If modSUSQL.supCreateRecordset(strSelect, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Tipo2, glbPlataforma) Then Exit Function
                ' With no supplier row, no contribuinte can be written, so the function returns
                ' False.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Function
                End If
                strNomeFornecedor = glbSnapShot("nmFornecedor").Value

                ' Document type and number are copied only for idTipoFornecedor 1 or 2. Any other
                ' type leaves intTpPessoaPorFornecedor at 0, so the insert writes 0 for both
                ' columns.
                If glbSnapShot("idTipoFornecedor").Value = 1 Or glbSnapShot("idTipoFornecedor").Value = 2 Then
                    intTpPessoaPorFornecedor = glbSnapShot("idTipoFornecedor").Value
                    vntNrCNPJCPF = glbSnapShot("nrCGCCPF").Value
                End If
                glbSnapShot.Close()


                strSelect = "INSERT INTO ReceitaContribuinte ("
                strSelect = strSelect + "cdUnidadeGestora, "
                strSelect = strSelect + "nrSequencia, "
                strSelect = strSelect + "cdReceita, "
                strSelect = strSelect + "nmContribuinte, "
                strSelect = strSelect + "tpDocumento, "
                strSelect = strSelect + "nrDocumento) "
                strSelect = strSelect + "VALUES ("
                strSelect = strSelect & parUG
                strSelect = strSelect + ", " & parSequencia
                strSelect = strSelect + ", " & parReceita
                ' The name goes between double quotes after passing through supDuplicaAspas, while
                ' the numeric columns are concatenated unquoted.
                strSelect = strSelect + ", " + """" & supDuplicaAspas(strNomeFornecedor) & """"
                If intTpPessoaPorFornecedor > 0 Then
                    strSelect = strSelect + ", " & intTpPessoaPorFornecedor
                    strSelect = strSelect & ", " & vntNrCNPJCPF
                Else
                    strSelect = strSelect & ", " & 0
                    strSelect = strSelect & ", " & 0
                End If
                strSelect = strSelect + ")"

                ' The INSERT runs through supCreateRecordset with TipoRecordset.Tipo4 on the
                ' movement database; a nonzero return leaves the result False.
                If modSUSQL.supCreateRecordset(strSelect, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tipo4, glbPlataforma) Then Exit Function

            End If

        End If

        funGravaReceitaContribuinte = Verdadeiro

    End Function

    ''' <summary>
    ''' Returns the economic category text for a nature code given as up to nine level values,
    ''' choosing between the revenue and expense nature structures by the leading levels. Returns ""
    ''' when nothing is found or an error occurs.
    ''' </summary>
    Public Function funBuscaCatEconomica(parcdNivel1 As Short, parcdNivel2 As Short, parcdNivel3 As Short, parcdNivel4 As Short, parcdNivel5 As Short, parcdNivel6 As Short, parcdNivel7 As Short, Optional parcdNivel8 As Short = 0, Optional parMensagem As Boolean = False, Optional ByVal parDtVigencia As Date = #12/30/1899#, Optional parcdNivel9 As Short = 0, Optional parRetornaDescricaoDesativada As Boolean = Falso) As String

        Dim strCatEconomica As String
        Dim objNatureza As clsNaturezaReceita

        funBuscaCatEconomica = ""
        strCatEconomica = ""

        Try
            ' The default 12/30/1899 acts as "no date" and becomes January 1 of the year in
            ' glbExercicio, so the nature structure valid on that date is loaded.
            If parDtVigencia <= #12/30/1899# Then
                parDtVigencia = VB6Methods.CDate6("01/01/" & CStr(glbExercicio))
            End If

            ' The revenue path is taken when level 1 is 1, 2 or 8, or is 7 with level 3 not 90 or
            ' 99, or is 9 with level 2 not 9 and level 3 not 99. For example, 7.1.90 or any code
            ' starting with 3 goes to the expense path.
            If parcdNivel1 = 1 OrElse parcdNivel1 = 2 OrElse parcdNivel1 = 8 OrElse
                (parcdNivel1 = 7 AndAlso parcdNivel3 <> 90 AndAlso parcdNivel3 <> 99) OrElse
                (parcdNivel1 = 9 AndAlso parcdNivel2 <> 9 AndAlso parcdNivel3 <> 99) Then

                objNatureza = New clsNaturezaReceita
                objNatureza.CarregaVigenciaNatureza(parDtVigencia)
                strCatEconomica = objNatureza.JuntaNiveis(VB6Methods.Array6(
                    parcdNivel1, parcdNivel2, parcdNivel3, parcdNivel4, parcdNivel5, parcdNivel6, parcdNivel7,
                    parcdNivel8, parcdNivel9))

                strCatEconomica = modNaturezaReceita.fugRetornadsCatNaturezaReceita(strCatEconomica,
                                                                                "",
                                                                                parRetornaDescricaoDesativada,
                                                                                0)

            Else
                ' The expense structure joins only eight levels, so parcdNivel9 and
                ' parRetornaDescricaoDesativada have no effect on this path.
                Dim objNatDespesa As New clsNaturezaDespesa
                objNatDespesa.CarregaVigenciaNatureza(parDtVigencia)
                strCatEconomica = modNaturezaDespesa.fugRetornadsCatNaturezaDespesa(
                                objNatDespesa.JuntaNiveis(VB6Methods.Array6(parcdNivel1, parcdNivel2, parcdNivel3, parcdNivel4, parcdNivel5, parcdNivel6, parcdNivel7, parcdNivel8)),
                                "")
            End If

            ' An empty result is returned as "" in either case; the message box appears only when
            ' parMensagem is True.
            If strCatEconomica = "" Then
                If parMensagem Then
                    supSMsgBox("Categoria econômica não cadastrada!", vbExclamation)
                End If
            End If

            funBuscaCatEconomica = strCatEconomica

        Catch ex As Exception

            ' Any exception is shown as a critical message, and the function keeps the "" set at
            ' the start.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Looks up the financial unit name in its own recordset rather than glbSnapShot. Returns the
    ''' fixed text "UF Não Cadastrada" when the query fails or the code is missing; otherwise
    ''' returns the name cut to its first 37 characters.
    ''' </summary>
    Public Function funBuscaUnidFinanceira(parcdUnidadeFinanceira As Integer, parMensagem As Boolean) As String
        Dim strSelect As String
        Dim objRecordSet As DAORecordset
        funBuscaUnidFinanceira = "UF Não Cadastrada"
        strSelect = "Select nmUnidadeFinanceira" &
                    " From UnidadeFinanceira" &
                    " Where cdUnidadeFinanceira = " & parcdUnidadeFinanceira
        If modSUSQL.supCreateRecordset(strSelect, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tipo2, glbPlataforma, objRecordSet) Then Exit Function
        With objRecordSet
            If .EOF Then
                If parMensagem Then
                    Call modSULIB.supSMsgBox("M2622 - Unidade Financeira não cadastrada!", vbExclamation)
                End If
            Else
                funBuscaUnidFinanceira = Left(objRecordSet("nmUnidadeFinanceira").Value, 37)
            End If
            .Close()
        End With
    End Function


    ''' <summary>
    ''' Returns the empenho category description, or "" when the query fails or the code is absent.
    ''' Message M2620 is shown only if parMensagem is True.
    ''' </summary>
    Public Function funBuscaCategoriaEmpenho(parCdCategoriaEmpenho As Integer, parMensagem As Boolean) As String
        Dim strSelect As String = "Select dsCatEmpenho From CategoriaEmpenho "
        funBuscaCategoriaEmpenho = ""
        strSelect &= " Where cdCatEmpenho = " & parCdCategoriaEmpenho

        If modSUSQL.supCreateRecordset(strSelect, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Tipo2, glbPlataforma) Then Exit Function

        With glbSnapShot
            If .EOF Then
                If parMensagem Then
                    Call modSULIB.supSMsgBox("M2620 - Categoria de Empenho não cadastrada!", vbExclamation)
                End If
                .Close()
            Else
                funBuscaCategoriaEmpenho = glbSnapShot("dsCatEmpenho").Value
                .Close()
            End If
        End With
    End Function


    ''' <summary>
    ''' Returns the cost centre description, or "" when the query fails, the code is missing, the
    ''' code is excluded by the centralised-registration rule, or the analytic check rejects it.
    ''' </summary>
    Public Function funBuscaCentroCusto(parcdCentroCusto As Integer,
                                        idAnalitico As Boolean,
                                        parMensagem As Boolean) As String

        Dim strSelect As String = "Select idCentroCusto, daCentroCusto From CentroCusto "

        funBuscaCentroCusto = ""

        strSelect &= " Where cdCentroCusto = " & parcdCentroCusto

        ' When cost centres are registered per UG, the CadastroCentralizadoUG ranges for
        ' CentroCusto filter the code. Institution type 1 rejects any code inside any range; other
        ' types accept only codes inside a range belonging to glbCdUgCriacao. For example, with
        ' range 100–199 on UG 5, code 150 is rejected for type 1 and accepted for another type
        ' when glbCdUgCriacao is 5.
        If glbidCadastroCentroCusto = enuidCadastroCentroCusto.enuCadastroCentroCustoUnidadeGestora Then
            If glbTipoInstituicao = 1 Then
                strSelect &= " AND NOT EXISTS "
            Else
                strSelect &= " AND EXISTS "
            End If
            strSelect &= "(SELECT 1 FROM CadastroCentralizadoUG"
            strSelect &= "  WHERE nmTabela = 'CentroCusto'"
            strSelect &= "    AND CentroCusto.cdCentroCusto >= nrInicial"
            strSelect &= "    AND CentroCusto.cdCentroCusto <= nrFinal"
            If glbTipoInstituicao <> 1 Then
                strSelect &= " AND CadastroCentralizadoUG.cdUnidadeGestora = " & Val(glbCdUgCriacao)
            End If
            strSelect &= ")"
        End If

        If modSUSQL.supCreateRecordset(strSelect, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Tipo2, glbPlataforma) Then Exit Function

        With glbSnapShot
            If .EOF Then
                If parMensagem Then
                    Call modSULIB.supSMsgBox("Centro de custo não cadastrado ou o mesmo não pode ser utilizado.", vbInformation)
                End If
                .Close()
            ElseIf idAnalitico = True And glbSnapShot("idCentroCusto").Value = "S" And parMensagem Then
                If parMensagem Then
                    Call modSULIB.supSMsgBox("M2621 - Centro de custo informado deve ser analítico!", vbExclamation)
                End If
                .Close()
            Else
                funBuscaCentroCusto = glbSnapShot("daCentroCusto").Value
                .Close()
            End If
        End With
    End Function

End Module

' Builds SQL lookups over contracts, agreements (convênios) and their amendment terms, and
' validates the amendment term entered for a movement. The fugConsulta functions fill module-level
' glb* globals (connection, title, table, column headers, fields, return fields, widths and
' glbSQL), open the shared grid dialog through supConsultaTabela2, and then read the user's choice
' back from glbItemSelect, clearing it afterwards. The fugRetorna functions build the same filters
' into a local string and load the rows into a new clsContainer through CarregaSQL_Mvto.
' fugVerificaTermoAditivoValido queries the movement database directly and asks the user to
' confirm when dates look inconsistent.
Imports SULibrary.Ferramentas
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils.Funcoes
Imports GARMETIX.Financeira.Utils.Constantes
Imports SULibrary.Auxiliar
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Partial Public Module modConsultas

    ''' <summary>
    ''' Opens the contract picker. Only when a row is chosen does it fill parContrato and pardtAno
    ''' and return True. If nothing is chosen or an error occurs, it reaches the end without a
    ''' Return and yields the Boolean default, False.
    ''' </summary>
    Public Function fugConsultaContrato(ByVal pardtMovimento As Date, ByVal parCdUG As String, ByRef pardtAno As Integer, ByRef parContrato As String, Optional ByVal parListaAnos As String = "",
                                        Optional ByVal parCdTipoContratacao As Short = 0, Optional ByVal parCdCredor As Integer = 0, Optional ByVal parNrContrato As String = "") As Boolean
        '07/05/2019 - SMS 171013 - Adiciona da regra de contratos com vigências superadas mas possuem termos aditivos vigentes.
        'Originalmente a rotina de contratos retorna os contratos cuja data de término  maior ou igual que a data de movimento.
        '16/10/2019 - SMS 175606 - Adiciona o filtro do ano de execução em consultas de aditivos de contratos
        '28/03/2022 - SMS 191897 - Adicionado filtro de tipo de contratação, código de fornecedor/produtor fornecedor e número do contrato nas telas de aditivos.

        Try
            ' The dialog reads every one of these globals, so they must all be set before
            ' supConsultaTabela2 runs. Values left over from an earlier lookup would otherwise
            ' leak into this one.
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Contratos"
            glbNomeTabela = "ContratoInicial"
            ' The header, field and width lists are space-separated and positional, with eight
            ' entries each. Adding or removing a column means editing all three in the same order.
            glbNomeColunas = "[Número] [Ano] [Tipo de Contrato] [Descrição] [Cód. Credor] [Nome Credor] [Assinatura] [Término]"
            glbCampo = "@NrContratoInicial dtAnoContratoInicial nmTipoContratacao dsObjeto cdFornecedor nmFornecedor dtAssinatura dtTermino"
            glbRetorno = "NrContratoInicial dtAnoContratoInicial"
            glbTamanhoColunas = "16 12 18 50 16 40 14 14"
            glbSQL = "SELECT ContratoInicial.*,TipoContratacao.nmTipoContratacao, f.cdFornecedor, f.nmFornecedor FROM ContratoInicial"
            glbSQL = glbSQL & " INNER JOIN TipoContratacao ON ContratoInicial.cdTipoContratacao = TipoContratacao.cdTipoContratacao"
            ' The LEFT JOIN keeps contracts that have no matching supplier; their supplier columns
            ' come back null. The supplier table lives in another database whose name is
            ' glbPrefixoPPA followed by "PPA", and it is matched on both supplier code and
            ' managing unit.
            glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAFornecedor f ON ContratoInicial.cdFornecedor = f.cdFornecedor AND ContratoInicial.cdUnidadeGestora = f.cdUnidadeGestora "
            ' parCdUG may arrive bare or already parenthesized. For example, "3" becomes "IN ( 3
            ' )", while "(3,4)" is used as is, giving "IN (3,4)".
            If InStr(parCdUG, "(") <> 0 Then glbSQL = glbSQL & " WHERE ContratoInicial.cdUnidadeGestora IN   " & parCdUG & "  " Else glbSQL = glbSQL & " WHERE ContratoInicial.cdUnidadeGestora IN ( " & parCdUG & " )"
            ' A movement date on or before 30 Dec 1899 skips the validity filter and lists every
            ' contract. This includes an unset Date, whose default is year 1.
            If pardtMovimento > #12/30/1899# Then 'Se o parâmetro pardtMovimento for passado é porque deverão ser retornados apenas contratos vigentes.
                ' A contract counts as current if its own end date is on or after the movement
                ' date, or if any amendment with the same unit, year and number ends on or after
                ' it. A contract that ended before the movement but has an amendment running past
                ' it is still listed.
                glbSQL = glbSQL & " AND (dtTermino >= " & funSQLAjustaData(pardtMovimento)
                glbSQL = glbSQL & "      OR EXISTS (SELECT 1 FROM TermosAditivosContrato"
                glbSQL = glbSQL & "                  WHERE TermosAditivosContrato.cdUnidadeGestora = ContratoInicial.cdUnidadeGestora"
                glbSQL = glbSQL & "                    AND TermosAditivosContrato.dtAnoContratoInicial = ContratoInicial.dtAnoContratoInicial"
                glbSQL = glbSQL & "                    AND TermosAditivosContrato.nrContratoInicial = ContratoInicial.nrContratoInicial"
                ' This unqualified dtTermino resolves to TermosAditivosContrato, the innermost
                ' table in scope, so it tests the amendment's end date rather than the contract's.
                glbSQL = glbSQL & "                    AND dtTermino >= " & funSQLAjustaData(pardtMovimento)
                glbSQL = glbSQL & "))"
            End If
            If Val(pardtAno) > 0 Then
                glbSQL = glbSQL & " AND dtAnoContratoInicial = " & pardtAno
            End If
            ' parListaAnos must already carry its parentheses, e.g. "(a, b)". If both a single
            ' year and a list are given, both conditions apply.
            If parListaAnos <> "" Then
                glbSQL = glbSQL & " AND dtAnoContratoInicial IN " & parListaAnos
            End If
            If parCdTipoContratacao <> 0 Then glbSQL = glbSQL & " AND TipoContratacao.cdTipoContratacao = " & CInt(parCdTipoContratacao)
            If parCdCredor > 0 Then
                glbSQL = glbSQL & String.Format(" AND f.cdFornecedor = {0}", parCdCredor)
            End If
            ' No wildcard is added here, so partial matching happens only if the caller's text
            ' already contains LIKE wildcards.
            If Not String.IsNullOrWhiteSpace(parNrContrato) Then glbSQL = glbSQL & String.Format(" AND nrContratoInicial LIKE {0}", funSQLAjustaString(parNrContrato))
            glbSQL = glbSQL & " ORDER BY ContratoInicial.NrContratoInicial, ContratoInicial.dtAnoContratoInicial"
            supConsultaTabela2(Empty, glbSQL, 11000, Nothing)
            ' An empty glbItemSelect means the dialog was closed without a choice.
            If glbItemSelect <> Empty Then
                parContrato = supRetiraRetorno()
                pardtAno = Val(glbItemSelect)
                ' Clearing the selection keeps a later lookup from mistaking this choice for its
                ' own.
                glbItemSelect = VB6VariantMethods.Null6
                Return True
            End If
        Catch ex As Exception
            ' Any error is shown to the user, and the function then returns False by falling off
            ' its end.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Opens the picker for an agreement's amendment terms on the glbDataBasePAODBC connection. It
    ''' returns True whether or not a row is chosen; when none is chosen, parnrTermoAditivo keeps
    ''' its old value. Only an exception yields False.
    ''' </summary>
    Public Function fugConsultaTermoAditivoConvenio(parCdUG As String, ByVal parAnoConvenio As String, ByVal parNumeroConvenio As String, ByRef parnrTermoAditivo As String) As Boolean
        Try

            glbConnect = glbDataBasePAODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Termos Aditivos do Convênio"
            glbNomeTabela = "PPATermosAditivosConvenio"
            glbNomeColunas = "[Número] [Ano] [Descrição] [Ano Convênio] [Número do Convênio]"
            glbCampo = "[nrTermoAditivo] [dtAnoTermoAditivo] [dsAlteracao] [dtAnoConvenioInicial] [nrConvenioInicial]"
            glbRetorno = "nrTermoAditivo"
            glbTamanhoColunas = "10 8 50 12 18"
            glbSQL = "SELECT * FROM PPATermosAditivosConvenio"
            If InStr(parCdUG, "(") <> 0 Then glbSQL = glbSQL & " WHERE cdUnidadeGestora IN   " & parCdUG & "  " Else glbSQL = glbSQL & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
            ' A parenthesized year list becomes an IN filter. Otherwise a Val above zero becomes
            ' an equality, so "" or "0" adds no year filter.
            If InStr(parAnoConvenio, "(") <> 0 Then glbSQL = glbSQL & " AND dtAnoConvenioInicial IN " & parAnoConvenio Else If Val(parAnoConvenio) > 0 Then glbSQL = glbSQL & " AND dtAnoConvenioInicial  = " & Val(parAnoConvenio)
            ' The agreement number is inserted without quoting, so the caller must pass text that
            ' is already valid SQL, either a literal or a parenthesized list.
            If InStr(parNumeroConvenio, "(") <> 0 Then glbSQL = glbSQL & " AND nrConvenioInicial IN " & parNumeroConvenio Else If parNumeroConvenio <> Empty Then glbSQL = glbSQL & " AND nrConvenioInicial  = " & parNumeroConvenio
            glbSQL = glbSQL & " ORDER BY dtAnoTermoAditivo, nrTermoAditivo"
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            If glbItemSelect <> Empty Then
                parnrTermoAditivo = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
            End If
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the amendment rows of an agreement in a new container, using the same unit, year and
    ''' number rules as the picker plus an optional exact term number. There is no Try block, so
    ''' errors propagate to the caller.
    ''' </summary>
    Public Function fugRetornaTermoAditivoConvenio(ByVal parCdUG As String, ByVal parAnoConvenio As String, ByVal parNumeroConvenio As String, ByVal parnrTermoAditivo As String) As clsContainer
        Dim rsAdt As clsContainer
        Dim strSQL As String

        strSQL = "SELECT * FROM TermosAditivosConvenio"
        rsAdt = New clsContainer

        If InStr(parCdUG, "(") <> 0 Then strSQL = strSQL & " WHERE cdUnidadeGestora IN   " & parCdUG & "  " Else strSQL = strSQL & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
        If InStr(parAnoConvenio, "(") <> 0 Then strSQL = strSQL & " AND dtAnoConvenioInicial IN " & parAnoConvenio Else If Val(parAnoConvenio) > 0 Then strSQL = strSQL & " AND dtAnoConvenioInicial  = " & Val(parAnoConvenio)
        If InStr(parNumeroConvenio, "(") <> 0 Then strSQL = strSQL & " AND nrConvenioInicial IN " & parNumeroConvenio Else If parNumeroConvenio <> Empty Then strSQL = strSQL & " AND nrConvenioInicial  = " & parNumeroConvenio

        ' An empty term number returns every amendment that matches the other filters.
        If parnrTermoAditivo <> Empty Then
            strSQL = strSQL & " AND nrTermoAditivo = " & funSQLAjustaString(parnrTermoAditivo)
        End If
        strSQL = strSQL & " ORDER BY dtAnoTermoAditivo , nrTermoAditivo "


        ' The container is filled in place, so a query with no matches still returns a usable,
        ' empty container.
        CarregaSQL_Mvto(strSQL, rsAdt, False)

        Return rsAdt
    End Function

    '01/04/2014  SMS 122086 -- Renomeada de fugConsultaTermoAditivoCosnvenio para fugConsultaTermoAditivoConvenio
    '12/01/2010  SMS 68577 -- novo
    Public Function fugConsultaTermoAditivoContrato(ByVal parCdUG As String, ByVal parAnoContrato As String, ByVal parNumeroContrato As String, ByRef parnrTermoAditivo As String) As Boolean
        ' Same pattern as the agreement-amendment picker, but reading contract amendments through
        ' the movement connection. It returns True unless an exception occurs.
        Try
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
            glbTituloConsulta = "Termos Aditivos do Contrato"
            glbNomeTabela = "TermosAditivosContrato"
            glbNomeColunas = "[Número] [Ano] [Descrição] [Ano Contrato] [Número do Contrato]"
            glbCampo = "[nrTermoAditivo] [dtAnoTermoAditivo] [dsAlteracao] [dtAnoContratoInicial] [nrContratoInicial]"
            glbRetorno = "nrTermoAditivo"
            glbTamanhoColunas = "10 8 50 12 18"
            glbSQL = "SELECT * FROM TermosAditivosContrato "
            If InStr(parCdUG, "(") <> 0 Then glbSQL = glbSQL & " WHERE cdUnidadeGestora IN   " & parCdUG & "  " Else glbSQL = glbSQL & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
            If InStr(parAnoContrato, "(") <> 0 Then glbSQL = glbSQL & " AND DtAnoContratoInicial IN " & parAnoContrato Else If Val(parAnoContrato) > 0 Then glbSQL = glbSQL & " AND DtAnoContratoInicial  = " & Val(parAnoContrato)
            ' The contract number is inserted unquoted, like the agreement number above, so
            ' callers pass a numeric literal or a parenthesized list.
            If InStr(parNumeroContrato, "(") <> 0 Then glbSQL = glbSQL & " AND NrContratoInicial IN " & parNumeroContrato Else If parNumeroContrato <> Empty Then glbSQL = glbSQL & " AND NrContratoInicial  = " & parNumeroContrato
            glbSQL = glbSQL & " ORDER BY dtAnoTermoAditivo, nrTermoAditivo "
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            If glbItemSelect <> Empty Then
                parnrTermoAditivo = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
            End If
            Return True


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    '12/01/2010  SMS 68577 -- novo
    Public Function fugRetornaTermoAditivoContrato(ByVal parCdUG As String, ByVal parAnoContrato As String, ByVal parNumeroContrato As String, ByVal parnrTermoAditivo As String) As clsContainer
        ' Container version of the contract-amendment lookup. Its filters match the picker, with
        ' an added optional exact term number quoted through funSQLAjustaString.
        Dim rsAdt As clsContainer
        Dim strSQL As String

        strSQL = "SELECT * FROM TermosAditivosContrato"
        rsAdt = New clsContainer

        If InStr(parCdUG, "(") <> 0 Then strSQL = strSQL & " WHERE cdUnidadeGestora IN   " & parCdUG & "  " Else strSQL = strSQL & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
        If InStr(parAnoContrato, "(") <> 0 Then strSQL = strSQL & " AND DtAnoContratoInicial IN " & parAnoContrato Else If Val(parAnoContrato) > 0 Then strSQL = strSQL & " AND DtAnoContratoInicial  = " & Val(parAnoContrato)
        If InStr(parNumeroContrato, "(") <> 0 Then strSQL = strSQL & " AND NrContratoInicial IN " & parNumeroContrato Else If parNumeroContrato <> Empty Then strSQL = strSQL & " AND NrContratoInicial  = " & parNumeroContrato

        If parnrTermoAditivo <> Empty Then
            strSQL = strSQL & " AND nrTermoAditivo = " & funSQLAjustaString(parnrTermoAditivo)
        End If
        strSQL = strSQL & " ORDER BY dtAnoTermoAditivo , nrTermoAditivo "

        CarregaSQL_Mvto(strSQL, rsAdt, False)

        Return rsAdt
    End Function

    ''' <summary>
    ''' Loads contracts into a container using the same current-contract rule as
    ''' fugConsultaContrato, but with no supplier join. The contract number must match exactly
    ''' rather than through LIKE.
    ''' </summary>
    Public Function fugRetornaContrato(ByVal pardtMovimento As Date, ByVal parCdUG As String, ByVal pardtAno As Integer, ByVal parContrato As String, Optional ByVal parListaAnos As String = "") As clsContainer
        Dim rsContrato As clsContainer
        Dim strSQL As String

        strSQL = "SELECT * FROM ContratoInicial"
        rsContrato = New clsContainer

        ' Because of SELECT * over the join, each row carries the columns of both ContratoInicial
        ' and TipoContratacao.
        strSQL = strSQL & " INNER JOIN TipoContratacao ON ContratoInicial.cdTipoContratacao = TipoContratacao.cdTipoContratacao"
        If InStr(parCdUG, "(") <> 0 Then strSQL = strSQL & " WHERE cdUnidadeGestora IN   " & parCdUG & "  " Else strSQL = strSQL & " WHERE cdUnidadeGestora IN ( " & parCdUG & " )"
        ' As in the picker, an unset or pre-1900 date returns contracts regardless of validity,
        ' and the inner unqualified dtTermino refers to the amendment.
        If pardtMovimento > #12/30/1899# Then
            strSQL = strSQL & " AND (dtTermino >= " & funSQLAjustaData(pardtMovimento)
            strSQL = strSQL & "      OR EXISTS (SELECT 1 FROM TermosAditivosContrato"
            strSQL = strSQL & "                  WHERE TermosAditivosContrato.cdUnidadeGestora = ContratoInicial.cdUnidadeGestora"
            strSQL = strSQL & "                    AND TermosAditivosContrato.dtAnoContratoInicial = ContratoInicial.dtAnoContratoInicial"
            strSQL = strSQL & "                    AND TermosAditivosContrato.nrContratoInicial = ContratoInicial.nrContratoInicial"
            strSQL = strSQL & "                    AND dtTermino >= " & funSQLAjustaData(pardtMovimento)
            strSQL = strSQL & "))"
        End If
        ' pardtAno is ByVal here, so zero simply skips the year filter and nothing is written
        ' back.
        If pardtAno > 0 Then
            strSQL = strSQL & " AND dtAnoContratoInicial = " & pardtAno
        End If
        If parListaAnos <> Empty Then
            strSQL = strSQL & " AND dtAnoContratoInicial IN " & parListaAnos
        End If
        ' An empty contract number returns all contracts that pass the other filters.
        If parContrato <> Empty Then
            strSQL = strSQL & " AND nrContratoInicial = " & funSQLAjustaString(parContrato)
        End If
        strSQL = strSQL & " ORDER BY ContratoInicial.NrContratoInicial, ContratoInicial.dtAnoContratoInicial"

        CarregaSQL_Mvto(strSQL, rsContrato, False)

        Return rsContrato
    End Function

    '22/03/2010  SMS 76359 -- Confirmação de movimentação com termo aditivo com data de assinatura maior que data do movimento
    'atentar para esse ponto devido a uma possivel duplicidade de mensagem 
    'quando estiver sendo passado uma data superior na rotina que incluir pendencia e tambem alterar pendencia delimitada
    '14/08/2019 - Alteração para ajustar o valor de entrada da UG.

    Public Function fugVerificaTermoAditivoValido(ByVal parTipo As Short, ByVal parUG As Short, ByVal pardtAno As Short, ByVal parNumero As String, ByVal parTermoAditivo As String, ByVal pardtMovimento As String) As Boolean
        ' Decides whether a movement may proceed. parTipo 1 checks an agreement and any other
        ' value checks a contract. It returns False after telling the user why, or after the user
        ' declines a confirmation.
        Dim rsTrabalho As DAORecordset = Nothing
        Dim strSQL As String = ""
        Dim strDescTermoAditivo As String = ""

        'VALIDA SE É UM CONVÊNIO OU CONTRATO
        '04/05/2010  SMS 79961 -- Validação da necessidade de existência do termo aditivo de convênios do tipo "aditivo" antes da movimentação.
        If parTipo = 1 Then

            'programação do PAO
            If fugHabilitaConvenio() = False Then
                'Se desabilitado a conformidade de convênio pela prefeitura
                Return True
            End If
            ' A typed agreement term must be numeric and at most 12 characters long.
            If Trim(parTermoAditivo) <> Empty Then
                ' Se tiver termo aditivo, verifica se é numérico
                If Not VB6Methods.IsNumeric6(parTermoAditivo) Or Trim(VB6Methods.Len6(parTermoAditivo)) > 12 Then
                    supSMsgBox("O Termo Aditivo do Convênio deverá ser numérico com no máximo 12 dígitos!", vbExclamation)
                    Return False
                End If
            End If
            ' When no term is typed, the movement is refused if an amendment is in force on the
            ' movement date, meaning signed on or before it and ending on or after it. The user
            ' must then name that term.
            If Trim(parTermoAditivo) = "" Then
                strSQL = "SELECT * FROM TermosAditivosConvenio"
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & parUG
                strSQL = strSQL & " AND dtAnoConvenioInicial = " & pardtAno
                strSQL = strSQL & " AND nrConvenioInicial = """ & supDuplicaAspas(parNumero) & """"
                strSQL = strSQL & " AND dtAssinatura <= " & funSQLAjustaData_SQLSemConversao(pardtMovimento)
                strSQL = strSQL & " AND dtTermino >= " & funSQLAjustaData_SQLSemConversao(pardtMovimento)
                If supExisteSQL(strSQL, 1024, glbDatabaseMvtoODBC) Then
                    supSMsgBox("Este convênio possui termo aditivo." & vbCrLf & vbCrLf & "É obrigatório informar o termo!", vbInformation)
                    Return False
                End If
            End If
            ' strDescTermoAditivo is used later only to word the "not registered" message.
            strDescTermoAditivo = "Convênio"
        Else
            'programação do ADM

            'SMS 150596 - Prefeitura do PR usa aceite parcial de contratos não necessitando da informação de termo aditivo
            If fugHabilitaContrato() = False Then
                ' With contract checking disabled, only prefectures in PR still get a format check
                ' on the term, limited to 9 characters. Every other case returns True without
                ' touching the database.
                If glbUFPrefeitura = "PR" And Trim(parTermoAditivo) <> Empty Then
                    ' Se tiver termo aditivo, verifica se é numérico
                    If Not VB6Methods.IsNumeric6(parTermoAditivo) Or Trim(VB6Methods.Len6(parTermoAditivo)) > 9 Then
                        supSMsgBox("Número do contrato superior deverá ser numérico com no máximo 9 dígitos!", vbExclamation)
                        Return False
                    End If
                End If
                Return True
            End If

            strDescTermoAditivo = "Contrato"
            If Trim(parTermoAditivo) <> Empty Then
                ' Se tiver termo aditivo, verifica se é numérico
                If Not VB6Methods.IsNumeric6(parTermoAditivo) Or Trim(VB6Methods.Len6(parTermoAditivo)) > 12 Then
                    supSMsgBox("O Termo Aditivo do Contrato deverá ser numérico com no máximo 12 dígitos!", vbExclamation)
                    Return False
                End If
            End If
            ' Same in-force test as for agreements, applied to contract amendments.
            If Trim(parTermoAditivo) = "" Then
                strSQL = "SELECT * FROM TermosAditivosContrato"
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & parUG
                strSQL = strSQL & " AND dtAnoContratoInicial = " & pardtAno
                strSQL = strSQL & " AND nrContratoInicial = """ & supDuplicaAspas(parNumero) & """"
                strSQL = strSQL & " AND dtAssinatura <= " & funSQLAjustaData_SQLSemConversao(pardtMovimento)
                strSQL = strSQL & " AND dtTermino >= " & funSQLAjustaData_SQLSemConversao(pardtMovimento)
                If supExisteSQL(strSQL, 1024, glbDatabaseMvtoODBC) Then
                    supSMsgBox("Este contrato possui termo aditivo." & vbCrLf & vbCrLf & "É obrigatório informar o termo!", vbInformation)
                    Return False
                End If
            End If
        End If
        If parNumero <> "" And pardtAno > 0 And Trim(parTermoAditivo) <> Empty Then
            If parTipo = 1 Then
                strSQL = "SELECT * FROM TermosAditivosConvenio"
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & parUG
                strSQL = strSQL & " AND dtAnoConvenioInicial = " & pardtAno
                strSQL = strSQL & " AND nrConvenioInicial = """ & supDuplicaAspas(parNumero) & """"
                strSQL = strSQL & " AND nrTermoAditivo = """ & supDuplicaAspas(parTermoAditivo) & """"
                strSQL = strSQL & " AND NOT dtTermino IS NULL"

            Else
                strSQL = "SELECT * FROM TermosAditivosContrato"
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & parUG
                strSQL = strSQL & " AND dtAnoContratoInicial = " & pardtAno
                strSQL = strSQL & " AND nrContratoInicial = """ & supDuplicaAspas(parNumero) & """"
                strSQL = strSQL & " AND nrTermoAditivo = """ & supDuplicaAspas(parTermoAditivo) & """"
                strSQL = strSQL & " AND NOT dtTermino IS NULL"

            End If
            ' If the recordset cannot be opened, the movement is refused with no message of its
            ' own.
            If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rsTrabalho) Then Return False
            If rsTrabalho.EOF Then
                supSMsgBox("Termo Aditivo do " & strDescTermoAditivo & " não cadastrado!", vbInformation)
                rsTrabalho.Close()
                Return False
            Else
                'Confirma se vai dar manutenção com aditivo com data de assinatura maior
                If VB6VariantMethods.DateDiff6("d", rsTrabalho!dtAssinatura.Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    If supFMsgBox("Atenção. Essa movimentação está sendo realizada para um Termo Aditivo com Data de Assinatura (" & VB6Methods.Format6(rsTrabalho!dtAssinatura.Value, "DD/MM/YYYY", 0, 0) & ") superior a data de movimento." & vbNewLine & vbNewLine & "Confirma a movimentação?", vbYesNo + vbQuestion, 0) = vbNo Then
                        rsTrabalho.Close()
                        Return False
                    End If
                End If
                'Confirma se vai dar manutencao com aditivo com data de vigencia acabada
                If VB6VariantMethods.DateDiff6("d", rsTrabalho!dtTermino.Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    If supFMsgBox("Atenção. A data de vigência para esse Termo Aditivo (" & rsTrabalho!dtTermino.Value & ") está vencida." & vbNewLine & vbNewLine & "Confirma a movimentação?", vbYesNo + vbQuestion, 0) = vbNo Then
                        rsTrabalho.Close()
                        Return False
                    End If
                End If

                ' Both confirmations were accepted or not needed. Each exit path closes the
                ' recordset before returning.
                rsTrabalho.Close()
            End If
        Else
            Return True
        End If

        Return True
    End Function

End Module
